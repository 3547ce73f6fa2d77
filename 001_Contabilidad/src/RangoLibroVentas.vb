' Presents the range filters for a sales-ledger report (dates, voucher and sale numbers, branch
' and cost-centre ranges, currency and exchange factor) in a borderless window painted with a
' two-colour diagonal gradient. The constructor builds the custom title strip and edge lines in
' Skin. Load then hides fields according to the window title, styles the direct child controls,
' fills the combos and reads the gradient colours from an XML settings file beside the executing
' assembly. It also resolves two base currency codes and preselects the first. Key handlers filter
' input, chain focus and fill today's date on '*', and closing writes the current colours back to
' the same file.
Imports System.Xml
Imports System.IO
Imports System.Reflection
Public Class RangoLibroVentas

    ''' <summary>
    ''' Declared As Object, so every property set on these in Skin is resolved by late binding,
    ''' which only compiles with Option Strict Off.
    ''' </summary>
    Dim ImagenEncabezado As Object = New System.Windows.Forms.PictureBox, btnMaximizar1 As Object = New System.Windows.Forms.PictureBox, btnCerrar As Object = New System.Windows.Forms.PictureBox, btnMinimizar As Object = New System.Windows.Forms.PictureBox
    Dim btnMaximizar2 As Object = New System.Windows.Forms.PictureBox
    Dim PanBtn As Object = New System.Windows.Forms.Panel
    Dim lblNombre As Object = New System.Windows.Forms.Label
    Dim PictureBox6 As Object = New System.Windows.Forms.PictureBox
    Dim Linea1 As Object = New System.Windows.Forms.Label, Linea2 As Object = New System.Windows.Forms.Label, Linea3 As Object = New System.Windows.Forms.Label
    ''' <summary>
    ''' Color.Name of the two gradient pickers. Configuraciones and ColorChanged fill them, and the
    ''' Closing handler writes them back to the settings file.
    ''' </summary>
    Dim color1, color2 As String

    Dim talnoTec As New TalnoTec.Informes
    Dim sentSistema As New Funcion.Sistema
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Full path of the DsBalance.xsd schema, built in Load from the application path.
    ''' </summary>
    Dim Direccion As String
    ''' <summary>
    ''' Replaced by a new VerInformes on each cmdMatricial click.
    ''' </summary>
    Dim frm As New VerInformes
    Private IncluirONo As Boolean = True
    ''' <summary>
    ''' Internal CODMONEDA codes of the two base currencies (MONEDA1 and MONEDA2), resolved in Load.
    ''' Mon1 is preselected by cargamoneda, and TxtMoneda1_Validated lets either one go without an
    ''' exchange factor.
    ''' </summary>
    Dim Mon1 As Integer
    Dim Mon2 As Integer
    Dim CantDecimales As Integer
    ''' <summary>
    ''' Code picked in the last search dialog closed with OK. It starts empty, and Val turns empty
    ''' into 0 where it is used.
    ''' </summary>
    Dim campo_clave_tablas As String = ""
    Dim candecimales As Integer

    ''' <summary>
    ''' InitializeComponent must run first: Skin sets properties on designer controls (TopLeftColor,
    ''' BottomRightColor, cmdCerrar) and positions everything from the form's size at that moment.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Skin()
    End Sub

    ''' <summary>
    ''' Builds the custom chrome: a 19-pixel title strip, caption, close image, 2-pixel dark edge
    ''' lines and the two corner colour pickers. Positions are computed from Me.Size when this runs,
    ''' and the anchors keep right and bottom items on their edges after a resize. For a form 400
    ''' wide, btnCerrar sits at x 380 and Linea2 at x 398. Layout is suspended for the whole block
    ''' and resumed at the end, so the form does one layout pass instead of one per change.
    ''' </summary>
    Sub Skin()
        ' All images are read from the resources embedded for the Madre type, by keys such as
        ' "btnCerrar.Image", not from this form's own resources.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))

        PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' Spans the full current width. Its Left and Right anchors stretch it when the form is
        ' resized.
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
        ' Placed 20 pixels in from the right edge, which matches its 20-pixel width so it sits
        ' flush at the corner.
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
        ' One button width from the right edge, anchored Top and Right so it stays in the corner.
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
        lblNombre.Text = "ElriVo Libro Ventas"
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
        Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        ' All three edge lines use the same dark grey (64, 64, 64) and are 2 pixels thick.
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        '
        'Linea2
        '
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        ' The horizontal-resize cursor marks the right edge; Linea3 gets the vertical one for the
        ' bottom edge.
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273
        '
        'Linea3
        '
        Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        ' Two pixels up from the bottom so the whole 2-pixel line stays inside the form.
        Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274
        '
        'TopLeftColor
        '
        TopLeftColor.Color = System.Drawing.Color.SteelBlue
        ' SteelBlue above and PapayaWhip for BottomRightColor are only defaults; Configuraciones
        ' replaces both from the settings file during Load.
        TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        TopLeftColor.Location = New System.Drawing.Point(0, 19)
        TopLeftColor.Name = "TopLeftColor"
        TopLeftColor.Size = New System.Drawing.Size(12, 12)
        TopLeftColor.TabIndex = 277
        TopLeftColor.Text = "ColorPicker1"
        TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' The 12x12 picker sits 13 pixels in from the right and bottom edges. Its anchors make it
        ' follow the corner on resize.
        BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ' The designer's cmdCerrar is laid over the same corner as btnCerrar with a transparent
        ' background, and its Click handler is what closes the form.
        cmdCerrar.BackColor = System.Drawing.Color.Transparent
        cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        cmdCerrar.Size = New System.Drawing.Size(20, 19)
        cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        cmdCerrar.TabStop = False
        '
        'Madre Padre
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ' Light grey (230, 230, 230) background, which OnPaintBackground normally covers with the
        ' gradient.
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Controls added earlier sit in front in z-order, so the edge lines draw over the pickers
        ' and the caption label draws over the title strip image.
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ' This overwrites any title set before construction. Load branches on Text, so a caller
        ' must assign the report title after New and before showing the form, or no fields are
        ' hidden.
        Me.Text = "Libro Mayor"
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Repaints so the gradient is recomputed for the new client size. A maximise is undone at
    ''' once, which keeps the form from ever staying maximised.
    ''' </summary>
    Private Sub RangoLibroVentas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
        If WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Styles only the direct children of elControl; there is no recursion, so controls inside a
    ''' GroupBox or Panel keep their own font and colour and get no Esc handler. Matching is done on
    ''' the simple runtime type name, so only these exact type names are styled.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim oFunc As New Funcion.Funcion
        Dim c As Control
        ' The global sizes get a quarter point added. A TAMANO1 of 8, for example, gives
        ' 8.25-point text for inputs and check boxes.
        Dim Tam1 As Single = CSng(CDbl(TAMANO1) + 0.25)
        Dim Tam2 As Single = CSng(CDbl(TAMANO2) + 0.25)
        Dim Tam3 As Single = CSng(CDbl(TAMANO3) + 0.25)
        Dim Tam4 As Single = CSng(CDbl(TAMANO4) + 0.25)
        For Each c In elControl.Controls
            ' Every direct child gets the Esc-to-close handler, whatever its type.
            AddHandler c.KeyPress, AddressOf Salir
            If c.GetType.Name = "TextBox" Or c.GetType.Name = "RadioButton" Or c.GetType.Name = "TxtConta" Or c.GetType.Name = "ComboBox" Or c.GetType.Name = "CheckedListBox" Then
                c.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' Each CONCOLOR value is split into red, green and blue by the Funcion helpers and
                ' cast to bytes, so each component has to be in the 0 to 255 range.
                c.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(CONCOLOR1), Byte), CType(oFunc.ColorGreen(CONCOLOR1), Byte), CType(oFunc.ColorBlue(CONCOLOR1), Byte))
            End If
            If c.GetType.Name = "Label" Or c.GetType.Name = "GroupBox" Then
                c.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(CONCOLOR2), Byte), CType(oFunc.ColorGreen(CONCOLOR2), Byte), CType(oFunc.ColorBlue(CONCOLOR2), Byte))
            End If
            If c.GetType.Name = "CheckBox" Then
                c.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(CONCOLOR4), Byte), CType(oFunc.ColorGreen(CONCOLOR4), Byte), CType(oFunc.ColorBlue(CONCOLOR4), Byte))
            End If
            If c.GetType.Name = "Button" Then
                c.Font = New Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(CONCOLOR3), Byte), CType(oFunc.ColorGreen(CONCOLOR3), Byte), CType(oFunc.ColorBlue(CONCOLOR3), Byte))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes the form when Esc (ASCII 27) is pressed in any control wired up by AsignarEventos.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Every validation and hint message in the form goes through this; it sets the title, text and
    ''' auto-hide options on WinPopup1 instead of opening a modal box.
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
        ' -------------------------------------------------------
        ' Obtiene la cadena con la fecha del sistema
        ' -------------------------------------------------------
        Dim afecha As String

        ' Builds day/month/year with two-digit day and month. Day 5 of month 3 gives "05/03/"
        ' followed by the four-digit year.
        afecha = Format(Now(), "dd")
        afecha = afecha & "/" & Format(Now(), "MM")
        afecha = afecha & "/" & Format(Now(), "yyyy")
        Return afecha
    End Function

    ' Pinta el fondo con los colores seleccionados por el usuario.
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Verifica si hay un error porque el usuario nunca selecciono un color.
        Dim myLinearGradientBrush As System.Drawing.Brush
        ' LinearGradientBrush throws for an empty rectangle, for example a zero-size client area
        ' when the form is minimised. The empty Catch just skips the paint in that case.
        Try
            ' ForwardDiagonal runs the blend from the top-left colour to the bottom-right colour,
            ' matching where the two pickers sit.
            myLinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)

            ' Pinta el fondo.
            e.Graphics.FillRectangle(myLinearGradientBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush stays Nothing when its constructor threw, so it is disposed only when it
            ' was actually created.
            If Not (myLinearGradientBrush Is Nothing) Then myLinearGradientBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Repaints with the new colours and records their names for the Closing handler to save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Sets captions and default selections. Setting SelectedIndex to 0 throws on an empty
    ''' ComboBox, so ComboBox1 and ComboBox3 must already hold items when this runs.
    ''' </summary>
    Public Sub Texto()
        cmdRango.Text = "&Mostrar"
        Label1.Text = "Fecha Desde"
        Label2.Text = "Fecha Hasta"
        Label3.Text = "Desde Comprobante"
        Label4.Text = "Hasta Comprobante"
        Label5.Text = "Desde Nº de venta"
        Label6.Text = "Hasta Nº de Venta"
        Label7.Text = "Desde Fecha venta"
        Label8.Text = "Hasta Fecha de Grabación"
        Label13.Text = "Moneda"
        Label15.Text = "Factor"
        ComboBox1.SelectedIndex = 0
        CheckBox2.Checked = True
        CheckBox2.Visible = True
        CheckBox2.Text = "Mostrar Nro. de Venta"
        CheckBox3.Checked = True
        CheckBox3.Visible = True
        CheckBox3.Text = "Mostrar Cabecera"
        CheckBox4.Checked = False
        CheckBox4.Visible = True
        CheckBox4.Text = "Marcar Ventas que no Generan Asientos"
        ComboBox3.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Empties every range field. In Load it runs before cargamoneda, which then refills the
    ''' currency code, its description and the factor.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TxtMoneda1.Text = ""

        TextBox10.Text = ""
        Label14.Text = ""
    End Sub
    Public Sub SubCargarCentroDeCostos()
        Dim sentCentroCosto As New SentCentroCostos.CentroCostos
        Dim RegistroFinal As DataSet = sentCentroCosto.ComBoCentroDeCostos(CInt(EmpCodigo))
        Dim NumRegistro As Integer
        Dim NewRegistro As DataRow
        ' Count plus one, minus one below, is the index of the row about to be appended. With 3
        ' rows already loaded, NumRegistro is 4 and the new row is at index 3.
        NumRegistro = RegistroFinal.Tables("Table").Rows.Count + 1
        NewRegistro = RegistroFinal.Tables("Table").NewRow
        RegistroFinal.Tables("Table").Rows.Add(NewRegistro)
        ' The values are set after Add; the row is already last in the table, so it becomes the
        ' last combo item.
        RegistroFinal.Tables("Table").Rows(NumRegistro - 1)("DESCENTRO") = "-- TODOS --"
        RegistroFinal.Tables("Table").Rows(NumRegistro - 1)("CODCENTRO") = "0"
        ComboDCC.DataSource = RegistroFinal.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ' Selects the last item, which is the appended all-entries row.
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1
        Dim RegistroFinal1 As DataSet = RegistroFinal.Copy()
        ComboHCC.DataSource = RegistroFinal1.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1
    End Sub
    Public Sub SubCargarSucursal()
        Dim sentSucursal As New SentSucursal.Sucursal
        Dim RegistroFinal As DataSet = sentSucursal.ComBoSucursal(CInt(EmpCodigo))
        Dim NumRegistro As Integer
        Dim NewRegistro As DataRow
        NumRegistro = RegistroFinal.Tables("Table").Rows.Count + 1
        NewRegistro = RegistroFinal.Tables("Table").NewRow
        RegistroFinal.Tables("Table").Rows.Add(NewRegistro)
        RegistroFinal.Tables("Table").Rows(NumRegistro - 1)("DESSUCURSAL") = "-- TODOS --"
        RegistroFinal.Tables("Table").Rows(NumRegistro - 1)("CODSUCURSAL") = "0"
        ComboDS.DataSource = RegistroFinal.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1
        Dim RegistroFinal1 As DataSet = RegistroFinal.Copy()
        ComboHS.DataSource = RegistroFinal1.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Order matters: styling, captions and clearing come first, then the combos and settings. Mon1
    ''' and Mon2 must be resolved before cargamoneda uses Mon1.
    ''' </summary>
    Private Sub RangoLibroVentas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        Try
            ' When the application path ends in "bin" with no trailing separator, the last four
            ' characters (the separator and "bin") are cut so the schema is looked up one folder
            ' higher. A path shorter than three characters makes Substring throw; the Catch
            ' swallows it and Finally still appends the file name.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception

        Finally
            Direccion &= "\DsBalance.xsd"
        End Try

        ' These three titles hide the voucher, sale-number and sale-date fields (TextBox3 to
        ' TextBox8 with their labels). The MIVA and MIMC titles also hide cmdMatricial, the
        ' multi-account control title only hides cmdMatricial, and any other title shows
        ' everything.
        If Text = "Libro de Ventas" Then
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            TextBox3.Visible = False
            TextBox4.Visible = False
            TextBox5.Visible = False
            TextBox6.Visible = False
            TextBox7.Visible = False
            TextBox8.Visible = False
        End If
        If Text = "Libro de Ventas MIVA" Then
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            TextBox3.Visible = False
            TextBox4.Visible = False
            TextBox5.Visible = False
            TextBox6.Visible = False
            TextBox7.Visible = False
            TextBox8.Visible = False
            cmdMatricial.Visible = False
        End If
        If Text = "Libro de Ventas MIMC" Then
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            TextBox3.Visible = False
            TextBox4.Visible = False
            TextBox5.Visible = False
            TextBox6.Visible = False
            TextBox7.Visible = False
            TextBox8.Visible = False
            cmdMatricial.Visible = False
        End If
        If Text = "Control de Libro de Ventas Multi Cuentas" Then
            cmdMatricial.Visible = False
        End If
        AsignarEventos(Me)
        Texto()
        Limpiar()
        SubCargarSucursal()
        SubCargarCentroDeCostos()
        ' No exception handling here: a missing ElriVo.xml, or a missing configuration/Usuario
        ' element, stops the load.
        Configuraciones()
        ' Reads CODMONEDA for the MONEDA row whose NUMMONEDA equals the global currency, scoped to
        ' EmpCodigo, which is the same argument order used for the other lookups here. CInt throws
        ' if the result is not numeric.
        Mon1 = CInt(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo))
        Mon2 = CInt(sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA2, EmpCodigo))

        cargamoneda()
    End Sub

    ''' <summary>
    ''' Reads the gradient colours from ElriVo.xml beside the executing assembly. Only "add"
    ''' elements under configuration/Usuario are examined. Each one must carry a key attribute, or
    ''' GetNamedItem returns Nothing and the access throws. The local Direccion hides the field, so
    ''' the schema path is left untouched.
    ''' </summary>
    Public Sub Configuraciones()
        Dim oXmlNode As XmlNode
        Dim Ensamblado As [Assembly]
        Dim Direccion As String
        Dim ArchivoXml As FileInfo
        Dim carpeta As String

        ' The settings file is found next to the executing assembly's file, not next to the
        ' application path used for the schema.
        Ensamblado = Reflection.Assembly.GetExecutingAssembly()

        Direccion = Ensamblado.Location

        carpeta = Direccion

        carpeta = Path.GetDirectoryName(Direccion)

        ArchivoXml = New FileInfo(carpeta & "\ElriVo.xml")

        Dim document As New XmlDocument()
        document.Load(ArchivoXml.FullName)

        ' Each child of the Usuario element is visited, but only "add" entries are read; other
        ' node types are skipped by the name check.
        For Each oXmlNode In document("configuration")("Usuario")
            If oXmlNode.Name() = "add" Then
                If oXmlNode.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor1" Then
                    ' Colours are stored by name (Color.Name) and read back with ColorDesdeNombre.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(oXmlNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If oXmlNode.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(oXmlNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
        ' Refreshed even when neither key was found, so closing then writes back the designer
        ' defaults.
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Saves the gradient colours. It loads the same file again, overwrites the value attribute of
    ''' the two colour keys and saves. Only existing "add" entries are updated and none are created,
    ''' so if a key is absent from the file that colour is not kept. Any load or save error escapes
    ''' from the Closing event.
    ''' </summary>
    Private Sub RangoLibroVentas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Guarda los colores en el archivo de configuracion
        Dim Ensamblado As [Assembly]
        Dim Direccion As String
        Dim ArchivoXml As FileInfo
        Dim carpeta As String

        Ensamblado = Reflection.Assembly.GetExecutingAssembly()

        Direccion = Ensamblado.Location

        carpeta = Direccion

        carpeta = Path.GetDirectoryName(Direccion)

        ArchivoXml = New FileInfo(carpeta & "\ElriVo.xml")

        Dim document As New XmlDocument()
        document.Load(ArchivoXml.FullName)

        Dim oXmlNode As XmlNode
        For Each oXmlNode In document("configuration")("Usuario")
            If oXmlNode.Name() = "add" Then

                If oXmlNode.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor1" Then
                    ' Color.Name gives the known-colour name, such as "SteelBlue", for named
                    ' colours, and a hex ARGB string for custom ones.
                    oXmlNode.Attributes.GetNamedItem("value").Value = color1
                End If
                If oXmlNode.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor2" Then
                    oXmlNode.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        ' Rewrites the whole file, with every other setting saved back as it was read.
        document.Save(ArchivoXml.FullName)
    End Sub

    ''' <summary>
    ''' Accepts digits, '/', Backspace, Enter and '*'; any other key is swallowed. After two and
    ''' five characters a slash is added automatically, so typing 1, 5, 0, 3 gives "15/03". Enter
    ''' moves to TextBox2, and '*' replaces the text with today's date.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        ' Chr of Keys.Back and Keys.Enter gives the Backspace (8) and carriage-return (13)
        ' characters that KeyPress reports.
        strValidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' The slash is appended before the typed character is inserted at the caret. With "15"
            ' typed, pressing 0 gives "15/" and then "15/0"; Backspace and a typed '/' are exempt
            ' so no double slash appears.
            If Not KeyAscii = 8 And Not KeyAscii = 47 And (TextBox1.Text.Length = 2 Or TextBox1.Text.Length = 5) Then
                TextBox1.AppendText("/")
            End If
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                TextBox1.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Desde")
                ' Handled stops the '*' itself from being inserted after the date.
                e.Handled = True
            End If
        End If
        ' Rejected keys are marked as zero above and suppressed here.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same date-entry rules as TextBox1, but Enter jumps straight to the currency code, past the
    ''' voucher and sale fields.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If Not KeyAscii = 8 And Not KeyAscii = 47 And (TextBox2.Text.Length = 2 Or TextBox2.Text.Length = 5) Then
                TextBox2.AppendText("/")
            End If
            If KeyAscii = 13 Then
                TextBox10.Focus()
            End If
            If KeyAscii = 42 Then
                TextBox2.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Hasta")
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Any character is accepted here; only Enter acts, moving focus on.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Sale numbers accept digits, Backspace and Enter only.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter)
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter)
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same characters and '*' shortcut as the first two date fields, but without the automatic
    ''' slashes, so the user types them.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
            If KeyAscii = 42 Then
                TextBox7.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Desde")
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter in the last range field lands on the Mostrar button, so a further Enter
                ' runs the report.
                cmdRango.Focus()
            End If
            If KeyAscii = 42 Then
                TextBox8.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Hasta")
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down cycle through TextBox1 to TextBox8 in a ring: Up from here wraps to TextBox8,
    ''' and Down from TextBox8 wraps back to TextBox1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                ' "Libro de Ventas" and its MIVA and MIMC titles hide TextBox3 to TextBox8, so
                ' Down skips to the currency code.
                If Text = "Libro de Ventas" Or Text = "Libro de Ventas MIVA" Or Text = "Libro de Ventas MIMC" Then
                    TextBox10.Focus()
                Else
                    TextBox3.Focus()
                End If
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox7.Focus()
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
            Case Keys.Down
                TextBox8.Focus()
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The Mostrar button hands everything to Informe, which reads the range fields.
    ''' </summary>
    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        Informe()
    End Sub
    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A blank field is allowed. A non-blank one must parse as a date in the current culture, or a
    ''' message is shown and focus is sent back, since Validated fires after focus has already left.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim() <> "" Then
            If Not IsDate(TextBox1.Text) Then

                Me.Mensaje("No ha ingresado una fecha correcta")
                TextBox1.Focus()
            End If

        End If
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim() <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                TextBox2.Focus()
            End If
        End If
    End Sub
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Trim() <> "" Then
            If Not IsDate(TextBox7.Text) Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                TextBox7.Focus()
            End If
        End If
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        If TextBox8.Text.Trim() <> "" Then
            If Not IsDate(TextBox8.Text) Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                TextBox8.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each click replaces frm with a new VerInformes shown modelessly, so earlier viewer windows
    ''' stay open.
    ''' </summary>
    Private Sub cmdMatricial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMatricial.Click
        frm = New VerInformes
        Dim reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument = New Reportes.InfLibroVentasMatri
        frm.Show()
    End Sub
    ''' <summary>
    ''' Selects the whole text before focusing, so the next keystroke replaces the old value.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' Shows a modal search over nombre_tabla, filled by Funcion.Buscar for the current company. On
    ''' OK the chosen code goes into campo_clave_tablas; on cancel the previous code is kept. The
    ''' dialog is disposed explicitly because a form shown with ShowDialog is not disposed when it
    ''' closes.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim valor_para_busqueda As String = campo_para_busqueda
        Dim mBuscar As New Buscar
        Dim sentFuncion As New Funcion.Funcion
        mBuscar.Text = nombre_tabla
        With mBuscar
            .Cargar_Datos(sentFuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, valor_para_busqueda, nombre_tabla, CStr(EmpCodigo), 1, ""))
        End With
        mBuscar.ShowDialog()
        If mBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim p As Parametros = mBuscar.ResultadoBusqueda
            campo_clave_tablas = p.CodBuscar
        End If
        mBuscar.Dispose()
    End Sub

    ''' <summary>
    ''' Up returns to TextBox2 and Down goes to the factor, each with its text selected for
    ''' overwriting.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                Me.SeleccionaTexto(TextBox2)
            Case Keys.Down
                TxtMoneda1.Focus()
                Me.SeleccionaTexto(TxtMoneda1)
        End Select
    End Sub
    ''' <summary>
    ''' Looks up DECIMALES for the currency code held in TextBox10.Tag and sets candecimales to
    ''' CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()
        If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox10.Tag, EmpCodigo) = "0" Then
            candecimales = CANDECIMALESIMPORTE
        Else
            candecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' Accepts letters, digits, space and a wide set of punctuation that includes '*'. Enter moves
    ''' to the factor; '*' opens the currency search and shows the chosen currency's NUMMONEDA.
    ''' TextBox10.Tag is only updated later, in TextBox10_Validated.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
                Me.SeleccionaTexto(TxtMoneda1)
            End If
            If KeyAscii = 42 Then
                Dim Ds As New DataSet
                Me.buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' A control property can have only one binding, so the old binding is cleared
                ' before the new one is added; adding a second binding for Text would throw.
                TextBox10.DataBindings.Clear()
                Ds.Dispose()
                Ds.Clear()
                ' Val turns an empty or non-numeric code into 0, so a cancelled first search looks
                ' up code "0".
                Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Val(campo_clave_tablas)), EmpCodigo)
                TextBox10.DataBindings.Add(New Binding("Text", Ds, "Table." & "NUMCODIGO"))
                TextBox10.Text = TextBox10.Text.Trim
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Preselects the first base currency: the code text is bound to NUMMONEDA for Mon1, Mon1 is
    ''' stored as the Tag, its description goes into Label14 and the factor starts at "0".
    ''' </summary>
    Private Sub cargamoneda()
        Dim Ds As New DataSet
        Ds.Dispose()
        Ds.Clear()
        TextBox5.DataBindings.Clear()
        Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        ' The Tag holds the internal CODMONEDA, which the factor check compares with Mon1 and
        ' Mon2.
        TextBox10.Tag = Mon1
        TextBox10.DataBindings.Add(New Binding("Text", Ds, "Table." & "NUMCODIGO"))
        TextBox10.Text = TextBox10.Text.Trim()
        TextBox10.Text = TextBox10.Text.ToUpper()
        Label14.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Mon1), EmpCodigo)
        ' The Integer 0 is converted to the text "0" by late binding.
        TxtMoneda1.Text = 0
    End Sub
    ''' <summary>
    ''' An empty code leaves Tag and the description as they were. Otherwise Validar_Tabla turns the
    ''' typed NUMMONEDA into its CODMONEDA, with 0 meaning not found: then a message is shown and
    ''' the text is selected for retyping. A valid code is upper-cased, its description shown and
    ''' the factor reset to "0", so a non-base currency then needs a factor.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If TextBox10.Text.Length = 0 Then Exit Sub
        Label14.Text = ""
        TextBox10.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox10.Text, CStr(EmpCodigo))
        If TextBox10.Tag = 0 Then
            Me.Mensaje("El Código de Moneda no existe...Verifique!!!")
            TextBox10.Focus()
            Me.SeleccionaTexto(TextBox10)
        Else
            TextBox10.Text = TextBox10.Text.ToUpper()
            Label14.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox10.Text, EmpCodigo)
            TxtMoneda1.Text = 0
        End If
    End Sub
    ''' <summary>
    ''' The factor accepts digits, both decimal separators, space, Backspace and Enter; Enter moves
    ''' to TextBox5.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim strValidos As Object
        strValidos = ".,0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " " & Chr(Keys.Back)
        If InStr(CStr(strValidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Rule: a factor of zero is allowed only for the two base currencies. With the Tag equal to
    ''' Mon1 or Mon2 nothing happens. For any other currency, a factor such as "0.00" compares equal
    ''' to 0, so the message is shown and focus returns to the factor.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        ' Blank text, a lone separator or any other text that is not a number becomes 0, so the
        ' numeric comparison below has a number to convert.
        If TxtMoneda1.Text.Trim = "" Or TxtMoneda1.Text.Trim = "." Or TxtMoneda1.Text.Trim = "," Or Not IsNumeric(TxtMoneda1.Text) Then
            TxtMoneda1.Text = 0
        End If
        If TextBox10.Text.Trim() <> "" Then
            ' The text is converted to a number for this comparison, so every spelling of zero
            ' counts as a missing factor.
            If TxtMoneda1.Text = 0 Then
                If Not TextBox10.Tag = Mon1 Then
                    If Not TextBox10.Tag = Mon2 Then
                        Me.Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        TxtMoneda1.Focus()
                        Me.SeleccionaTexto(TxtMoneda1)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Up returns to the currency code with its text selected; Down continues to TextBox5.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
                Me.SeleccionaTexto(TextBox10)
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

    End Sub
End Class
