Partial Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AsistenteEmpresas))
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.cmdCerrar = New System.Windows.Forms.Button
        Me.cmdFinalizar = New System.Windows.Forms.Button
        Me.cmdAtras = New System.Windows.Forms.Button
        Me.cmdSiguiente2 = New System.Windows.Forms.Button
        Me.empTextBox10 = New System.Windows.Forms.TextBox
        Me.empTextBox9 = New System.Windows.Forms.TextBox
        Me.empTextBox8 = New System.Windows.Forms.TextBox
        Me.empTextBox7 = New System.Windows.Forms.TextBox
        Me.empTextBox6 = New System.Windows.Forms.TextBox
        Me.empTextBox5 = New System.Windows.Forms.TextBox
        Me.empTextBox4 = New System.Windows.Forms.TextBox
        Me.empTextBox3 = New System.Windows.Forms.TextBox
        Me.empTextBox2 = New System.Windows.Forms.TextBox
        Me.empTextBox1 = New System.Windows.Forms.TextBox
        Me.empLabel10 = New System.Windows.Forms.Label
        Me.empLabel9 = New System.Windows.Forms.Label
        Me.empLabel8 = New System.Windows.Forms.Label
        Me.empLabel7 = New System.Windows.Forms.Label
        Me.empLabel6 = New System.Windows.Forms.Label
        Me.empLabel5 = New System.Windows.Forms.Label
        Me.empLabel4 = New System.Windows.Forms.Label
        Me.empLabel3 = New System.Windows.Forms.Label
        Me.empLabel2 = New System.Windows.Forms.Label
        Me.empLabel1 = New System.Windows.Forms.Label
        Me.Titulo = New System.Windows.Forms.Label
        Me.sucTextBox4 = New System.Windows.Forms.TextBox
        Me.sucTextBox3 = New System.Windows.Forms.TextBox
        Me.sucTextBox2 = New System.Windows.Forms.TextBox
        Me.sucTextBox1 = New System.Windows.Forms.TextBox
        Me.sucLabel4 = New System.Windows.Forms.Label
        Me.sucLabel3 = New System.Windows.Forms.Label
        Me.sucLabel2 = New System.Windows.Forms.Label
        Me.sucLabel1 = New System.Windows.Forms.Label
        Me.geoTextBox2 = New System.Windows.Forms.TextBox
        Me.geoTextBox1 = New System.Windows.Forms.TextBox
        Me.geoLabel2 = New System.Windows.Forms.Label
        Me.geoLabel1 = New System.Windows.Forms.Label
        Me.geoTextBox3 = New System.Windows.Forms.TextBox
        Me.geoLabel3 = New System.Windows.Forms.Label
        Me.geoTextBox4 = New System.Windows.Forms.TextBox
        Me.geoLabel4 = New System.Windows.Forms.Label
        Me.geoTextBox5 = New System.Windows.Forms.TextBox
        Me.geoLabel5 = New System.Windows.Forms.Label
        Me.geoTextBox6 = New System.Windows.Forms.TextBox
        Me.geoLabel6 = New System.Windows.Forms.Label
        Me.geoTextBox7 = New System.Windows.Forms.TextBox
        Me.geoLabel7 = New System.Windows.Forms.Label
        Me.geoTextBox8 = New System.Windows.Forms.TextBox
        Me.geoLabel8 = New System.Windows.Forms.Label
        Me.mon1TextBox2 = New System.Windows.Forms.TextBox
        Me.mon1Label2 = New System.Windows.Forms.Label
        Me.mon1TextBox1 = New System.Windows.Forms.TextBox
        Me.mon1Label1 = New System.Windows.Forms.Label
        Me.mon1TextBox3 = New System.Windows.Forms.TextBox
        Me.mon1Label3 = New System.Windows.Forms.Label
        Me.mon1TextBox4 = New System.Windows.Forms.TextBox
        Me.mon1Label4 = New System.Windows.Forms.Label
        Me.mon1TextBox5 = New System.Windows.Forms.TextBox
        Me.mon1Label5 = New System.Windows.Forms.Label
        Me.mon2TextBox5 = New System.Windows.Forms.TextBox
        Me.mon2Label5 = New System.Windows.Forms.Label
        Me.mon2TextBox4 = New System.Windows.Forms.TextBox
        Me.mon2Label4 = New System.Windows.Forms.Label
        Me.mon2TextBox3 = New System.Windows.Forms.TextBox
        Me.mon2Label3 = New System.Windows.Forms.Label
        Me.mon2TextBox2 = New System.Windows.Forms.TextBox
        Me.mon2Label2 = New System.Windows.Forms.Label
        Me.mon2TextBox1 = New System.Windows.Forms.TextBox
        Me.mon2Label1 = New System.Windows.Forms.Label
        Me.ccTextBox2 = New System.Windows.Forms.TextBox
        Me.ccTextBox1 = New System.Windows.Forms.TextBox
        Me.ccLabel2 = New System.Windows.Forms.Label
        Me.ccLabel1 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(488, 248)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 103
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(725, 347)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 102
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 101
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'cmdCerrar
        '
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCerrar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCerrar.Image = CType(resources.GetObject("cmdCerrar.Image"), System.Drawing.Image)
        Me.cmdCerrar.Location = New System.Drawing.Point(672, 0)
        Me.cmdCerrar.Name = "cmdCerrar"
        Me.cmdCerrar.Size = New System.Drawing.Size(25, 25)
        Me.cmdCerrar.TabIndex = 104
        '
        'cmdFinalizar
        '
        Me.cmdFinalizar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdFinalizar.BackColor = System.Drawing.Color.Transparent
        Me.cmdFinalizar.Enabled = False
        Me.cmdFinalizar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFinalizar.Location = New System.Drawing.Point(319, 328)
        Me.cmdFinalizar.Name = "cmdFinalizar"
        Me.cmdFinalizar.Size = New System.Drawing.Size(96, 24)
        Me.cmdFinalizar.TabIndex = 298
        Me.cmdFinalizar.Text = "&Finalizar"
        '
        'cmdAtras
        '
        Me.cmdAtras.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAtras.BackColor = System.Drawing.Color.Transparent
        Me.cmdAtras.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAtras.Location = New System.Drawing.Point(129, 328)
        Me.cmdAtras.Name = "cmdAtras"
        Me.cmdAtras.Size = New System.Drawing.Size(96, 24)
        Me.cmdAtras.TabIndex = 296
        Me.cmdAtras.Text = "<< &Atras"
        '
        'cmdSiguiente2
        '
        Me.cmdSiguiente2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSiguiente2.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente2.Location = New System.Drawing.Point(224, 328)
        Me.cmdSiguiente2.Name = "cmdSiguiente2"
        Me.cmdSiguiente2.Size = New System.Drawing.Size(96, 24)
        Me.cmdSiguiente2.TabIndex = 297
        Me.cmdSiguiente2.Text = "&Siguiente >>"
        '
        'empTextBox10
        '
        Me.empTextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox10.Location = New System.Drawing.Point(288, 272)
        Me.empTextBox10.MaxLength = 10
        Me.empTextBox10.Name = "empTextBox10"
        Me.empTextBox10.Size = New System.Drawing.Size(56, 20)
        Me.empTextBox10.TabIndex = 317
        Me.empTextBox10.Text = "EMPTEXTBOX10"
        '
        'empTextBox9
        '
        Me.empTextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.empTextBox9.Location = New System.Drawing.Point(288, 248)
        Me.empTextBox9.MaxLength = 50
        Me.empTextBox9.Name = "empTextBox9"
        Me.empTextBox9.Size = New System.Drawing.Size(184, 20)
        Me.empTextBox9.TabIndex = 316
        Me.empTextBox9.Text = "emptextbox9"
        '
        'empTextBox8
        '
        Me.empTextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox8.Location = New System.Drawing.Point(288, 224)
        Me.empTextBox8.MaxLength = 25
        Me.empTextBox8.Name = "empTextBox8"
        Me.empTextBox8.Size = New System.Drawing.Size(104, 20)
        Me.empTextBox8.TabIndex = 315
        Me.empTextBox8.Text = "EMPTEXTBOX8"
        '
        'empTextBox7
        '
        Me.empTextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox7.Location = New System.Drawing.Point(288, 200)
        Me.empTextBox7.MaxLength = 80
        Me.empTextBox7.Name = "empTextBox7"
        Me.empTextBox7.Size = New System.Drawing.Size(208, 20)
        Me.empTextBox7.TabIndex = 314
        Me.empTextBox7.Text = "EMPTEXTBOX7"
        '
        'empTextBox6
        '
        Me.empTextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox6.Location = New System.Drawing.Point(288, 176)
        Me.empTextBox6.MaxLength = 80
        Me.empTextBox6.Name = "empTextBox6"
        Me.empTextBox6.Size = New System.Drawing.Size(208, 20)
        Me.empTextBox6.TabIndex = 313
        Me.empTextBox6.Text = "EMPTEXTBOX6"
        '
        'empTextBox5
        '
        Me.empTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox5.Location = New System.Drawing.Point(288, 152)
        Me.empTextBox5.MaxLength = 20
        Me.empTextBox5.Name = "empTextBox5"
        Me.empTextBox5.Size = New System.Drawing.Size(88, 20)
        Me.empTextBox5.TabIndex = 312
        Me.empTextBox5.Text = "EMPTEXTBOX5"
        '
        'empTextBox4
        '
        Me.empTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox4.Location = New System.Drawing.Point(288, 128)
        Me.empTextBox4.MaxLength = 80
        Me.empTextBox4.Name = "empTextBox4"
        Me.empTextBox4.Size = New System.Drawing.Size(208, 20)
        Me.empTextBox4.TabIndex = 311
        Me.empTextBox4.Text = "EMPTEXTBOX4"
        '
        'empTextBox3
        '
        Me.empTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox3.Location = New System.Drawing.Point(288, 104)
        Me.empTextBox3.MaxLength = 20
        Me.empTextBox3.Name = "empTextBox3"
        Me.empTextBox3.Size = New System.Drawing.Size(88, 20)
        Me.empTextBox3.TabIndex = 310
        Me.empTextBox3.Text = "EMPTEXTBOX3"
        '
        'empTextBox2
        '
        Me.empTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox2.Location = New System.Drawing.Point(288, 80)
        Me.empTextBox2.MaxLength = 80
        Me.empTextBox2.Name = "empTextBox2"
        Me.empTextBox2.Size = New System.Drawing.Size(208, 20)
        Me.empTextBox2.TabIndex = 309
        Me.empTextBox2.Text = "EMPTEXTBOX2"
        '
        'empTextBox1
        '
        Me.empTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.empTextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.empTextBox1.Location = New System.Drawing.Point(288, 56)
        Me.empTextBox1.MaxLength = 80
        Me.empTextBox1.Name = "empTextBox1"
        Me.empTextBox1.Size = New System.Drawing.Size(208, 20)
        Me.empTextBox1.TabIndex = 308
        Me.empTextBox1.Text = "EMPTEXTBOX1"
        '
        'empLabel10
        '
        Me.empLabel10.BackColor = System.Drawing.Color.Transparent
        Me.empLabel10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel10.Location = New System.Drawing.Point(32, 272)
        Me.empLabel10.Name = "empLabel10"
        Me.empLabel10.Size = New System.Drawing.Size(248, 23)
        Me.empLabel10.TabIndex = 328
        Me.empLabel10.Text = "Número de Registro Patronal"
        Me.empLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel9
        '
        Me.empLabel9.BackColor = System.Drawing.Color.Transparent
        Me.empLabel9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel9.Location = New System.Drawing.Point(32, 248)
        Me.empLabel9.Name = "empLabel9"
        Me.empLabel9.Size = New System.Drawing.Size(248, 23)
        Me.empLabel9.TabIndex = 327
        Me.empLabel9.Text = "E-mail"
        Me.empLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel8
        '
        Me.empLabel8.BackColor = System.Drawing.Color.Transparent
        Me.empLabel8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel8.Location = New System.Drawing.Point(32, 224)
        Me.empLabel8.Name = "empLabel8"
        Me.empLabel8.Size = New System.Drawing.Size(248, 23)
        Me.empLabel8.TabIndex = 326
        Me.empLabel8.Text = "Teléfono"
        Me.empLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel7
        '
        Me.empLabel7.BackColor = System.Drawing.Color.Transparent
        Me.empLabel7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel7.Location = New System.Drawing.Point(32, 200)
        Me.empLabel7.Name = "empLabel7"
        Me.empLabel7.Size = New System.Drawing.Size(248, 23)
        Me.empLabel7.TabIndex = 325
        Me.empLabel7.Text = "Dirección de la Empresa"
        Me.empLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel6
        '
        Me.empLabel6.BackColor = System.Drawing.Color.Transparent
        Me.empLabel6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel6.Location = New System.Drawing.Point(32, 176)
        Me.empLabel6.Name = "empLabel6"
        Me.empLabel6.Size = New System.Drawing.Size(248, 23)
        Me.empLabel6.TabIndex = 324
        Me.empLabel6.Text = "Descripción de la Empresa"
        Me.empLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel5
        '
        Me.empLabel5.BackColor = System.Drawing.Color.Transparent
        Me.empLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel5.Location = New System.Drawing.Point(32, 152)
        Me.empLabel5.Name = "empLabel5"
        Me.empLabel5.Size = New System.Drawing.Size(248, 23)
        Me.empLabel5.TabIndex = 323
        Me.empLabel5.Text = "RUC del Representante"
        Me.empLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel4
        '
        Me.empLabel4.BackColor = System.Drawing.Color.Transparent
        Me.empLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel4.Location = New System.Drawing.Point(32, 128)
        Me.empLabel4.Name = "empLabel4"
        Me.empLabel4.Size = New System.Drawing.Size(248, 23)
        Me.empLabel4.TabIndex = 322
        Me.empLabel4.Text = "Nombre del Representante"
        Me.empLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel3
        '
        Me.empLabel3.BackColor = System.Drawing.Color.Transparent
        Me.empLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel3.Location = New System.Drawing.Point(32, 104)
        Me.empLabel3.Name = "empLabel3"
        Me.empLabel3.Size = New System.Drawing.Size(248, 23)
        Me.empLabel3.TabIndex = 321
        Me.empLabel3.Text = "RUC del Contribuyente"
        Me.empLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel2
        '
        Me.empLabel2.BackColor = System.Drawing.Color.Transparent
        Me.empLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel2.Location = New System.Drawing.Point(32, 80)
        Me.empLabel2.Name = "empLabel2"
        Me.empLabel2.Size = New System.Drawing.Size(248, 23)
        Me.empLabel2.TabIndex = 320
        Me.empLabel2.Text = "Nombre del Contribuyente"
        Me.empLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'empLabel1
        '
        Me.empLabel1.BackColor = System.Drawing.Color.Transparent
        Me.empLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.empLabel1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.empLabel1.Location = New System.Drawing.Point(32, 56)
        Me.empLabel1.Name = "empLabel1"
        Me.empLabel1.Size = New System.Drawing.Size(248, 23)
        Me.empLabel1.TabIndex = 319
        Me.empLabel1.Text = "Nombre de Fantasía"
        Me.empLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Titulo
        '
        Me.Titulo.BackColor = System.Drawing.Color.Transparent
        Me.Titulo.Font = New System.Drawing.Font("Arial Unicode MS", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titulo.Location = New System.Drawing.Point(104, 32)
        Me.Titulo.Name = "Titulo"
        Me.Titulo.Size = New System.Drawing.Size(392, 23)
        Me.Titulo.TabIndex = 329
        Me.Titulo.Text = "Titulo"
        Me.Titulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sucTextBox4
        '
        Me.sucTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sucTextBox4.Location = New System.Drawing.Point(288, 128)
        Me.sucTextBox4.MaxLength = 25
        Me.sucTextBox4.Name = "sucTextBox4"
        Me.sucTextBox4.Size = New System.Drawing.Size(176, 20)
        Me.sucTextBox4.TabIndex = 338
        Me.sucTextBox4.Text = "TextBox5"
        '
        'sucTextBox3
        '
        Me.sucTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sucTextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.sucTextBox3.Location = New System.Drawing.Point(288, 104)
        Me.sucTextBox3.MaxLength = 80
        Me.sucTextBox3.Name = "sucTextBox3"
        Me.sucTextBox3.Size = New System.Drawing.Size(368, 20)
        Me.sucTextBox3.TabIndex = 337
        Me.sucTextBox3.Text = "TEXTBOX4"
        '
        'sucTextBox2
        '
        Me.sucTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sucTextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.sucTextBox2.Location = New System.Drawing.Point(288, 80)
        Me.sucTextBox2.MaxLength = 40
        Me.sucTextBox2.Name = "sucTextBox2"
        Me.sucTextBox2.Size = New System.Drawing.Size(368, 20)
        Me.sucTextBox2.TabIndex = 336
        Me.sucTextBox2.Text = "TEXTBOX3"
        '
        'sucTextBox1
        '
        Me.sucTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.sucTextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.sucTextBox1.Location = New System.Drawing.Point(288, 56)
        Me.sucTextBox1.MaxLength = 5
        Me.sucTextBox1.Name = "sucTextBox1"
        Me.sucTextBox1.TabIndex = 335
        Me.sucTextBox1.Text = "TEXTBOX2"
        '
        'sucLabel4
        '
        Me.sucLabel4.BackColor = System.Drawing.Color.Transparent
        Me.sucLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sucLabel4.Location = New System.Drawing.Point(120, 128)
        Me.sucLabel4.Name = "sucLabel4"
        Me.sucLabel4.Size = New System.Drawing.Size(160, 23)
        Me.sucLabel4.TabIndex = 333
        Me.sucLabel4.Text = "Label4"
        Me.sucLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sucLabel3
        '
        Me.sucLabel3.BackColor = System.Drawing.Color.Transparent
        Me.sucLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sucLabel3.Location = New System.Drawing.Point(120, 104)
        Me.sucLabel3.Name = "sucLabel3"
        Me.sucLabel3.Size = New System.Drawing.Size(160, 23)
        Me.sucLabel3.TabIndex = 332
        Me.sucLabel3.Text = "Label3"
        Me.sucLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sucLabel2
        '
        Me.sucLabel2.BackColor = System.Drawing.Color.Transparent
        Me.sucLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sucLabel2.Location = New System.Drawing.Point(120, 80)
        Me.sucLabel2.Name = "sucLabel2"
        Me.sucLabel2.Size = New System.Drawing.Size(160, 23)
        Me.sucLabel2.TabIndex = 331
        Me.sucLabel2.Text = "Label2"
        Me.sucLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sucLabel1
        '
        Me.sucLabel1.BackColor = System.Drawing.Color.Transparent
        Me.sucLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.sucLabel1.Location = New System.Drawing.Point(120, 56)
        Me.sucLabel1.Name = "sucLabel1"
        Me.sucLabel1.Size = New System.Drawing.Size(160, 23)
        Me.sucLabel1.TabIndex = 330
        Me.sucLabel1.Text = "Label1"
        Me.sucLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox2
        '
        Me.geoTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox2.Location = New System.Drawing.Point(288, 80)
        Me.geoTextBox2.MaxLength = 40
        Me.geoTextBox2.Name = "geoTextBox2"
        Me.geoTextBox2.Size = New System.Drawing.Size(344, 20)
        Me.geoTextBox2.TabIndex = 342
        Me.geoTextBox2.Text = "TEXTBOX3"
        '
        'geoTextBox1
        '
        Me.geoTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox1.Location = New System.Drawing.Point(288, 56)
        Me.geoTextBox1.MaxLength = 5
        Me.geoTextBox1.Name = "geoTextBox1"
        Me.geoTextBox1.TabIndex = 341
        Me.geoTextBox1.Text = "TEXTBOX2"
        '
        'geoLabel2
        '
        Me.geoLabel2.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel2.Location = New System.Drawing.Point(80, 80)
        Me.geoLabel2.Name = "geoLabel2"
        Me.geoLabel2.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel2.TabIndex = 340
        Me.geoLabel2.Text = "Label2"
        Me.geoLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoLabel1
        '
        Me.geoLabel1.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel1.Location = New System.Drawing.Point(80, 56)
        Me.geoLabel1.Name = "geoLabel1"
        Me.geoLabel1.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel1.TabIndex = 339
        Me.geoLabel1.Text = "Label1"
        Me.geoLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox3
        '
        Me.geoTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox3.Location = New System.Drawing.Point(288, 104)
        Me.geoTextBox3.MaxLength = 5
        Me.geoTextBox3.Name = "geoTextBox3"
        Me.geoTextBox3.TabIndex = 344
        Me.geoTextBox3.Text = "TEXTBOX2"
        '
        'geoLabel3
        '
        Me.geoLabel3.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel3.Location = New System.Drawing.Point(80, 104)
        Me.geoLabel3.Name = "geoLabel3"
        Me.geoLabel3.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel3.TabIndex = 343
        Me.geoLabel3.Text = "Label3"
        Me.geoLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox4
        '
        Me.geoTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox4.Location = New System.Drawing.Point(288, 128)
        Me.geoTextBox4.MaxLength = 40
        Me.geoTextBox4.Name = "geoTextBox4"
        Me.geoTextBox4.Size = New System.Drawing.Size(344, 20)
        Me.geoTextBox4.TabIndex = 346
        Me.geoTextBox4.Text = "TEXTBOX3"
        '
        'geoLabel4
        '
        Me.geoLabel4.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel4.Location = New System.Drawing.Point(80, 128)
        Me.geoLabel4.Name = "geoLabel4"
        Me.geoLabel4.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel4.TabIndex = 345
        Me.geoLabel4.Text = "Label4"
        Me.geoLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox5
        '
        Me.geoTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox5.Location = New System.Drawing.Point(288, 152)
        Me.geoTextBox5.MaxLength = 5
        Me.geoTextBox5.Name = "geoTextBox5"
        Me.geoTextBox5.TabIndex = 348
        Me.geoTextBox5.Text = "TEXTBOX2"
        '
        'geoLabel5
        '
        Me.geoLabel5.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel5.Location = New System.Drawing.Point(80, 152)
        Me.geoLabel5.Name = "geoLabel5"
        Me.geoLabel5.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel5.TabIndex = 347
        Me.geoLabel5.Text = "Label5"
        Me.geoLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox6
        '
        Me.geoTextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox6.Location = New System.Drawing.Point(288, 176)
        Me.geoTextBox6.MaxLength = 40
        Me.geoTextBox6.Name = "geoTextBox6"
        Me.geoTextBox6.Size = New System.Drawing.Size(344, 20)
        Me.geoTextBox6.TabIndex = 350
        Me.geoTextBox6.Text = "TEXTBOX3"
        '
        'geoLabel6
        '
        Me.geoLabel6.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel6.Location = New System.Drawing.Point(80, 176)
        Me.geoLabel6.Name = "geoLabel6"
        Me.geoLabel6.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel6.TabIndex = 349
        Me.geoLabel6.Text = "Label6"
        Me.geoLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox7
        '
        Me.geoTextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox7.Location = New System.Drawing.Point(288, 200)
        Me.geoTextBox7.MaxLength = 5
        Me.geoTextBox7.Name = "geoTextBox7"
        Me.geoTextBox7.TabIndex = 352
        Me.geoTextBox7.Text = "TEXTBOX2"
        '
        'geoLabel7
        '
        Me.geoLabel7.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel7.Location = New System.Drawing.Point(80, 200)
        Me.geoLabel7.Name = "geoLabel7"
        Me.geoLabel7.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel7.TabIndex = 351
        Me.geoLabel7.Text = "Label7"
        Me.geoLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'geoTextBox8
        '
        Me.geoTextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.geoTextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.geoTextBox8.Location = New System.Drawing.Point(288, 224)
        Me.geoTextBox8.MaxLength = 40
        Me.geoTextBox8.Name = "geoTextBox8"
        Me.geoTextBox8.Size = New System.Drawing.Size(344, 20)
        Me.geoTextBox8.TabIndex = 354
        Me.geoTextBox8.Text = "TEXTBOX3"
        '
        'geoLabel8
        '
        Me.geoLabel8.BackColor = System.Drawing.Color.Transparent
        Me.geoLabel8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.geoLabel8.Location = New System.Drawing.Point(80, 224)
        Me.geoLabel8.Name = "geoLabel8"
        Me.geoLabel8.Size = New System.Drawing.Size(200, 23)
        Me.geoLabel8.TabIndex = 353
        Me.geoLabel8.Text = "Label8"
        Me.geoLabel8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon1TextBox2
        '
        Me.mon1TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon1TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon1TextBox2.Location = New System.Drawing.Point(288, 80)
        Me.mon1TextBox2.MaxLength = 40
        Me.mon1TextBox2.Name = "mon1TextBox2"
        Me.mon1TextBox2.Size = New System.Drawing.Size(344, 20)
        Me.mon1TextBox2.TabIndex = 358
        Me.mon1TextBox2.Text = "TEXTBOX3"
        '
        'mon1Label2
        '
        Me.mon1Label2.BackColor = System.Drawing.Color.Transparent
        Me.mon1Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon1Label2.Location = New System.Drawing.Point(80, 80)
        Me.mon1Label2.Name = "mon1Label2"
        Me.mon1Label2.Size = New System.Drawing.Size(200, 23)
        Me.mon1Label2.TabIndex = 357
        Me.mon1Label2.Text = "Moneda1 Descripcion"
        Me.mon1Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon1TextBox1
        '
        Me.mon1TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon1TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon1TextBox1.Location = New System.Drawing.Point(288, 56)
        Me.mon1TextBox1.MaxLength = 5
        Me.mon1TextBox1.Name = "mon1TextBox1"
        Me.mon1TextBox1.Size = New System.Drawing.Size(64, 20)
        Me.mon1TextBox1.TabIndex = 356
        Me.mon1TextBox1.Text = "TEXTBOX2"
        '
        'mon1Label1
        '
        Me.mon1Label1.BackColor = System.Drawing.Color.Transparent
        Me.mon1Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon1Label1.Location = New System.Drawing.Point(80, 56)
        Me.mon1Label1.Name = "mon1Label1"
        Me.mon1Label1.Size = New System.Drawing.Size(200, 23)
        Me.mon1Label1.TabIndex = 355
        Me.mon1Label1.Text = "Moneda1 Codigo"
        Me.mon1Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon1TextBox3
        '
        Me.mon1TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon1TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon1TextBox3.Location = New System.Drawing.Point(288, 104)
        Me.mon1TextBox3.MaxLength = 3
        Me.mon1TextBox3.Name = "mon1TextBox3"
        Me.mon1TextBox3.Size = New System.Drawing.Size(40, 20)
        Me.mon1TextBox3.TabIndex = 360
        Me.mon1TextBox3.Text = "TEXTBOX3"
        '
        'mon1Label3
        '
        Me.mon1Label3.BackColor = System.Drawing.Color.Transparent
        Me.mon1Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon1Label3.Location = New System.Drawing.Point(80, 104)
        Me.mon1Label3.Name = "mon1Label3"
        Me.mon1Label3.Size = New System.Drawing.Size(200, 23)
        Me.mon1Label3.TabIndex = 359
        Me.mon1Label3.Text = "Moneda1 Simbolo"
        Me.mon1Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon1TextBox4
        '
        Me.mon1TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon1TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon1TextBox4.Location = New System.Drawing.Point(288, 128)
        Me.mon1TextBox4.MaxLength = 40
        Me.mon1TextBox4.Name = "mon1TextBox4"
        Me.mon1TextBox4.Size = New System.Drawing.Size(64, 20)
        Me.mon1TextBox4.TabIndex = 362
        Me.mon1TextBox4.Text = "TEXTBOX3"
        '
        'mon1Label4
        '
        Me.mon1Label4.BackColor = System.Drawing.Color.Transparent
        Me.mon1Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon1Label4.Location = New System.Drawing.Point(80, 128)
        Me.mon1Label4.Name = "mon1Label4"
        Me.mon1Label4.Size = New System.Drawing.Size(200, 23)
        Me.mon1Label4.TabIndex = 361
        Me.mon1Label4.Text = "Moneda1 Cotizacion Compra"
        Me.mon1Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon1TextBox5
        '
        Me.mon1TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon1TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon1TextBox5.Location = New System.Drawing.Point(288, 152)
        Me.mon1TextBox5.MaxLength = 40
        Me.mon1TextBox5.Name = "mon1TextBox5"
        Me.mon1TextBox5.Size = New System.Drawing.Size(64, 20)
        Me.mon1TextBox5.TabIndex = 364
        Me.mon1TextBox5.Text = "TEXTBOX3"
        '
        'mon1Label5
        '
        Me.mon1Label5.BackColor = System.Drawing.Color.Transparent
        Me.mon1Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon1Label5.Location = New System.Drawing.Point(80, 152)
        Me.mon1Label5.Name = "mon1Label5"
        Me.mon1Label5.Size = New System.Drawing.Size(200, 23)
        Me.mon1Label5.TabIndex = 363
        Me.mon1Label5.Text = "Moneda1 Cotizacion Venta"
        Me.mon1Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon2TextBox5
        '
        Me.mon2TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon2TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon2TextBox5.Location = New System.Drawing.Point(288, 272)
        Me.mon2TextBox5.MaxLength = 40
        Me.mon2TextBox5.Name = "mon2TextBox5"
        Me.mon2TextBox5.Size = New System.Drawing.Size(64, 20)
        Me.mon2TextBox5.TabIndex = 374
        Me.mon2TextBox5.Text = "TEXTBOX3"
        '
        'mon2Label5
        '
        Me.mon2Label5.BackColor = System.Drawing.Color.Transparent
        Me.mon2Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon2Label5.Location = New System.Drawing.Point(80, 272)
        Me.mon2Label5.Name = "mon2Label5"
        Me.mon2Label5.Size = New System.Drawing.Size(200, 23)
        Me.mon2Label5.TabIndex = 373
        Me.mon2Label5.Text = "Moneda2 Cotizacion Venta"
        Me.mon2Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon2TextBox4
        '
        Me.mon2TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon2TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon2TextBox4.Location = New System.Drawing.Point(288, 248)
        Me.mon2TextBox4.MaxLength = 40
        Me.mon2TextBox4.Name = "mon2TextBox4"
        Me.mon2TextBox4.Size = New System.Drawing.Size(64, 20)
        Me.mon2TextBox4.TabIndex = 372
        Me.mon2TextBox4.Text = "TEXTBOX3"
        '
        'mon2Label4
        '
        Me.mon2Label4.BackColor = System.Drawing.Color.Transparent
        Me.mon2Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon2Label4.Location = New System.Drawing.Point(80, 248)
        Me.mon2Label4.Name = "mon2Label4"
        Me.mon2Label4.Size = New System.Drawing.Size(200, 23)
        Me.mon2Label4.TabIndex = 371
        Me.mon2Label4.Text = "Moneda2 Cotizacion Compra"
        Me.mon2Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon2TextBox3
        '
        Me.mon2TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon2TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon2TextBox3.Location = New System.Drawing.Point(288, 224)
        Me.mon2TextBox3.MaxLength = 3
        Me.mon2TextBox3.Name = "mon2TextBox3"
        Me.mon2TextBox3.Size = New System.Drawing.Size(40, 20)
        Me.mon2TextBox3.TabIndex = 370
        Me.mon2TextBox3.Text = "TEXTBOX3"
        '
        'mon2Label3
        '
        Me.mon2Label3.BackColor = System.Drawing.Color.Transparent
        Me.mon2Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon2Label3.Location = New System.Drawing.Point(80, 224)
        Me.mon2Label3.Name = "mon2Label3"
        Me.mon2Label3.Size = New System.Drawing.Size(200, 23)
        Me.mon2Label3.TabIndex = 369
        Me.mon2Label3.Text = "Moneda2 Simbolo"
        Me.mon2Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon2TextBox2
        '
        Me.mon2TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon2TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon2TextBox2.Location = New System.Drawing.Point(288, 200)
        Me.mon2TextBox2.MaxLength = 40
        Me.mon2TextBox2.Name = "mon2TextBox2"
        Me.mon2TextBox2.Size = New System.Drawing.Size(344, 20)
        Me.mon2TextBox2.TabIndex = 368
        Me.mon2TextBox2.Text = "TEXTBOX3"
        '
        'mon2Label2
        '
        Me.mon2Label2.BackColor = System.Drawing.Color.Transparent
        Me.mon2Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon2Label2.Location = New System.Drawing.Point(80, 200)
        Me.mon2Label2.Name = "mon2Label2"
        Me.mon2Label2.Size = New System.Drawing.Size(200, 23)
        Me.mon2Label2.TabIndex = 367
        Me.mon2Label2.Text = "Moneda2 Descripcion"
        Me.mon2Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mon2TextBox1
        '
        Me.mon2TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mon2TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.mon2TextBox1.Location = New System.Drawing.Point(288, 176)
        Me.mon2TextBox1.MaxLength = 5
        Me.mon2TextBox1.Name = "mon2TextBox1"
        Me.mon2TextBox1.Size = New System.Drawing.Size(64, 20)
        Me.mon2TextBox1.TabIndex = 366
        Me.mon2TextBox1.Text = "TEXTBOX2"
        '
        'mon2Label1
        '
        Me.mon2Label1.BackColor = System.Drawing.Color.Transparent
        Me.mon2Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mon2Label1.Location = New System.Drawing.Point(80, 176)
        Me.mon2Label1.Name = "mon2Label1"
        Me.mon2Label1.Size = New System.Drawing.Size(200, 23)
        Me.mon2Label1.TabIndex = 365
        Me.mon2Label1.Text = "Moneda2 Codigo"
        Me.mon2Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ccTextBox2
        '
        Me.ccTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ccTextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ccTextBox2.Location = New System.Drawing.Point(288, 80)
        Me.ccTextBox2.MaxLength = 40
        Me.ccTextBox2.Name = "ccTextBox2"
        Me.ccTextBox2.Size = New System.Drawing.Size(328, 20)
        Me.ccTextBox2.TabIndex = 405
        Me.ccTextBox2.Text = "CCTEXTBOX2"
        '
        'ccTextBox1
        '
        Me.ccTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ccTextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ccTextBox1.Location = New System.Drawing.Point(288, 56)
        Me.ccTextBox1.MaxLength = 9
        Me.ccTextBox1.Name = "ccTextBox1"
        Me.ccTextBox1.Size = New System.Drawing.Size(112, 20)
        Me.ccTextBox1.TabIndex = 404
        Me.ccTextBox1.Text = "CCTEXTBOX1"
        '
        'ccLabel2
        '
        Me.ccLabel2.BackColor = System.Drawing.Color.Transparent
        Me.ccLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ccLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ccLabel2.Location = New System.Drawing.Point(40, 80)
        Me.ccLabel2.Name = "ccLabel2"
        Me.ccLabel2.Size = New System.Drawing.Size(248, 23)
        Me.ccLabel2.TabIndex = 403
        Me.ccLabel2.Text = "Descripción de Centro De Costos"
        Me.ccLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ccLabel1
        '
        Me.ccLabel1.BackColor = System.Drawing.Color.Transparent
        Me.ccLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ccLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ccLabel1.Location = New System.Drawing.Point(40, 56)
        Me.ccLabel1.Name = "ccLabel1"
        Me.ccLabel1.Size = New System.Drawing.Size(248, 23)
        Me.ccLabel1.TabIndex = 402
        Me.ccLabel1.Text = "Código de Centro De Costos"
        Me.ccLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(128, 304)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(288, 16)
        Me.ProgressBar1.TabIndex = 406
        '
        'AsistenteEmpresas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(736, 358)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.empTextBox10)
        Me.Controls.Add(Me.empTextBox9)
        Me.Controls.Add(Me.empTextBox8)
        Me.Controls.Add(Me.empTextBox7)
        Me.Controls.Add(Me.empTextBox6)
        Me.Controls.Add(Me.empTextBox5)
        Me.Controls.Add(Me.empTextBox4)
        Me.Controls.Add(Me.empTextBox3)
        Me.Controls.Add(Me.empTextBox2)
        Me.Controls.Add(Me.empTextBox1)
        Me.Controls.Add(Me.ccTextBox2)
        Me.Controls.Add(Me.ccTextBox1)
        Me.Controls.Add(Me.ccLabel1)
        Me.Controls.Add(Me.mon2TextBox5)
        Me.Controls.Add(Me.mon2TextBox4)
        Me.Controls.Add(Me.mon2TextBox3)
        Me.Controls.Add(Me.mon2TextBox2)
        Me.Controls.Add(Me.mon2TextBox1)
        Me.Controls.Add(Me.mon1TextBox5)
        Me.Controls.Add(Me.mon1TextBox4)
        Me.Controls.Add(Me.mon1TextBox3)
        Me.Controls.Add(Me.mon1TextBox2)
        Me.Controls.Add(Me.mon1TextBox1)
        Me.Controls.Add(Me.geoTextBox8)
        Me.Controls.Add(Me.geoLabel8)
        Me.Controls.Add(Me.geoTextBox7)
        Me.Controls.Add(Me.geoLabel7)
        Me.Controls.Add(Me.geoTextBox6)
        Me.Controls.Add(Me.geoTextBox5)
        Me.Controls.Add(Me.geoTextBox4)
        Me.Controls.Add(Me.geoTextBox3)
        Me.Controls.Add(Me.geoTextBox2)
        Me.Controls.Add(Me.geoTextBox1)
        Me.Controls.Add(Me.geoLabel1)
        Me.Controls.Add(Me.sucTextBox4)
        Me.Controls.Add(Me.sucTextBox3)
        Me.Controls.Add(Me.sucTextBox2)
        Me.Controls.Add(Me.sucTextBox1)
        Me.Controls.Add(Me.sucLabel1)
        Me.Controls.Add(Me.Titulo)
        Me.Controls.Add(Me.empLabel10)
        Me.Controls.Add(Me.empLabel9)
        Me.Controls.Add(Me.empLabel8)
        Me.Controls.Add(Me.empLabel7)
        Me.Controls.Add(Me.empLabel6)
        Me.Controls.Add(Me.empLabel5)
        Me.Controls.Add(Me.empLabel4)
        Me.Controls.Add(Me.empLabel3)
        Me.Controls.Add(Me.empLabel1)
        Me.Controls.Add(Me.cmdFinalizar)
        Me.Controls.Add(Me.cmdAtras)
        Me.Controls.Add(Me.cmdSiguiente2)
        Me.Controls.Add(Me.cmdCerrar)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.mon2Label5)
        Me.Controls.Add(Me.mon2Label4)
        Me.Controls.Add(Me.mon2Label3)
        Me.Controls.Add(Me.mon2Label2)
        Me.Controls.Add(Me.mon2Label1)
        Me.Controls.Add(Me.mon1Label5)
        Me.Controls.Add(Me.mon1Label4)
        Me.Controls.Add(Me.mon1Label3)
        Me.Controls.Add(Me.mon1Label1)
        Me.Controls.Add(Me.geoLabel3)
        Me.Controls.Add(Me.sucLabel3)
        Me.Controls.Add(Me.geoLabel4)
        Me.Controls.Add(Me.sucLabel4)
        Me.Controls.Add(Me.geoLabel5)
        Me.Controls.Add(Me.geoLabel6)
        Me.Controls.Add(Me.mon1Label2)
        Me.Controls.Add(Me.ccLabel2)
        Me.Controls.Add(Me.geoLabel2)
        Me.Controls.Add(Me.sucLabel2)
        Me.Controls.Add(Me.empLabel2)
        Me.Name = "AsistenteEmpresas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AsistenteEmpresas"
        Me.ResumeLayout(False)

    End Sub
End Class
