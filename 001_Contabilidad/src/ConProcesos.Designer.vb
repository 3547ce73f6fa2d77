Partial Class ConProcesos
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblSucursal = New System.Windows.Forms.Label()
        Me.lblEmpresa = New System.Windows.Forms.Label()
        Me.DataGrid3 = New System.Windows.Forms.DataGrid()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.DataGrid2 = New System.Windows.Forms.DataGrid()
        Me.cmdAnterior = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.cmdSiguiente = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmdReestablecer = New System.Windows.Forms.Button()
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.cmdAtras2 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.comboModelo = New System.Windows.Forms.ComboBox()
        Me.RadioOption6 = New System.Windows.Forms.RadioButton()
        Me.RadioOption5 = New System.Windows.Forms.RadioButton()
        Me.RadioOption9 = New System.Windows.Forms.RadioButton()
        Me.RadioOption8 = New System.Windows.Forms.RadioButton()
        Me.RadioOption7 = New System.Windows.Forms.RadioButton()
        Me.RadioOption4 = New System.Windows.Forms.RadioButton()
        Me.RadioOption1 = New System.Windows.Forms.RadioButton()
        Me.RadioOption2 = New System.Windows.Forms.RadioButton()
        Me.RadioOption3 = New System.Windows.Forms.RadioButton()
        Me.cmdReporte = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmdSiguiente2 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TxtConta1 = New TextConta.TxtConta()
        Me.lblNivel = New System.Windows.Forms.Label()
        Me.dgOrden = New System.Windows.Forms.DataGrid()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.WinPopupParam = New WinPopup.WinPopup()
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.cmdAplicar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.ComboBox1 = New vbWindowsUI.FlatComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TxtConta14 = New TextConta.TxtConta()
        Me.TxtConta15 = New TextConta.TxtConta()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TxtConta2 = New TextConta.TxtConta()
        Me.TxtConta13 = New TextConta.TxtConta()
        Me.TxtConta12 = New TextConta.TxtConta()
        Me.TxtConta11 = New TextConta.TxtConta()
        Me.TxtConta10 = New TextConta.TxtConta()
        Me.TxtConta9 = New TextConta.TxtConta()
        Me.TxtConta8 = New TextConta.TxtConta()
        Me.TxtConta7 = New TextConta.TxtConta()
        Me.TxtConta6 = New TextConta.TxtConta()
        Me.TxtConta5 = New TextConta.TxtConta()
        Me.TxtConta4 = New TextConta.TxtConta()
        Me.TxtConta3 = New TextConta.TxtConta()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgOrden, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.Location = New System.Drawing.Point(0, 40)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(792, 528)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.cmdAnterior)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.cmdSiguiente)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(784, 502)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Copiar Planes de Cuentas"
        Me.TabPage1.ToolTipText = "Copia los planes de cuentas desde los modelos del sistema hacia el plan de cuenta" & _
            " para la empresa logeada en el momento..."
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.lblSucursal)
        Me.GroupBox3.Controls.Add(Me.lblEmpresa)
        Me.GroupBox3.Controls.Add(Me.DataGrid3)
        Me.GroupBox3.Location = New System.Drawing.Point(472, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(300, 448)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Plan de Cuenta a Utilizar"
        '
        'lblSucursal
        '
        Me.lblSucursal.BackColor = System.Drawing.Color.Transparent
        Me.lblSucursal.Location = New System.Drawing.Point(8, 48)
        Me.lblSucursal.Name = "lblSucursal"
        Me.lblSucursal.Size = New System.Drawing.Size(287, 16)
        Me.lblSucursal.TabIndex = 3
        Me.lblSucursal.Text = "Sucursal"
        '
        'lblEmpresa
        '
        Me.lblEmpresa.BackColor = System.Drawing.Color.Transparent
        Me.lblEmpresa.Location = New System.Drawing.Point(8, 24)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(287, 24)
        Me.lblEmpresa.TabIndex = 2
        Me.lblEmpresa.Text = "Empresa"
        '
        'DataGrid3
        '
        Me.DataGrid3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid3.DataMember = ""
        Me.DataGrid3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid3.Location = New System.Drawing.Point(7, 74)
        Me.DataGrid3.Name = "DataGrid3"
        Me.DataGrid3.RowHeadersVisible = False
        Me.DataGrid3.Size = New System.Drawing.Size(287, 366)
        Me.DataGrid3.TabIndex = 5
        Me.DataGrid3.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.DataGrid1)
        Me.GroupBox2.Controls.Add(Me.DataGrid2)
        Me.GroupBox2.Location = New System.Drawing.Point(168, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(300, 448)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Planes de Cuentas Existentes"
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(8, 24)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.RowHeadersVisible = False
        Me.DataGrid1.Size = New System.Drawing.Size(288, 112)
        Me.DataGrid1.TabIndex = 3
        Me.DataGrid1.TabStop = False
        '
        'DataGrid2
        '
        Me.DataGrid2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid2.DataMember = ""
        Me.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid2.Location = New System.Drawing.Point(8, 136)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.Size = New System.Drawing.Size(288, 304)
        Me.DataGrid2.TabIndex = 4
        Me.DataGrid2.TabStop = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAnterior.Location = New System.Drawing.Point(344, 16)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(96, 24)
        Me.cmdAnterior.TabIndex = 1
        Me.cmdAnterior.Text = "<< &Atras"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 128)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pasos"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoCheck = False
        Me.RadioButton4.Location = New System.Drawing.Point(8, 96)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(144, 24)
        Me.RadioButton4.TabIndex = 8
        Me.RadioButton4.Text = "Finalizado"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoCheck = False
        Me.RadioButton1.Location = New System.Drawing.Point(8, 24)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(144, 24)
        Me.RadioButton1.TabIndex = 4
        Me.RadioButton1.Text = "Cargar Modelos"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoCheck = False
        Me.RadioButton2.Location = New System.Drawing.Point(8, 48)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(144, 24)
        Me.RadioButton2.TabIndex = 6
        Me.RadioButton2.Text = "Elegir un Modelo"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoCheck = False
        Me.RadioButton3.Location = New System.Drawing.Point(8, 72)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(144, 24)
        Me.RadioButton3.TabIndex = 7
        Me.RadioButton3.Text = "Iniciar Copia"
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente.Location = New System.Drawing.Point(439, 16)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(96, 24)
        Me.cmdSiguiente.TabIndex = 2
        Me.cmdSiguiente.Text = "&Siguiente >>"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.cmdReestablecer)
        Me.TabPage2.Controls.Add(Me.WinPopup1)
        Me.TabPage2.Controls.Add(Me.cmdAtras2)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.cmdSiguiente2)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(784, 502)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Establecer Cuentas de Orden"
        Me.TabPage2.ToolTipText = "Establece las cuentas de orden de los planes de cuentas de la empresa"
        '
        'cmdReestablecer
        '
        Me.cmdReestablecer.Enabled = False
        Me.cmdReestablecer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdReestablecer.Location = New System.Drawing.Point(464, 16)
        Me.cmdReestablecer.Name = "cmdReestablecer"
        Me.cmdReestablecer.Size = New System.Drawing.Size(96, 24)
        Me.cmdReestablecer.TabIndex = 295
        Me.cmdReestablecer.Text = "&Reestablecer"
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(544, 392)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 296
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'cmdAtras2
        '
        Me.cmdAtras2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAtras2.Location = New System.Drawing.Point(272, 16)
        Me.cmdAtras2.Name = "cmdAtras2"
        Me.cmdAtras2.Size = New System.Drawing.Size(96, 24)
        Me.cmdAtras2.TabIndex = 293
        Me.cmdAtras2.Text = "<< &Atras"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.comboModelo)
        Me.GroupBox5.Controls.Add(Me.RadioOption6)
        Me.GroupBox5.Controls.Add(Me.RadioOption5)
        Me.GroupBox5.Controls.Add(Me.RadioOption9)
        Me.GroupBox5.Controls.Add(Me.RadioOption8)
        Me.GroupBox5.Controls.Add(Me.RadioOption7)
        Me.GroupBox5.Controls.Add(Me.RadioOption4)
        Me.GroupBox5.Controls.Add(Me.RadioOption1)
        Me.GroupBox5.Controls.Add(Me.RadioOption2)
        Me.GroupBox5.Controls.Add(Me.RadioOption3)
        Me.GroupBox5.Controls.Add(Me.cmdReporte)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(232, 304)
        Me.GroupBox5.TabIndex = 295
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Pasos"
        '
        'comboModelo
        '
        Me.comboModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboModelo.Location = New System.Drawing.Point(8, 270)
        Me.comboModelo.Name = "comboModelo"
        Me.comboModelo.Size = New System.Drawing.Size(216, 21)
        Me.comboModelo.TabIndex = 334
        '
        'RadioOption6
        '
        Me.RadioOption6.Location = New System.Drawing.Point(24, 144)
        Me.RadioOption6.Name = "RadioOption6"
        Me.RadioOption6.Size = New System.Drawing.Size(200, 24)
        Me.RadioOption6.TabIndex = 13
        Me.RadioOption6.Text = "Nivel 1"
        '
        'RadioOption5
        '
        Me.RadioOption5.Location = New System.Drawing.Point(24, 120)
        Me.RadioOption5.Name = "RadioOption5"
        Me.RadioOption5.Size = New System.Drawing.Size(200, 24)
        Me.RadioOption5.TabIndex = 12
        Me.RadioOption5.Text = "Cargar nivel"
        '
        'RadioOption9
        '
        Me.RadioOption9.AutoCheck = False
        Me.RadioOption9.Location = New System.Drawing.Point(8, 216)
        Me.RadioOption9.Name = "RadioOption9"
        Me.RadioOption9.Size = New System.Drawing.Size(216, 24)
        Me.RadioOption9.TabIndex = 11
        Me.RadioOption9.Text = "Finalizado"
        '
        'RadioOption8
        '
        Me.RadioOption8.AutoCheck = False
        Me.RadioOption8.Location = New System.Drawing.Point(8, 192)
        Me.RadioOption8.Name = "RadioOption8"
        Me.RadioOption8.Size = New System.Drawing.Size(216, 24)
        Me.RadioOption8.TabIndex = 10
        Me.RadioOption8.Text = "Aplicar marca de Orden"
        '
        'RadioOption7
        '
        Me.RadioOption7.AutoCheck = False
        Me.RadioOption7.Location = New System.Drawing.Point(8, 168)
        Me.RadioOption7.Name = "RadioOption7"
        Me.RadioOption7.Size = New System.Drawing.Size(216, 24)
        Me.RadioOption7.TabIndex = 9
        Me.RadioOption7.Text = "Previsualizar cuentas"
        '
        'RadioOption4
        '
        Me.RadioOption4.AutoCheck = False
        Me.RadioOption4.Location = New System.Drawing.Point(8, 96)
        Me.RadioOption4.Name = "RadioOption4"
        Me.RadioOption4.Size = New System.Drawing.Size(216, 24)
        Me.RadioOption4.TabIndex = 8
        Me.RadioOption4.Text = "Elegir nivel al cual aplicar"
        '
        'RadioOption1
        '
        Me.RadioOption1.AutoCheck = False
        Me.RadioOption1.Location = New System.Drawing.Point(8, 24)
        Me.RadioOption1.Name = "RadioOption1"
        Me.RadioOption1.Size = New System.Drawing.Size(216, 24)
        Me.RadioOption1.TabIndex = 4
        Me.RadioOption1.Text = "Cargar cuentas desde..."
        '
        'RadioOption2
        '
        Me.RadioOption2.AutoCheck = False
        Me.RadioOption2.Location = New System.Drawing.Point(24, 46)
        Me.RadioOption2.Name = "RadioOption2"
        Me.RadioOption2.Size = New System.Drawing.Size(200, 24)
        Me.RadioOption2.TabIndex = 6
        Me.RadioOption2.Text = "modelos de cuentas"
        '
        'RadioOption3
        '
        Me.RadioOption3.AutoCheck = False
        Me.RadioOption3.Location = New System.Drawing.Point(24, 67)
        Me.RadioOption3.Name = "RadioOption3"
        Me.RadioOption3.Size = New System.Drawing.Size(200, 24)
        Me.RadioOption3.TabIndex = 7
        Me.RadioOption3.Text = "mi plan de cuentas"
        '
        'cmdReporte
        '
        Me.cmdReporte.BackColor = System.Drawing.Color.Transparent
        Me.cmdReporte.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdReporte.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdReporte.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdReporte.Location = New System.Drawing.Point(8, 248)
        Me.cmdReporte.Name = "cmdReporte"
        Me.cmdReporte.Size = New System.Drawing.Size(96, 23)
        Me.cmdReporte.TabIndex = 411
        Me.cmdReporte.Text = "&Informe"
        Me.cmdReporte.UseVisualStyleBackColor = False
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(8, 248)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(216, 23)
        Me.Label25.TabIndex = 335
        Me.Label25.Text = "Modelo"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSiguiente2
        '
        Me.cmdSiguiente2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente2.Location = New System.Drawing.Point(368, 16)
        Me.cmdSiguiente2.Name = "cmdSiguiente2"
        Me.cmdSiguiente2.Size = New System.Drawing.Size(96, 24)
        Me.cmdSiguiente2.TabIndex = 294
        Me.cmdSiguiente2.Text = "&Siguiente >>"
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.TxtConta1)
        Me.GroupBox4.Controls.Add(Me.lblNivel)
        Me.GroupBox4.Controls.Add(Me.dgOrden)
        Me.GroupBox4.Location = New System.Drawing.Point(240, 48)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(336, 448)
        Me.GroupBox4.TabIndex = 292
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Planes de cuentas"
        '
        'TxtConta1
        '
        Me.TxtConta1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta1.Cuenta = "1"
        Me.TxtConta1.Location = New System.Drawing.Point(176, 24)
        Me.TxtConta1.Mask = "#&##&##&##&###"
        Me.TxtConta1.Name = "TxtConta1"
        Me.TxtConta1.NivelCuenta = CType(1, Long)
        Me.TxtConta1.Reset = False
        Me.TxtConta1.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta1.TabIndex = 296
        Me.TxtConta1.Text = "TxtConta1"
        '
        'lblNivel
        '
        Me.lblNivel.BackColor = System.Drawing.Color.Transparent
        Me.lblNivel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNivel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNivel.Location = New System.Drawing.Point(16, 24)
        Me.lblNivel.Name = "lblNivel"
        Me.lblNivel.Size = New System.Drawing.Size(152, 23)
        Me.lblNivel.TabIndex = 331
        Me.lblNivel.Text = "Código de Cuenta"
        Me.lblNivel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgOrden
        '
        Me.dgOrden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgOrden.DataMember = ""
        Me.dgOrden.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgOrden.Location = New System.Drawing.Point(8, 56)
        Me.dgOrden.Name = "dgOrden"
        Me.dgOrden.Size = New System.Drawing.Size(320, 384)
        Me.dgOrden.TabIndex = 297
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Transparent
        Me.TabPage3.Controls.Add(Me.WinPopupParam)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Controls.Add(Me.cmdAceptar)
        Me.TabPage3.Controls.Add(Me.cmdAplicar)
        Me.TabPage3.Controls.Add(Me.cmdCancelar)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.TextBox11)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(784, 502)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Parametros de Contabilidad"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CheckBox8)
        Me.GroupBox8.Controls.Add(Me.CheckBox7)
        Me.GroupBox8.Controls.Add(Me.CheckBox6)
        Me.GroupBox8.Controls.Add(Me.CheckBox5)
        Me.GroupBox8.Controls.Add(Me.CheckBox4)
        Me.GroupBox8.Controls.Add(Me.CheckBox3)
        Me.GroupBox8.Controls.Add(Me.CheckBox2)
        Me.GroupBox8.Controls.Add(Me.CheckBox1)
        Me.GroupBox8.Controls.Add(Me.Label31)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Location = New System.Drawing.Point(162, 374)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(518, 64)
        Me.GroupBox8.TabIndex = 299
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Imputaciones"
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(415, 39)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox8.TabIndex = 9
        Me.CheckBox8.Text = "NO IMPUTA"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(333, 39)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(69, 17)
        Me.CheckBox7.TabIndex = 8
        Me.CheckBox7.Text = "IRP-RSP"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(240, 39)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox6.TabIndex = 7
        Me.CheckBox6.Text = "IRE SIMPLE"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(187, 39)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(43, 17)
        Me.CheckBox5.TabIndex = 6
        Me.CheckBox5.Text = "IVA"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(415, 18)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox4.TabIndex = 5
        Me.CheckBox4.Text = "NO IMPUTA"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(333, 17)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(69, 17)
        Me.CheckBox3.TabIndex = 4
        Me.CheckBox3.Text = "IRP-RSP"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(240, 17)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox2.TabIndex = 3
        Me.CheckBox2.Text = "IRE SIMPLE"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(187, 17)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(43, 17)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "IVA"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 40)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(170, 13)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Ventas y Devoluciones de Compra"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 18)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(170, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Compras y Devoluciones de Venta"
        '
        'WinPopupParam
        '
        Me.WinPopupParam.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopupParam.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopupParam.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopupParam.Location = New System.Drawing.Point(532, 393)
        Me.WinPopupParam.Name = "WinPopupParam"
        Me.WinPopupParam.Size = New System.Drawing.Size(230, 100)
        Me.WinPopupParam.TabIndex = 297
        Me.WinPopupParam.Visible = False
        Me.WinPopupParam.WinPopupAutoHide = False
        Me.WinPopupParam.WinPopupAutoShow = False
        Me.WinPopupParam.WinPopupGosth = False
        Me.WinPopupParam.WinPopupGosthSpeed = 25
        '
        'cmdAceptar
        '
        Me.cmdAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAceptar.Location = New System.Drawing.Point(188, 444)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(125, 24)
        Me.cmdAceptar.TabIndex = 27
        Me.cmdAceptar.Text = "&Aceptar"
        '
        'cmdAplicar
        '
        Me.cmdAplicar.Enabled = False
        Me.cmdAplicar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAplicar.Location = New System.Drawing.Point(432, 444)
        Me.cmdAplicar.Name = "cmdAplicar"
        Me.cmdAplicar.Size = New System.Drawing.Size(125, 24)
        Me.cmdAplicar.TabIndex = 25
        Me.cmdAplicar.Text = "Aplicar Ca&mbios"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.Location = New System.Drawing.Point(312, 444)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(125, 24)
        Me.cmdCancelar.TabIndex = 26
        Me.cmdCancelar.Text = "&Cancelar"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ComboBox1)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.TextBox9)
        Me.GroupBox7.Controls.Add(Me.TextBox10)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.TextBox14)
        Me.GroupBox7.Controls.Add(Me.TextBox15)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.Label24)
        Me.GroupBox7.Controls.Add(Me.TextBox13)
        Me.GroupBox7.Controls.Add(Me.TextBox8)
        Me.GroupBox7.Controls.Add(Me.TextBox7)
        Me.GroupBox7.Controls.Add(Me.TextBox6)
        Me.GroupBox7.Controls.Add(Me.TextBox5)
        Me.GroupBox7.Controls.Add(Me.TextBox4)
        Me.GroupBox7.Controls.Add(Me.TextBox3)
        Me.GroupBox7.Controls.Add(Me.TextBox2)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.Label16)
        Me.GroupBox7.Controls.Add(Me.Label17)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.TextBox1)
        Me.GroupBox7.Location = New System.Drawing.Point(360, 8)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(416, 360)
        Me.GroupBox7.TabIndex = 26
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Datos para el sistema"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Items.AddRange(New Object() {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Septiembre", "Octubre", "Noviembre", "Diciembre"})
        Me.ComboBox1.Location = New System.Drawing.Point(200, 331)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 37
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(8, 328)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(184, 23)
        Me.Label26.TabIndex = 36
        Me.Label26.Text = "Mes de Trabajo"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Location = New System.Drawing.Point(200, 208)
        Me.TextBox9.MaxLength = 10
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(96, 20)
        Me.TextBox9.TabIndex = 21
        Me.TextBox9.Text = "TextBox9"
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.Location = New System.Drawing.Point(200, 232)
        Me.TextBox10.MaxLength = 10
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(96, 20)
        Me.TextBox10.TabIndex = 22
        Me.TextBox10.Text = "TextBox10"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(8, 232)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(184, 23)
        Me.Label28.TabIndex = 35
        Me.Label28.Text = "El Periodo Culmina en el"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox14
        '
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox14.Location = New System.Drawing.Point(200, 282)
        Me.TextBox14.MaxLength = 10
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(96, 20)
        Me.TextBox14.TabIndex = 26
        Me.TextBox14.Text = "TextBox14"
        '
        'TextBox15
        '
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox15.Location = New System.Drawing.Point(200, 306)
        Me.TextBox15.MaxLength = 15
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(120, 20)
        Me.TextBox15.TabIndex = 27
        Me.TextBox15.Text = "TextBox15"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(8, 282)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 23)
        Me.Label23.TabIndex = 27
        Me.Label23.Text = "Formulario Nro."
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(8, 306)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(184, 23)
        Me.Label24.TabIndex = 28
        Me.Label24.Text = "Nro. de Orden"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox13
        '
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox13.Location = New System.Drawing.Point(200, 258)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        Me.TextBox13.Size = New System.Drawing.Size(72, 20)
        Me.TextBox13.TabIndex = 25
        Me.TextBox13.Text = "TextBox13"
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox8.Location = New System.Drawing.Point(200, 184)
        Me.TextBox8.MaxLength = 20
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(208, 20)
        Me.TextBox8.TabIndex = 20
        Me.TextBox8.Text = "TEXTBOX8"
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.Location = New System.Drawing.Point(200, 160)
        Me.TextBox7.MaxLength = 20
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(208, 20)
        Me.TextBox7.TabIndex = 19
        Me.TextBox7.Text = "TEXTBOX7"
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox6.Location = New System.Drawing.Point(200, 136)
        Me.TextBox6.MaxLength = 20
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(208, 20)
        Me.TextBox6.TabIndex = 18
        Me.TextBox6.Text = "TEXTBOX6"
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox5.Location = New System.Drawing.Point(200, 112)
        Me.TextBox5.MaxLength = 80
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(208, 20)
        Me.TextBox5.TabIndex = 17
        Me.TextBox5.Text = "TEXTBOX5"
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.Location = New System.Drawing.Point(200, 88)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(208, 20)
        Me.TextBox4.TabIndex = 16
        Me.TextBox4.Text = "TEXTBOX4"
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.Location = New System.Drawing.Point(200, 64)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(208, 20)
        Me.TextBox3.TabIndex = 15
        Me.TextBox3.Text = "TEXTBOX3"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(200, 40)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(208, 20)
        Me.TextBox2.TabIndex = 14
        Me.TextBox2.Text = "TextBox2"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(8, 258)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(184, 23)
        Me.Label22.TabIndex = 24
        Me.Label22.Text = "Último Asiento"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(8, 88)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(184, 23)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Nombre de la Empresa"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(8, 112)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(184, 23)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Nombre del Contador"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(8, 160)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(184, 23)
        Me.Label19.TabIndex = 21
        Me.Label19.Text = "R.U.C del Contribuyente"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Location = New System.Drawing.Point(8, 136)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(184, 23)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "R.U.C del Representante"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(8, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(184, 23)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Modelo de Cuentas"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(8, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(184, 23)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Sucursal"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(8, 184)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(184, 23)
        Me.Label20.TabIndex = 22
        Me.Label20.Text = "R.U.C del Contador"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(184, 23)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Empresa"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(8, 208)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(184, 23)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "El Periodo Inicia en el"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(200, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(208, 20)
        Me.TextBox1.TabIndex = 13
        Me.TextBox1.Text = "TextBox1"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TxtConta14)
        Me.GroupBox6.Controls.Add(Me.TxtConta15)
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.TxtConta2)
        Me.GroupBox6.Controls.Add(Me.TxtConta13)
        Me.GroupBox6.Controls.Add(Me.TxtConta12)
        Me.GroupBox6.Controls.Add(Me.TxtConta11)
        Me.GroupBox6.Controls.Add(Me.TxtConta10)
        Me.GroupBox6.Controls.Add(Me.TxtConta9)
        Me.GroupBox6.Controls.Add(Me.TxtConta8)
        Me.GroupBox6.Controls.Add(Me.TxtConta7)
        Me.GroupBox6.Controls.Add(Me.TxtConta6)
        Me.GroupBox6.Controls.Add(Me.TxtConta5)
        Me.GroupBox6.Controls.Add(Me.TxtConta4)
        Me.GroupBox6.Controls.Add(Me.TxtConta3)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Label8)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(352, 360)
        Me.GroupBox6.TabIndex = 25
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Cuentas de..."
        '
        'TxtConta14
        '
        Me.TxtConta14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta14.Cuenta = "14"
        Me.TxtConta14.Location = New System.Drawing.Point(216, 304)
        Me.TxtConta14.Mask = "#&##&##&##&###"
        Me.TxtConta14.Name = "TxtConta14"
        Me.TxtConta14.NivelCuenta = CType(1, Long)
        Me.TxtConta14.Reset = False
        Me.TxtConta14.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta14.TabIndex = 16
        Me.TxtConta14.Text = "TxtConta14"
        '
        'TxtConta15
        '
        Me.TxtConta15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta15.Cuenta = "15"
        Me.TxtConta15.Location = New System.Drawing.Point(216, 328)
        Me.TxtConta15.Mask = "#&##&##&##&###"
        Me.TxtConta15.Name = "TxtConta15"
        Me.TxtConta15.NivelCuenta = CType(1, Long)
        Me.TxtConta15.Reset = False
        Me.TxtConta15.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta15.TabIndex = 15
        Me.TxtConta15.Text = "TxtConta15"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(8, 304)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(200, 23)
        Me.Label27.TabIndex = 17
        Me.Label27.Text = "Cuenta Venta Gravada"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(8, 328)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(200, 23)
        Me.Label29.TabIndex = 18
        Me.Label29.Text = "Cuenta Venta Exenta"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtConta2
        '
        Me.TxtConta2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta2.Cuenta = "2"
        Me.TxtConta2.Location = New System.Drawing.Point(216, 16)
        Me.TxtConta2.Mask = "#&##&##&##&###"
        Me.TxtConta2.Name = "TxtConta2"
        Me.TxtConta2.NivelCuenta = CType(1, Long)
        Me.TxtConta2.Reset = False
        Me.TxtConta2.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta2.TabIndex = 1
        Me.TxtConta2.Text = "TxtConta2"
        '
        'TxtConta13
        '
        Me.TxtConta13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta13.Cuenta = "13"
        Me.TxtConta13.Location = New System.Drawing.Point(216, 280)
        Me.TxtConta13.Mask = "#&##&##&##&###"
        Me.TxtConta13.Name = "TxtConta13"
        Me.TxtConta13.NivelCuenta = CType(1, Long)
        Me.TxtConta13.Reset = False
        Me.TxtConta13.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta13.TabIndex = 12
        Me.TxtConta13.Text = "TxtConta13"
        '
        'TxtConta12
        '
        Me.TxtConta12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta12.Cuenta = "12"
        Me.TxtConta12.Location = New System.Drawing.Point(216, 256)
        Me.TxtConta12.Mask = "#&##&##&##&###"
        Me.TxtConta12.Name = "TxtConta12"
        Me.TxtConta12.NivelCuenta = CType(1, Long)
        Me.TxtConta12.Reset = False
        Me.TxtConta12.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta12.TabIndex = 11
        Me.TxtConta12.Text = "TxtConta12"
        '
        'TxtConta11
        '
        Me.TxtConta11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta11.Cuenta = "11"
        Me.TxtConta11.Location = New System.Drawing.Point(216, 232)
        Me.TxtConta11.Mask = "#&##&##&##&###"
        Me.TxtConta11.Name = "TxtConta11"
        Me.TxtConta11.NivelCuenta = CType(1, Long)
        Me.TxtConta11.Reset = False
        Me.TxtConta11.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta11.TabIndex = 10
        Me.TxtConta11.Text = "TxtConta11"
        '
        'TxtConta10
        '
        Me.TxtConta10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta10.Cuenta = "10"
        Me.TxtConta10.Location = New System.Drawing.Point(216, 208)
        Me.TxtConta10.Mask = "#&##&##&##&###"
        Me.TxtConta10.Name = "TxtConta10"
        Me.TxtConta10.NivelCuenta = CType(1, Long)
        Me.TxtConta10.Reset = False
        Me.TxtConta10.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta10.TabIndex = 9
        Me.TxtConta10.Text = "TxtConta10"
        '
        'TxtConta9
        '
        Me.TxtConta9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta9.Cuenta = "9"
        Me.TxtConta9.Location = New System.Drawing.Point(216, 184)
        Me.TxtConta9.Mask = "#&##&##&##&###"
        Me.TxtConta9.Name = "TxtConta9"
        Me.TxtConta9.NivelCuenta = CType(1, Long)
        Me.TxtConta9.Reset = False
        Me.TxtConta9.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta9.TabIndex = 8
        Me.TxtConta9.Text = "TxtConta9"
        '
        'TxtConta8
        '
        Me.TxtConta8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta8.Cuenta = "8"
        Me.TxtConta8.Location = New System.Drawing.Point(216, 160)
        Me.TxtConta8.Mask = "#&##&##&##&###"
        Me.TxtConta8.Name = "TxtConta8"
        Me.TxtConta8.NivelCuenta = CType(1, Long)
        Me.TxtConta8.Reset = False
        Me.TxtConta8.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta8.TabIndex = 7
        Me.TxtConta8.Text = "TxtConta8"
        '
        'TxtConta7
        '
        Me.TxtConta7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta7.Cuenta = "7"
        Me.TxtConta7.Location = New System.Drawing.Point(216, 136)
        Me.TxtConta7.Mask = "#&##&##&##&###"
        Me.TxtConta7.Name = "TxtConta7"
        Me.TxtConta7.NivelCuenta = CType(1, Long)
        Me.TxtConta7.Reset = False
        Me.TxtConta7.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta7.TabIndex = 6
        Me.TxtConta7.Text = "TxtConta7"
        '
        'TxtConta6
        '
        Me.TxtConta6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta6.Cuenta = "6"
        Me.TxtConta6.Location = New System.Drawing.Point(216, 112)
        Me.TxtConta6.Mask = "#&##&##&##&###"
        Me.TxtConta6.Name = "TxtConta6"
        Me.TxtConta6.NivelCuenta = CType(1, Long)
        Me.TxtConta6.Reset = False
        Me.TxtConta6.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta6.TabIndex = 5
        Me.TxtConta6.Text = "TxtConta6"
        '
        'TxtConta5
        '
        Me.TxtConta5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta5.Cuenta = "5"
        Me.TxtConta5.Location = New System.Drawing.Point(216, 88)
        Me.TxtConta5.Mask = "#&##&##&##&###"
        Me.TxtConta5.Name = "TxtConta5"
        Me.TxtConta5.NivelCuenta = CType(1, Long)
        Me.TxtConta5.Reset = False
        Me.TxtConta5.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta5.TabIndex = 4
        Me.TxtConta5.Text = "TxtConta5"
        '
        'TxtConta4
        '
        Me.TxtConta4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta4.Cuenta = "4"
        Me.TxtConta4.Location = New System.Drawing.Point(216, 64)
        Me.TxtConta4.Mask = "#&##&##&##&###"
        Me.TxtConta4.Name = "TxtConta4"
        Me.TxtConta4.NivelCuenta = CType(1, Long)
        Me.TxtConta4.Reset = False
        Me.TxtConta4.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta4.TabIndex = 3
        Me.TxtConta4.Text = "TxtConta4"
        '
        'TxtConta3
        '
        Me.TxtConta3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtConta3.Cuenta = "3"
        Me.TxtConta3.Location = New System.Drawing.Point(216, 40)
        Me.TxtConta3.Mask = "#&##&##&##&###"
        Me.TxtConta3.Name = "TxtConta3"
        Me.TxtConta3.NivelCuenta = CType(1, Long)
        Me.TxtConta3.Reset = False
        Me.TxtConta3.Size = New System.Drawing.Size(128, 20)
        Me.TxtConta3.TabIndex = 2
        Me.TxtConta3.Text = "TxtConta3"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(8, 232)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(200, 23)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Cuenta Proveedores"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 23)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "I.V.A Haber"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(8, 256)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(200, 23)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Cuenta Clientes"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(8, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(200, 23)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Cuenta Costo Mercaderia"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 23)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Pérdidas y Ganancias"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(8, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(200, 23)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Depreciación"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 23)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Cuenta Mercaderias"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(8, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(200, 23)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Depre. Acumulada"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(8, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 23)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Revaluo"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(200, 23)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Resultado del Ejercicio"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(8, 280)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(200, 23)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Cuenta Venta Mercaderia"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 23)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "I.V.A Debe"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox11
        '
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox11.Location = New System.Drawing.Point(450, 340)
        Me.TextBox11.MaxLength = 15
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(120, 20)
        Me.TextBox11.TabIndex = 298
        Me.TextBox11.Text = "TextBox11"
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BottomRightColor.Location = New System.Drawing.Point(772, 554)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 28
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
        Me.TopLeftColor.TabIndex = 29
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'ConProcesos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 566)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "ConProcesos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Procesos de Contabilidad"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DataGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgOrden, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
