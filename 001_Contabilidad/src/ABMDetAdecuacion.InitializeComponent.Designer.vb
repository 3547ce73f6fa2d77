Partial Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ABMDetAdecuacion))
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgAdecuacion = New System.Windows.Forms.DataGrid()
        Me.ComboBox1 = New vbWindowsUI.FlatComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Borrar2 = New System.Windows.Forms.PictureBox()
        Me.Borrar1 = New System.Windows.Forms.PictureBox()
        Me.Copiar2 = New System.Windows.Forms.PictureBox()
        Me.Zoom2 = New System.Windows.Forms.PictureBox()
        Me.Nuevo2 = New System.Windows.Forms.PictureBox()
        Me.Copiar1 = New System.Windows.Forms.PictureBox()
        Me.Zoom1 = New System.Windows.Forms.PictureBox()
        Me.Nuevo1 = New System.Windows.Forms.PictureBox()
        Me.Volcar2 = New System.Windows.Forms.PictureBox()
        Me.Volcar1 = New System.Windows.Forms.PictureBox()
        Me.txtFocus = New System.Windows.Forms.TextBox()
        Me.dgAdecuacion2 = New System.Windows.Forms.DataGrid()
        Me.TxtConta1 = New TextConta.TxtConta()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New vbWindowsUI.FlatComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFocus2 = New System.Windows.Forms.TextBox()
        Me.Linea1 = New System.Windows.Forms.Label()
        Me.Linea6 = New System.Windows.Forms.Label()
        Me.Linea2 = New System.Windows.Forms.Label()
        Me.Linea4 = New System.Windows.Forms.Label()
        Me.Linea3 = New System.Windows.Forms.Label()
        Me.Linea5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CmdAbrir1 = New cmdAbrir.cmdAbrir(Me.components)
        Me.Tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdAbrir2 = New cmdAbrir.cmdAbrir(Me.components)
        Me.CmdNuevo1 = New cmdNuevo.cmdNuevo(Me.components)
        Me.Borrar4 = New System.Windows.Forms.PictureBox()
        Me.Copiar4 = New System.Windows.Forms.PictureBox()
        Me.Zoom4 = New System.Windows.Forms.PictureBox()
        Me.Volcar4 = New System.Windows.Forms.PictureBox()
        Me.CmdGrabar1 = New cmdGrabar.cmdGrabar(Me.components)
        Me.Arriba2 = New System.Windows.Forms.PictureBox()
        Me.Abajo2 = New System.Windows.Forms.PictureBox()
        Me.Abajo4 = New System.Windows.Forms.PictureBox()
        Me.Arriba4 = New System.Windows.Forms.PictureBox()
        Me.CmdAbrir3 = New cmdAbrir.cmdAbrir(Me.components)
        Me.CmdGrabar2 = New cmdGrabar.cmdGrabar(Me.components)
        Me.cmdPlan1 = New System.Windows.Forms.PictureBox()
        Me.cmdPlan2 = New System.Windows.Forms.PictureBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CmdImprimir1 = New cmdImprimir.cmdImprimir(Me.components)
        Me.Borrar3 = New System.Windows.Forms.PictureBox()
        Me.Copiar3 = New System.Windows.Forms.PictureBox()
        Me.Zoom3 = New System.Windows.Forms.PictureBox()
        Me.Volcar3 = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Arriba1 = New System.Windows.Forms.PictureBox()
        Me.Abajo1 = New System.Windows.Forms.PictureBox()
        Me.Abajo3 = New System.Windows.Forms.PictureBox()
        Me.Arriba3 = New System.Windows.Forms.PictureBox()
        Me.cmdMostrar1 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.dgTest = New System.Windows.Forms.DataGrid()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtHasta3 = New System.Windows.Forms.TextBox()
        Me.TxtDesde3 = New System.Windows.Forms.TextBox()
        Me.TxtHasta2 = New System.Windows.Forms.TextBox()
        Me.TxtDesde2 = New System.Windows.Forms.TextBox()
        Me.TxtHasta1 = New System.Windows.Forms.TextBox()
        Me.txtDesde1 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.CheckBox1 = New vbWindowsUI.FlatCheckBox()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New vbWindowsUI.FlatComboBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ComboHS = New vbWindowsUI.FlatComboBox()
        Me.ComboDS = New vbWindowsUI.FlatComboBox()
        Me.ComboHCC = New vbWindowsUI.FlatComboBox()
        Me.ComboDCC = New vbWindowsUI.FlatComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtMone = New System.Windows.Forms.TextBox()
        Me.txtFC = New TxtMoneda.TxtMoneda(Me.components)
        Me.lblMone = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        CType(Me.dgAdecuacion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgAdecuacion2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(746, 411)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 450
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
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BottomRightColor.Location = New System.Drawing.Point(975, 515)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 449
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 448
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.Location = New System.Drawing.Point(546, 72)
        Me.TextBox2.MaxLength = 4
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(64, 20)
        Me.TextBox2.TabIndex = 447
        Me.TextBox2.Text = "TEXTBOX2"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsTab = True
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(26, 72)
        Me.TextBox1.MaxLength = 100
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(520, 20)
        Me.TextBox1.TabIndex = 446
        Me.TextBox1.Text = "TextBox1"
        Me.TextBox1.WordWrap = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(546, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 23)
        Me.Label2.TabIndex = 444
        Me.Label2.Text = "Símbolo"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(26, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 23)
        Me.Label1.TabIndex = 443
        Me.Label1.Text = "Nombre de la Cuenta / Descripción"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dgAdecuacion
        '
        Me.dgAdecuacion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgAdecuacion.DataMember = ""
        Me.dgAdecuacion.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgAdecuacion.Location = New System.Drawing.Point(26, 72)
        Me.dgAdecuacion.Name = "dgAdecuacion"
        Me.dgAdecuacion.RowHeadersVisible = False
        Me.dgAdecuacion.Size = New System.Drawing.Size(584, 208)
        Me.dgAdecuacion.TabIndex = 451
        Me.dgAdecuacion.TabStop = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(168, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(440, 21)
        Me.ComboBox1.TabIndex = 458
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 23)
        Me.Label3.TabIndex = 459
        Me.Label3.Text = "Informes"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Borrar2
        '
        Me.Borrar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar2.Image = CType(resources.GetObject("Borrar2.Image"), System.Drawing.Image)
        Me.Borrar2.Location = New System.Drawing.Point(610, 192)
        Me.Borrar2.Name = "Borrar2"
        Me.Borrar2.Size = New System.Drawing.Size(25, 25)
        Me.Borrar2.TabIndex = 470
        Me.Borrar2.TabStop = False
        Me.Tool.SetToolTip(Me.Borrar2, "Eliminar la Linea seleccionada")
        '
        'Borrar1
        '
        Me.Borrar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar1.Image = CType(resources.GetObject("Borrar1.Image"), System.Drawing.Image)
        Me.Borrar1.Location = New System.Drawing.Point(610, 192)
        Me.Borrar1.Name = "Borrar1"
        Me.Borrar1.Size = New System.Drawing.Size(25, 25)
        Me.Borrar1.TabIndex = 469
        Me.Borrar1.TabStop = False
        '
        'Copiar2
        '
        Me.Copiar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar2.Image = CType(resources.GetObject("Copiar2.Image"), System.Drawing.Image)
        Me.Copiar2.Location = New System.Drawing.Point(610, 168)
        Me.Copiar2.Name = "Copiar2"
        Me.Copiar2.Size = New System.Drawing.Size(25, 25)
        Me.Copiar2.TabIndex = 466
        Me.Copiar2.TabStop = False
        Me.Tool.SetToolTip(Me.Copiar2, "Copiar la última descripción")
        '
        'Zoom2
        '
        Me.Zoom2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom2.Image = CType(resources.GetObject("Zoom2.Image"), System.Drawing.Image)
        Me.Zoom2.Location = New System.Drawing.Point(610, 144)
        Me.Zoom2.Name = "Zoom2"
        Me.Zoom2.Size = New System.Drawing.Size(25, 25)
        Me.Zoom2.TabIndex = 464
        Me.Zoom2.TabStop = False
        Me.Tool.SetToolTip(Me.Zoom2, "Buscar Cuentas")
        '
        'Nuevo2
        '
        Me.Nuevo2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nuevo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nuevo2.Image = CType(resources.GetObject("Nuevo2.Image"), System.Drawing.Image)
        Me.Nuevo2.Location = New System.Drawing.Point(610, 72)
        Me.Nuevo2.Name = "Nuevo2"
        Me.Nuevo2.Size = New System.Drawing.Size(25, 25)
        Me.Nuevo2.TabIndex = 463
        Me.Nuevo2.TabStop = False
        Me.Tool.SetToolTip(Me.Nuevo2, "Crea una linea nueva al detalle")
        Me.Nuevo2.Visible = False
        '
        'Copiar1
        '
        Me.Copiar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar1.Image = CType(resources.GetObject("Copiar1.Image"), System.Drawing.Image)
        Me.Copiar1.Location = New System.Drawing.Point(610, 168)
        Me.Copiar1.Name = "Copiar1"
        Me.Copiar1.Size = New System.Drawing.Size(25, 25)
        Me.Copiar1.TabIndex = 465
        Me.Copiar1.TabStop = False
        '
        'Zoom1
        '
        Me.Zoom1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom1.Image = CType(resources.GetObject("Zoom1.Image"), System.Drawing.Image)
        Me.Zoom1.Location = New System.Drawing.Point(610, 144)
        Me.Zoom1.Name = "Zoom1"
        Me.Zoom1.Size = New System.Drawing.Size(25, 25)
        Me.Zoom1.TabIndex = 462
        Me.Zoom1.TabStop = False
        '
        'Nuevo1
        '
        Me.Nuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Nuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Nuevo1.Image = CType(resources.GetObject("Nuevo1.Image"), System.Drawing.Image)
        Me.Nuevo1.Location = New System.Drawing.Point(610, 72)
        Me.Nuevo1.Name = "Nuevo1"
        Me.Nuevo1.Size = New System.Drawing.Size(25, 25)
        Me.Nuevo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Nuevo1.TabIndex = 461
        Me.Nuevo1.TabStop = False
        '
        'Volcar2
        '
        Me.Volcar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar2.Image = CType(resources.GetObject("Volcar2.Image"), System.Drawing.Image)
        Me.Volcar2.Location = New System.Drawing.Point(610, 120)
        Me.Volcar2.Name = "Volcar2"
        Me.Volcar2.Size = New System.Drawing.Size(25, 25)
        Me.Volcar2.TabIndex = 468
        Me.Volcar2.TabStop = False
        Me.Tool.SetToolTip(Me.Volcar2, "Volcar la Linea al Detalle")
        '
        'Volcar1
        '
        Me.Volcar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar1.Image = CType(resources.GetObject("Volcar1.Image"), System.Drawing.Image)
        Me.Volcar1.Location = New System.Drawing.Point(610, 120)
        Me.Volcar1.Name = "Volcar1"
        Me.Volcar1.Size = New System.Drawing.Size(25, 25)
        Me.Volcar1.TabIndex = 467
        Me.Volcar1.TabStop = False
        '
        'txtFocus
        '
        Me.txtFocus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFocus.Location = New System.Drawing.Point(-101, 32)
        Me.txtFocus.Name = "txtFocus"
        Me.txtFocus.Size = New System.Drawing.Size(81, 20)
        Me.txtFocus.TabIndex = 471
        Me.txtFocus.Text = "txtFocus"
        '
        'dgAdecuacion2
        '
        Me.dgAdecuacion2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgAdecuacion2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgAdecuacion2.DataMember = ""
        Me.dgAdecuacion2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgAdecuacion2.Location = New System.Drawing.Point(26, 312)
        Me.dgAdecuacion2.Name = "dgAdecuacion2"
        Me.dgAdecuacion2.RowHeadersVisible = False
        Me.dgAdecuacion2.Size = New System.Drawing.Size(584, 216)
        Me.dgAdecuacion2.TabIndex = 472
        Me.dgAdecuacion2.TabStop = False
        '
        'TxtConta1
        '
        Me.TxtConta1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta1.Cuenta = "1"
        Me.TxtConta1.Location = New System.Drawing.Point(26, 312)
        Me.TxtConta1.Mask = "#&##&##&##&###"
        Me.TxtConta1.Name = "TxtConta1"
        Me.TxtConta1.NivelCuenta = CType(1, Long)
        Me.TxtConta1.Reset = False
        Me.TxtConta1.Size = New System.Drawing.Size(80, 20)
        Me.TxtConta1.TabIndex = 473
        Me.TxtConta1.Text = "TxtConta1"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(106, 288)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(224, 20)
        Me.Label5.TabIndex = 476
        Me.Label5.Text = "Descripción"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(26, 288)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 24)
        Me.Label4.TabIndex = 475
        Me.Label4.Text = "Cuenta"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(106, 312)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(344, 20)
        Me.TextBox3.TabIndex = 474
        Me.TextBox3.Text = "TextBox3"
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Location = New System.Drawing.Point(546, 312)
        Me.TextBox4.MaxLength = 1
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(64, 20)
        Me.TextBox4.TabIndex = 479
        Me.TextBox4.Text = "TextBox4"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(546, 288)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 23)
        Me.Label7.TabIndex = 478
        Me.Label7.Text = "Símbolo"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Items.AddRange(New Object() {"1 - Actual", "2 - Anterior", "3 - Variación"})
        Me.ComboBox2.Location = New System.Drawing.Point(450, 312)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(96, 21)
        Me.ComboBox2.TabIndex = 480
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(450, 288)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 23)
        Me.Label6.TabIndex = 481
        Me.Label6.Text = "Saldo"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFocus2
        '
        Me.txtFocus2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFocus2.Location = New System.Drawing.Point(1060, 240)
        Me.txtFocus2.Name = "txtFocus2"
        Me.txtFocus2.Size = New System.Drawing.Size(80, 20)
        Me.txtFocus2.TabIndex = 482
        Me.txtFocus2.Text = "txtFocus2"
        '
        'Linea1
        '
        Me.Linea1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea1.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(2, 104)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(16, 42)
        Me.Linea1.TabIndex = 484
        Me.Linea1.Visible = False
        '
        'Linea6
        '
        Me.Linea6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea6.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea6.Location = New System.Drawing.Point(82, 80)
        Me.Linea6.Name = "Linea6"
        Me.Linea6.Size = New System.Drawing.Size(32, 3)
        Me.Linea6.TabIndex = 483
        Me.Linea6.Visible = False
        '
        'Linea2
        '
        Me.Linea2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea2.Location = New System.Drawing.Point(-6, 184)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(40, 3)
        Me.Linea2.TabIndex = 487
        Me.Linea2.Visible = False
        '
        'Linea4
        '
        Me.Linea4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea4.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea4.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.Linea4.Location = New System.Drawing.Point(2, 192)
        Me.Linea4.Name = "Linea4"
        Me.Linea4.Size = New System.Drawing.Size(15, 3)
        Me.Linea4.TabIndex = 488
        Me.Linea4.Visible = False
        '
        'Linea3
        '
        Me.Linea3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea3.Location = New System.Drawing.Point(-6, 144)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(23, 19)
        Me.Linea3.TabIndex = 486
        Me.Linea3.Visible = False
        '
        'Linea5
        '
        Me.Linea5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea5.BackColor = System.Drawing.Color.SpringGreen
        Me.Linea5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea5.Location = New System.Drawing.Point(2, 160)
        Me.Linea5.Name = "Linea5"
        Me.Linea5.Size = New System.Drawing.Size(16, 24)
        Me.Linea5.TabIndex = 485
        Me.Linea5.Visible = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(644, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(118, 16)
        Me.Label8.TabIndex = 489
        Me.Label8.Text = "E = Espacio"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(644, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 16)
        Me.Label9.TabIndex = 490
        Me.Label9.Text = "T = Titulo"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(644, 80)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(118, 16)
        Me.Label10.TabIndex = 491
        Me.Label10.Text = "( = Abrir Total"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(644, 96)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(118, 16)
        Me.Label11.TabIndex = 492
        Me.Label11.Text = ") = Cerrar Total"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(644, 144)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(118, 16)
        Me.Label12.TabIndex = 493
        Me.Label12.Text = "+ = Positivo"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(644, 160)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(118, 16)
        Me.Label13.TabIndex = 494
        Me.Label13.Text = "- = Negativo"
        '
        'CmdAbrir1
        '
        Me.CmdAbrir1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdAbrir1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdAbrir1.Image = CType(resources.GetObject("CmdAbrir1.Image"), System.Drawing.Image)
        Me.CmdAbrir1.Location = New System.Drawing.Point(610, 96)
        Me.CmdAbrir1.Name = "CmdAbrir1"
        Me.CmdAbrir1.Size = New System.Drawing.Size(25, 25)
        Me.CmdAbrir1.TabIndex = 497
        Me.CmdAbrir1.TabStop = False
        Me.Tool.SetToolTip(Me.CmdAbrir1, "Insertar una Linea")
        '
        'CmdAbrir2
        '
        Me.CmdAbrir2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdAbrir2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdAbrir2.Image = CType(resources.GetObject("CmdAbrir2.Image"), System.Drawing.Image)
        Me.CmdAbrir2.Location = New System.Drawing.Point(610, 336)
        Me.CmdAbrir2.Name = "CmdAbrir2"
        Me.CmdAbrir2.Size = New System.Drawing.Size(25, 25)
        Me.CmdAbrir2.TabIndex = 498
        Me.CmdAbrir2.TabStop = False
        Me.Tool.SetToolTip(Me.CmdAbrir2, "Insertar una Linea")
        '
        'CmdNuevo1
        '
        Me.CmdNuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdNuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdNuevo1.Image = CType(resources.GetObject("CmdNuevo1.Image"), System.Drawing.Image)
        Me.CmdNuevo1.Location = New System.Drawing.Point(610, 312)
        Me.CmdNuevo1.Name = "CmdNuevo1"
        Me.CmdNuevo1.Size = New System.Drawing.Size(25, 25)
        Me.CmdNuevo1.TabIndex = 499
        Me.CmdNuevo1.TabStop = False
        Me.Tool.SetToolTip(Me.CmdNuevo1, "Crea una linea nueva al detalle")
        '
        'Borrar4
        '
        Me.Borrar4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar4.Image = CType(resources.GetObject("Borrar4.Image"), System.Drawing.Image)
        Me.Borrar4.Location = New System.Drawing.Point(610, 432)
        Me.Borrar4.Name = "Borrar4"
        Me.Borrar4.Size = New System.Drawing.Size(25, 25)
        Me.Borrar4.TabIndex = 507
        Me.Borrar4.TabStop = False
        Me.Tool.SetToolTip(Me.Borrar4, "Eliminar la Linea seleccionada")
        '
        'Copiar4
        '
        Me.Copiar4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar4.Image = CType(resources.GetObject("Copiar4.Image"), System.Drawing.Image)
        Me.Copiar4.Location = New System.Drawing.Point(610, 408)
        Me.Copiar4.Name = "Copiar4"
        Me.Copiar4.Size = New System.Drawing.Size(25, 25)
        Me.Copiar4.TabIndex = 503
        Me.Copiar4.TabStop = False
        Me.Tool.SetToolTip(Me.Copiar4, "Copiar la ultima cuenta")
        '
        'Zoom4
        '
        Me.Zoom4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom4.Image = CType(resources.GetObject("Zoom4.Image"), System.Drawing.Image)
        Me.Zoom4.Location = New System.Drawing.Point(610, 384)
        Me.Zoom4.Name = "Zoom4"
        Me.Zoom4.Size = New System.Drawing.Size(25, 25)
        Me.Zoom4.TabIndex = 501
        Me.Zoom4.TabStop = False
        Me.Tool.SetToolTip(Me.Zoom4, "Buscar Cuentas")
        '
        'Volcar4
        '
        Me.Volcar4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar4.Image = CType(resources.GetObject("Volcar4.Image"), System.Drawing.Image)
        Me.Volcar4.Location = New System.Drawing.Point(610, 360)
        Me.Volcar4.Name = "Volcar4"
        Me.Volcar4.Size = New System.Drawing.Size(25, 25)
        Me.Volcar4.TabIndex = 505
        Me.Volcar4.TabStop = False
        Me.Tool.SetToolTip(Me.Volcar4, "Volcar la Linea al Detalle")
        '
        'CmdGrabar1
        '
        Me.CmdGrabar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdGrabar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdGrabar1.Image = CType(resources.GetObject("CmdGrabar1.Image"), System.Drawing.Image)
        Me.CmdGrabar1.Location = New System.Drawing.Point(610, 264)
        Me.CmdGrabar1.Name = "CmdGrabar1"
        Me.CmdGrabar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdGrabar1.TabIndex = 508
        Me.CmdGrabar1.TabStop = False
        Me.Tool.SetToolTip(Me.CmdGrabar1, "Graba todos los cambios en la base de datos")
        '
        'Arriba2
        '
        Me.Arriba2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Arriba2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Arriba2.Image = CType(resources.GetObject("Arriba2.Image"), System.Drawing.Image)
        Me.Arriba2.Location = New System.Drawing.Point(610, 216)
        Me.Arriba2.Name = "Arriba2"
        Me.Arriba2.Size = New System.Drawing.Size(25, 25)
        Me.Arriba2.TabIndex = 511
        Me.Arriba2.TabStop = False
        Me.Tool.SetToolTip(Me.Arriba2, "Mueve la linea seleccionada hacia arriba")
        '
        'Abajo2
        '
        Me.Abajo2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Abajo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Abajo2.Image = CType(resources.GetObject("Abajo2.Image"), System.Drawing.Image)
        Me.Abajo2.Location = New System.Drawing.Point(610, 240)
        Me.Abajo2.Name = "Abajo2"
        Me.Abajo2.Size = New System.Drawing.Size(25, 25)
        Me.Abajo2.TabIndex = 513
        Me.Abajo2.TabStop = False
        Me.Tool.SetToolTip(Me.Abajo2, "Mueve la linea seleccionada hacia abajo")
        '
        'Abajo4
        '
        Me.Abajo4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Abajo4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Abajo4.Image = CType(resources.GetObject("Abajo4.Image"), System.Drawing.Image)
        Me.Abajo4.Location = New System.Drawing.Point(610, 480)
        Me.Abajo4.Name = "Abajo4"
        Me.Abajo4.Size = New System.Drawing.Size(25, 25)
        Me.Abajo4.TabIndex = 517
        Me.Abajo4.TabStop = False
        Me.Tool.SetToolTip(Me.Abajo4, "Mueve la linea seleccionada hacia abajo")
        '
        'Arriba4
        '
        Me.Arriba4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Arriba4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Arriba4.Image = CType(resources.GetObject("Arriba4.Image"), System.Drawing.Image)
        Me.Arriba4.Location = New System.Drawing.Point(610, 456)
        Me.Arriba4.Name = "Arriba4"
        Me.Arriba4.Size = New System.Drawing.Size(25, 25)
        Me.Arriba4.TabIndex = 515
        Me.Arriba4.TabStop = False
        Me.Tool.SetToolTip(Me.Arriba4, "Mueve la linea seleccionada hacia arriba")
        '
        'CmdAbrir3
        '
        Me.CmdAbrir3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdAbrir3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdAbrir3.Image = CType(resources.GetObject("CmdAbrir3.Image"), System.Drawing.Image)
        Me.CmdAbrir3.Location = New System.Drawing.Point(3, 16)
        Me.CmdAbrir3.Name = "CmdAbrir3"
        Me.CmdAbrir3.Size = New System.Drawing.Size(25, 25)
        Me.CmdAbrir3.TabIndex = 499
        Me.CmdAbrir3.TabStop = False
        Me.Tool.SetToolTip(Me.CmdAbrir3, "Abrir modelos de informes en archivos físicos")
        '
        'CmdGrabar2
        '
        Me.CmdGrabar2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdGrabar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdGrabar2.Image = CType(resources.GetObject("CmdGrabar2.Image"), System.Drawing.Image)
        Me.CmdGrabar2.Location = New System.Drawing.Point(27, 16)
        Me.CmdGrabar2.Name = "CmdGrabar2"
        Me.CmdGrabar2.Size = New System.Drawing.Size(25, 25)
        Me.CmdGrabar2.TabIndex = 509
        Me.CmdGrabar2.TabStop = False
        Me.Tool.SetToolTip(Me.CmdGrabar2, "Grabar los modelos de informes en archivos físicos")
        '
        'cmdPlan1
        '
        Me.cmdPlan1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdPlan1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdPlan1.Image = CType(resources.GetObject("cmdPlan1.Image"), System.Drawing.Image)
        Me.cmdPlan1.Location = New System.Drawing.Point(51, 16)
        Me.cmdPlan1.Name = "cmdPlan1"
        Me.cmdPlan1.Size = New System.Drawing.Size(25, 25)
        Me.cmdPlan1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdPlan1.TabIndex = 526
        Me.cmdPlan1.TabStop = False
        Me.Tool.SetToolTip(Me.cmdPlan1, "Mueve la linea seleccionada hacia abajo")
        '
        'cmdPlan2
        '
        Me.cmdPlan2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cmdPlan2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmdPlan2.Image = CType(resources.GetObject("cmdPlan2.Image"), System.Drawing.Image)
        Me.cmdPlan2.Location = New System.Drawing.Point(51, 16)
        Me.cmdPlan2.Name = "cmdPlan2"
        Me.cmdPlan2.Size = New System.Drawing.Size(25, 25)
        Me.cmdPlan2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdPlan2.TabIndex = 527
        Me.cmdPlan2.TabStop = False
        Me.Tool.SetToolTip(Me.cmdPlan2, "Cargar el Plan de Cuentas")
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(644, 192)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(160, 16)
        Me.Label25.TabIndex = 552
        Me.Label25.Text = "% = Dividir la línea anterior"
        Me.Tool.SetToolTip(Me.Label25, "Divide el detalle con el detalle")
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(644, 208)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(160, 16)
        Me.Label26.TabIndex = 553
        Me.Label26.Text = "*  = Multiplicar la línea anterior"
        Me.Tool.SetToolTip(Me.Label26, "Multiplica el contenido del detalle con la linea anterior")
        '
        'CmdImprimir1
        '
        Me.CmdImprimir1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdImprimir1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdImprimir1.Image = CType(resources.GetObject("CmdImprimir1.Image"), System.Drawing.Image)
        Me.CmdImprimir1.Location = New System.Drawing.Point(75, 16)
        Me.CmdImprimir1.Name = "CmdImprimir1"
        Me.CmdImprimir1.Size = New System.Drawing.Size(25, 25)
        Me.CmdImprimir1.TabIndex = 528
        Me.CmdImprimir1.TabStop = False
        Me.Tool.SetToolTip(Me.CmdImprimir1, "Muestra el informe como cálculo auxiliar sobre el seleccionado actualmente")
        '
        'Borrar3
        '
        Me.Borrar3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Borrar3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Borrar3.Image = CType(resources.GetObject("Borrar3.Image"), System.Drawing.Image)
        Me.Borrar3.Location = New System.Drawing.Point(610, 432)
        Me.Borrar3.Name = "Borrar3"
        Me.Borrar3.Size = New System.Drawing.Size(25, 25)
        Me.Borrar3.TabIndex = 506
        Me.Borrar3.TabStop = False
        '
        'Copiar3
        '
        Me.Copiar3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Copiar3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Copiar3.Image = CType(resources.GetObject("Copiar3.Image"), System.Drawing.Image)
        Me.Copiar3.Location = New System.Drawing.Point(610, 408)
        Me.Copiar3.Name = "Copiar3"
        Me.Copiar3.Size = New System.Drawing.Size(25, 25)
        Me.Copiar3.TabIndex = 502
        Me.Copiar3.TabStop = False
        '
        'Zoom3
        '
        Me.Zoom3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom3.Image = CType(resources.GetObject("Zoom3.Image"), System.Drawing.Image)
        Me.Zoom3.Location = New System.Drawing.Point(610, 384)
        Me.Zoom3.Name = "Zoom3"
        Me.Zoom3.Size = New System.Drawing.Size(25, 25)
        Me.Zoom3.TabIndex = 500
        Me.Zoom3.TabStop = False
        '
        'Volcar3
        '
        Me.Volcar3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Volcar3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Volcar3.Image = CType(resources.GetObject("Volcar3.Image"), System.Drawing.Image)
        Me.Volcar3.Location = New System.Drawing.Point(610, 360)
        Me.Volcar3.Name = "Volcar3"
        Me.Volcar3.Size = New System.Drawing.Size(25, 25)
        Me.Volcar3.TabIndex = 504
        Me.Volcar3.TabStop = False
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(644, 176)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(118, 16)
        Me.Label14.TabIndex = 509
        Me.Label14.Text = "F = Fórmula"
        '
        'Arriba1
        '
        Me.Arriba1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Arriba1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Arriba1.Image = CType(resources.GetObject("Arriba1.Image"), System.Drawing.Image)
        Me.Arriba1.Location = New System.Drawing.Point(610, 216)
        Me.Arriba1.Name = "Arriba1"
        Me.Arriba1.Size = New System.Drawing.Size(25, 25)
        Me.Arriba1.TabIndex = 510
        Me.Arriba1.TabStop = False
        '
        'Abajo1
        '
        Me.Abajo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Abajo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Abajo1.Image = CType(resources.GetObject("Abajo1.Image"), System.Drawing.Image)
        Me.Abajo1.Location = New System.Drawing.Point(610, 240)
        Me.Abajo1.Name = "Abajo1"
        Me.Abajo1.Size = New System.Drawing.Size(25, 25)
        Me.Abajo1.TabIndex = 512
        Me.Abajo1.TabStop = False
        '
        'Abajo3
        '
        Me.Abajo3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Abajo3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Abajo3.Image = CType(resources.GetObject("Abajo3.Image"), System.Drawing.Image)
        Me.Abajo3.Location = New System.Drawing.Point(610, 480)
        Me.Abajo3.Name = "Abajo3"
        Me.Abajo3.Size = New System.Drawing.Size(25, 25)
        Me.Abajo3.TabIndex = 516
        Me.Abajo3.TabStop = False
        '
        'Arriba3
        '
        Me.Arriba3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Arriba3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Arriba3.Image = CType(resources.GetObject("Arriba3.Image"), System.Drawing.Image)
        Me.Arriba3.Location = New System.Drawing.Point(610, 456)
        Me.Arriba3.Name = "Arriba3"
        Me.Arriba3.Size = New System.Drawing.Size(25, 25)
        Me.Arriba3.TabIndex = 514
        Me.Arriba3.TabStop = False
        '
        'cmdMostrar1
        '
        Me.cmdMostrar1.BackColor = System.Drawing.Color.Transparent
        Me.cmdMostrar1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMostrar1.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdMostrar1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdMostrar1.Location = New System.Drawing.Point(744, 233)
        Me.cmdMostrar1.Name = "cmdMostrar1"
        Me.cmdMostrar1.Size = New System.Drawing.Size(56, 40)
        Me.cmdMostrar1.TabIndex = 518
        Me.cmdMostrar1.Text = "Mostrar Informes"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.Location = New System.Drawing.Point(-64, 68)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(176, 168)
        Me.RichTextBox1.TabIndex = 522
        Me.RichTextBox1.Text = "RichTextBox1"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.CmdImprimir1)
        Me.GroupBox1.Controls.Add(Me.CmdAbrir3)
        Me.GroupBox1.Controls.Add(Me.CmdGrabar2)
        Me.GroupBox1.Controls.Add(Me.RichTextBox1)
        Me.GroupBox1.Controls.Add(Me.cmdPlan2)
        Me.GroupBox1.Controls.Add(Me.cmdPlan1)
        Me.GroupBox1.Location = New System.Drawing.Point(636, 228)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(105, 48)
        Me.GroupBox1.TabIndex = 525
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Abrir"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(634, 275)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(344, 16)
        Me.ProgressBar2.TabIndex = 528
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(644, 112)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(118, 16)
        Me.Label15.TabIndex = 529
        Me.Label15.Text = "[ = Abrir Totalizar"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(644, 128)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(118, 16)
        Me.Label16.TabIndex = 530
        Me.Label16.Text = "] = Cerrar Totalizar"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 3000
        '
        'dgTest
        '
        Me.dgTest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgTest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgTest.DataMember = ""
        Me.dgTest.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgTest.Location = New System.Drawing.Point(602, 312)
        Me.dgTest.Name = "dgTest"
        Me.dgTest.RowHeadersVisible = False
        Me.dgTest.Size = New System.Drawing.Size(376, 216)
        Me.dgTest.TabIndex = 532
        Me.dgTest.TabStop = False
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(634, 313)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(344, 20)
        Me.Button1.TabIndex = 533
        Me.Button1.Text = "Cargar Cálculo Auxiliar"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(808, 256)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 16)
        Me.Label17.TabIndex = 545
        Me.Label17.Text = "Ant. a Anterior"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(808, 232)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 16)
        Me.Label18.TabIndex = 544
        Me.Label18.Text = "Ant. a Anterior"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtHasta3
        '
        Me.TxtHasta3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtHasta3.Location = New System.Drawing.Point(896, 256)
        Me.TxtHasta3.Name = "TxtHasta3"
        Me.TxtHasta3.Size = New System.Drawing.Size(80, 20)
        Me.TxtHasta3.TabIndex = 355
        Me.TxtHasta3.Text = "TxtHasta3"
        '
        'TxtDesde3
        '
        Me.TxtDesde3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDesde3.Location = New System.Drawing.Point(896, 232)
        Me.TxtDesde3.Name = "TxtDesde3"
        Me.TxtDesde3.Size = New System.Drawing.Size(80, 20)
        Me.TxtDesde3.TabIndex = 354
        Me.TxtDesde3.Text = "txtDesde3"
        '
        'TxtHasta2
        '
        Me.TxtHasta2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtHasta2.Location = New System.Drawing.Point(896, 208)
        Me.TxtHasta2.Name = "TxtHasta2"
        Me.TxtHasta2.Size = New System.Drawing.Size(80, 20)
        Me.TxtHasta2.TabIndex = 353
        Me.TxtHasta2.Text = "TxtHasta2"
        '
        'TxtDesde2
        '
        Me.TxtDesde2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDesde2.Location = New System.Drawing.Point(896, 184)
        Me.TxtDesde2.Name = "TxtDesde2"
        Me.TxtDesde2.Size = New System.Drawing.Size(80, 20)
        Me.TxtDesde2.TabIndex = 352
        Me.TxtDesde2.Text = "txtDesde2"
        '
        'TxtHasta1
        '
        Me.TxtHasta1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtHasta1.Location = New System.Drawing.Point(896, 160)
        Me.TxtHasta1.Name = "TxtHasta1"
        Me.TxtHasta1.Size = New System.Drawing.Size(80, 20)
        Me.TxtHasta1.TabIndex = 351
        Me.TxtHasta1.Text = "TxtHasta1"
        '
        'txtDesde1
        '
        Me.txtDesde1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesde1.Location = New System.Drawing.Point(896, 136)
        Me.txtDesde1.Name = "txtDesde1"
        Me.txtDesde1.Size = New System.Drawing.Size(80, 20)
        Me.txtDesde1.TabIndex = 350
        Me.txtDesde1.Text = "txtDesde1"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(808, 208)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(88, 16)
        Me.Label19.TabIndex = 539
        Me.Label19.Text = "Fin Anteiror"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(808, 184)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 16)
        Me.Label20.TabIndex = 538
        Me.Label20.Text = "Inicio Anterior"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(808, 160)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(88, 16)
        Me.Label21.TabIndex = 537
        Me.Label21.Text = "Fin Periodo"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(808, 136)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(88, 16)
        Me.Label22.TabIndex = 536
        Me.Label22.Text = "Inicio Periordo"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMoneda1
        '
        Me.txtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoneda1.Location = New System.Drawing.Point(-250, -250)
        Me.txtMoneda1.Name = "txtMoneda1"
        Me.txtMoneda1.Size = New System.Drawing.Size(102, 20)
        Me.txtMoneda1.TabIndex = 546
        Me.txtMoneda1.Text = "txtMoneda1"
        Me.txtMoneda1.TxtMonedaBase = "0"
        Me.txtMoneda1.TxtMonedaDecimales = Nothing
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(634, 292)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(344, 18)
        Me.CheckBox1.TabIndex = 547
        Me.CheckBox1.Text = "Autocargar los Cálculos Auxiliares"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown1.Location = New System.Drawing.Point(550, 32)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.ReadOnly = True
        Me.NumericUpDown1.Size = New System.Drawing.Size(59, 20)
        Me.NumericUpDown1.TabIndex = 549
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(432, 32)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 20)
        Me.Label23.TabIndex = 548
        Me.Label23.Text = "Columnas"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Location = New System.Drawing.Point(616, 8)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(72, 21)
        Me.ComboBox3.TabIndex = 551
        '
        'Timer2
        '
        Me.Timer2.Interval = 5000
        '
        'ComboHS
        '
        Me.ComboHS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHS.Location = New System.Drawing.Point(832, 104)
        Me.ComboHS.Name = "ComboHS"
        Me.ComboHS.Size = New System.Drawing.Size(152, 21)
        Me.ComboHS.TabIndex = 557
        '
        'ComboDS
        '
        Me.ComboDS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDS.Location = New System.Drawing.Point(832, 80)
        Me.ComboDS.Name = "ComboDS"
        Me.ComboDS.Size = New System.Drawing.Size(152, 21)
        Me.ComboDS.TabIndex = 556
        '
        'ComboHCC
        '
        Me.ComboHCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHCC.Location = New System.Drawing.Point(832, 56)
        Me.ComboHCC.Name = "ComboHCC"
        Me.ComboHCC.Size = New System.Drawing.Size(152, 21)
        Me.ComboHCC.TabIndex = 555
        '
        'ComboDCC
        '
        Me.ComboDCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDCC.Location = New System.Drawing.Point(832, 32)
        Me.ComboDCC.Name = "ComboDCC"
        Me.ComboDCC.Size = New System.Drawing.Size(152, 21)
        Me.ComboDCC.TabIndex = 554
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(752, 104)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(72, 20)
        Me.Label27.TabIndex = 561
        Me.Label27.Text = "Hast. Suc."
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(752, 80)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(72, 20)
        Me.Label28.TabIndex = 560
        Me.Label28.Text = "Desd. Suc."
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(752, 56)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(72, 20)
        Me.Label29.TabIndex = 559
        Me.Label29.Text = "Hast. CC"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(752, 32)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 20)
        Me.Label30.TabIndex = 558
        Me.Label30.Text = "Desd. CC"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(616, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(64, 20)
        Me.Label24.TabIndex = 562
        Me.Label24.Text = "Moneda"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMone
        '
        Me.txtMone.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMone.Location = New System.Drawing.Point(682, 8)
        Me.txtMone.MaxLength = 10
        Me.txtMone.Name = "txtMone"
        Me.txtMone.Size = New System.Drawing.Size(72, 20)
        Me.txtMone.TabIndex = 563
        Me.txtMone.Text = "txtMone"
        '
        'txtFC
        '
        Me.txtFC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFC.Location = New System.Drawing.Point(682, 27)
        Me.txtFC.MaxLength = 9
        Me.txtFC.Name = "txtFC"
        Me.txtFC.Size = New System.Drawing.Size(72, 20)
        Me.txtFC.TabIndex = 566
        Me.txtFC.Text = "txtFC"
        Me.txtFC.TxtMonedaBase = "0"
        Me.txtFC.TxtMonedaDecimales = Nothing
        '
        'lblMone
        '
        Me.lblMone.BackColor = System.Drawing.Color.Transparent
        Me.lblMone.Location = New System.Drawing.Point(758, 8)
        Me.lblMone.Name = "lblMone"
        Me.lblMone.Size = New System.Drawing.Size(226, 20)
        Me.lblMone.TabIndex = 565
        Me.lblMone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(616, 28)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(64, 18)
        Me.Label32.TabIndex = 564
        Me.Label32.Text = "Factor"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ABMDetAdecuacion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(992, 526)
        Me.Controls.Add(Me.txtFC)
        Me.Controls.Add(Me.lblMone)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.txtMone)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.ComboHS)
        Me.Controls.Add(Me.ComboDS)
        Me.Controls.Add(Me.ComboHCC)
        Me.Controls.Add(Me.ComboDCC)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.TxtHasta3)
        Me.Controls.Add(Me.TxtDesde3)
        Me.Controls.Add(Me.TxtHasta2)
        Me.Controls.Add(Me.TxtDesde2)
        Me.Controls.Add(Me.TxtHasta1)
        Me.Controls.Add(Me.txtDesde1)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TxtConta1)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txtMoneda1)
        Me.Controls.Add(Me.txtFocus)
        Me.Controls.Add(Me.txtFocus2)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ProgressBar2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdMostrar1)
        Me.Controls.Add(Me.Abajo4)
        Me.Controls.Add(Me.Abajo3)
        Me.Controls.Add(Me.Arriba4)
        Me.Controls.Add(Me.Arriba3)
        Me.Controls.Add(Me.Abajo2)
        Me.Controls.Add(Me.Abajo1)
        Me.Controls.Add(Me.Arriba2)
        Me.Controls.Add(Me.Arriba1)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.CmdGrabar1)
        Me.Controls.Add(Me.Borrar4)
        Me.Controls.Add(Me.Borrar3)
        Me.Controls.Add(Me.Copiar4)
        Me.Controls.Add(Me.Zoom4)
        Me.Controls.Add(Me.Copiar3)
        Me.Controls.Add(Me.Zoom3)
        Me.Controls.Add(Me.Volcar4)
        Me.Controls.Add(Me.Volcar3)
        Me.Controls.Add(Me.CmdNuevo1)
        Me.Controls.Add(Me.CmdAbrir2)
        Me.Controls.Add(Me.CmdAbrir1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.Linea6)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea4)
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgAdecuacion2)
        Me.Controls.Add(Me.Borrar2)
        Me.Controls.Add(Me.Borrar1)
        Me.Controls.Add(Me.Copiar2)
        Me.Controls.Add(Me.Zoom2)
        Me.Controls.Add(Me.Nuevo2)
        Me.Controls.Add(Me.Copiar1)
        Me.Controls.Add(Me.Zoom1)
        Me.Controls.Add(Me.Nuevo1)
        Me.Controls.Add(Me.Volcar2)
        Me.Controls.Add(Me.Volcar1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgAdecuacion)
        Me.Controls.Add(Me.dgTest)
        Me.Controls.Add(Me.ComboBox1)
        Me.Name = "ABMDetAdecuacion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ABM Modelo de Informe de la Adecuación Fiscal"
        CType(Me.dgAdecuacion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgAdecuacion2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
