Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ConAsientos))
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtAsiento4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.txtAsiento3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Borrar2 = New System.Windows.Forms.PictureBox
        Me.Borrar1 = New System.Windows.Forms.PictureBox
        Me.lblDesCentro = New System.Windows.Forms.Label
        Me.txtCentroCosto = New System.Windows.Forms.TextBox
        Me.lblCentroCosto = New System.Windows.Forms.Label
        Me.txtAsiento1 = New TextConta.TxtConta
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAsiento5 = New System.Windows.Forms.TextBox
        Me.txtAsiento2 = New System.Windows.Forms.TextBox
        Me.dgAsiento = New System.Windows.Forms.DataGrid
        Me.Copiar2 = New System.Windows.Forms.PictureBox
        Me.Zoom2 = New System.Windows.Forms.PictureBox
        Me.Nuevo2 = New System.Windows.Forms.PictureBox
        Me.Copiar1 = New System.Windows.Forms.PictureBox
        Me.Zoom1 = New System.Windows.Forms.PictureBox
        Me.Nuevo1 = New System.Windows.Forms.PictureBox
        Me.lblAsiento = New System.Windows.Forms.Label
        Me.txtFecha = New System.Windows.Forms.TextBox
        Me.lblFecha = New System.Windows.Forms.Label
        Me.txtNumAsiento = New System.Windows.Forms.TextBox
        Me.Linea1 = New System.Windows.Forms.Label
        Me.Linea6 = New System.Windows.Forms.Label
        Me.Linea2 = New System.Windows.Forms.Label
        Me.Linea4 = New System.Windows.Forms.Label
        Me.Linea3 = New System.Windows.Forms.Label
        Me.Linea5 = New System.Windows.Forms.Label
        Me.txtFocus = New System.Windows.Forms.TextBox
        Me.Volcar2 = New System.Windows.Forms.PictureBox
        Me.Volcar1 = New System.Windows.Forms.PictureBox
        Me.txtCodAsiento = New System.Windows.Forms.TextBox
        Me.gBSaldo = New System.Windows.Forms.GroupBox
        Me.txtSaldoAcreedora = New TxtMoneda.TxtMoneda(Me.components)
        Me.txtSaldoDeudora = New TxtMoneda.TxtMoneda(Me.components)
        Me.txtSaldoCuenta = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtCotizacion2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.txtCotizacion1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.txtDiferencia = New TxtMoneda.TxtMoneda(Me.components)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rbCotizacion1Venta = New System.Windows.Forms.RadioButton
        Me.rbCotizacion1Compra = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rbCotizacion2Venta = New System.Windows.Forms.RadioButton
        Me.rbCotizacion2Compra = New System.Windows.Forms.RadioButton
        Me.lblDiferencia = New System.Windows.Forms.Label
        Me.cbHistorico = New System.Windows.Forms.CheckBox
        Me.cbGenerado = New System.Windows.Forms.CheckBox
        Me.cbCerrado = New System.Windows.Forms.CheckBox
        Me.txtMoneda = New System.Windows.Forms.TextBox
        Me.lblMoneda = New System.Windows.Forms.Label
        Me.lblCotizacion1 = New System.Windows.Forms.Label
        Me.lblCotizacion2 = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdBuscar = New System.Windows.Forms.Button
        Me.CheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.TxtMonedaTemp = New TxtMoneda.TxtMoneda(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgAsiento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gBSaldo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 281
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BottomRightColor.Location = New System.Drawing.Point(781, 458)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 282
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.txtAsiento4)
        Me.GroupBox2.Controls.Add(Me.txtAsiento3)
        Me.GroupBox2.Controls.Add(Me.Borrar2)
        Me.GroupBox2.Controls.Add(Me.Borrar1)
        Me.GroupBox2.Controls.Add(Me.lblDesCentro)
        Me.GroupBox2.Controls.Add(Me.txtCentroCosto)
        Me.GroupBox2.Controls.Add(Me.lblCentroCosto)
        Me.GroupBox2.Controls.Add(Me.txtAsiento1)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtAsiento5)
        Me.GroupBox2.Controls.Add(Me.txtAsiento2)
        Me.GroupBox2.Controls.Add(Me.dgAsiento)
        Me.GroupBox2.Controls.Add(Me.Copiar2)
        Me.GroupBox2.Controls.Add(Me.Zoom2)
        Me.GroupBox2.Controls.Add(Me.Nuevo2)
        Me.GroupBox2.Controls.Add(Me.Copiar1)
        Me.GroupBox2.Controls.Add(Me.Zoom1)
        Me.GroupBox2.Controls.Add(Me.Nuevo1)
        Me.GroupBox2.Controls.Add(Me.lblAsiento)
        Me.GroupBox2.Controls.Add(Me.txtFecha)
        Me.GroupBox2.Controls.Add(Me.lblFecha)
        Me.GroupBox2.Controls.Add(Me.txtNumAsiento)
        Me.GroupBox2.Controls.Add(Me.Linea1)
        Me.GroupBox2.Controls.Add(Me.Linea6)
        Me.GroupBox2.Controls.Add(Me.Linea2)
        Me.GroupBox2.Controls.Add(Me.Linea4)
        Me.GroupBox2.Controls.Add(Me.Linea3)
        Me.GroupBox2.Controls.Add(Me.Linea5)
        Me.GroupBox2.Controls.Add(Me.txtFocus)
        Me.GroupBox2.Controls.Add(Me.Volcar2)
        Me.GroupBox2.Controls.Add(Me.Volcar1)
        Me.GroupBox2.Controls.Add(Me.txtCodAsiento)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(784, 314)
        Me.GroupBox2.TabIndex = 287
        Me.GroupBox2.TabStop = False
        '
        'txtAsiento4
        '
        Me.txtAsiento4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAsiento4.Location = New System.Drawing.Point(409, 69)
        Me.txtAsiento4.Name = "txtAsiento4"
        Me.txtAsiento4.Size = New System.Drawing.Size(96, 20)
        Me.txtAsiento4.TabIndex = 396
        Me.txtAsiento4.Text = "txtAsiento4"
        Me.txtAsiento4.TxtMonedaBase = "0"
        Me.txtAsiento4.TxtMonedaDecimales = Nothing
        '
        'txtAsiento3
        '
        Me.txtAsiento3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAsiento3.Location = New System.Drawing.Point(314, 69)
        Me.txtAsiento3.Name = "txtAsiento3"
        Me.txtAsiento3.Size = New System.Drawing.Size(96, 20)
        Me.txtAsiento3.TabIndex = 395
        Me.txtAsiento3.Text = "txtAsiento3"
        Me.txtAsiento3.TxtMonedaBase = "0"
        Me.txtAsiento3.TxtMonedaDecimales = Nothing
        '
        'Borrar2
        '
        Me.Borrar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Borrar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar2.Image = CType(resources.GetObject("Borrar2.Image"), System.Drawing.Image)
        Me.Borrar2.Location = New System.Drawing.Point(752, 165)
        Me.Borrar2.Name = "Borrar2"
        Me.Borrar2.Size = New System.Drawing.Size(25, 25)
        Me.Borrar2.TabIndex = 394
        Me.Borrar2.TabStop = False
        Me.ToolTip.SetToolTip(Me.Borrar2, "Cancelar el detalle actual")
        '
        'Borrar1
        '
        Me.Borrar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Borrar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar1.Image = CType(resources.GetObject("Borrar1.Image"), System.Drawing.Image)
        Me.Borrar1.Location = New System.Drawing.Point(752, 165)
        Me.Borrar1.Name = "Borrar1"
        Me.Borrar1.Size = New System.Drawing.Size(25, 25)
        Me.Borrar1.TabIndex = 393
        Me.Borrar1.TabStop = False
        Me.ToolTip.SetToolTip(Me.Borrar1, "Cancelar")
        '
        'lblDesCentro
        '
        Me.lblDesCentro.Location = New System.Drawing.Point(560, 16)
        Me.lblDesCentro.Name = "lblDesCentro"
        Me.lblDesCentro.Size = New System.Drawing.Size(192, 20)
        Me.lblDesCentro.TabIndex = 392
        Me.lblDesCentro.Text = "lblDesCentro"
        Me.lblDesCentro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCentroCosto
        '
        Me.txtCentroCosto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCentroCosto.Location = New System.Drawing.Point(511, 16)
        Me.txtCentroCosto.MaxLength = 9
        Me.txtCentroCosto.Name = "txtCentroCosto"
        Me.txtCentroCosto.Size = New System.Drawing.Size(48, 20)
        Me.txtCentroCosto.TabIndex = 3
        Me.txtCentroCosto.Text = "TextBox2"
        '
        'lblCentroCosto
        '
        Me.lblCentroCosto.Location = New System.Drawing.Point(367, 16)
        Me.lblCentroCosto.Name = "lblCentroCosto"
        Me.lblCentroCosto.Size = New System.Drawing.Size(144, 20)
        Me.lblCentroCosto.TabIndex = 390
        Me.lblCentroCosto.Text = "Centro de Costo"
        Me.lblCentroCosto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAsiento1
        '
        Me.txtAsiento1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAsiento1.Cuenta = "1"
        Me.txtAsiento1.Location = New System.Drawing.Point(10, 69)
        Me.txtAsiento1.Mask = "#&##&##&##&###"
        Me.txtAsiento1.Name = "txtAsiento1"
        Me.txtAsiento1.NivelCuenta = 1
        Me.txtAsiento1.Reset = False
        Me.txtAsiento1.Size = New System.Drawing.Size(80, 20)
        Me.txtAsiento1.TabIndex = 4
        Me.txtAsiento1.Text = "txtAsiento1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(504, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(160, 20)
        Me.Label8.TabIndex = 294
        Me.Label8.Text = "Comentario"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(416, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 293
        Me.Label7.Text = "Haber"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(312, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 20)
        Me.Label6.TabIndex = 292
        Me.Label6.Text = "Debe"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(88, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 20)
        Me.Label2.TabIndex = 291
        Me.Label2.Text = "Descripción"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 24)
        Me.Label1.TabIndex = 290
        Me.Label1.Text = "Cuenta"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtAsiento5
        '
        Me.txtAsiento5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAsiento5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAsiento5.Location = New System.Drawing.Point(504, 69)
        Me.txtAsiento5.MaxLength = 80
        Me.txtAsiento5.Name = "txtAsiento5"
        Me.txtAsiento5.Size = New System.Drawing.Size(248, 20)
        Me.txtAsiento5.TabIndex = 289
        Me.txtAsiento5.Text = "TXTASIENTO5"
        '
        'txtAsiento2
        '
        Me.txtAsiento2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAsiento2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAsiento2.Location = New System.Drawing.Point(89, 69)
        Me.txtAsiento2.Name = "txtAsiento2"
        Me.txtAsiento2.Size = New System.Drawing.Size(226, 20)
        Me.txtAsiento2.TabIndex = 5
        Me.txtAsiento2.Text = "TXTASIENTO2"
        '
        'dgAsiento
        '
        Me.dgAsiento.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgAsiento.DataMember = ""
        Me.dgAsiento.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgAsiento.Location = New System.Drawing.Point(8, 69)
        Me.dgAsiento.Name = "dgAsiento"
        Me.dgAsiento.RowHeadersVisible = False
        Me.dgAsiento.Size = New System.Drawing.Size(744, 239)
        Me.dgAsiento.TabIndex = 1
        Me.dgAsiento.TabStop = False
        '
        'Copiar2
        '
        Me.Copiar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Copiar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar2.Image = CType(resources.GetObject("Copiar2.Image"), System.Drawing.Image)
        Me.Copiar2.Location = New System.Drawing.Point(752, 141)
        Me.Copiar2.Name = "Copiar2"
        Me.Copiar2.Size = New System.Drawing.Size(25, 25)
        Me.Copiar2.TabIndex = 384
        Me.Copiar2.TabStop = False
        Me.ToolTip.SetToolTip(Me.Copiar2, "Copiar el comentario del ultimo asiento")
        '
        'Zoom2
        '
        Me.Zoom2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Zoom2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom2.Image = CType(resources.GetObject("Zoom2.Image"), System.Drawing.Image)
        Me.Zoom2.Location = New System.Drawing.Point(752, 117)
        Me.Zoom2.Name = "Zoom2"
        Me.Zoom2.Size = New System.Drawing.Size(25, 25)
        Me.Zoom2.TabIndex = 382
        Me.Zoom2.TabStop = False
        Me.ToolTip.SetToolTip(Me.Zoom2, "Buscar cuentas contables")
        '
        'Nuevo2
        '
        Me.Nuevo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Nuevo2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nuevo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nuevo2.Image = CType(resources.GetObject("Nuevo2.Image"), System.Drawing.Image)
        Me.Nuevo2.Location = New System.Drawing.Point(752, 69)
        Me.Nuevo2.Name = "Nuevo2"
        Me.Nuevo2.Size = New System.Drawing.Size(25, 25)
        Me.Nuevo2.TabIndex = 380
        Me.Nuevo2.TabStop = False
        Me.ToolTip.SetToolTip(Me.Nuevo2, "Nueva Linea de detalle al Asiento")
        Me.Nuevo2.Visible = False
        '
        'Copiar1
        '
        Me.Copiar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Copiar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar1.Image = CType(resources.GetObject("Copiar1.Image"), System.Drawing.Image)
        Me.Copiar1.Location = New System.Drawing.Point(752, 141)
        Me.Copiar1.Name = "Copiar1"
        Me.Copiar1.Size = New System.Drawing.Size(25, 25)
        Me.Copiar1.TabIndex = 383
        Me.Copiar1.TabStop = False
        Me.ToolTip.SetToolTip(Me.Copiar1, "Copiar el comentario del ultimo asiento")
        '
        'Zoom1
        '
        Me.Zoom1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Zoom1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom1.Image = CType(resources.GetObject("Zoom1.Image"), System.Drawing.Image)
        Me.Zoom1.Location = New System.Drawing.Point(752, 117)
        Me.Zoom1.Name = "Zoom1"
        Me.Zoom1.Size = New System.Drawing.Size(25, 25)
        Me.Zoom1.TabIndex = 379
        Me.Zoom1.TabStop = False
        Me.ToolTip.SetToolTip(Me.Zoom1, "Buscar cuentas contables")
        '
        'Nuevo1
        '
        Me.Nuevo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Nuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nuevo1.Image = CType(resources.GetObject("Nuevo1.Image"), System.Drawing.Image)
        Me.Nuevo1.Location = New System.Drawing.Point(752, 69)
        Me.Nuevo1.Name = "Nuevo1"
        Me.Nuevo1.Size = New System.Drawing.Size(25, 25)
        Me.Nuevo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Nuevo1.TabIndex = 377
        Me.Nuevo1.TabStop = False
        Me.ToolTip.SetToolTip(Me.Nuevo1, "Nuevo Asiento")
        '
        'lblAsiento
        '
        Me.lblAsiento.Location = New System.Drawing.Point(8, 16)
        Me.lblAsiento.Name = "lblAsiento"
        Me.lblAsiento.Size = New System.Drawing.Size(88, 20)
        Me.lblAsiento.TabIndex = 283
        Me.lblAsiento.Text = "Número"
        Me.lblAsiento.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFecha
        '
        Me.txtFecha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFecha.Location = New System.Drawing.Point(270, 16)
        Me.txtFecha.Name = "txtFecha"
        Me.txtFecha.Size = New System.Drawing.Size(88, 20)
        Me.txtFecha.TabIndex = 2
        Me.txtFecha.Text = "TextBox2"
        '
        'lblFecha
        '
        Me.lblFecha.Location = New System.Drawing.Point(176, 16)
        Me.lblFecha.Name = "lblFecha"
        Me.lblFecha.Size = New System.Drawing.Size(88, 20)
        Me.lblFecha.TabIndex = 285
        Me.lblFecha.Text = "Fecha"
        Me.lblFecha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNumAsiento
        '
        Me.txtNumAsiento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumAsiento.Location = New System.Drawing.Point(98, 16)
        Me.txtNumAsiento.Name = "txtNumAsiento"
        Me.txtNumAsiento.ReadOnly = True
        Me.txtNumAsiento.Size = New System.Drawing.Size(72, 20)
        Me.txtNumAsiento.TabIndex = 1
        Me.txtNumAsiento.Text = "TextBox1"
        '
        'Linea1
        '
        Me.Linea1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea1.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(8, 26)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(16, 42)
        Me.Linea1.TabIndex = 378
        Me.Linea1.Visible = False
        '
        'Linea6
        '
        Me.Linea6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea6.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea6.Location = New System.Drawing.Point(16, 34)
        Me.Linea6.Name = "Linea6"
        Me.Linea6.Size = New System.Drawing.Size(32, 3)
        Me.Linea6.TabIndex = 377
        Me.Linea6.Visible = False
        '
        'Linea2
        '
        Me.Linea2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea2.Location = New System.Drawing.Point(8, 50)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(40, 3)
        Me.Linea2.TabIndex = 381
        Me.Linea2.Visible = False
        '
        'Linea4
        '
        Me.Linea4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea4.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea4.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.Linea4.Location = New System.Drawing.Point(16, 66)
        Me.Linea4.Name = "Linea4"
        Me.Linea4.Size = New System.Drawing.Size(15, 3)
        Me.Linea4.TabIndex = 382
        '
        'Linea3
        '
        Me.Linea3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea3.Location = New System.Drawing.Point(0, 42)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(23, 19)
        Me.Linea3.TabIndex = 380
        Me.Linea3.Visible = False
        '
        'Linea5
        '
        Me.Linea5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea5.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea5.Location = New System.Drawing.Point(32, 48)
        Me.Linea5.Name = "Linea5"
        Me.Linea5.Size = New System.Drawing.Size(16, 24)
        Me.Linea5.TabIndex = 379
        Me.Linea5.Visible = False
        '
        'txtFocus
        '
        Me.txtFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFocus.Location = New System.Drawing.Point(544, 160)
        Me.txtFocus.Name = "txtFocus"
        Me.txtFocus.Size = New System.Drawing.Size(80, 20)
        Me.txtFocus.TabIndex = 389
        Me.txtFocus.Text = "txtFocus"
        '
        'Volcar2
        '
        Me.Volcar2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Volcar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar2.Image = CType(resources.GetObject("Volcar2.Image"), System.Drawing.Image)
        Me.Volcar2.Location = New System.Drawing.Point(752, 93)
        Me.Volcar2.Name = "Volcar2"
        Me.Volcar2.Size = New System.Drawing.Size(25, 25)
        Me.Volcar2.TabIndex = 388
        Me.Volcar2.TabStop = False
        Me.ToolTip.SetToolTip(Me.Volcar2, "Agregar la linea al detalle")
        '
        'Volcar1
        '
        Me.Volcar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Volcar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar1.Image = CType(resources.GetObject("Volcar1.Image"), System.Drawing.Image)
        Me.Volcar1.Location = New System.Drawing.Point(752, 93)
        Me.Volcar1.Name = "Volcar1"
        Me.Volcar1.Size = New System.Drawing.Size(25, 25)
        Me.Volcar1.TabIndex = 387
        Me.Volcar1.TabStop = False
        Me.ToolTip.SetToolTip(Me.Volcar1, "Cancelar")
        '
        'txtCodAsiento
        '
        Me.txtCodAsiento.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCodAsiento.Location = New System.Drawing.Point(120, 8)
        Me.txtCodAsiento.Name = "txtCodAsiento"
        Me.txtCodAsiento.Size = New System.Drawing.Size(64, 20)
        Me.txtCodAsiento.TabIndex = 303
        Me.txtCodAsiento.Text = "txtCodAsiento"
        '
        'gBSaldo
        '
        Me.gBSaldo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gBSaldo.BackColor = System.Drawing.Color.Transparent
        Me.gBSaldo.Controls.Add(Me.txtSaldoAcreedora)
        Me.gBSaldo.Controls.Add(Me.txtSaldoDeudora)
        Me.gBSaldo.Controls.Add(Me.txtSaldoCuenta)
        Me.gBSaldo.Controls.Add(Me.Label3)
        Me.gBSaldo.Controls.Add(Me.Label4)
        Me.gBSaldo.Controls.Add(Me.Label5)
        Me.gBSaldo.Location = New System.Drawing.Point(8, 320)
        Me.gBSaldo.Name = "gBSaldo"
        Me.gBSaldo.Size = New System.Drawing.Size(208, 98)
        Me.gBSaldo.TabIndex = 292
        Me.gBSaldo.TabStop = False
        Me.gBSaldo.Text = "Mayor de la cuenta"
        '
        'txtSaldoAcreedora
        '
        Me.txtSaldoAcreedora.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaldoAcreedora.Location = New System.Drawing.Point(93, 69)
        Me.txtSaldoAcreedora.Name = "txtSaldoAcreedora"
        Me.txtSaldoAcreedora.ReadOnly = True
        Me.txtSaldoAcreedora.Size = New System.Drawing.Size(112, 20)
        Me.txtSaldoAcreedora.TabIndex = 298
        Me.txtSaldoAcreedora.Text = "txtSaldoAcreedora"
        Me.txtSaldoAcreedora.TxtMonedaBase = "0"
        Me.txtSaldoAcreedora.TxtMonedaDecimales = Nothing
        '
        'txtSaldoDeudora
        '
        Me.txtSaldoDeudora.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaldoDeudora.Location = New System.Drawing.Point(93, 42)
        Me.txtSaldoDeudora.Name = "txtSaldoDeudora"
        Me.txtSaldoDeudora.ReadOnly = True
        Me.txtSaldoDeudora.Size = New System.Drawing.Size(112, 20)
        Me.txtSaldoDeudora.TabIndex = 297
        Me.txtSaldoDeudora.Text = "txtSaldoDeudora"
        Me.txtSaldoDeudora.TxtMonedaBase = "0"
        Me.txtSaldoDeudora.TxtMonedaDecimales = Nothing
        '
        'txtSaldoCuenta
        '
        Me.txtSaldoCuenta.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaldoCuenta.Location = New System.Drawing.Point(93, 16)
        Me.txtSaldoCuenta.Name = "txtSaldoCuenta"
        Me.txtSaldoCuenta.ReadOnly = True
        Me.txtSaldoCuenta.Size = New System.Drawing.Size(112, 20)
        Me.txtSaldoCuenta.TabIndex = 296
        Me.txtSaldoCuenta.Text = "txtSaldoCuenta"
        Me.txtSaldoCuenta.TxtMonedaBase = "0"
        Me.txtSaldoCuenta.TxtMonedaDecimales = Nothing
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 20)
        Me.Label3.TabIndex = 294
        Me.Label3.Text = "Saldo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(0, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 20)
        Me.Label4.TabIndex = 292
        Me.Label4.Text = "Deudora"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 20)
        Me.Label5.TabIndex = 290
        Me.Label5.Text = "Acreedora"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.txtCotizacion2)
        Me.GroupBox1.Controls.Add(Me.txtCotizacion1)
        Me.GroupBox1.Controls.Add(Me.txtDiferencia)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.lblDiferencia)
        Me.GroupBox1.Controls.Add(Me.cbHistorico)
        Me.GroupBox1.Controls.Add(Me.cbGenerado)
        Me.GroupBox1.Controls.Add(Me.cbCerrado)
        Me.GroupBox1.Controls.Add(Me.txtMoneda)
        Me.GroupBox1.Controls.Add(Me.lblMoneda)
        Me.GroupBox1.Controls.Add(Me.lblCotizacion1)
        Me.GroupBox1.Controls.Add(Me.lblCotizacion2)
        Me.GroupBox1.Location = New System.Drawing.Point(216, 320)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(576, 98)
        Me.GroupBox1.TabIndex = 294
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Estado"
        '
        'txtCotizacion2
        '
        Me.txtCotizacion2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCotizacion2.Location = New System.Drawing.Point(136, 69)
        Me.txtCotizacion2.Name = "txtCotizacion2"
        Me.txtCotizacion2.Size = New System.Drawing.Size(104, 20)
        Me.txtCotizacion2.TabIndex = 305
        Me.txtCotizacion2.Text = "txtCotizacion2"
        Me.txtCotizacion2.TxtMonedaBase = "0"
        Me.txtCotizacion2.TxtMonedaDecimales = Nothing
        '
        'txtCotizacion1
        '
        Me.txtCotizacion1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCotizacion1.Location = New System.Drawing.Point(136, 42)
        Me.txtCotizacion1.Name = "txtCotizacion1"
        Me.txtCotizacion1.Size = New System.Drawing.Size(104, 20)
        Me.txtCotizacion1.TabIndex = 304
        Me.txtCotizacion1.Text = "txtCotizacion1"
        Me.txtCotizacion1.TxtMonedaBase = "0"
        Me.txtCotizacion1.TxtMonedaDecimales = Nothing
        '
        'txtDiferencia
        '
        Me.txtDiferencia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDiferencia.Location = New System.Drawing.Point(432, 64)
        Me.txtDiferencia.Name = "txtDiferencia"
        Me.txtDiferencia.ReadOnly = True
        Me.txtDiferencia.Size = New System.Drawing.Size(112, 20)
        Me.txtDiferencia.TabIndex = 303
        Me.txtDiferencia.Text = "txtDiferencia"
        Me.txtDiferencia.TxtMonedaBase = "0"
        Me.txtDiferencia.TxtMonedaDecimales = Nothing
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbCotizacion1Venta)
        Me.GroupBox3.Controls.Add(Me.rbCotizacion1Compra)
        Me.GroupBox3.Location = New System.Drawing.Point(245, 29)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(182, 32)
        Me.GroupBox3.TabIndex = 301
        Me.GroupBox3.TabStop = False
        '
        'rbCotizacion1Venta
        '
        Me.rbCotizacion1Venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion1Venta.Location = New System.Drawing.Point(100, 11)
        Me.rbCotizacion1Venta.Name = "rbCotizacion1Venta"
        Me.rbCotizacion1Venta.Size = New System.Drawing.Size(80, 16)
        Me.rbCotizacion1Venta.TabIndex = 1
        Me.rbCotizacion1Venta.Text = "Venta"
        '
        'rbCotizacion1Compra
        '
        Me.rbCotizacion1Compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion1Compra.Location = New System.Drawing.Point(8, 11)
        Me.rbCotizacion1Compra.Name = "rbCotizacion1Compra"
        Me.rbCotizacion1Compra.Size = New System.Drawing.Size(96, 16)
        Me.rbCotizacion1Compra.TabIndex = 0
        Me.rbCotizacion1Compra.Text = "Compra"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbCotizacion2Venta)
        Me.GroupBox4.Controls.Add(Me.rbCotizacion2Compra)
        Me.GroupBox4.Location = New System.Drawing.Point(245, 58)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(182, 32)
        Me.GroupBox4.TabIndex = 302
        Me.GroupBox4.TabStop = False
        '
        'rbCotizacion2Venta
        '
        Me.rbCotizacion2Venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion2Venta.Location = New System.Drawing.Point(100, 11)
        Me.rbCotizacion2Venta.Name = "rbCotizacion2Venta"
        Me.rbCotizacion2Venta.Size = New System.Drawing.Size(80, 16)
        Me.rbCotizacion2Venta.TabIndex = 1
        Me.rbCotizacion2Venta.Text = "Venta"
        '
        'rbCotizacion2Compra
        '
        Me.rbCotizacion2Compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.rbCotizacion2Compra.Location = New System.Drawing.Point(8, 11)
        Me.rbCotizacion2Compra.Name = "rbCotizacion2Compra"
        Me.rbCotizacion2Compra.Size = New System.Drawing.Size(96, 16)
        Me.rbCotizacion2Compra.TabIndex = 0
        Me.rbCotizacion2Compra.Text = "Compra"
        '
        'lblDiferencia
        '
        Me.lblDiferencia.Location = New System.Drawing.Point(432, 40)
        Me.lblDiferencia.Name = "lblDiferencia"
        Me.lblDiferencia.Size = New System.Drawing.Size(112, 20)
        Me.lblDiferencia.TabIndex = 299
        Me.lblDiferencia.Text = "Diferencia"
        Me.lblDiferencia.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbHistorico
        '
        Me.cbHistorico.Enabled = False
        Me.cbHistorico.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbHistorico.Location = New System.Drawing.Point(247, 10)
        Me.cbHistorico.Name = "cbHistorico"
        Me.cbHistorico.Size = New System.Drawing.Size(96, 20)
        Me.cbHistorico.TabIndex = 298
        Me.cbHistorico.Text = "Histórico"
        '
        'cbGenerado
        '
        Me.cbGenerado.Enabled = False
        Me.cbGenerado.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbGenerado.Location = New System.Drawing.Point(449, 10)
        Me.cbGenerado.Name = "cbGenerado"
        Me.cbGenerado.Size = New System.Drawing.Size(103, 20)
        Me.cbGenerado.TabIndex = 297
        Me.cbGenerado.Text = "Generado"
        '
        'cbCerrado
        '
        Me.cbCerrado.Enabled = False
        Me.cbCerrado.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbCerrado.Location = New System.Drawing.Point(345, 10)
        Me.cbCerrado.Name = "cbCerrado"
        Me.cbCerrado.Size = New System.Drawing.Size(96, 20)
        Me.cbCerrado.TabIndex = 296
        Me.cbCerrado.Text = "Cerrado"
        '
        'txtMoneda
        '
        Me.txtMoneda.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoneda.Location = New System.Drawing.Point(136, 16)
        Me.txtMoneda.Name = "txtMoneda"
        Me.txtMoneda.Size = New System.Drawing.Size(104, 20)
        Me.txtMoneda.TabIndex = 295
        Me.txtMoneda.Text = "txtMoneda"
        '
        'lblMoneda
        '
        Me.lblMoneda.Location = New System.Drawing.Point(12, 16)
        Me.lblMoneda.Name = "lblMoneda"
        Me.lblMoneda.Size = New System.Drawing.Size(120, 20)
        Me.lblMoneda.TabIndex = 294
        Me.lblMoneda.Text = "Moneda"
        Me.lblMoneda.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCotizacion1
        '
        Me.lblCotizacion1.Location = New System.Drawing.Point(12, 42)
        Me.lblCotizacion1.Name = "lblCotizacion1"
        Me.lblCotizacion1.Size = New System.Drawing.Size(120, 20)
        Me.lblCotizacion1.TabIndex = 292
        Me.lblCotizacion1.Text = "Cotización 1"
        Me.lblCotizacion1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCotizacion2
        '
        Me.lblCotizacion2.Location = New System.Drawing.Point(12, 69)
        Me.lblCotizacion2.Name = "lblCotizacion2"
        Me.lblCotizacion2.Size = New System.Drawing.Size(120, 20)
        Me.lblCotizacion2.TabIndex = 290
        Me.lblCotizacion2.Text = "Cotización 2"
        Me.lblCotizacion2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(552, 328)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 376
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'ToolTip
        '
        Me.ToolTip.ShowAlways = True
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPrimero.Location = New System.Drawing.Point(208, 426)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(35, 35)
        Me.cmdPrimero.TabIndex = 383
        Me.cmdPrimero.Text = "<< &P"
        Me.ToolTip.SetToolTip(Me.cmdPrimero, "Ir al primer registro")
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAnterior.Location = New System.Drawing.Point(248, 426)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(35, 35)
        Me.cmdAnterior.TabIndex = 384
        Me.cmdAnterior.Text = "< &A"
        Me.ToolTip.SetToolTip(Me.cmdAnterior, "Ir al registro anterior")
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente.Location = New System.Drawing.Point(288, 426)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(35, 35)
        Me.cmdSiguiente.TabIndex = 385
        Me.cmdSiguiente.Text = "> &S"
        Me.ToolTip.SetToolTip(Me.cmdSiguiente, "Ir al registro siguiente")
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUltimo.Location = New System.Drawing.Point(328, 426)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(35, 35)
        Me.cmdUltimo.TabIndex = 386
        Me.cmdUltimo.Text = ">> &U"
        Me.ToolTip.SetToolTip(Me.cmdUltimo, "Ir al últmo registro")
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEliminar.Image = CType(resources.GetObject("cmdEliminar.Image"), System.Drawing.Image)
        Me.cmdEliminar.Location = New System.Drawing.Point(168, 426)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(35, 35)
        Me.cmdEliminar.TabIndex = 390
        Me.cmdEliminar.Text = "&E"
        Me.ToolTip.SetToolTip(Me.cmdEliminar, "Eliminar un Asiento")
        '
        'cmdModificar
        '
        Me.cmdModificar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdModificar.Image = CType(resources.GetObject("cmdModificar.Image"), System.Drawing.Image)
        Me.cmdModificar.Location = New System.Drawing.Point(48, 426)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(35, 35)
        Me.cmdModificar.TabIndex = 391
        Me.cmdModificar.Text = "&M"
        Me.ToolTip.SetToolTip(Me.cmdModificar, "Modificar un Asiento")
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar.Image = CType(resources.GetObject("cmdGrabar.Image"), System.Drawing.Image)
        Me.cmdGrabar.Location = New System.Drawing.Point(88, 426)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(35, 35)
        Me.cmdGrabar.TabIndex = 392
        Me.cmdGrabar.Tag = ""
        Me.cmdGrabar.Text = "&G"
        Me.ToolTip.SetToolTip(Me.cmdGrabar, "Grabar el Asiento")
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNuevo.Image = CType(resources.GetObject("cmdNuevo.Image"), System.Drawing.Image)
        Me.cmdNuevo.Location = New System.Drawing.Point(8, 426)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(35, 35)
        Me.cmdNuevo.TabIndex = 393
        Me.cmdNuevo.Text = "&N"
        Me.ToolTip.SetToolTip(Me.cmdNuevo, "Crear un nuevo Asiento")
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.Location = New System.Drawing.Point(128, 426)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(35, 35)
        Me.cmdCancelar.TabIndex = 394
        Me.cmdCancelar.Text = "&C"
        Me.ToolTip.SetToolTip(Me.cmdCancelar, "Cancelar la acción actual")
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdBuscar.BackColor = System.Drawing.Color.Transparent
        Me.cmdBuscar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBuscar.Image = CType(resources.GetObject("cmdBuscar.Image"), System.Drawing.Image)
        Me.cmdBuscar.Location = New System.Drawing.Point(368, 426)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(35, 35)
        Me.cmdBuscar.TabIndex = 395
        Me.cmdBuscar.Text = "&B"
        Me.ToolTip.SetToolTip(Me.cmdBuscar, "Buscar Asientos")
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.BorderColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(416, 424)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(184, 18)
        Me.CheckBox1.TabIndex = 400
        Me.CheckBox1.Text = "Controlar Mes de Trabajo"
        Me.ToolTip.SetToolTip(Me.CheckBox1, "Impide guardar movimientos que esten fuera del mes de trabajo")
        '
        'TxtMonedaTemp
        '
        Me.TxtMonedaTemp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMonedaTemp.Location = New System.Drawing.Point(440, 520)
        Me.TxtMonedaTemp.Name = "TxtMonedaTemp"
        Me.TxtMonedaTemp.TabIndex = 396
        Me.TxtMonedaTemp.Text = "TxtMonedaTemp"
        Me.TxtMonedaTemp.TxtMonedaBase = "0"
        Me.TxtMonedaTemp.TxtMonedaDecimales = Nothing
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(640, 424)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(104, 20)
        Me.TextBox1.TabIndex = 397
        Me.TextBox1.Text = "TextBox1"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(640, 440)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(104, 20)
        Me.TextBox2.TabIndex = 398
        Me.TextBox2.Text = "TextBox2"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(640, 448)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(104, 20)
        Me.TextBox3.TabIndex = 399
        Me.TextBox3.Text = "TextBox3"
        '
        'ConAsientos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 470)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TxtMonedaTemp)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdBuscar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gBSaldo)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Name = "ConAsientos"
        Me.Text = "Asientos"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgAsiento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gBSaldo.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
