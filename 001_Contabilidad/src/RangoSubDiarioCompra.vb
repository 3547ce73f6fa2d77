''' <summary>
''' Collects the range, currency and exchange factor for a purchases report, then hands them to one
''' of four report routines. CheckedListBox1 behaves as a single choice, and each choice reshapes
''' the range boxes. Choice 0 is an entry-number range. Choices 1 and 2 are date ranges, passed to
''' different routines. Choice 3 is a date range plus a supplier. cmdRango validates the inputs,
''' sets candecimales from the chosen currency and calls NroAsiento, FechaAsiento, FechaGrabacion or
''' Proveedor. Skin builds a borderless frame over a diagonal gradient whose two colours are loaded
''' from an XML settings file at Load and written back on Closing.
''' </summary>
Public Class RangoSubDiarioCompra
    Dim Color1 As String
    Dim Color2 As String
    Dim objInformes As New TalnoTec.Informes
    ''' <summary>
    ''' Set in Load to the application folder, with a trailing bin folder removed, followed by the
    ''' DsInfLibroDiario.xsd file name.
    ''' </summary>
    Dim Direccion As String
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Every lookup in this form goes through this instance: the currency and supplier tables, the
    ''' accounting period dates and the decimals setting.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' buscar_tabla declares its own local frm of type Buscar, which hides this field inside that
    ''' method.
    ''' </summary>
    Dim frm As New VerInformes
    ''' <summary>
    ''' The frame controls are typed As Object, so every property set on them in Skin is late-bound
    ''' and a misspelt member fails only at run time.
    ''' </summary>
    Dim ImagenEncabezado As Object = New PictureBox
    Dim btnMaximizar1 As Object = New PictureBox
    Dim btnCerrar As Object = New PictureBox
    Dim btnMinimizar As Object = New PictureBox
    Dim btnMaximizar2 As Object = New PictureBox
    Dim PanBtn As Object = New Panel
    Dim lblNombre As Object = New Label
    Dim PictureBox6 As Object = New PictureBox
    Dim Linea1 As Object = New Label
    Dim Linea2 As Object = New Label
    Dim Linea3 As Object = New Label
    Dim CodProveedor As Long
    ''' <summary>
    ''' Filled by buscar_tabla with the key picked in the search dialog, and read by the '*'
    ''' handlers of TextBox3 and TextBox5 immediately after the call.
    ''' </summary>
    Dim campo_clave_tablas As String
    ''' <summary>
    ''' Mon1 and Mon2 hold the CODMONEDA values looked up from MONEDA1 and MONEDA2 in Load. They
    ''' stay 0 until that lookup runs, and a currency whose Tag equals either of them may keep an
    ''' exchange factor of 0.
    ''' </summary>
    Dim Mon1 As Integer
    Dim Mon2 As Integer
    ''' <summary>
    ''' Bound to TextBox5 by Limpiar and Load, so the currency box shows the NUMCODIGO of the Mon1
    ''' currency.
    ''' </summary>
    Dim dsMoneda As New DataSet
    ''' <summary>
    ''' Set by DecimalMoneda from the chosen currency's DECIMALES column each time cmdRango runs.
    ''' </summary>
    Dim candecimales As Integer

    Public Sub New()
        InitializeComponent()
        ' Skin must run after InitializeComponent, because it reads Me.Size and sets properties on
        ' TopLeftColor, BottomRightColor and cmdCerrar, which the designer creates.
        Skin()
    End Sub

    Public Sub Skin()
        ' All frame images are taken from the resources of the Madre form type, so the resource
        ' names below must exist there.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        ' Layout is suspended during the whole build and resumed at the end, so the many property
        ' sets cause a single layout pass.
        PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' Widths and positions below are derived from Me.Size at the moment Skin runs. After that,
        ' the anchors keep the pieces aligned when the form is resized.
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False
        '
        'btnMaximizar1
        '
        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar1.Image = CType(resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False
        '
        'btnCerrar
        '
        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' The close picture sits 20 pixels in from the right edge. With a form 400 wide it lands
        ' at x 380 and fills x 380 to 399.
        btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False
        '
        'btnMinimizar
        '
        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        btnMinimizar.Image = CType(resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False
        '
        'btnMaximizar2
        '
        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar2.Image = CType(resources.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        btnMaximizar2.Visible = False
        '
        'PanBtn
        '
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' With a width of 400 this panel starts at x 381; the Top and Right anchor keeps it pinned
        ' to the right corner.
        PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14
        '
        'lblNombre
        '
        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Elrivo Sub Libro"
        '
        'PictureBox6
        '
        PictureBox6.BackColor = System.Drawing.Color.Transparent
        PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(0, 0)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(19, 19)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 15
        PictureBox6.TabStop = False
        '
        'Linea1
        '
        Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        ' The left and right lines are 2 pixels wide and as tall as the form, and the bottom line
        ' is as wide as the form. Together they draw a dark grey border in place of the window
        ' frame, which is removed at the end of Skin.
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        '
        'Linea2
        '
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273
        '
        'Linea3
        '
        Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 19)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 277
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' The 12-pixel colour picker is placed 13 pixels in from the bottom-right corner, for
        ' example at 387,287 on a 400 by 300 form, and its anchor keeps it there.
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'PanBtn
        '
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'cmdCerrar
        '
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        ' cmdCerrar is placed over the same top-right spot as btnCerrar; its Click handler is what
        ' closes the form.
        Me.cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdCerrar.TabStop = False
        '
        'Madre
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ' The client area is set to the full outer size; with no border style these match.
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Children added first sit in front in the z-order, so the border lines and colour pickers
        ' are drawn above the title label and the header strip.
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' Removing the window border leaves the header strip, the title label and the three lines
        ' as the only frame.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Rango de Balances"
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Shows mensaje_desplegar by setting the title, text, hide speed and the automatic show and
    ''' hide flags on WinPopup1. Callers use it for every validation message in this form.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    Private Function funFecha() As String
        Dim d_Fecha As String
        ' Each part is formatted separately and joined with a literal slash, so the result is
        ' always two-digit day, two-digit month and four-digit year separated by "/", whatever the
        ' culture's date separator.
        d_Fecha = Format(Now(), "dd")
        d_Fecha = d_Fecha & "/" & Format(Now(), "MM")
        d_Fecha = d_Fecha & "/" & Format(Now(), "yyyy")
        funFecha = d_Fecha
    End Function
    ''' <summary>
    ''' Color1 and Color2 hold the colour names that the Closing handler writes to the settings
    ''' file. Configuraciones reads them back with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh repaints the gradient at once, and the two names are kept for the Closing
        ' handler.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As System.Drawing.Brush = Nothing
        ' The base background is not painted; the whole client rectangle is filled with a diagonal
        ' gradient from TopLeftColor to BottomRightColor. LinearGradientBrush throws on an empty
        ' rectangle, for example when the form is minimised, and the empty Catch lets that paint
        ' pass without drawing.
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally so a failed fill does not leave a GDI+ handle
            ' behind.
            If brush IsNot Nothing Then brush.Dispose()
        End Try
    End Sub
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim Fun As Funcion.Funcion
        Fun = New Funcion.Funcion
        Dim mTamaño1, mTamaño2, mTamaño3, mTamaño4 As Single
        ' Each configured size gets a quarter point added. mTamaño1 is used for text inputs and
        ' check boxes, mTamaño2 for labels and group boxes, and mTamaño3 for buttons.
        mTamaño1 = TAMANO1 + 0.25
        mTamaño2 = TAMANO2 + 0.25
        mTamaño3 = TAMANO3 + 0.25
        mTamaño4 = TAMANO4 + 0.25
        Dim ctl As Windows.Forms.Control
        ' Only the direct children of elControl are visited. Controls nested inside a panel or
        ' group box get neither the Escape handler nor the font and colour.
        For Each ctl In elControl.Controls
            ' This is added once per call, so calling AsignarEventos again on the same control
            ' would attach Salir a second time. The specific KeyPress handlers further down still
            ' run alongside it.
            AddHandler ctl.KeyPress, AddressOf Me.Salir
            ' The match is on the exact runtime type name, so a subclass of TextBox with another
            ' name is skipped unless it is called TxtConta.
            If ctl.GetType().Name = "TextBox" Or ctl.GetType().Name = "RadioButton" _
               Or ctl.GetType().Name = "TxtConta" Or ctl.GetType().Name = "ComboBox" Or ctl.GetType().Name = "CheckedListBox" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", mTamaño1, _
                                System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Each colour setting is split into red, green and blue by Fun, and each part is
                ' cast to Byte, so a part above 255 makes the cast throw.
                ctl.ForeColor = System.Drawing.Color.FromArgb(CType(Fun.ColorRed(Principal.CONCOLOR1), Byte), CType(Fun.ColorGreen(Principal.CONCOLOR1), Byte), CType(Fun.ColorBlue(Principal.CONCOLOR1), Byte))
            End If
            ' Labels and group boxes take the second size and CONCOLOR2; check boxes take the
            ' first size with CONCOLOR4; buttons take the third size with CONCOLOR3.
            If ctl.GetType().Name = "Label" Or ctl.GetType().Name = "GroupBox" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", mTamaño2, _
                               System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(CType(Fun.ColorRed(Principal.CONCOLOR2), Byte), CType(Fun.ColorGreen(Principal.CONCOLOR2), Byte), CType(Fun.ColorBlue(Principal.CONCOLOR2), Byte))
            End If
            If ctl.GetType().Name = "CheckBox" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", mTamaño1, _
                              System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(CType(Fun.ColorRed(Principal.CONCOLOR4), Byte), CType(Fun.ColorGreen(Principal.CONCOLOR4), Byte), CType(Fun.ColorBlue(Principal.CONCOLOR4), Byte))
            End If
            If ctl.GetType().Name = "Button" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", mTamaño3, _
                               System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(CType(Fun.ColorRed(Principal.CONCOLOR3), Byte), CType(Fun.ColorGreen(Principal.CONCOLOR3), Byte), CType(Fun.ColorBlue(Principal.CONCOLOR3), Byte))
            End If
        Next
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Character 27 is Escape, so pressing Escape in any styled child closes the form.
        If KeyAscii = 27 Then Me.Close()
    End Sub
    Sub Texto()

        cmdRango.Text = "Mostrar"
        Label1.Text = "Desde"
        Label2.Text = "Hasta"
        Label3.Text = "Desde Fecha"
        Label4.Text = "Hasta Fecha"
        ' Resets all three combos to their first item, so each must already hold at least one
        ' item, or SelectedIndex 0 throws.
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ComboBox3.SelectedIndex = 0
        Label6.Text = "Moneda Informe"
        Label8.Text = "Factor de Cambio"
        Label5.Visible = False
        CheckBox1.Checked = False
        CheckBox1.Visible = True
        ' CheckBox1 is always reset to unchecked and shown again, whatever mode was active.
        CheckBox1.Text = "Marcar Compras que no Generan Asientos"
    End Sub
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""

        TextBox5.Text = ""
        TextBox6.Text = ""
        Label7.Text = ""

        ' The old bindings are dropped before rebinding; adding a second Text binding to the same
        ' control would throw.
        TextBox5.DataBindings.Clear()
        Label7.DataBindings.Clear()
        TextBox6.DataBindings.Clear()

        ' Reloads the row for the Mon1 currency. When Limpiar runs during Load, Mon1 is still 0,
        ' so Load repeats this binding after it looks up the real code.
        dsMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        ' The Tag holds the CODMONEDA of the current currency; cmdRango, TextBox6_Validated and
        ' DecimalMoneda all read it.
        TextBox5.Tag = Mon1
        ' The binding path requires the returned DataSet to have a table named Table with a column
        ' NUMCODIGO.
        TextBox5.DataBindings.Add(New Binding("Text", dsMoneda, "Table.NUMCODIGO"))
        TextBox5.Text = TextBox5.Text.Trim
        TextBox5.Text = TextBox5.Text.ToUpper
        Label7.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        ' The exchange factor is reset to 0. That is accepted only while the currency is Mon1 or
        ' Mon2.
        TextBox6.Text = CStr(0)
    End Sub
    Sub SubCargarCentroDeCostos()
        Dim Obj As SentCentroCostos.CentroCostos = New SentCentroCostos.CentroCostos
        Dim Ds As DataSet = Obj.ComBoCentroDeCostos(EmpCodigo)
        Dim ind As Integer
        Dim Dr As DataRow

        ind = Ds.Tables("Table").Rows.Count + 1
        Dr = Ds.Tables("Table").NewRow
        Ds.Tables("Table").Rows.Add(Dr)
        Ds.Tables("Table").Rows(ind - 1).Item("DESCENTRO") = "-- TODOS --"
        Ds.Tables("Table").Rows(ind - 1).Item("CODCENTRO") = "0"

        ComboDCC.DataSource = Ds.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ' Selecting the last item makes "all" the default choice.
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1

        ' The second combo is bound to a copy. If both combos were bound to the same table they
        ' would share one position and move together.
        Dim DS2 As DataSet = Ds.Copy

        ComboHCC.DataSource = DS2.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1
    End Sub
    Sub SubCargarSucursal()
        Dim Obj As SentSucursal.Sucursal = New SentSucursal.Sucursal
        Dim Ds As DataSet = Obj.ComBoSucursal(EmpCodigo)
        Dim ind As Integer
        Dim Dr As DataRow

        ' Same pattern as the cost-centre combos: an "all" row with code "0" is appended, selected
        ' by default, and the second combo gets its own copy of the table.
        ind = Ds.Tables("Table").Rows.Count + 1
        Dr = Ds.Tables("Table").NewRow
        Ds.Tables("Table").Rows.Add(Dr)
        Ds.Tables("Table").Rows(ind - 1).Item("DESSUCURSAL") = "-- TODOS --"
        Ds.Tables("Table").Rows(ind - 1).Item("CODSUCURSAL") = "0"

        ComboDS.DataSource = Ds.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1

        Dim DS2 As DataSet = Ds.Copy

        ComboHS.DataSource = DS2.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1
    End Sub
    Private Sub RangoSubDiarioCompra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        Try
            ' Strips a trailing bin folder, so a path ending in ...\Conta\bin becomes ...\Conta;
            ' the 4 removed characters are the backslash and "bin". A path shorter than 3
            ' characters throws in Substring, the empty Catch swallows that, and Finally still
            ' appends the file name.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch Ex As Exception
        Finally
            Direccion = Direccion & "\DsInfLibroDiario.xsd"

        End Try
        ' The order matters. Styling and Escape handling come first, then captions, the currency
        ' box, the two combo pairs, and the saved colours, which throws if the settings file is
        ' missing.
        AsignarEventos(Me)
        Texto()
        Limpiar()
        SubCargarSucursal()
        SubCargarCentroDeCostos()
        Configuraciones()
        ' Selecting item 0 raises SelectedIndexChanged, which checks that item and so raises
        ' ItemCheck. ItemCheck applies the entry-number layout and fills TextBox3 and TextBox4
        ' with the period start and end dates.
        CheckedListBox1.SetSelected(0, True)
        ' ItemCheck has just run Limpiar while Mon1 was still 0, so the currency bindings are
        ' cleared here and rebuilt after Mon1 and Mon2 are known.
        TextBox5.DataBindings.Clear()
        Label7.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        ' MONEDA1 and MONEDA2 are looked up by NUMMONEDA to get their CODMONEDA values, which is
        ' what TextBox5.Tag holds.
        Mon1 = CInt(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo))
        Mon2 = CInt(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA2, EmpCodigo))
        dsMoneda.Dispose()
        dsMoneda.Clear()
        dsMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        TextBox5.Tag = Mon1
        TextBox5.DataBindings.Add(New Binding("Text", dsMoneda, "Table.NUMCODIGO"))
        TextBox5.Text = TextBox5.Text.Trim
        TextBox5.Text = TextBox5.Text.ToUpper
        Label7.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        TextBox6.Text = CStr(0)
    End Sub
    ''' <summary>
    ''' Loads the gradient colours from ElriVo.xml next to the executing assembly, under
    ''' configuration/Usuario. The file must exist and every "add" node there needs a key attribute,
    ''' or this throws.
    ''' </summary>
    Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly()
        Dim filename As String = ensamblado.Location()
        Dim dir As String = filename
        dir = System.IO.Path.GetDirectoryName(filename)
        Dim fileXML As New System.IO.FileInfo(dir & "\ElriVo.xml")
        Dim xd As System.Xml.XmlDocument = New System.Xml.XmlDocument

        xd.Load(fileXML.FullName)


        ' Only "add" children of configuration/Usuario are read. A key that is absent leaves that
        ' picker at its Skin default.
        For Each node As System.Xml.XmlNode In xd.Item("configuration").Item("Usuario")
            If node.Name = "add" Then

                ' The key attribute is read without a check, so an "add" node lacking it throws
                ' here. The value text is turned into a colour by ColorDesdeNombre.
                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioCompraColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)


                End If

                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioCompraColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)


                End If

            End If

        Next
        ' Copying the names here makes Closing write back the loaded colours even when the user
        ' never changes them.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    Private Sub RangoSubDiarioCompra_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing


        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly()
        Dim filename As String = ensamblado.Location()
        Dim dir As String = filename
        dir = System.IO.Path.GetDirectoryName(filename)
        Dim fileXML As New System.IO.FileInfo(dir & "\ElriVo.xml")
        Dim xd As System.Xml.XmlDocument = New System.Xml.XmlDocument

        xd.Load(fileXML.FullName)
        ' Only existing "add" nodes with the two keys are updated. A key missing from the file is
        ' not created, so that colour is not stored.
        For Each node As System.Xml.XmlNode In xd.Item("configuration").Item("Usuario")
            If node.Name = "add" Then

                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioCompraColor1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1

                End If

                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioCompraColor2" Then

                    node.Attributes.GetNamedItem("value").Value = Color2


                End If
            End If
        Next
        ' The whole document is saved back in place. A failure to load or save throws from the
        ' Closing handler.
        xd.Save(fileXML.FullName)
    End Sub
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim Seleccionadas As Integer
        Dim n As Integer
        Seleccionadas = CheckedListBox1.SelectedIndex

        ' Unchecks every item and then checks the selected one, so at most one report mode is
        ' checked at a time. Each change of check state raises ItemCheck, so ItemCheck can run
        ' twice for a single click: once for the item being unchecked and once for the new one.
        For n = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(n, False)
        Next
        ' SetItemChecked raises ItemCheck, which reads SelectedIndex rather than e.Index, so the
        ' layout always follows the selected mode.
        CheckedListBox1.SetItemChecked(Seleccionadas, True)
    End Sub
    Private Sub CheckedListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckedListBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
        End If
        ' Only a NUL character is suppressed; Enter has no effect of its own here.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' Every mode change first clears all range boxes and rebinds the currency to Mon1, so
        ' values typed for the previous mode are lost.
        Limpiar()
        ' Mode 0 is the entry-number range. Texto restores the captions that mode 3 renames, all
        ' four boxes are shown, and the period dates fill the two date boxes.
        If CheckedListBox1.SelectedIndex = 0 Then
            Texto()
            Label5.Visible = False
            Label5.Text = ""
            Label2.Visible = True
            TextBox2.Visible = True
            TextBox3.Visible = True
            TextBox4.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
            TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
        End If
        ' Mode 3 turns TextBox1 and TextBox2 into the date range and TextBox3 into the supplier
        ' code, with Label5 used for the supplier name.
        If CheckedListBox1.SelectedIndex = 3 Then
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox3.Text = ""
            Label5.Visible = True
            Label5.Text = ""
            Label1.Visible = True
            Label2.Visible = True
            Label3.Visible = True
            TextBox1.Visible = True
            TextBox2.Visible = True
            TextBox3.Visible = True
            ' TextBox4 is hidden in this mode, which is why the keyboard handlers check its
            ' visibility before moving focus to it.
            TextBox4.Visible = False
            Label4.Visible = False
            Label1.Text = "Desde Fecha"
            Label2.Text = "Hasta Fecha"
            Label3.Text = "Proveedor"
            TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
            TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
        End If
        ' Modes 1 and 2 use only the two date boxes; TextBox3 and TextBox4 and their labels are
        ' hidden.
        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
            Limpiar()
            Texto()
            Label5.Visible = False
            Label5.Text = ""
            Label1.Visible = True
            Label2.Visible = True
            TextBox1.Visible = True
            TextBox2.Visible = True
            TextBox3.Visible = False
            TextBox4.Visible = False
            Label3.Visible = False
            Label4.Visible = False
        End If
        ' Focus returns to the first range box after every layout change.
        TextBox1.Focus()
    End Sub
    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        ' candecimales is set from the currency in TextBox5.Tag before any check, so it is current
        ' whichever report routine runs.
        DecimalMoneda()
        ' An invalid factor is rewritten as 0 here, the same way TextBox6_Validated does it.
        If TextBox6.Text.Trim = "" Or TextBox6.Text.Trim = "." Or TextBox6.Text.Trim = "," Or Not IsNumeric(TextBox6.Text) Then
            TextBox6.Text = CStr(0)
        End If
        ' A factor of 0 is accepted only for the two system currencies. TextBox5.Tag holds the
        ' CODMONEDA set by Limpiar or TextBox5_Validated. Blank, "." or "," or any other text that
        ' is not a number is first turned into 0 so CDbl does not throw.
        If TextBox5.Text.Trim <> "" Then
            If CDbl(TextBox6.Text) = 0 Then
                If Not TextBox5.Tag = Mon1 Then
                    If Not TextBox5.Tag = Mon2 Then
                        Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        TextBox6.Focus()
                        SeleccionaTexto(TextBox6)
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Because SelectedIndexChanged keeps one item checked, this mostly fails before any
        ' selection has been made.
        If CheckedListBox1.CheckedItems.Count = 0 Then
            Mensaje("Debe elegir almenos un informe que desea visualizar")
            Exit Sub
        End If

        ' The report mode is taken from SelectedIndex, not from the checked item, so both must be
        ' present.
        If CheckedListBox1.SelectedIndex < 0 Then
            Mensaje("Debe elegir que compras desea incluir ó exluir")
            Exit Sub
        End If

        ' Empty date boxes are reported for modes 1 and 2 here; mode 3 gets its own messages in
        ' Case 3 and in the Validated handlers.
        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
            If TextBox1.Text.Trim = "" Then
                Mensaje("El campo Desde Fecha debe de tener datos para la búsqueda")
                TextBox1.Focus()
                Exit Sub
            End If
        End If

        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
            If TextBox2.Text.Trim = "" Then
                Mensaje("El campo Hasta Fecha debe de tener datos para la búsqueda")
                TextBox2.Focus()
                Exit Sub
            End If
        End If


        ' Choices 0, 1, 2 and 3 go to NroAsiento, FechaAsiento, FechaGrabacion and Proveedor. Any
        ' other index passes the checks and starts no report.
        Select Case CheckedListBox1.SelectedIndex
            ' Mode 0 needs both bounds to be numbers; '*' in the two boxes fills them with 1 and
            ' 99999999.
            Case 0
                If Not IsNumeric(TextBox1.Text) Then
                    Mensaje("El campo Desde no es numérico")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsNumeric(TextBox2.Text) Then
                    Mensaje("El campo Hasta no es numérico")
                    TextBox2.Focus()
                    Exit Sub
                End If
                ' CLng rounds a fractional entry to a whole number before it is passed on.
                NroAsiento(CLng(TextBox1.Text), CLng(TextBox2.Text))
            Case 1
                If Not IsDate(TextBox1.Text) Then
                    Mensaje("El campo Desde no es una fecha válida")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox2.Text) Then
                    Mensaje("El campo Hasta no es una fecha válida")
                    TextBox2.Focus()
                    Exit Sub
                End If
                ' Modes 1 and 2 run the same date checks and differ only in the routine they call.
                FechaAsiento(CDate(TextBox1.Text), CDate(TextBox2.Text))
            Case 2
                If Not IsDate(TextBox1.Text) Then
                    Mensaje("El campo Desde no es una fecha válida")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox2.Text) Then
                    Mensaje("El campo Hasta no es una fecha válida")
                    TextBox2.Focus()
                    Exit Sub
                End If
                ' Mode 2 hands the same CDate-converted pair to FechaGrabacion instead of
                ' FechaAsiento.
                FechaGrabacion(CDate(TextBox1.Text), CDate(TextBox2.Text))
            Case 3
                If Not IsDate(TextBox1.Text) Then
                    Mensaje("La fecha Desde no es válida")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox2.Text) Then
                    Mensaje("La fecha Hasta no es válida")
                    TextBox2.Focus()
                    Exit Sub
                End If
                ' Tag is set only by TextBox3_Validated. An unset Tag is Nothing, which compares
                ' equal to 0 here, so a supplier code that was never validated also stops the
                ' report, as does an empty supplier field.
                If TextBox3.Text.Trim = "" Or TextBox3.Tag = 0 Then
                    Mensaje("El campo Código Proveedor no es válido")
                    TextBox3.Focus()
                    Exit Sub
                End If
                ' The round trip through CDate rewrites both boxes in the current culture's short
                ' date form before Proveedor runs.
                TextBox1.Text = CDate(TextBox1.Text)
                TextBox2.Text = CDate(TextBox2.Text)
                Proveedor()
        End Select
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter moves to TextBox2, or to the button when TextBox2 is hidden.
        If KeyAscii = 13 Then
            If TextBox2.Visible Then
                TextBox2.Focus()
            Else
                cmdRango.Focus()
            End If
        End If
        ' In the date modes a slash is added before the third and sixth characters. Typing 0, 5
        ' and 0 gives "05/0". Backspace (8) and a typed slash (47) are exempt, so a slash the user
        ' types is not doubled.
        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Or CheckedListBox1.SelectedIndex = 3 Then
            If KeyAscii <> 8 And KeyAscii <> 47 And (TextBox1.Text.Length = 2 Or TextBox1.Text.Length = 5) Then
                TextBox1.AppendText("/")
            End If
        End If
        ' Character 42 is '*'. It fills a default lower bound for the current mode and is marked
        ' handled, so the asterisk itself is never typed.
        If KeyAscii = 42 Then
            If CheckedListBox1.SelectedIndex = 3 Then
                TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
            End If
            If CheckedListBox1.SelectedIndex = 0 Then
                ' In mode 0 the lower entry number defaults to 1; mode 3 takes the period start
                ' date and modes 1 and 2 take today.
                TextBox1.Text = CStr(1)
            End If
            If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde")
            End If
            e.Handled = True
        End If
        ' A NUL character is suppressed; the other keys pass through.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If TextBox3.Visible Then
                TextBox3.Focus()
            Else
                cmdRango.Focus()
            End If
        End If
        ' Same slash insertion as TextBox1. With '*', mode 0 gets 99999999 as the upper entry
        ' number, so '*' in both boxes selects 1 to 99999999.
        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Or CheckedListBox1.SelectedIndex = 3 Then
            If KeyAscii <> 8 And KeyAscii <> 47 And (TextBox2.Text.Length = 2 Or TextBox2.Text.Length = 5) Then
                TextBox2.AppendText("/")
            End If
        End If
        If KeyAscii = 42 Then
            If CheckedListBox1.SelectedIndex = 3 Then
                TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
            End If
            If CheckedListBox1.SelectedIndex = 0 Then
                TextBox2.Text = CStr(99999999)
            End If
            If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta")
            End If
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            ' Up from the first box wraps to the last visible range box, TextBox4 when shown,
            ' otherwise TextBox2 or the button.
            Case Keys.Up
                If TextBox4.Visible Then
                    TextBox4.Focus()
                Else
                    If TextBox2.Visible Then
                        TextBox2.Focus()
                    Else
                        cmdRango.Focus()
                    End If
                End If
            Case Keys.Down
                If TextBox2.Visible Then
                    TextBox2.Focus()
                Else
                    cmdRango.Focus()
                End If
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Down goes to TextBox3 when it is visible, otherwise it wraps back to TextBox1.
                TextBox1.Focus()
            Case Keys.Down
                If TextBox3.Visible Then
                    TextBox3.Focus()
                Else
                    TextBox1.Focus()
                End If
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                ' TextBox3 and TextBox4 move straight to their neighbours; both are visible in
                ' mode 0, which is the mode in which TextBox4 is shown.
                TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                ' Down from TextBox4 leaves the range boxes for the currency code.
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub RangoSubDiarioCompra_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Repaint so the gradient is redrawn over the new size.
        Me.Refresh()
        ' Maximising is undone at once, so the form always stays in its normal window state.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        ' Only digits, a slash, Backspace, Enter and '*' are accepted; any other key is suppressed
        ' by setting KeyAscii to 0. A supplier code typed here can therefore contain only digits
        ' and slashes.
        cadena = "0123456789/" & Chr(8) & ControlChars.Cr & "*"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' In mode 0 this box is a date, so slashes are inserted after two and five characters
            ' as in TextBox1.
            If CheckedListBox1.SelectedIndex = 0 Then
                If KeyAscii <> 8 And KeyAscii <> 47 And (TextBox3.Text.Length = 2 Or TextBox3.Text.Length = 5) Then
                    TextBox3.AppendText("/")
                End If
            End If
            ' Enter moves to TextBox4, but in mode 3 TextBox4 is hidden, so focus goes on to the
            ' button.
            If KeyAscii = 13 Then
                TextBox4.Focus()
                If CheckedListBox1.SelectedIndex = 3 Then
                    cmdRango.Focus()
                End If
            End If
            ' In mode 3, '*' opens the supplier search. In other modes it fills the period start
            ' date.
            If KeyAscii = 42 Then
                If CheckedListBox1.SelectedIndex = 3 Then
                    Dim DsProveedor As New DataSet
                    ' buscar_tabla sets campo_clave_tablas when the search is confirmed and empties it
                    ' on cancel, so on cancel the box is left as it was.
                    buscar_tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR")
                    If campo_clave_tablas <> "" Then
                        TextBox3.DataBindings.Clear()
                        DsProveedor.Dispose()
                        DsProveedor.Clear()
                        ' Binds the box to the NUMCODIGO of the supplier whose CODPROVEEDOR was
                        ' picked. TextBox3.Tag is only set later, by TextBox3_Validated, when
                        ' focus leaves the box.
                        DsProveedor = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", CStr(Val(campo_clave_tablas)), EmpCodigo)
                        TextBox3.DataBindings.Add(New Binding("Text", DsProveedor, "Table.NUMCODIGO"))
                    End If
                    TextBox3.Text = TextBox3.Text.Trim
                    e.Handled = True
                Else
                    ' Outside mode 3 this box is the start date of the range, so '*' puts the
                    ' period start here.
                    TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
                End If
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        ' The same key filter as TextBox3. In mode 0 the box is the end date, with slashes
        ' inserted after two and five characters.
        cadena = "0123456789/" & Chr(8) & ControlChars.Cr & "*"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If CheckedListBox1.SelectedIndex = 0 Then
                If KeyAscii <> 8 And KeyAscii <> 47 And (TextBox4.Text.Length = 2 Or TextBox4.Text.Length = 5) Then
                    TextBox4.AppendText("/")
                End If
            End If
            If KeyAscii = 13 Then TextBox5.Focus()
            If KeyAscii = 42 Then
                ' '*' fills the period end date in any mode in which this box is reachable.
                TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub SeleccionaTexto(ByRef txt As TextBox)
        ' Selects the whole text and focuses the box, so the next keystroke replaces the value.
        txt.SelectionStart = 0
        txt.SelectionLength = Len(txt.Text)
        txt.Focus()
    End Sub
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim b As Parametros
        Dim campo_busqueda As String
        campo_busqueda = campo_para_busqueda
        Dim frm As New Buscar
        Dim Fun As New Funcion.Funcion
        frm.Text = nombre_tabla
        ' Loads the search dialog with the rows Fun.Buscar returns for the given table, code
        ' column, number column and display expression, and shows it modally.
        frm.Cargar_Datos(Fun.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_busqueda, nombre_tabla, CStr(EmpCodigo), 1, ""))
        frm.ShowDialog()
        ' The key is cleared before reading the result, so a cancelled dialog never leaves the key
        ' from an earlier search.
        campo_clave_tablas = ""
        If frm.DialogResult = DialogResult.OK Then
            b = frm.ResultadoBusqueda
            campo_clave_tablas = b.CodBuscar
        End If
        ' The result is read before Dispose, which is why the dialog is disposed last.
        frm.Dispose()
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                SeleccionaTexto(TextBox5)
            Case Keys.Down
                ' Down from the factor wraps to the first range box.
                TextBox1.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Up focuses TextBox2, but SeleccionaTexto also focuses its argument, so focus
                ' ends on TextBox4 when it is visible and on TextBox2 otherwise.
                TextBox2.Focus()
                If TextBox4.Visible Then
                    SeleccionaTexto(TextBox4)
                Else
                    SeleccionaTexto(TextBox2)
                End If
            Case Keys.Down
                TextBox6.Focus()
                SeleccionaTexto(TextBox6)
        End Select
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' An invalid factor becomes 0, the same rule cmdRango applies before the report.
        If TextBox6.Text.Trim = "" Or TextBox6.Text.Trim = "." Or TextBox6.Text.Trim = "," Or Not IsNumeric(TextBox6.Text) Then
            TextBox6.Text = CStr(0)
        End If
        If TextBox5.Text.Trim <> "" Then
            ' The same currency rule as in cmdRango, but here it only warns and returns focus; the
            ' 0 stays in the box until cmdRango rejects it.
            If CDbl(TextBox6.Text) = 0 Then
                If Not TextBox5.Tag = Mon1 Then
                    If Not TextBox5.Tag = Mon2 Then
                        Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        TextBox6.Focus()
                        SeleccionaTexto(TextBox6)
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim cadena As Object
        ' The accepted set covers punctuation, letters including the Spanish accented ones,
        ' digits, space, Backspace and Enter. It also contains '*', which is what lets the search
        ' shortcut below be reached.
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@" & "0123456789" & Chr(8) & ControlChars.Cr & " "
        If InStr(cadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
                SeleccionaTexto(TextBox6)
            End If

            ' '*' opens the currency search and, when a row is picked, rebinds the box to that
            ' currency's NUMCODIGO.
            If KeyAscii = 42 Then
                Dim DsBusquedaMoneda As New DataSet
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                If campo_clave_tablas <> "" Then
                    TextBox5.DataBindings.Clear()
                    DsBusquedaMoneda.Dispose()
                    DsBusquedaMoneda.Clear()
                    ' The Tag is not changed here; it is updated by TextBox5_Validated when focus
                    ' leaves the box.
                    DsBusquedaMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Val(campo_clave_tablas)), EmpCodigo)
                    TextBox5.DataBindings.Add(New Binding("Text", DsBusquedaMoneda, "Table.NUMCODIGO"))
                End If
                TextBox5.Text = TextBox5.Text.Trim
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        ' Only digits, a dot, a comma, space, Backspace and Enter are accepted; any other key is
        ' suppressed.
        cadena = ".,0123456789" & Chr(8) & ControlChars.Cr & " " & Chr(8)
        If InStr(cadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves straight to the button.
            If KeyAscii = 13 Then cmdRango.Focus()
            If KeyAscii = 42 Then
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

        ' An empty code leaves the previous Tag and description untouched. cmdRango then skips the
        ' factor check, because that check only runs when TextBox5 has text.
        If TextBox5.Text.Length = 0 Then Exit Sub
        Label7.Text = ""

        ' Validar_Tabla turns the typed NUMMONEDA into its CODMONEDA; the code treats 0 as not
        ' found.
        TextBox5.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, EmpCodigo)
        ' On an unknown code the Tag stays 0, so the factor check in cmdRango treats the currency
        ' as neither Mon1 nor Mon2.
        If TextBox5.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!")
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)
        Else
            TextBox5.Text = TextBox5.Text.ToUpper
            Label7.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, EmpCodigo)
            ' The factor is reset to 0 each time focus leaves with a valid code, even an unchanged
            ' one, so a factor never carries over to another currency.
            TextBox6.Text = CStr(0)
        End If

    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Only mode 3 checks the date as focus leaves the box; the other modes are checked in
        ' cmdRango.
        If CheckedListBox1.SelectedIndex = 3 Then
            If TextBox1.Text = "" Then
                Mensaje("Debe cargar una fecha para el campo Desde")
                TextBox1.Focus()
                Exit Sub
            End If
            If Not IsDate(TextBox1.Text) Then
                Mensaje("La fecha Desde no es válida")
                TextBox1.Focus()
                Exit Sub
            End If
            ' The CDate round trip rewrites the entry in the current culture's short date form.
            TextBox1.Text = CDate(TextBox1.Text)
        End If
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If CheckedListBox1.SelectedIndex = 3 Then
            If TextBox2.Text = "" Then
                Mensaje("Debe cargar una fecha para el campo Hasta")
                TextBox2.Focus()
                Exit Sub
            End If
            If Not IsDate(TextBox2.Text) Then
                Mensaje("La fecha Hasta no es válida")
                TextBox2.Focus()
                Exit Sub
            End If
            ' Same normalising round trip for the end date.
            TextBox2.Text = CDate(TextBox2.Text)
        End If
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Only mode 3 treats this box as a supplier code. An empty box leaves the previous Tag in
        ' place, but cmdRango stops on empty text anyway.
        If CheckedListBox1.SelectedIndex = 3 And TextBox3.Text <> "" Then
            TextBox3.Text = TextBox3.Text.ToUpper
            Label5.Text = ""
            ' The Tag receives the CODPROVEEDOR for the typed number. Case 3 of cmdRango reads it
            ' and treats 0 as an invalid supplier.
            TextBox3.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
            If TextBox3.Tag = 0 And TextBox3.Text <> "" Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox3.Focus()
            Else
                ' The supplier's surname and name, trimmed and joined with a comma, are shown in
                ' Label5.
                Label5.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
            End If
        End If
    End Sub
    Private Sub DecimalMoneda()
        Dim decip As String
        ' Reads the DECIMALES column of the currency whose CODMONEDA is in TextBox5.Tag.
        decip = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox5.Tag, EmpCodigo)
        ' Only the exact text "0" means no decimals; any other value, including an empty result,
        ' falls back to CANDECIMALESIMPORTE.
        If decip = "0" Then
            candecimales = 0
        Else
            candecimales = CANDECIMALESIMPORTE
        End If
    End Sub
End Class
