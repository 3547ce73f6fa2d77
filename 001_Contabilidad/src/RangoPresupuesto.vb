' Shows a budget report options form: a date range, a month range, "from/to" branch and
' cost-centre ranges, and a report currency with an exchange factor. The Load handler fills the
' combos, applies fonts and colours, fills the month lists, clears the inputs, reads the gradient
' colours from ElriVo.xml, puts in the fiscal period dates and binds the default currency. The
' order matters, because later steps overwrite what earlier ones set. The Mostrar button checks
' the dates and starts one of three report routines, chosen by the form's Text. Closing writes the
' two gradient colours back to ElriVo.xml.
Imports Funcion.Funcion
Imports Funcion.Sistema
Imports BD.Datos
Imports Mensajes.CMensaje
Imports System.Data.SqlClient
Imports SentPresupuesto.Presupuesto
Public Class RangoPresupuesto


    Dim Color1 As String
    Dim Color2 As String
    Dim sentFuncion As New Funcion.Funcion
    Dim SentPresupuesto As New SentPresupuesto.Presupuesto
    ''' <summary>
    ''' Mon1 and Mon2 hold the Integer results of looking up Principal.MONEDA1 and MONEDA2 in
    ''' MONEDA. A currency whose key matches either of them needs no exchange factor in
    ''' TxtMoneda1_Validated.
    ''' </summary>
    Dim Mon1, Mon2, CantDecimales As Integer
    ''' <summary>
    ''' Holds the code picked in the last search dialog that returned OK. A cancelled search leaves
    ''' the previous value in place.
    ''' </summary>
    Dim campo_clave_tablas As String = ""
    ''' <summary>
    ''' These title-bar and border controls are typed as Object, so every property set on them in
    ''' Skin is resolved late, at run time.
    ''' </summary>
    Private ImagenEncabezado As Object = New System.Windows.Forms.PictureBox
    Private btnMaximizar1 As Object = New System.Windows.Forms.PictureBox
    Private btnCerrar As Object = New System.Windows.Forms.PictureBox
    Private btnMinimizar As Object = New System.Windows.Forms.PictureBox
    Private btnMaximizar2 As Object = New System.Windows.Forms.PictureBox
    Private PanBtn As Object = New System.Windows.Forms.Panel
    Private lblNombre As Object = New System.Windows.Forms.Label
    Private PictureBox6 As Object = New System.Windows.Forms.PictureBox
    Private Linea1 As Object = New System.Windows.Forms.Label
    Private Linea2 As Object = New System.Windows.Forms.Label
    Private Linea3 As Object = New System.Windows.Forms.Label
    Dim talnoTec As New TalnoTec.Informes

    ''' <summary>
    ''' Skin reads Me.Size, so it must run after InitializeComponent has given the form its designed
    ''' size.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Skin()
    End Sub

    Public Sub Skin()

        ' Images come from the resources of the Madre type, not of this form, so the named entries
        ' must exist there.
        Dim Resources As New System.Resources.ResourceManager(GetType(Madre))
        ' Layout is suspended while dozens of properties change, and resumed once at the end
        ' without forcing an immediate layout pass.
        Me.PanBtn.SuspendLayout()
        Me.SuspendLayout()

        '
        'ImagenEncabezado
        '
        Me.ImagenEncabezado.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImagenEncabezado.Image = CType(Resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        Me.ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        Me.ImagenEncabezado.Name = "ImagenEncabezado"
        ' The header spans the form's width as it is at this moment. After that, the Left|Right
        ' anchor stretches it as the form resizes.
        Me.ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        Me.ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImagenEncabezado.TabIndex = 5
        Me.ImagenEncabezado.TabStop = False

        '
        'btnMaximizar1
        '
        Me.btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMaximizar1.Image = CType(Resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        Me.btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        Me.btnMaximizar1.Name = "btnMaximizar1"
        Me.btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        Me.btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMaximizar1.TabIndex = 13
        Me.btnMaximizar1.TabStop = False

        '
        'btnCerrar
        '
        Me.btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCerrar.Image = CType(Resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' The close button sits 20 pixels in from the right edge. For a form 400 wide that puts it
        ' at x = 380, flush with the edge.
        Me.btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(20, 19)
        Me.btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnCerrar.TabIndex = 12
        Me.btnCerrar.TabStop = False

        '
        'btnMinimizar
        '
        Me.btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btnMinimizar.Image = CType(Resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        Me.btnMinimizar.Location = New System.Drawing.Point(0, 0)
        Me.btnMinimizar.Name = "btnMinimizar"
        Me.btnMinimizar.Size = New System.Drawing.Size(19, 19)
        Me.btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMinimizar.TabIndex = 10
        Me.btnMinimizar.TabStop = False

        '
        'btnMaximizar2
        '
        Me.btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMaximizar2.Image = CType(Resources.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        Me.btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        Me.btnMaximizar2.Name = "btnMaximizar2"
        Me.btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        Me.btnMaximizar2.TabIndex = 9
        Me.btnMaximizar2.TabStop = False
        Me.btnMaximizar2.Visible = False

        '
        'PanBtn
        '
        Me.PanBtn.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        Me.PanBtn.Name = "PanBtn"
        Me.PanBtn.Size = New System.Drawing.Size(19, 19)
        Me.PanBtn.TabIndex = 14

        '
        'lblNombre
        '
        Me.lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombre.ForeColor = System.Drawing.Color.White
        Me.lblNombre.Image = CType(Resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        Me.lblNombre.Location = New System.Drawing.Point(20, 1)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(180, 16)
        Me.lblNombre.TabIndex = 16
        Me.lblNombre.Text = "Elrivo"

        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox6.Image = CType(Resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(19, 19)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 15
        Me.PictureBox6.TabStop = False

        '
        'Linea1
        '
        Me.Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        ' The three border lines are 2-pixel dark grey strips along the left, right and bottom
        ' edges. Their anchors keep them on those edges after a resize.
        Me.Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(0, 0)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea1.TabIndex = 272

        '
        'Linea2
        '
        Me.Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        ' The right and bottom strips show resize cursors (SizeWE and SizeNS), which mark them as
        ' drag edges.
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea2.TabIndex = 273

        '
        'Linea3
        '
        Me.Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Me.Linea3.TabIndex = 274

        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        ' The top-left colour picker sits at y = 19, just under the 19-pixel header image, so the
        ' header does not cover it.
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 19)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 277
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False

        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' The bottom-right picker is placed 13 pixels in from both edges. For a 400×300 form that
        ' is (387, 287), and the bottom-right anchor keeps it in that corner.
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        Me.Panbtn.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdCerrar.TabStop = False

        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        BackColor = System.Drawing.Color.FromArgb(CType(230, Byte), CType(230, Byte), CType(230, Byte))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Index 0 in a Controls collection is drawn on top. Adding the border lines and pickers
        ' before ImagenEncabezado keeps them in front of the header image.
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' With no system border, the custom strips, header and close button are the only window
        ' frame the user sees.
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Text = "RangoPresupuesto"
        Me.PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


    ''' <summary>
    ''' Sets WinPopup1 to show the given text at once and then fade away by itself. Callers use it
    ''' for every validation message on this form.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ' Funcion de Importancia al ingresar Fechas  
    Private Function funFecha() As String
        funFecha = Format(Now, "dd")
        funFecha = funFecha & "/" & Format(Now, "MM")
        funFecha = funFecha & "/" & Format(Now, "yyyy")
    End Function

    ''' <summary>
    ''' Refresh repaints the gradient with the new colour. Color1 and Color2 hold the colour names
    ''' that Closing writes back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient, from the top-left picker's colour to
    ''' the bottom-right picker's colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws on a zero-size rectangle, as when the form is minimised.
            ' The empty Catch lets painting go on without a background in that case.
            brush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally, so it is released whether or not the fill
            ' succeeded.
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Para personalizar la apariencia de todos los controles del formulario
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim sentFuncion As New Funcion.Funcion
        Dim Tamañ1 As Single
        Dim Tamañ2 As Single
        Dim Tamañ3 As Single
        Dim Tamañ4 As Single
        Dim QueControl As Windows.Forms.Control
        ' Font sizes come from the shared TAMANO settings plus a quarter point. For example, a
        ' TAMANO1 of 8 gives 8.25-point text in inputs.
        Tamañ1 = TAMANO1 + 0.25
        Tamañ2 = TAMANO2 + 0.25
        Tamañ3 = TAMANO3 + 0.25
        Tamañ4 = TAMANO4 + 0.25

        ' Por cada uno de los controles del formulario....
        For Each QueControl In elControl.Controls

            ' LE ASIGNAMOS EL KEYPRESS PARA QUE AL PULSAR ESC SALGA DEL FORMULARIO
            AddHandler QueControl.KeyPress, AddressOf Salir

            ' Controls are matched by the exact run-time type name. A subclass with any other
            ' name, apart from TxtConta, keeps its own font and colour.
            If QueControl.GetType().Name = "TextBox" Or QueControl.GetType().Name = "RadioButton" Or QueControl.GetType().Name = "TxtConta" Or QueControl.GetType().Name = "ComboBox" Or QueControl.GetType().Name = "CheckedListBox" Then
                QueControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tamañ1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Each CONCOLOR setting is split into red, green and blue components. The CType to
                ' Byte throws if a component is outside 0–255.
                QueControl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR1), Byte), CType(sentFuncion.ColorGreen(CONCOLOR1), Byte), CType(sentFuncion.ColorBlue(CONCOLOR1), Byte))
            End If
            If QueControl.GetType().Name = "Label" Or QueControl.GetType().Name = "GroupBox" Then
                QueControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tamañ2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                QueControl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR2), Byte), CType(sentFuncion.ColorGreen(CONCOLOR2), Byte), CType(sentFuncion.ColorBlue(CONCOLOR2), Byte))
            End If
            If QueControl.GetType().Name = "CheckBox" Then
                QueControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tamañ1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                QueControl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR4), Byte), CType(sentFuncion.ColorGreen(CONCOLOR4), Byte), CType(sentFuncion.ColorBlue(CONCOLOR4), Byte))
            End If
            If QueControl.GetType().Name = "Button" Then
                QueControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tamañ3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                QueControl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR3), Byte), CType(sentFuncion.ColorGreen(CONCOLOR3), Byte), CType(sentFuncion.ColorBlue(CONCOLOR3), Byte))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Because the handler is attached to child controls, Escape closes the form whichever of those
    ''' controls has focus.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' CUANDO SE PULSE ESC, CORRESPONDE AL VALOR DEL ASCII 27, CERRAMOS LA VENTANA.
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 27 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The caller must set Text to "Ejecución Presupuestaria" or "Presupuesto" before the form
    ''' loads. Skin sets it to "RangoPresupuesto", which matches neither branch here nor in
    ''' cmdRango_Click.
    ''' </summary>
    Public Sub Texto()
        If Me.Text = "Ejecución Presupuestaria" Then
            Me.cmdRango.Text = "Mostrar"
            Me.Label1.Text = "Ejecución Presupuestaria"
            ' For the execution report the option group is hidden, so the detail/summary choice
            ' does not apply there.
            Me.GroupBox1.Visible = False
        End If
        Me.Label2.Text = "Desde"
        Me.Label3.Text = "Hasta"
        Me.Label4.Text = "Desde Mes"
        Me.Label6.Text = "Hasta Mes"
        Me.ComboBox1.Items.Add("Enero")
        Me.ComboBox1.Items.Add("Febrero")
        Me.ComboBox1.Items.Add("Marzo")
        Me.ComboBox1.Items.Add("Abril")
        Me.ComboBox1.Items.Add("Mayo")
        Me.ComboBox1.Items.Add("Junio")
        Me.ComboBox1.Items.Add("Julio")
        Me.ComboBox1.Items.Add("Agosto")
        Me.ComboBox1.Items.Add("Setiembre")
        Me.ComboBox1.Items.Add("Octubre")
        Me.ComboBox1.Items.Add("Noviembre")
        Me.ComboBox1.Items.Add("Diciembre")
        Me.ComboBox2.Items.Add("Enero")
        Me.ComboBox2.Items.Add("Febrero")
        Me.ComboBox2.Items.Add("Marzo")
        Me.ComboBox2.Items.Add("Abril")
        Me.ComboBox2.Items.Add("Mayo")
        Me.ComboBox2.Items.Add("Junio")
        Me.ComboBox2.Items.Add("Julio")
        Me.ComboBox2.Items.Add("Agosto")
        Me.ComboBox2.Items.Add("Setiembre")
        Me.ComboBox2.Items.Add("Octubre")
        Me.ComboBox2.Items.Add("Noviembre")
        Me.ComboBox2.Items.Add("Diciembre")
        ' Setting SelectedIndex fires ComboBox1_SelectedIndexChanged. That sets the month boxes to
        ' 1 and moves ComboBox2 to January as well.
        Me.ComboBox1.SelectedIndex = 0
        ' The numeric month boxes stay hidden. They only carry the month numbers picked in the
        ' combos, in Text and Tag.
        Me.TextBox3.Visible = False
        Me.TextBox4.Visible = False
        If Me.Text = "Presupuesto" Then
            Me.cmdRango.Text = "Mostrar"
            Me.Label1.Text = "Presupuesto"
            Me.RadioButton1.Text = "Detallado mes a mes"
            Me.RadioButton1.Checked = True
            Me.RadioButton2.Text = "Resumen"
        End If
        Me.Label7.Text = "Moneda Informe"
        Me.Label13.Text = "Factor de Cambio"

    End Sub


    ''' <summary>
    ''' Load runs this after Texto, so it blanks TextBox3 and TextBox4 even though the month handler
    ''' has just filled them. The Tags keep the month numbers.
    ''' </summary>
    Public Sub Limpiar()

        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.Label8.Text = ""
    End Sub
    Sub SubCargarCentroDeCostos()
        Dim objCC As New SentCentroCostos.CentroCostos
        Dim dsCentroDeCostos As DataSet
        Dim RowCentroCos As DataRow
        Dim NReg As Integer
        dsCentroDeCostos = objCC.ComBoCentroDeCostos(EmpCodigo)
        ' NReg is the row count plus one, so Rows(NReg - 1) is the row just added. With 5 centres,
        ' NReg is 6 and the new row is index 5.
        NReg = dsCentroDeCostos.Tables("Table").Rows.Count + 1
        'Inserto una fila en mi conjunto de datos
        RowCentroCos = dsCentroDeCostos.Tables("Table").NewRow
        dsCentroDeCostos.Tables("Table").Rows.Add(RowCentroCos)
        'Cargo los datos correspondientes al último registro de mi conjunto de datos.
        dsCentroDeCostos.Tables("Table").Rows(NReg - 1)("DESCENTRO") = "-- TODOS --"
        dsCentroDeCostos.Tables("Table").Rows(NReg - 1)("CODCENTRO") = "0"


        '-----------------------------------------------------------------------

        ComboDCC.DataSource = dsCentroDeCostos.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1

        ' The "Hasta" combo is bound to a copy of the data. If both combos used the same table
        ' they would share one currency manager and move together.
        Dim ds As DataSet = dsCentroDeCostos.Copy
        ComboHCC.DataSource = ds.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1

    End Sub

    Sub SubCargarSucursal()
        Dim objSUC As New SentSucursal.Sucursal
        Dim dsSucursal As DataSet
        Dim RowSuc As DataRow
        Dim NReg As Integer

        dsSucursal = objSUC.Combosucursal(EmpCodigo)

        NReg = dsSucursal.Tables("Table").Rows.Count + 1
        'Inserto una fila en mi conjunto de datos
        RowSuc = dsSucursal.Tables("Table").NewRow
        dsSucursal.Tables("Table").Rows.Add(RowSuc)
        'Cargo los datos correspondientes al último registro de mi conjunto de datos.
        dsSucursal.Tables("Table").Rows(NReg - 1)("DESSUCURSAL") = "-- TODOS --"
        dsSucursal.Tables("Table").Rows(NReg - 1)("CODSUCURSAL") = "0"

        '-----------------------------------------------------------------------

        ComboDS.DataSource = dsSucursal.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1

        Dim ds As DataSet = dsSucursal.Copy
        ComboHS.DataSource = ds.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1

    End Sub

    Private Sub RangoPresupuesto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SubCargarSucursal()
        SubCargarCentroDeCostos()

        ' If the application path ends in "bin", that folder and its separator are cut off. For
        ' example, C:\App\bin becomes C:\App, and then \DsBalance.xsd is added.
        Direccion = sentSistema.AppPath(False)
        Try
            Dim ubicacion_bin As String
            ' Substring throws when the path is shorter than three characters. The exception is
            ' caught, and Finally still adds the file name.
            ubicacion_bin = Direccion.Substring(Direccion.Length - 3, 3)
            If ubicacion_bin = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion + "\DsBalance.xsd"
        End Try
        ' These steps overwrite one another in order. Texto fills the month boxes, Limpiar blanks
        ' them, and PeriodoFiscal then refills the date boxes that Limpiar cleared.
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        PeriodoFiscal()

        ' Mon1 must be set before cargamoneda, which binds TextBox5 to the row for that key.
        Mon1 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA1, Principal.EmpCodigo)
        Mon2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA2, Principal.EmpCodigo)
        cargamoneda()
    End Sub

    ''' <summary>
    ''' Sets the gradient pickers from the RangoPresupuestoColor1 and RangoPresupuestoColor2
    ''' entries, then records their names for Closing to save.
    ''' </summary>
    Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim directorio As String = ensamblado.Location
        Dim carpeta As String = directorio

        carpeta = System.IO.Path.GetDirectoryName(directorio)

        ' The settings file is found next to the executing assembly, not in the current working
        ' directory.
        Dim objeto_fichero As System.IO.FileInfo = New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim documentoXml As System.Xml.XmlDocument = New System.Xml.XmlDocument

        ' Cargar en XmlDocument el fichero de configuración de la aplicación
        documentoXml.Load(objeto_fichero.FullName)

        ' ElriVo.xml must sit beside the assembly and contain configuration/Usuario, or Load
        ' throws. Only "add" nodes with this form's two keys are read.
        For Each nodo As System.Xml.XmlNode In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "RangoPresupuestoColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoPresupuestoColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
        ' The colour names are recorded even when no picker event fires. That way Closing writes
        ' back at least what was loaded.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Reloads ElriVo.xml and updates the value of the two existing colour keys, then saves the
    ''' whole file. If either key is missing, it is not added.
    ''' </summary>
    Private Sub RangoPresupuesto_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim directorio As String = ensamblado.Location
        Dim carpeta As String = directorio

        carpeta = System.IO.Path.GetDirectoryName(directorio)
        Dim objeto_fichero As System.IO.FileInfo = New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim documentoXml As System.Xml.XmlDocument = New System.Xml.XmlDocument

        ' Cargar en XmlDocument el fichero de configuración de la aplicación
        documentoXml.Load(objeto_fichero.FullName)

        ' Like Configuraciones, this needs the configuration/Usuario element. Without it the loop
        ' throws while the form is closing.
        For Each nodo As System.Xml.XmlNode In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoPresupuestoColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoPresupuestoColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next
        documentoXml.Save(objeto_fichero.FullName)
    End Sub

    Dim sentSistema As New Funcion.Sistema
    Dim Direccion As String
    Dim frm As New VerInformes
    Dim items As Integer = 0
    Dim encontrado As Boolean
    Dim fecini As String
    Dim fecfin As String
    ''' <summary>
    ''' Checks, in order, that Desde is filled, Hasta is filled, Desde is a date and Hasta is a
    ''' date. The first failure shows a popup, focuses that box and stops.
    ''' </summary>
    Private Sub cmdRango_Click(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles cmdRango.Click

        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("El campo esde Debe de tener datos para la búsqueda")
            Me.TextBox1.Focus()
            Exit Sub
        End If

        If Me.TextBox2.Text.Trim = "" Then
            Mensaje("El campo Hasta debe de tener datos para la búsqueda")
            Me.TextBox2.Focus()
            Exit Sub
        End If

        ' IsDate parses using the current culture, so whether 13/02 is valid depends on the
        ' machine's date order.
        If Not IsDate(Me.TextBox1.Text) Then
            Mensaje("El campo Desde no es una fecha válida")
            Me.TextBox1.Focus()
            Exit Sub
        End If

        If Not IsDate(Me.TextBox2.Text) Then
            Mensaje("El campo Hasta no es una fecha válida")
            Me.TextBox2.Focus()
            Exit Sub
        End If
        ' The dates are kept in fields as the text entered, not as Date values.
        fecini = Me.TextBox1.Text
        fecfin = Me.TextBox2.Text
        Select Case Me.Text
            Case "Ejecución Presupuestaria"
                InformeEjecucion()
            Case "Presupuesto"
                ' In "Presupuesto" mode the detail report runs when RadioButton1 is checked and
                ' the summary when RadioButton2 is checked. If neither is checked, nothing runs.
                If RadioButton1.Checked = True Then
                    InformePresuDetalle()
                End If
                If RadioButton2.Checked = True Then
                    InformePresuResumen()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient for the new size. A maximised window is put straight back to
    ''' Normal, so the form never stays maximised.
    ''' </summary>
    Private Sub RangoPresupuesto_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Refresh()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub cmdCerrar_Click(sender As Object, e As EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only digits, "/", backspace, Enter and "*" get through. Any other key gets Handled = True
    ''' and is dropped. Enter moves to Hasta, and "*" puts in today's date.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TextBox1.KeyPress
        Dim nTecla As Short
        Dim comp As Object
        nTecla = Asc(e.KeyChar)
        comp = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(comp, Chr(nTecla)) = 0 Then
            nTecla = 0
        Else
            If nTecla = 13 Then
                Me.TextBox2.Focus()
            End If
            If nTecla = 42 Then
                Me.TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde")
                ' Marking the "*" as handled stops the asterisk from being appended after the date
                ' that was just written.
                e.Handled = True
            End If
        End If
        If nTecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Works the same way as the Desde box, except that Enter moves focus to the Mostrar button.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, _
        ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles TextBox2.KeyPress
        Dim nTecla As Short
        Dim comp As Object
        nTecla = Asc(e.KeyChar)
        comp = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(comp, Chr(nTecla)) = 0 Then
            nTecla = 0
        Else
            If nTecla = 13 Then
                Me.cmdRango.Focus()
            End If
            If nTecla = 42 Then
                Me.TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta")
                e.Handled = True
            End If
        End If
        If nTecla = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' CDate parses the period boundary and puts it back as text in the current culture's date
    ''' format. A value that is not a date throws here, during Load.
    ''' </summary>
    Public Sub PeriodoFiscal()
        Me.TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
        Me.TextBox1.Text = CDate(Me.TextBox1.Text)
        Me.TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
        Me.TextBox2.Text = CDate(Me.TextBox2.Text)
    End Sub
    Private xtexmes As String
    Private xtexames As String
    ''' <summary>
    ''' Picking a start month also resets the end month to the same one. For example, choosing Marzo
    ''' (index 2) sets both month numbers to 3 and moves ComboBox2 to Marzo.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Me.TextBox3.Text = ComboBox1.SelectedIndex + 1
        Me.TextBox3.Tag = ComboBox1.SelectedIndex + 1
        xtexmes = ComboBox1.SelectedItem
        ' This assignment fires ComboBox2_SelectedIndexChanged. The next two lines then set
        ' TextBox4 again to the same value.
        Me.ComboBox2.SelectedIndex = Me.TextBox3.Tag - 1
        Me.TextBox4.Text = Me.TextBox3.Tag
        Me.TextBox4.Tag = Me.TextBox3.Tag
        xtexames = ComboBox2.SelectedItem
    End Sub

    ''' <summary>
    ''' Changing only the end month updates its number and name, and leaves the start month as it
    ''' is.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Me.TextBox4.Text = ComboBox2.SelectedIndex + 1
        Me.TextBox4.Tag = ComboBox2.SelectedIndex + 1
        xtexames = ComboBox2.SelectedItem
    End Sub

    Private Sub TxtMoneda1_Validated(sender As Object, e As EventArgs) Handles TxtMoneda1.Validated
        ' An empty box, a lone separator or any other text that is not a number counts as a
        ' factor of 0.
        If Me.TxtMoneda1.Text.Trim = "" Or Me.TxtMoneda1.Text.Trim = "." Or Me.TxtMoneda1.Text.Trim = "," Or Not IsNumeric(Me.TxtMoneda1.Text) Then
            Me.TxtMoneda1.Text = 0
        End If

        ' A factor of 0 is accepted only when the chosen currency's key equals Mon1 or Mon2. For
        ' any other currency the user is sent back to type a factor.
        If Me.TextBox5.Text.Trim <> "" Then
            If Me.TxtMoneda1.Text = 0 Then
                If Not (Me.TextBox5.Tag = Mon1) Then
                    If Not (Me.TextBox5.Tag = Mon2) Then
                        Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        Me.TxtMoneda1.Focus()
                        SeleccionaTexto(Me.TxtMoneda1)
                        Exit Sub
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts only separators, digits, backspace, Enter and space. Enter moves focus to the
    ''' Mostrar button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim nTecla As Short, comp As Object
        nTecla = Asc(e.KeyChar)
        ' Son exactamente las Teclas que acepta el numerico
        comp = ".,0123456789" & Chr(8) & Chr(13) & " " & Chr(8)

        If InStr(comp, Chr(nTecla)) = 0 Then
            nTecla = 0
        Else

            ' Si se pulsa ENTER, pasa al botón Mostrar
            If nTecla = 13 Then
                Me.cmdRango.Focus()
            End If

            If nTecla = 42 Then
            End If

        End If
        If nTecla = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The arrow keys move focus: Down goes to the currency code with its text selected, and Left
    ''' goes to the "from" cost-centre combo.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Down  '40
                Me.TextBox5.Focus()
                SeleccionaTexto(Me.TextBox5)
            Case Keys.Left '37
                Me.ComboDCC.Focus()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' An empty code leaves Tag and Label8 as they were. Otherwise Tag gets the Validar_Tabla
    ''' result, and 0 means the code was not found.
    ''' </summary>
    Private Sub TextBox5_Validated(sender As Object, e As EventArgs) Handles TextBox5.Validated

        If TextBox5.Text.Length = 0 Then Exit Sub

        Me.Label8.Text = ""

        Me.TextBox5.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox5.Text, Principal.EmpCodigo)
        If Me.TextBox5.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!")
            Me.TextBox5.Focus()
            SeleccionaTexto(Me.TextBox5)
            Exit Sub
        Else
            ' The code is uppercased and trimmed, and only then used to look up its description in
            ' DESMONEDA.
            Me.TextBox5.Text = Me.TextBox5.Text.ToUpper
            Me.TextBox5.Text = Me.TextBox5.Text.Trim
            Me.Label8.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox5.Text, Principal.EmpCodigo)
        End If
        ' Choosing a currency resets the factor to 0, so a factor entered for an earlier currency
        ' does not carry over.
        Me.TxtMoneda1.Text = 0
    End Sub

    ''' <summary>
    ''' The whitelist holds letters, digits, punctuation, backspace, Enter and space. Enter moves to
    ''' the factor box with its text selected, and "*" opens a search over MONEDA.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim nTecla As Short
        Dim comp As Object
        nTecla = Asc(e.KeyChar)
        comp = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(comp, Chr(nTecla)) = 0 Then
            nTecla = 0
        Else
            If nTecla = 13 Then
                Me.TxtMoneda1.Focus()
                SeleccionaTexto(Me.TxtMoneda1)

            End If
            If nTecla = 42 Then
                Dim ds As New DataSet
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' cargamoneda has already bound Text at load. The old binding must be removed
                ' first, because WinForms throws when two bindings target the same property.
                Me.TextBox5.DataBindings.Clear()
                ds.Dispose()
                ds.Clear()
                ' Val turns the chosen code into a number. If no search has ever returned OK, the
                ' empty key gives 0.
                ds = sentFuncion.DsRecorrerTabla("RTRIM (NUMMONEDA)", "MONEDA", "CODMONEDA", Val(Me.campo_clave_tablas), Principal.EmpCodigo)

                Me.TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
                Me.TextBox5.Text = Me.TextBox5.Text.Trim
                e.Handled = True
            End If
        End If
        If nTecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.ComboBox2.Focus()
            Case Keys.Down
                Me.TxtMoneda1.Focus()
                SeleccionaTexto(Me.TxtMoneda1)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the Buscar dialog, filled with fun.Buscar results for the given table and fields. If
    ''' the user confirms, the chosen code is stored in campo_clave_tablas.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim texto As String
        texto = campo_para_busqueda
        Dim frmbus As New Buscar
        Dim fun As New Funcion.Funcion
        frmbus.Text = nombre_tabla
        With frmbus
            .Cargar_Datos(fun.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, texto, nombre_tabla, Principal.EmpCodigo, 1, ""))
        End With
        frmbus.ShowDialog()
        If frmbus.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim resultado_busqueda As Parametros
            resultado_busqueda = frmbus.ResultadoBusqueda
            Me.campo_clave_tablas = resultado_busqueda.CodBuscar

        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its result has been read.
        frmbus.Dispose()
    End Sub


    ''' <summary>
    ''' Selects all of the box's text and gives it focus, so the next keystroke replaces the old
    ''' value.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()

    End Sub
    ''' <summary>
    ''' Binds TextBox5 to the NUMCODIGO column of the Mon1 row and sets its Tag to Mon1. Because of
    ''' this, the default currency passes the factor check with a factor of 0.
    ''' </summary>
    Private Sub cargamoneda()
        ' CARGA LA MONEDA, SI SE CUENTA CON EL SET DE DATOS
        ' CARGADO, LO HACE UTILIZANDO EL SET DE DATOS
        Dim reset_datos As New DataSet
        reset_datos.Dispose()
        reset_datos.Clear()
        reset_datos = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Me.Mon1), Principal.EmpCodigo)
        Me.TextBox5.Tag = Me.Mon1
        Me.TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", reset_datos, "Table.NUMCODIGO"))
        Me.TextBox5.Text = Me.TextBox5.Text.ToUpper
        Me.TextBox5.Text = Me.TextBox5.Text.Trim
        ' The description is looked up by key (CODMONEDA) here, while TextBox5_Validated looks it
        ' up by the typed code (NUMMONEDA).
        Me.Label8.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", CStr(Me.Mon1), Principal.EmpCodigo)
        Me.TxtMoneda1.Text = 0
    End Sub

End Class
