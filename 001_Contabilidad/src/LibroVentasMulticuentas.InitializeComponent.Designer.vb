Partial Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(LibroVentasMulticuentas))
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.cmdBuscarX = New System.Windows.Forms.Button
        Me.cmdBuscar = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.CheckBox6 = New vbWindowsUI.FlatCheckBox
        Me.FlatCheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.CheckBox5 = New vbWindowsUI.FlatCheckBox
        Me.CheckBox4 = New vbWindowsUI.FlatCheckBox
        Me.CheckBox2 = New vbWindowsUI.FlatCheckBox
        Me.txtGenerar = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rbCotizacion1Venta = New System.Windows.Forms.RadioButton
        Me.rbCotizacion1Compra = New System.Windows.Forms.RadioButton
        Me.cbTicket = New vbWindowsUI.FlatCheckBox
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.TxtConta2 = New TextConta.TxtConta
        Me.TxtConta1 = New TextConta.TxtConta
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rbCotizacion2Venta = New System.Windows.Forms.RadioButton
        Me.rbCotizacion2Compra = New System.Windows.Forms.RadioButton
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtMoneda7 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TxtMoneda8 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label11 = New System.Windows.Forms.Label
        Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdCerrar = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Nuevo2 = New System.Windows.Forms.PictureBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TxtMoneda16 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda15 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda12 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda11 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Copiar2 = New System.Windows.Forms.PictureBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.TxtConta3 = New TextConta.TxtConta
        Me.TxtMoneda13 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda14 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Volcar2 = New System.Windows.Forms.PictureBox
        Me.Nuevo1 = New System.Windows.Forms.PictureBox
        Me.Zoom2 = New System.Windows.Forms.PictureBox
        Me.Borrar2 = New System.Windows.Forms.PictureBox
        Me.dgDetalle = New System.Windows.Forms.DataGrid
        Me.LineaV5 = New System.Windows.Forms.Label
        Me.lineav1 = New System.Windows.Forms.Label
        Me.LineaV3 = New System.Windows.Forms.Label
        Me.LineaV4 = New System.Windows.Forms.Label
        Me.LineaV6 = New System.Windows.Forms.Label
        Me.LineaV2 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtFocus = New System.Windows.Forms.TextBox
        Me.Label61 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.Label56 = New System.Windows.Forms.Label
        Me.cbSucursal = New vbWindowsUI.FlatComboBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.TxtMoneda9 = New TxtMoneda.TxtMoneda(Me.components)
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'BottomRightColor
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(845, 548)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 47
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        'TopLeftColor
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(-1, -1)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 48
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        'cmdBuscarX
        Me.cmdBuscarX.BackColor = System.Drawing.Color.Transparent
        Me.cmdBuscarX.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBuscarX.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdBuscarX.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBuscarX.Location = New System.Drawing.Point(752, 152)
        Me.cmdBuscarX.Name = "cmdBuscarX"
        Me.cmdBuscarX.Size = New System.Drawing.Size(96, 23)
        Me.cmdBuscarX.TabIndex = 59
        Me.cmdBuscarX.Text = "Buscar x Nro."
        'cmdBuscar
        Me.cmdBuscar.BackColor = System.Drawing.Color.Transparent
        Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBuscar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdBuscar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdBuscar.Location = New System.Drawing.Point(752, 128)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(96, 23)
        Me.cmdBuscar.TabIndex = 58
        Me.cmdBuscar.Text = "Buscar"
        'cmdUltimo
        Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUltimo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdUltimo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdUltimo.Location = New System.Drawing.Point(752, 104)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(96, 23)
        Me.cmdUltimo.TabIndex = 57
        Me.cmdUltimo.Text = "Ultimo"
        'cmdEliminar
        Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEliminar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdEliminar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdEliminar.Location = New System.Drawing.Point(657, 128)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(96, 23)
        Me.cmdEliminar.TabIndex = 53
        Me.cmdEliminar.Text = "Eliminar"
        'cmdCancelar
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdCancelar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdCancelar.Location = New System.Drawing.Point(657, 104)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancelar.TabIndex = 52
        Me.cmdCancelar.Text = "Cancelar"
        'cmdSiguiente
        Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdSiguiente.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdSiguiente.Location = New System.Drawing.Point(752, 80)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(96, 23)
        Me.cmdSiguiente.TabIndex = 56
        Me.cmdSiguiente.Text = "Siguiente"
        'cmdAnterior
        Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAnterior.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAnterior.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdAnterior.Location = New System.Drawing.Point(752, 56)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(96, 23)
        Me.cmdAnterior.TabIndex = 55
        Me.cmdAnterior.Text = "Anterior"
        'cmdPrimero
        Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPrimero.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdPrimero.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdPrimero.Location = New System.Drawing.Point(752, 32)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(96, 23)
        Me.cmdPrimero.TabIndex = 54
        Me.cmdPrimero.Text = "Primero"
        'cmdModificar
        Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdModificar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdModificar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdModificar.Location = New System.Drawing.Point(657, 56)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(96, 23)
        Me.cmdModificar.TabIndex = 50
        Me.cmdModificar.Text = "Modificar"
        'cmdNuevo
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNuevo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdNuevo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdNuevo.Location = New System.Drawing.Point(657, 32)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(96, 23)
        Me.cmdNuevo.TabIndex = 49
        Me.cmdNuevo.Text = "&Nuevo"
        'cmdGrabar
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdGrabar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdGrabar.Location = New System.Drawing.Point(657, 80)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(96, 23)
        Me.cmdGrabar.TabIndex = 51
        Me.cmdGrabar.Text = " Grabar"
        'CheckBox6
        Me.CheckBox6.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox6.BorderColor = System.Drawing.Color.Transparent
        Me.CheckBox6.Location = New System.Drawing.Point(664, 192)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(184, 16)
        Me.CheckBox6.TabIndex = 490
        Me.CheckBox6.Text = "Actualizar datos "
        'FlatCheckBox1
        Me.FlatCheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox1.BorderColor = System.Drawing.Color.Transparent
        Me.FlatCheckBox1.Location = New System.Drawing.Point(664, 256)
        Me.FlatCheckBox1.Name = "FlatCheckBox1"
        Me.FlatCheckBox1.Size = New System.Drawing.Size(184, 16)
        Me.FlatCheckBox1.TabIndex = 488
        Me.FlatCheckBox1.Text = "No Generar"
        'CheckBox5
        Me.CheckBox5.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox5.BorderColor = System.Drawing.Color.Transparent
        Me.CheckBox5.Location = New System.Drawing.Point(664, 208)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(184, 18)
        Me.CheckBox5.TabIndex = 484
        Me.CheckBox5.Text = "Controlar Mes de Trabajo"
        'CheckBox4
        Me.CheckBox4.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox4.BorderColor = System.Drawing.Color.Transparent
        Me.CheckBox4.Location = New System.Drawing.Point(664, 224)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(184, 18)
        Me.CheckBox4.TabIndex = 485
        Me.CheckBox4.Text = "Cargar Último"
        'CheckBox2
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.BorderColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Location = New System.Drawing.Point(664, 240)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(184, 18)
        Me.CheckBox2.TabIndex = 486
        Me.CheckBox2.Text = "Guardar comentarios"
        'txtGenerar
        Me.txtGenerar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGenerar.Location = New System.Drawing.Point(752, 280)
        Me.txtGenerar.Name = "txtGenerar"
        Me.txtGenerar.TabIndex = 489
        Me.txtGenerar.Text = "Generar Si o No"
        'GroupBox3
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.rbCotizacion1Venta)
        Me.GroupBox3.Controls.Add(Me.rbCotizacion1Compra)
        Me.GroupBox3.Location = New System.Drawing.Point(416, 240)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(176, 26)
        Me.GroupBox3.TabIndex = 538
        Me.GroupBox3.TabStop = False
        'rbCotizacion1Venta
        Me.rbCotizacion1Venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion1Venta.Location = New System.Drawing.Point(96, 8)
        Me.rbCotizacion1Venta.Name = "rbCotizacion1Venta"
        Me.rbCotizacion1Venta.Size = New System.Drawing.Size(80, 16)
        Me.rbCotizacion1Venta.TabIndex = 12
        Me.rbCotizacion1Venta.Text = "Venta"
        'rbCotizacion1Compra
        Me.rbCotizacion1Compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion1Compra.Location = New System.Drawing.Point(8, 8)
        Me.rbCotizacion1Compra.Name = "rbCotizacion1Compra"
        Me.rbCotizacion1Compra.Size = New System.Drawing.Size(88, 16)
        Me.rbCotizacion1Compra.TabIndex = 11
        Me.rbCotizacion1Compra.Text = "Compra"
        'cbTicket
        Me.cbTicket.BackColor = System.Drawing.Color.Transparent
        Me.cbTicket.Location = New System.Drawing.Point(392, 80)
        Me.cbTicket.Name = "cbTicket"
        Me.cbTicket.Size = New System.Drawing.Size(208, 20)
        Me.cbTicket.TabIndex = 550
        Me.cbTicket.Text = "Cargar Ticket"
        'TextBox22
        Me.TextBox22.Location = New System.Drawing.Point(600, 392)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.TabIndex = 542
        Me.TextBox22.Text = "TextBox22"
        'CheckBox1
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBox1.Location = New System.Drawing.Point(464, 392)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(312, 20)
        Me.CheckBox1.TabIndex = 516
        Me.CheckBox1.Text = "Comproba&nte Anulado"
        'TextBox8
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox8.Location = New System.Drawing.Point(286, 32)
        Me.TextBox8.MaxLength = 10
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.TabIndex = 493
        Me.TextBox8.Text = "TEXTBOX8 Nº VENTA"
        'TextBox24
        Me.TextBox24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox24.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox24.Location = New System.Drawing.Point(286, 485)
        Me.TextBox24.MaxLength = 80
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(368, 20)
        Me.TextBox24.TabIndex = 523
        Me.TextBox24.Text = "TEXTBOX24"
        'TextBox23
        Me.TextBox23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox23.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox23.Location = New System.Drawing.Point(286, 437)
        Me.TextBox23.MaxLength = 80
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(368, 20)
        Me.TextBox23.TabIndex = 520
        Me.TextBox23.Text = "TEXTBOX23"
        'TxtMoneda6
        Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda6.Location = New System.Drawing.Point(286, 392)
        Me.TxtMoneda6.Name = "TxtMoneda6"
        Me.TxtMoneda6.ReadOnly = True
        Me.TxtMoneda6.TabIndex = 512
        Me.TxtMoneda6.Text = "TxtMoneda6"
        Me.TxtMoneda6.TxtMonedaBase = "0"
        Me.TxtMoneda6.TxtMonedaDecimales = Nothing
        'TxtMoneda2
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.Location = New System.Drawing.Point(286, 272)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.TabIndex = 503
        Me.TxtMoneda2.Text = "TxtMoneda2"
        Me.TxtMoneda2.TxtMonedaBase = "0"
        Me.TxtMoneda2.TxtMonedaDecimales = Nothing
        'TxtMoneda1
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.Location = New System.Drawing.Point(286, 248)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.TabIndex = 502
        Me.TxtMoneda1.Text = "TxtMoneda1"
        Me.TxtMoneda1.TxtMonedaBase = "0"
        Me.TxtMoneda1.TxtMonedaDecimales = Nothing
        'TextBox19
        Me.TextBox19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox19.Location = New System.Drawing.Point(520, 102)
        Me.TextBox19.MaxLength = 9
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.TabIndex = 496
        Me.TextBox19.Text = "TextBox19"
        'TextBox18
        Me.TextBox18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox18.Location = New System.Drawing.Point(286, 104)
        Me.TextBox18.MaxLength = 9
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.TabIndex = 497
        Me.TextBox18.Text = "TEXTBOX18"
        'TextBox17
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox17.Location = New System.Drawing.Point(286, 416)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.TabIndex = 526
        Me.TextBox17.Text = "TextBox17"
        'TxtConta2
        Me.TxtConta2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta2.Cuenta = "2"
        Me.TxtConta2.Location = New System.Drawing.Point(286, 461)
        Me.TxtConta2.Mask = "#&##&##&##&###"
        Me.TxtConta2.Name = "TxtConta2"
        Me.TxtConta2.NivelCuenta = 1
        Me.TxtConta2.Reset = False
        Me.TxtConta2.Size = New System.Drawing.Size(114, 20)
        Me.TxtConta2.TabIndex = 521
        Me.TxtConta2.Text = "TxtConta2"
        'TxtConta1
        Me.TxtConta1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta1.Cuenta = "1"
        Me.TxtConta1.Location = New System.Drawing.Point(664, 484)
        Me.TxtConta1.Mask = "#&##&##&##&###"
        Me.TxtConta1.Name = "TxtConta1"
        Me.TxtConta1.NivelCuenta = 1
        Me.TxtConta1.Reset = False
        Me.TxtConta1.Size = New System.Drawing.Size(114, 20)
        Me.TxtConta1.TabIndex = 518
        Me.TxtConta1.Text = "TxtConta1"
        'TextBox7
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.Location = New System.Drawing.Point(286, 224)
        Me.TextBox7.MaxLength = 5
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.TabIndex = 501
        Me.TextBox7.Text = "TEXTBOX7"
        'TextBox6
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.Location = New System.Drawing.Point(286, 200)
        Me.TextBox6.MaxLength = 10
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.TabIndex = 500
        Me.TextBox6.Text = "TextBox6"
        'TextBox5
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox5.Location = New System.Drawing.Point(286, 176)
        Me.TextBox5.MaxLength = 20
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.TabIndex = 499
        Me.TextBox5.Text = "TEXTBOX5"
        'TextBox4
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.Location = New System.Drawing.Point(286, 152)
        Me.TextBox4.MaxLength = 10
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.TabIndex = 498
        Me.TextBox4.Text = "TEXTBOX4"
        'TextBox3
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(286, 80)
        Me.TextBox3.MaxLength = 13
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.TabIndex = 495
        Me.TextBox3.Text = "TextBox3"
        'TextBox2
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Location = New System.Drawing.Point(286, 56)
        Me.TextBox2.MaxLength = 5
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.TabIndex = 494
        Me.TextBox2.Text = "TEXTBOX2"
        'TextBox1
        Me.TextBox1.Location = New System.Drawing.Point(285, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(114, 20)
        Me.TextBox1.TabIndex = 492
        Me.TextBox1.Text = "TextBox1"
        'Label31
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(80, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(200, 20)
        Me.Label31.TabIndex = 545
        Me.Label31.Text = "Nº libro Venta"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label26
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(389, 101)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(120, 23)
        Me.Label26.TabIndex = 541
        Me.Label26.Text = "Hasta Nro. Ticket"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label25
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(80, 104)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(200, 20)
        Me.Label25.TabIndex = 540
        Me.Label25.Text = "Desde Nro. Ticket"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'GroupBox4
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.rbCotizacion2Venta)
        Me.GroupBox4.Controls.Add(Me.rbCotizacion2Compra)
        Me.GroupBox4.Location = New System.Drawing.Point(416, 264)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(176, 26)
        Me.GroupBox4.TabIndex = 539
        Me.GroupBox4.TabStop = False
        'rbCotizacion2Venta
        Me.rbCotizacion2Venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion2Venta.Location = New System.Drawing.Point(96, 8)
        Me.rbCotizacion2Venta.Name = "rbCotizacion2Venta"
        Me.rbCotizacion2Venta.Size = New System.Drawing.Size(80, 16)
        Me.rbCotizacion2Venta.TabIndex = 15
        Me.rbCotizacion2Venta.Text = "Venta"
        'rbCotizacion2Compra
        Me.rbCotizacion2Compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion2Compra.Location = New System.Drawing.Point(8, 8)
        Me.rbCotizacion2Compra.Name = "rbCotizacion2Compra"
        Me.rbCotizacion2Compra.Size = New System.Drawing.Size(88, 16)
        Me.rbCotizacion2Compra.TabIndex = 14
        Me.rbCotizacion2Compra.Text = "Compra"
        'Label20
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(392, 224)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(256, 20)
        Me.Label20.TabIndex = 534
        Me.Label20.Text = "Label20"
        'Label19
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(392, 152)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(568, 20)
        Me.Label19.TabIndex = 533
        Me.Label19.Text = "Label19"
        'Label18
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(392, 56)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(544, 20)
        Me.Label18.TabIndex = 532
        Me.Label18.Text = "Label18"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label12
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(80, 392)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(200, 20)
        Me.Label12.TabIndex = 525
        Me.Label12.Text = "Total Factura"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label8
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(80, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(200, 20)
        Me.Label8.TabIndex = 517
        Me.Label8.Text = "Cotizacion 2"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label7
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(80, 248)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(200, 20)
        Me.Label7.TabIndex = 515
        Me.Label7.Text = "Cotizacion 1"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label6
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(80, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 20)
        Me.Label6.TabIndex = 513
        Me.Label6.Text = "Moneda"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label5
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(80, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 20)
        Me.Label5.TabIndex = 511
        Me.Label5.Text = "Fecha de Comprobante"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label4
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(80, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 20)
        Me.Label4.TabIndex = 509
        Me.Label4.Text = "R.U.C."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label3
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(80, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 20)
        Me.Label3.TabIndex = 508
        Me.Label3.Text = "Cliente"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label2
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(80, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 20)
        Me.Label2.TabIndex = 506
        Me.Label2.Text = "Nro. Comprobante"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label1
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(80, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 20)
        Me.Label1.TabIndex = 491
        Me.Label1.Text = "Tipo Comprobante"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMoneda7
        Me.TxtMoneda7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda7.Location = New System.Drawing.Point(176, 484)
        Me.TxtMoneda7.Name = "TxtMoneda7"
        Me.TxtMoneda7.TabIndex = 514
        Me.TxtMoneda7.Text = "TxtMoneda7"
        Me.TxtMoneda7.TxtMonedaBase = "0"
        Me.TxtMoneda7.TxtMonedaDecimales = Nothing
        'Label13
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(72, 456)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(200, 20)
        Me.Label13.TabIndex = 527
        Me.Label13.Text = "Importe Retencion"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label14
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(408, 341)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 23)
        Me.Label14.TabIndex = 528
        Me.Label14.Text = "Base Imponible"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMoneda8
        Me.TxtMoneda8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda8.Location = New System.Drawing.Point(542, 344)
        Me.TxtMoneda8.Name = "TxtMoneda8"
        Me.TxtMoneda8.TabIndex = 507
        Me.TxtMoneda8.Text = "TxtMoneda8"
        Me.TxtMoneda8.TxtMonedaBase = "0"
        Me.TxtMoneda8.TxtMonedaDecimales = Nothing
        'Label11
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(80, 368)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(200, 20)
        Me.Label11.TabIndex = 524
        Me.Label11.Text = "Total Iva"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMoneda5
        Me.TxtMoneda5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda5.Location = New System.Drawing.Point(286, 368)
        Me.TxtMoneda5.Name = "TxtMoneda5"
        Me.TxtMoneda5.ReadOnly = True
        Me.TxtMoneda5.TabIndex = 510
        Me.TxtMoneda5.Text = "TxtMoneda5"
        Me.TxtMoneda5.TxtMonedaBase = "0"
        Me.TxtMoneda5.TxtMonedaDecimales = Nothing
        'Label9
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(80, 320)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 20)
        Me.Label9.TabIndex = 519
        Me.Label9.Text = "Total Exento"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label10
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(80, 344)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(200, 20)
        Me.Label10.TabIndex = 522
        Me.Label10.Text = "Total Gravado"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMoneda4
        Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda4.Location = New System.Drawing.Point(286, 344)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.ReadOnly = True
        Me.TxtMoneda4.TabIndex = 505
        Me.TxtMoneda4.Text = "TxtMoneda4"
        Me.TxtMoneda4.TxtMonedaBase = "0"
        Me.TxtMoneda4.TxtMonedaDecimales = Nothing
        'TxtMoneda3
        Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda3.Location = New System.Drawing.Point(286, 320)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.TabIndex = 504
        Me.TxtMoneda3.Text = "TxtMoneda3"
        Me.TxtMoneda3.TxtMonedaBase = "0"
        Me.TxtMoneda3.TxtMonedaDecimales = Nothing
        'Panel1
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cmdCerrar)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox5)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Nuevo2)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.Label54)
        Me.Panel1.Controls.Add(Me.Label55)
        Me.Panel1.Controls.Add(Me.Label52)
        Me.Panel1.Controls.Add(Me.Label53)
        Me.Panel1.Controls.Add(Me.Label50)
        Me.Panel1.Controls.Add(Me.Label51)
        Me.Panel1.Controls.Add(Me.Label48)
        Me.Panel1.Controls.Add(Me.Label49)
        Me.Panel1.Controls.Add(Me.Label46)
        Me.Panel1.Controls.Add(Me.Label47)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.Label45)
        Me.Panel1.Controls.Add(Me.Label42)
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.Label41)
        Me.Panel1.Controls.Add(Me.Label30)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.TxtMoneda16)
        Me.Panel1.Controls.Add(Me.TxtMoneda15)
        Me.Panel1.Controls.Add(Me.TxtMoneda12)
        Me.Panel1.Controls.Add(Me.TxtMoneda11)
        Me.Panel1.Controls.Add(Me.Copiar2)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.Label32)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.TxtConta3)
        Me.Panel1.Controls.Add(Me.TxtMoneda13)
        Me.Panel1.Controls.Add(Me.TxtMoneda14)
        Me.Panel1.Controls.Add(Me.TextBox10)
        Me.Panel1.Controls.Add(Me.TextBox9)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.Volcar2)
        Me.Panel1.Controls.Add(Me.Nuevo1)
        Me.Panel1.Controls.Add(Me.Zoom2)
        Me.Panel1.Controls.Add(Me.Borrar2)
        Me.Panel1.Controls.Add(Me.dgDetalle)
        Me.Panel1.Controls.Add(Me.LineaV5)
        Me.Panel1.Controls.Add(Me.lineav1)
        Me.Panel1.Controls.Add(Me.LineaV3)
        Me.Panel1.Controls.Add(Me.LineaV4)
        Me.Panel1.Controls.Add(Me.LineaV6)
        Me.Panel1.Controls.Add(Me.LineaV2)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Location = New System.Drawing.Point(0, 232)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(848, 296)
        Me.Panel1.TabIndex = 554
        'cmdCerrar
        Me.cmdCerrar.Cursor = System.Windows.Forms.Cursors.PanNW
        Me.cmdCerrar.Image = CType(resources.GetObject("cmdCerrar.Image"), System.Drawing.Image)
        Me.cmdCerrar.Location = New System.Drawing.Point(824, 0)
        Me.cmdCerrar.Name = "cmdCerrar"
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.TabIndex = 605
        Me.cmdCerrar.TabStop = False
        'PictureBox3
        Me.PictureBox3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(816, 48)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox3.TabIndex = 600
        Me.PictureBox3.TabStop = False
        'PictureBox5
        Me.PictureBox5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(816, 168)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox5.TabIndex = 604
        Me.PictureBox5.TabStop = False
        'PictureBox4
        Me.PictureBox4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(816, 144)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox4.TabIndex = 598
        Me.PictureBox4.TabStop = False
        'PictureBox1
        Me.PictureBox1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(816, 120)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(25, 25)
        Me.PictureBox1.TabIndex = 602
        Me.PictureBox1.TabStop = False
        'Nuevo2
        Me.Nuevo2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nuevo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nuevo2.Image = CType(resources.GetObject("Nuevo2.Image"), System.Drawing.Image)
        Me.Nuevo2.Location = New System.Drawing.Point(816, 96)
        Me.Nuevo2.Name = "Nuevo2"
        Me.Nuevo2.Size = New System.Drawing.Size(25, 25)
        Me.Nuevo2.TabIndex = 597
        Me.Nuevo2.TabStop = False
        Me.Nuevo2.Visible = False
        'Label39
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(552, 272)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(216, 23)
        Me.Label39.TabIndex = 594
        Me.Label39.Text = "Crtl + Alt + C --> Monto mas probable"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label24
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(8, 272)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(168, 23)
        Me.Label24.TabIndex = 593
        Me.Label24.Text = "Esc para salir."
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label54
        Me.Label54.BackColor = System.Drawing.Color.SpringGreen
        Me.Label54.Location = New System.Drawing.Point(744, 224)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(4, 20)
        Me.Label54.TabIndex = 591
        'Label55
        Me.Label55.BackColor = System.Drawing.Color.SpringGreen
        Me.Label55.Location = New System.Drawing.Point(648, 224)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(4, 20)
        Me.Label55.TabIndex = 590
        'Label52
        Me.Label52.BackColor = System.Drawing.Color.SpringGreen
        Me.Label52.Location = New System.Drawing.Point(744, 200)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(4, 20)
        Me.Label52.TabIndex = 589
        'Label53
        Me.Label53.BackColor = System.Drawing.Color.SpringGreen
        Me.Label53.Location = New System.Drawing.Point(648, 200)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(4, 20)
        Me.Label53.TabIndex = 588
        'Label50
        Me.Label50.BackColor = System.Drawing.Color.SpringGreen
        Me.Label50.Location = New System.Drawing.Point(392, 224)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(4, 20)
        Me.Label50.TabIndex = 587
        'Label51
        Me.Label51.BackColor = System.Drawing.Color.SpringGreen
        Me.Label51.Location = New System.Drawing.Point(296, 224)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(4, 20)
        Me.Label51.TabIndex = 586
        'Label48
        Me.Label48.BackColor = System.Drawing.Color.SpringGreen
        Me.Label48.Location = New System.Drawing.Point(392, 200)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(4, 20)
        Me.Label48.TabIndex = 585
        'Label49
        Me.Label49.BackColor = System.Drawing.Color.SpringGreen
        Me.Label49.Location = New System.Drawing.Point(296, 200)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(4, 20)
        Me.Label49.TabIndex = 584
        'Label46
        Me.Label46.BackColor = System.Drawing.Color.SpringGreen
        Me.Label46.Location = New System.Drawing.Point(648, 224)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(100, 4)
        Me.Label46.TabIndex = 583
        'Label47
        Me.Label47.BackColor = System.Drawing.Color.SpringGreen
        Me.Label47.Location = New System.Drawing.Point(648, 240)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(96, 4)
        Me.Label47.TabIndex = 582
        'Label44
        Me.Label44.BackColor = System.Drawing.Color.SpringGreen
        Me.Label44.Location = New System.Drawing.Point(648, 200)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(100, 4)
        Me.Label44.TabIndex = 581
        'Label45
        Me.Label45.BackColor = System.Drawing.Color.SpringGreen
        Me.Label45.Location = New System.Drawing.Point(648, 216)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(100, 4)
        Me.Label45.TabIndex = 580
        'Label42
        Me.Label42.BackColor = System.Drawing.Color.SpringGreen
        Me.Label42.Location = New System.Drawing.Point(296, 224)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(100, 4)
        Me.Label42.TabIndex = 579
        'Label43
        Me.Label43.BackColor = System.Drawing.Color.SpringGreen
        Me.Label43.Location = New System.Drawing.Point(296, 240)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(100, 4)
        Me.Label43.TabIndex = 578
        'Label38
        Me.Label38.BackColor = System.Drawing.Color.SpringGreen
        Me.Label38.Location = New System.Drawing.Point(296, 200)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(100, 4)
        Me.Label38.TabIndex = 577
        'Label41
        Me.Label41.BackColor = System.Drawing.Color.SpringGreen
        Me.Label41.Location = New System.Drawing.Point(296, 216)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(100, 4)
        Me.Label41.TabIndex = 576
        'Label30
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.Location = New System.Drawing.Point(648, 224)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(100, 20)
        Me.Label30.TabIndex = 575
        Me.Label30.Text = "0"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label29
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Location = New System.Drawing.Point(296, 224)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(100, 20)
        Me.Label29.TabIndex = 574
        Me.Label29.Text = "0"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label23
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Location = New System.Drawing.Point(648, 201)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 20)
        Me.Label23.TabIndex = 573
        Me.Label23.Text = "0"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label22
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Location = New System.Drawing.Point(296, 202)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(100, 20)
        Me.Label22.TabIndex = 572
        Me.Label22.Text = "0"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label16
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(352, 200)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(168, 23)
        Me.Label16.TabIndex = 563
        Me.Label16.Text = "Total Exenta H:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label15
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(0, 200)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(168, 23)
        Me.Label15.TabIndex = 562
        Me.Label15.Text = "Total Exenta D:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMoneda16
        Me.TxtMoneda16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda16.Location = New System.Drawing.Point(536, 224)
        Me.TxtMoneda16.Name = "TxtMoneda16"
        Me.TxtMoneda16.TabIndex = 561
        Me.TxtMoneda16.Text = "TxtMoneda16"
        Me.TxtMoneda16.TxtMonedaBase = "0"
        Me.TxtMoneda16.TxtMonedaDecimales = Nothing
        'TxtMoneda15
        Me.TxtMoneda15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda15.Location = New System.Drawing.Point(184, 224)
        Me.TxtMoneda15.Name = "TxtMoneda15"
        Me.TxtMoneda15.TabIndex = 560
        Me.TxtMoneda15.Text = "TxtMoneda15"
        Me.TxtMoneda15.TxtMonedaBase = "0"
        Me.TxtMoneda15.TxtMonedaDecimales = Nothing
        'TxtMoneda12
        Me.TxtMoneda12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda12.Location = New System.Drawing.Point(536, 202)
        Me.TxtMoneda12.Name = "TxtMoneda12"
        Me.TxtMoneda12.TabIndex = 559
        Me.TxtMoneda12.Text = "TxtMoneda12"
        Me.TxtMoneda12.TxtMonedaBase = "0"
        Me.TxtMoneda12.TxtMonedaDecimales = Nothing
        'TxtMoneda11
        Me.TxtMoneda11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda11.Location = New System.Drawing.Point(184, 202)
        Me.TxtMoneda11.Name = "TxtMoneda11"
        Me.TxtMoneda11.TabIndex = 558
        Me.TxtMoneda11.Text = "TxtMoneda11"
        Me.TxtMoneda11.TxtMonedaBase = "0"
        Me.TxtMoneda11.TxtMonedaDecimales = Nothing
        'Copiar2
        Me.Copiar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar2.Location = New System.Drawing.Point(816, 48)
        Me.Copiar2.Name = "Copiar2"
        Me.Copiar2.Size = New System.Drawing.Size(25, 25)
        Me.Copiar2.TabIndex = 557
        Me.Copiar2.TabStop = False
        'Label28
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(512, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(296, 32)
        Me.Label28.TabIndex = 554
        Me.Label28.Text = "Comentario"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label34
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(288, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(64, 32)
        Me.Label34.TabIndex = 553
        Me.Label34.Text = "Tipo"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label37
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(0, 8)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(16, 208)
        Me.Label37.TabIndex = 491
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label32
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(432, 24)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(106, 32)
        Me.Label32.TabIndex = 489
        Me.Label32.Text = "Gravada"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label33
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(352, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 32)
        Me.Label33.TabIndex = 488
        Me.Label33.Text = "Exenta"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label35
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(156, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(168, 32)
        Me.Label35.TabIndex = 486
        Me.Label35.Text = "Descripcion"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label36
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(16, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(144, 32)
        Me.Label36.TabIndex = 485
        Me.Label36.Text = "Cuenta"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'TxtConta3
        Me.TxtConta3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta3.Cuenta = "3"
        Me.TxtConta3.Location = New System.Drawing.Point(16, 56)
        Me.TxtConta3.Mask = "#&##&##&##&###"
        Me.TxtConta3.Name = "TxtConta3"
        Me.TxtConta3.NivelCuenta = 1
        Me.TxtConta3.Reset = False
        Me.TxtConta3.Size = New System.Drawing.Size(103, 20)
        Me.TxtConta3.TabIndex = 480
        Me.TxtConta3.Text = "TxtConta3"
        'TxtMoneda13
        Me.TxtMoneda13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda13.Location = New System.Drawing.Point(430, 56)
        Me.TxtMoneda13.Name = "TxtMoneda13"
        Me.TxtMoneda13.Size = New System.Drawing.Size(80, 20)
        Me.TxtMoneda13.TabIndex = 478
        Me.TxtMoneda13.Text = "TxtMoneda13"
        Me.TxtMoneda13.TxtMonedaBase = "0"
        Me.TxtMoneda13.TxtMonedaDecimales = Nothing
        'TxtMoneda14
        Me.TxtMoneda14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda14.Location = New System.Drawing.Point(350, 56)
        Me.TxtMoneda14.Name = "TxtMoneda14"
        Me.TxtMoneda14.Size = New System.Drawing.Size(81, 20)
        Me.TxtMoneda14.TabIndex = 471
        Me.TxtMoneda14.Text = "TxtMoneda14"
        Me.TxtMoneda14.TxtMonedaBase = "0"
        Me.TxtMoneda14.TxtMonedaDecimales = Nothing
        'TextBox10
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.Location = New System.Drawing.Point(508, 56)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(300, 20)
        Me.TextBox10.TabIndex = 470
        Me.TextBox10.Text = "TextBox10"
        'TextBox9
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox9.Location = New System.Drawing.Point(117, 56)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(170, 20)
        Me.TextBox9.TabIndex = 469
        Me.TextBox9.Text = "TEXTBOX9"
        'ComboBox1
        Me.ComboBox1.Items.AddRange(New Object() {"DEBE", "HABER"})
        Me.ComboBox1.Location = New System.Drawing.Point(286, 56)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(64, 21)
        Me.ComboBox1.TabIndex = 479
        Me.ComboBox1.Text = "ComboBox1"
        'Volcar2
        Me.Volcar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar2.Location = New System.Drawing.Point(816, 120)
        Me.Volcar2.Name = "Volcar2"
        Me.Volcar2.Size = New System.Drawing.Size(25, 25)
        Me.Volcar2.TabIndex = 476
        Me.Volcar2.TabStop = False
        'Nuevo1
        Me.Nuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nuevo1.Location = New System.Drawing.Point(816, 96)
        Me.Nuevo1.Name = "Nuevo1"
        Me.Nuevo1.Size = New System.Drawing.Size(25, 25)
        Me.Nuevo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Nuevo1.TabIndex = 473
        Me.Nuevo1.TabStop = False
        'Zoom2
        Me.Zoom2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom2.Location = New System.Drawing.Point(816, 144)
        Me.Zoom2.Name = "Zoom2"
        Me.Zoom2.Size = New System.Drawing.Size(25, 25)
        Me.Zoom2.TabIndex = 474
        Me.Zoom2.TabStop = False
        'Borrar2
        Me.Borrar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar2.Location = New System.Drawing.Point(816, 165)
        Me.Borrar2.Name = "Borrar2"
        Me.Borrar2.Size = New System.Drawing.Size(25, 25)
        Me.Borrar2.TabIndex = 477
        Me.Borrar2.TabStop = False
        'dgDetalle
        Me.dgDetalle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgDetalle.DataMember = ""
        Me.dgDetalle.FlatMode = True
        Me.dgDetalle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDetalle.Location = New System.Drawing.Point(-40, 38)
        Me.dgDetalle.Name = "dgDetalle"
        Me.dgDetalle.Size = New System.Drawing.Size(848, 152)
        Me.dgDetalle.TabIndex = 472
        'LineaV5
        Me.LineaV5.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.LineaV5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV5.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV5.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.LineaV5.Location = New System.Drawing.Point(366, 54)
        Me.LineaV5.Name = "LineaV5"
        Me.LineaV5.Size = New System.Drawing.Size(22, 5)
        Me.LineaV5.TabIndex = 571
        'lineav1
        Me.lineav1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lineav1.BackColor = System.Drawing.Color.SpringGreen
        Me.lineav1.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.lineav1.Location = New System.Drawing.Point(206, 54)
        Me.lineav1.Name = "lineav1"
        Me.lineav1.Size = New System.Drawing.Size(22, 5)
        Me.lineav1.TabIndex = 570
        'LineaV3
        Me.LineaV3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV3.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV3.Location = New System.Drawing.Point(214, 70)
        Me.LineaV3.Name = "LineaV3"
        Me.LineaV3.Size = New System.Drawing.Size(15, 5)
        Me.LineaV3.TabIndex = 568
        Me.LineaV3.Visible = False
        'LineaV4
        Me.LineaV4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV4.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV4.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.LineaV4.Location = New System.Drawing.Point(374, 62)
        Me.LineaV4.Name = "LineaV4"
        Me.LineaV4.Size = New System.Drawing.Size(22, 5)
        Me.LineaV4.TabIndex = 567
        'LineaV6
        Me.LineaV6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV6.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV6.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV6.Location = New System.Drawing.Point(358, 38)
        Me.LineaV6.Name = "LineaV6"
        Me.LineaV6.Size = New System.Drawing.Size(39, 12)
        Me.LineaV6.TabIndex = 566
        Me.LineaV6.Visible = False
        'LineaV2
        Me.LineaV2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV2.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV2.Location = New System.Drawing.Point(206, 62)
        Me.LineaV2.Name = "LineaV2"
        Me.LineaV2.Size = New System.Drawing.Size(46, 5)
        Me.LineaV2.TabIndex = 569
        Me.LineaV2.Visible = False
        'Label21
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(352, 224)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(168, 23)
        Me.Label21.TabIndex = 565
        Me.Label21.Text = "Total Gravada H:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label17
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(0, 224)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(168, 23)
        Me.Label17.TabIndex = 564
        Me.Label17.Text = "Total Gravada D:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'txtFocus
        Me.txtFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFocus.Location = New System.Drawing.Point(16, 16)
        Me.txtFocus.Name = "txtFocus"
        Me.txtFocus.Size = New System.Drawing.Size(152, 20)
        Me.txtFocus.TabIndex = 555
        Me.txtFocus.Text = "txtFocus"
        'Label61
        Me.Label61.BackColor = System.Drawing.Color.Transparent
        Me.Label61.Location = New System.Drawing.Point(392, 416)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(270, 20)
        Me.Label61.TabIndex = 559
        Me.Label61.Text = "Label61"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label27
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(80, 416)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(200, 20)
        Me.Label27.TabIndex = 558
        Me.Label27.Text = "Centro de Costo"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'WinPopup1
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(608, 448)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 96)
        Me.WinPopup1.TabIndex = 606
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        'Label56
        Me.Label56.BackColor = System.Drawing.Color.Transparent
        Me.Label56.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label56.Location = New System.Drawing.Point(79, 128)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(200, 20)
        Me.Label56.TabIndex = 608
        Me.Label56.Text = "Sucursal"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'cbSucursal
        Me.cbSucursal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSucursal.Location = New System.Drawing.Point(284, 128)
        Me.cbSucursal.Name = "cbSucursal"
        Me.cbSucursal.Size = New System.Drawing.Size(208, 21)
        Me.cbSucursal.TabIndex = 610
        'TextBox11
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox11.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox11.Location = New System.Drawing.Point(286, 128)
        Me.TextBox11.MaxLength = 10
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.TabIndex = 607
        Me.TextBox11.Text = "TEXTBOX11"
        'Label40
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.Location = New System.Drawing.Point(390, 128)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(490, 20)
        Me.Label40.TabIndex = 609
        Me.Label40.Text = " label40"
        'Label57
        Me.Label57.BackColor = System.Drawing.Color.Transparent
        Me.Label57.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label57.Location = New System.Drawing.Point(80, 296)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(200, 20)
        Me.Label57.TabIndex = 610
        Me.Label57.Text = "Total Descuento"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TxtMoneda9
        Me.TxtMoneda9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda9.Location = New System.Drawing.Point(286, 296)
        Me.TxtMoneda9.Name = "TxtMoneda9"
        Me.TxtMoneda9.TabIndex = 611
        Me.TxtMoneda9.Text = "TxtMoneda9"
        Me.TxtMoneda9.TxtMonedaBase = "0"
        Me.TxtMoneda9.TxtMonedaDecimales = Nothing
        'LibroVentasMulticuentas
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(856, 558)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.txtFocus)
        Me.Controls.Add(Me.TextBox22)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox24)
        Me.Controls.Add(Me.TextBox23)
        Me.Controls.Add(Me.TxtMoneda8)
        Me.Controls.Add(Me.TxtMoneda7)
        Me.Controls.Add(Me.TxtMoneda6)
        Me.Controls.Add(Me.TxtMoneda5)
        Me.Controls.Add(Me.TxtMoneda4)
        Me.Controls.Add(Me.TxtMoneda3)
        Me.Controls.Add(Me.TxtMoneda2)
        Me.Controls.Add(Me.TxtMoneda1)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.TxtConta2)
        Me.Controls.Add(Me.TxtConta1)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtGenerar)
        Me.Controls.Add(Me.Label56)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cbTicket)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.FlatCheckBox1)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.cmdBuscarX)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label61)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TxtMoneda9)
        Me.Controls.Add(Me.Label57)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Name = "LibroVentasMulticuentas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Libro de Ventas Multicuentas"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.dgDetalle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
