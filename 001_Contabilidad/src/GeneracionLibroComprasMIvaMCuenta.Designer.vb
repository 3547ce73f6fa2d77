<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneracionLibroComprasMIvaMCuenta
   Inherits System.Windows.Forms.Form

   'Form reemplaza a Dispose para limpiar la lista de componentes.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Requerido por el Diseñador de Windows Forms
   Private components As System.ComponentModel.IContainer

    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents imgPie As System.Windows.Forms.PictureBox
   Friend WithEvents imgCabeza As System.Windows.Forms.PictureBox
   Friend WithEvents lblTitulo As System.Windows.Forms.Label
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents Label7 As System.Windows.Forms.Label
   Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
   Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
   Friend WithEvents cmdGenerar As System.Windows.Forms.Label
   Friend WithEvents WinPopup1 As WinPopup.WinPopup
   Friend WithEvents Label8 As System.Windows.Forms.Label
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents Label10 As System.Windows.Forms.Label
   Friend WithEvents Label11 As System.Windows.Forms.Label
   Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
   Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
   Friend WithEvents Label12 As System.Windows.Forms.Label
   Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents rbCotizacion1Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion1Compra As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rbCotizacion2Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion2Compra As System.Windows.Forms.RadioButton
   Friend WithEvents cmdSalir As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents todos As System.Windows.Forms.CheckBox
    Friend WithEvents agruparCC As System.Windows.Forms.CheckBox
    Friend WithEvents agruparTC As System.Windows.Forms.CheckBox
    Friend WithEvents agruparM As System.Windows.Forms.CheckBox
    Friend WithEvents agruparFC As System.Windows.Forms.CheckBox
   Friend WithEvents cmdDiario As System.Windows.Forms.Label
    Friend WithEvents generarUNO As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label

   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container
      Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
      Me.TextBox2 = New System.Windows.Forms.TextBox
      Me.cmdGenerar = New System.Windows.Forms.Label
      Me.Label1 = New System.Windows.Forms.Label
      Me.cmdSalir = New System.Windows.Forms.Label
      Me.imgPie = New System.Windows.Forms.PictureBox
      Me.imgCabeza = New System.Windows.Forms.PictureBox
      Me.lblTitulo = New System.Windows.Forms.Label
      Me.Label2 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.Label4 = New System.Windows.Forms.Label
      Me.Label5 = New System.Windows.Forms.Label
      Me.Label6 = New System.Windows.Forms.Label
      Me.Label7 = New System.Windows.Forms.Label
      Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
      Me.TextBox1 = New System.Windows.Forms.TextBox
      Me.TextBox3 = New System.Windows.Forms.TextBox
      Me.TextBox4 = New System.Windows.Forms.TextBox
      Me.TextBox5 = New System.Windows.Forms.TextBox
      Me.WinPopup1 = New WinPopup.WinPopup
      Me.todos = New System.Windows.Forms.CheckBox
      Me.Label8 = New System.Windows.Forms.Label
      Me.Label9 = New System.Windows.Forms.Label
      Me.Label10 = New System.Windows.Forms.Label
      Me.Label11 = New System.Windows.Forms.Label
      Me.TextBox6 = New System.Windows.Forms.TextBox
      Me.TextBox7 = New System.Windows.Forms.TextBox
      Me.Label12 = New System.Windows.Forms.Label
      Me.Label13 = New System.Windows.Forms.Label
      Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
      Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
      Me.Panel1 = New System.Windows.Forms.Panel
      Me.rbCotizacion1Venta = New System.Windows.Forms.RadioButton
      Me.rbCotizacion1Compra = New System.Windows.Forms.RadioButton
      Me.Panel2 = New System.Windows.Forms.Panel
      Me.rbCotizacion2Venta = New System.Windows.Forms.RadioButton
      Me.rbCotizacion2Compra = New System.Windows.Forms.RadioButton
      Me.Label14 = New System.Windows.Forms.Label
      Me.agruparCC = New System.Windows.Forms.CheckBox
      Me.agruparTC = New System.Windows.Forms.CheckBox
      Me.agruparM = New System.Windows.Forms.CheckBox
      Me.agruparFC = New System.Windows.Forms.CheckBox
      Me.cmdDiario = New System.Windows.Forms.Label
      Me.generarUNO = New System.Windows.Forms.CheckBox
      Me.TextBox8 = New System.Windows.Forms.TextBox
      Me.Label16 = New System.Windows.Forms.Label
      Me.Label15 = New System.Windows.Forms.Label
      CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.Panel1.SuspendLayout()
      Me.Panel2.SuspendLayout()
      Me.SuspendLayout()
      '
      'NumericUpDown2
      '
      Me.NumericUpDown2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.NumericUpDown2.Location = New System.Drawing.Point(155, 107)
      Me.NumericUpDown2.Maximum = New Decimal(New Integer() {268435455, 1042612833, 542101086, 0})
      Me.NumericUpDown2.Name = "NumericUpDown2"
      Me.NumericUpDown2.Size = New System.Drawing.Size(88, 20)
      Me.NumericUpDown2.TabIndex = 4
      Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
      '
      'TextBox2
      '
      Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox2.Location = New System.Drawing.Point(155, 59)
      Me.TextBox2.MaxLength = 10
      Me.TextBox2.Name = "TextBox2"
      Me.TextBox2.Size = New System.Drawing.Size(88, 20)
      Me.TextBox2.TabIndex = 2
      Me.TextBox2.Text = "TextBox2"
      '
      'cmdGenerar
      '
      Me.cmdGenerar.ForeColor = System.Drawing.Color.Black
      Me.cmdGenerar.Location = New System.Drawing.Point(416, 280)
      Me.cmdGenerar.Name = "cmdGenerar"
      Me.cmdGenerar.Size = New System.Drawing.Size(62, 22)
      Me.cmdGenerar.TabIndex = 8
      Me.cmdGenerar.Text = "Generar"
      Me.cmdGenerar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'Label1
      '
      Me.Label1.BackColor = System.Drawing.Color.Transparent
      Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label1.ForeColor = System.Drawing.Color.White
      Me.Label1.Location = New System.Drawing.Point(11, 35)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(144, 16)
      Me.Label1.TabIndex = 127
      Me.Label1.Text = "Desde Fecha de Compra"
      Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'cmdSalir
      '
      Me.cmdSalir.ForeColor = System.Drawing.Color.Black
      Me.cmdSalir.Location = New System.Drawing.Point(478, 280)
      Me.cmdSalir.Name = "cmdSalir"
      Me.cmdSalir.Size = New System.Drawing.Size(62, 22)
      Me.cmdSalir.TabIndex = 9
      Me.cmdSalir.Text = "Salir"
      Me.cmdSalir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'imgPie
      '
      Me.imgPie.Location = New System.Drawing.Point(-6, 270)
      Me.imgPie.Name = "imgPie"
      Me.imgPie.Size = New System.Drawing.Size(580, 42)
      Me.imgPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
      Me.imgPie.TabIndex = 125
      Me.imgPie.TabStop = False
      '
      'imgCabeza
      '
      Me.imgCabeza.Location = New System.Drawing.Point(-6, 0)
      Me.imgCabeza.Name = "imgCabeza"
      Me.imgCabeza.Size = New System.Drawing.Size(580, 31)
      Me.imgCabeza.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
      Me.imgCabeza.TabIndex = 123
      Me.imgCabeza.TabStop = False
      '
      'lblTitulo
      '
      Me.lblTitulo.BackColor = System.Drawing.Color.FromArgb(16, 95, 190)
      Me.lblTitulo.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblTitulo.ForeColor = System.Drawing.Color.White
      Me.lblTitulo.Location = New System.Drawing.Point(96, 8)
      Me.lblTitulo.Name = "lblTitulo"
      Me.lblTitulo.Size = New System.Drawing.Size(376, 23)
      Me.lblTitulo.TabIndex = 133
      Me.lblTitulo.Text = "Generar Asientos desde Libro de Compras Multi Cuentas"
      Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'Label2
      '
      Me.Label2.BackColor = System.Drawing.Color.Transparent
      Me.Label2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label2.ForeColor = System.Drawing.Color.White
      Me.Label2.Location = New System.Drawing.Point(11, 59)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(144, 16)
      Me.Label2.TabIndex = 134
      Me.Label2.Text = "Hasta Fecha de Compra"
      Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label3
      '
      Me.Label3.BackColor = System.Drawing.Color.Transparent
      Me.Label3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label3.ForeColor = System.Drawing.Color.White
      Me.Label3.Location = New System.Drawing.Point(11, 83)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(144, 16)
      Me.Label3.TabIndex = 135
      Me.Label3.Text = "Desde Nº de Compra"
      Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label4
      '
      Me.Label4.BackColor = System.Drawing.Color.Transparent
      Me.Label4.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label4.ForeColor = System.Drawing.Color.White
      Me.Label4.Location = New System.Drawing.Point(11, 107)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(144, 16)
      Me.Label4.TabIndex = 136
      Me.Label4.Text = "Hasta Nº de Compra"
      Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label5
      '
      Me.Label5.BackColor = System.Drawing.Color.Transparent
      Me.Label5.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label5.ForeColor = System.Drawing.Color.White
      Me.Label5.Location = New System.Drawing.Point(11, 131)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(144, 16)
      Me.Label5.TabIndex = 137
      Me.Label5.Text = "Proveedor"
      Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label6
      '
      Me.Label6.BackColor = System.Drawing.Color.Transparent
      Me.Label6.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label6.ForeColor = System.Drawing.Color.White
      Me.Label6.Location = New System.Drawing.Point(11, 155)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(144, 16)
      Me.Label6.TabIndex = 138
      Me.Label6.Text = "Fecha del Asiento"
      Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label7
      '
      Me.Label7.BackColor = System.Drawing.Color.Transparent
      Me.Label7.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label7.ForeColor = System.Drawing.Color.White
      Me.Label7.Location = New System.Drawing.Point(11, 179)
      Me.Label7.Name = "Label7"
      Me.Label7.Size = New System.Drawing.Size(144, 16)
      Me.Label7.TabIndex = 139
      Me.Label7.Text = "Comentario del Asiento"
      Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'NumericUpDown1
      '
      Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.NumericUpDown1.Location = New System.Drawing.Point(155, 83)
      Me.NumericUpDown1.Maximum = New Decimal(New Integer() {268435455, 1042612833, 542101086, 0})
      Me.NumericUpDown1.Name = "NumericUpDown1"
      Me.NumericUpDown1.Size = New System.Drawing.Size(88, 20)
      Me.NumericUpDown1.TabIndex = 3
      Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
      '
      'TextBox1
      '
      Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox1.Location = New System.Drawing.Point(155, 35)
      Me.TextBox1.MaxLength = 10
      Me.TextBox1.Name = "TextBox1"
      Me.TextBox1.Size = New System.Drawing.Size(88, 20)
      Me.TextBox1.TabIndex = 1
      Me.TextBox1.Text = "TextBox1"
      '
      'TextBox3
      '
      Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
      Me.TextBox3.Location = New System.Drawing.Point(155, 131)
      Me.TextBox3.Name = "TextBox3"
      Me.TextBox3.Size = New System.Drawing.Size(64, 20)
      Me.TextBox3.TabIndex = 5
      Me.TextBox3.Text = "TEXTBOX3"
      '
      'TextBox4
      '
      Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox4.Location = New System.Drawing.Point(155, 155)
      Me.TextBox4.MaxLength = 10
      Me.TextBox4.Name = "TextBox4"
      Me.TextBox4.Size = New System.Drawing.Size(104, 20)
      Me.TextBox4.TabIndex = 6
      Me.TextBox4.Text = "TextBox4"
      '
      'TextBox5
      '
      Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
      Me.TextBox5.Location = New System.Drawing.Point(155, 179)
      Me.TextBox5.MaxLength = 80
      Me.TextBox5.Name = "TextBox5"
      Me.TextBox5.Size = New System.Drawing.Size(400, 20)
      Me.TextBox5.TabIndex = 7
      Me.TextBox5.Text = "TEXTBOX5"
      '
      'WinPopup1
      '
      Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
      Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
      Me.WinPopup1.Location = New System.Drawing.Point(320, 160)
      Me.WinPopup1.Name = "WinPopup1"
      Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
      Me.WinPopup1.TabIndex = 140
      Me.WinPopup1.Visible = False
      Me.WinPopup1.WinPopupAutoHide = False
      Me.WinPopup1.WinPopupAutoShow = False
      Me.WinPopup1.WinPopupGosth = False
      Me.WinPopup1.WinPopupGosthSpeed = 25
      '
      'todos
      '
      Me.todos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.todos.Location = New System.Drawing.Point(227, 131)
      Me.todos.Name = "todos"
      Me.todos.Size = New System.Drawing.Size(56, 20)
      Me.todos.TabIndex = 141
      Me.todos.Text = "Todos"
      '
      'Label8
      '
      Me.Label8.BackColor = System.Drawing.Color.Transparent
      Me.Label8.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label8.ForeColor = System.Drawing.Color.White
      Me.Label8.Location = New System.Drawing.Point(243, 107)
      Me.Label8.Name = "Label8"
      Me.Label8.Size = New System.Drawing.Size(104, 20)
      Me.Label8.TabIndex = 142
      Me.Label8.Text = "Centro de Costos"
      Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label9
      '
      Me.Label9.BackColor = System.Drawing.Color.Transparent
      Me.Label9.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label9.ForeColor = System.Drawing.Color.White
      Me.Label9.Location = New System.Drawing.Point(267, 35)
      Me.Label9.Name = "Label9"
      Me.Label9.Size = New System.Drawing.Size(80, 20)
      Me.Label9.TabIndex = 143
      Me.Label9.Text = "Moneda"
      Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label10
      '
      Me.Label10.BackColor = System.Drawing.Color.Transparent
      Me.Label10.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label10.ForeColor = System.Drawing.Color.White
      Me.Label10.Location = New System.Drawing.Point(267, 59)
      Me.Label10.Name = "Label10"
      Me.Label10.Size = New System.Drawing.Size(80, 20)
      Me.Label10.TabIndex = 144
      Me.Label10.Text = "Cotización 1"
      Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label11
      '
      Me.Label11.BackColor = System.Drawing.Color.Transparent
      Me.Label11.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label11.ForeColor = System.Drawing.Color.White
      Me.Label11.Location = New System.Drawing.Point(267, 83)
      Me.Label11.Name = "Label11"
      Me.Label11.Size = New System.Drawing.Size(80, 20)
      Me.Label11.TabIndex = 145
      Me.Label11.Text = "Cotización 2"
      Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'TextBox6
      '
      Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox6.Location = New System.Drawing.Point(347, 35)
      Me.TextBox6.MaxLength = 5
      Me.TextBox6.Name = "TextBox6"
      Me.TextBox6.Size = New System.Drawing.Size(56, 20)
      Me.TextBox6.TabIndex = 146
      Me.TextBox6.Text = "TextBox6"
      '
      'TextBox7
      '
      Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox7.Location = New System.Drawing.Point(347, 107)
      Me.TextBox7.MaxLength = 9
      Me.TextBox7.Name = "TextBox7"
      Me.TextBox7.Size = New System.Drawing.Size(56, 20)
      Me.TextBox7.TabIndex = 147
      Me.TextBox7.Text = "TextBox7"
      '
      'Label12
      '
      Me.Label12.BackColor = System.Drawing.Color.Transparent
      Me.Label12.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label12.ForeColor = System.Drawing.Color.White
      Me.Label12.Location = New System.Drawing.Point(403, 35)
      Me.Label12.Name = "Label12"
      Me.Label12.Size = New System.Drawing.Size(152, 20)
      Me.Label12.TabIndex = 150
      Me.Label12.Text = "Label12"
      Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'Label13
      '
      Me.Label13.BackColor = System.Drawing.Color.Transparent
      Me.Label13.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label13.ForeColor = System.Drawing.Color.White
      Me.Label13.Location = New System.Drawing.Point(400, 107)
      Me.Label13.Name = "Label13"
      Me.Label13.Size = New System.Drawing.Size(152, 20)
      Me.Label13.TabIndex = 151
      Me.Label13.Text = "Label13"
      Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'TxtMoneda1
      '
      Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TxtMoneda1.Location = New System.Drawing.Point(347, 59)
      Me.TxtMoneda1.MaxLength = 14
      Me.TxtMoneda1.Name = "TxtMoneda1"
      Me.TxtMoneda1.Size = New System.Drawing.Size(72, 20)
      Me.TxtMoneda1.TabIndex = 152
      Me.TxtMoneda1.Text = "TxtMoneda1"
      Me.TxtMoneda1.TxtMonedaBase = "0"
      Me.TxtMoneda1.TxtMonedaDecimales = Nothing
      '
      'TxtMoneda2
      '
      Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TxtMoneda2.Location = New System.Drawing.Point(347, 83)
      Me.TxtMoneda2.MaxLength = 14
      Me.TxtMoneda2.Name = "TxtMoneda2"
      Me.TxtMoneda2.Size = New System.Drawing.Size(72, 20)
      Me.TxtMoneda2.TabIndex = 153
      Me.TxtMoneda2.Text = "TxtMoneda2"
      Me.TxtMoneda2.TxtMonedaBase = "0"
      Me.TxtMoneda2.TxtMonedaDecimales = Nothing
      '
      'Panel1
      '
      Me.Panel1.Controls.Add(Me.rbCotizacion1Venta)
      Me.Panel1.Controls.Add(Me.rbCotizacion1Compra)
      Me.Panel1.Location = New System.Drawing.Point(440, 64)
      Me.Panel1.Name = "Panel1"
      Me.Panel1.Size = New System.Drawing.Size(112, 20)
      Me.Panel1.TabIndex = 158
      '
      'rbCotizacion1Venta
      '
      Me.rbCotizacion1Venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.rbCotizacion1Venta.Location = New System.Drawing.Point(56, 0)
      Me.rbCotizacion1Venta.Name = "rbCotizacion1Venta"
      Me.rbCotizacion1Venta.Size = New System.Drawing.Size(56, 20)
      Me.rbCotizacion1Venta.TabIndex = 159
      Me.rbCotizacion1Venta.Text = "Venta"
      '
      'rbCotizacion1Compra
      '
      Me.rbCotizacion1Compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.rbCotizacion1Compra.Location = New System.Drawing.Point(0, 0)
      Me.rbCotizacion1Compra.Name = "rbCotizacion1Compra"
      Me.rbCotizacion1Compra.Size = New System.Drawing.Size(64, 20)
      Me.rbCotizacion1Compra.TabIndex = 158
      Me.rbCotizacion1Compra.Text = "Compra"
      '
      'Panel2
      '
      Me.Panel2.Controls.Add(Me.rbCotizacion2Venta)
      Me.Panel2.Controls.Add(Me.rbCotizacion2Compra)
      Me.Panel2.Location = New System.Drawing.Point(440, 88)
      Me.Panel2.Name = "Panel2"
      Me.Panel2.Size = New System.Drawing.Size(112, 20)
      Me.Panel2.TabIndex = 159
      '
      'rbCotizacion2Venta
      '
      Me.rbCotizacion2Venta.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.rbCotizacion2Venta.Location = New System.Drawing.Point(56, 0)
      Me.rbCotizacion2Venta.Name = "rbCotizacion2Venta"
      Me.rbCotizacion2Venta.Size = New System.Drawing.Size(56, 20)
      Me.rbCotizacion2Venta.TabIndex = 14
      Me.rbCotizacion2Venta.Text = "Venta"
      '
      'rbCotizacion2Compra
      '
      Me.rbCotizacion2Compra.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.rbCotizacion2Compra.Location = New System.Drawing.Point(0, 0)
      Me.rbCotizacion2Compra.Name = "rbCotizacion2Compra"
      Me.rbCotizacion2Compra.Size = New System.Drawing.Size(64, 20)
      Me.rbCotizacion2Compra.TabIndex = 13
      Me.rbCotizacion2Compra.Text = "Compra"
      '
      'Label14
      '
      Me.Label14.BackColor = System.Drawing.Color.Transparent
      Me.Label14.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label14.ForeColor = System.Drawing.Color.White
      Me.Label14.Location = New System.Drawing.Point(283, 131)
      Me.Label14.Name = "Label14"
      Me.Label14.Size = New System.Drawing.Size(272, 20)
      Me.Label14.TabIndex = 160
      Me.Label14.Text = "Label14"
      Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'agruparCC
      '
      Me.agruparCC.BackColor = System.Drawing.Color.DodgerBlue
      Me.agruparCC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.agruparCC.Location = New System.Drawing.Point(11, 229)
      Me.agruparCC.Name = "agruparCC"
      Me.agruparCC.Size = New System.Drawing.Size(184, 18)
      Me.agruparCC.TabIndex = 161
      Me.agruparCC.Text = "Agrupar x Centro de Costos"
      '
      'agruparTC
      '
      Me.agruparTC.BackColor = System.Drawing.Color.DodgerBlue
      Me.agruparTC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.agruparTC.Location = New System.Drawing.Point(11, 245)
      Me.agruparTC.Name = "agruparTC"
      Me.agruparTC.Size = New System.Drawing.Size(184, 18)
      Me.agruparTC.TabIndex = 162
      Me.agruparTC.Text = "Agrupar x Tipo de Comprobante"
      '
      'agruparM
      '
      Me.agruparM.BackColor = System.Drawing.Color.DodgerBlue
      Me.agruparM.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.agruparM.Location = New System.Drawing.Point(197, 229)
      Me.agruparM.Name = "agruparM"
      Me.agruparM.Size = New System.Drawing.Size(163, 18)
      Me.agruparM.TabIndex = 163
      Me.agruparM.Text = "Agrupar x Moneda"
      '
      'agruparFC
      '
      Me.agruparFC.BackColor = System.Drawing.Color.DodgerBlue
      Me.agruparFC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.agruparFC.Location = New System.Drawing.Point(197, 245)
      Me.agruparFC.Name = "agruparFC"
      Me.agruparFC.Size = New System.Drawing.Size(163, 18)
      Me.agruparFC.TabIndex = 164
      Me.agruparFC.Text = "Agrupar x Factor de Cambio"
      '
      'cmdDiario
      '
      Me.cmdDiario.ForeColor = System.Drawing.Color.Black
      Me.cmdDiario.Location = New System.Drawing.Point(354, 280)
      Me.cmdDiario.Name = "cmdDiario"
      Me.cmdDiario.Size = New System.Drawing.Size(62, 22)
      Me.cmdDiario.TabIndex = 165
      Me.cmdDiario.Text = "Libro Diario"
      Me.cmdDiario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'generarUNO
      '
      Me.generarUNO.BackColor = System.Drawing.Color.DodgerBlue
      Me.generarUNO.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.generarUNO.Location = New System.Drawing.Point(368, 229)
      Me.generarUNO.Name = "generarUNO"
      Me.generarUNO.Size = New System.Drawing.Size(184, 18)
      Me.generarUNO.TabIndex = 166
      Me.generarUNO.Text = "Una Compra = Un Asiento"
      '
      'TextBox8
      '
      Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      Me.TextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
      Me.TextBox8.Location = New System.Drawing.Point(155, 202)
      Me.TextBox8.Name = "TextBox8"
      Me.TextBox8.Size = New System.Drawing.Size(64, 20)
      Me.TextBox8.TabIndex = 167
      Me.TextBox8.Text = "TEXTBOX8"
      '
      'Label16
      '
      Me.Label16.BackColor = System.Drawing.Color.Transparent
      Me.Label16.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label16.ForeColor = System.Drawing.Color.White
      Me.Label16.Location = New System.Drawing.Point(11, 202)
      Me.Label16.Name = "Label16"
      Me.Label16.Size = New System.Drawing.Size(144, 16)
      Me.Label16.TabIndex = 168
      Me.Label16.Text = "Comprobante"
      Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      '
      'Label15
      '
      Me.Label15.BackColor = System.Drawing.Color.Transparent
      Me.Label15.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Label15.ForeColor = System.Drawing.Color.White
      Me.Label15.Location = New System.Drawing.Point(227, 202)
      Me.Label15.Name = "Label15"
      Me.Label15.Size = New System.Drawing.Size(320, 20)
      Me.Label15.TabIndex = 170
      Me.Label15.Text = "Label15"
      Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
      '
      'GeneracionLibroComprasMIvaMCuenta
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.BackColor = System.Drawing.Color.DodgerBlue
      Me.ClientSize = New System.Drawing.Size(562, 312)
      Me.Controls.Add(Me.Label15)
      Me.Controls.Add(Me.TextBox8)
      Me.Controls.Add(Me.TxtMoneda2)
      Me.Controls.Add(Me.TxtMoneda1)
      Me.Controls.Add(Me.TextBox7)
      Me.Controls.Add(Me.TextBox6)
      Me.Controls.Add(Me.TextBox5)
      Me.Controls.Add(Me.TextBox4)
      Me.Controls.Add(Me.TextBox3)
      Me.Controls.Add(Me.TextBox1)
      Me.Controls.Add(Me.TextBox2)
      Me.Controls.Add(Me.WinPopup1)
      Me.Controls.Add(Me.Label16)
      Me.Controls.Add(Me.generarUNO)
      Me.Controls.Add(Me.cmdDiario)
      Me.Controls.Add(Me.agruparFC)
      Me.Controls.Add(Me.agruparM)
      Me.Controls.Add(Me.agruparTC)
      Me.Controls.Add(Me.agruparCC)
      Me.Controls.Add(Me.Label14)
      Me.Controls.Add(Me.Panel2)
      Me.Controls.Add(Me.Panel1)
      Me.Controls.Add(Me.Label13)
      Me.Controls.Add(Me.Label12)
      Me.Controls.Add(Me.Label11)
      Me.Controls.Add(Me.Label10)
      Me.Controls.Add(Me.Label9)
      Me.Controls.Add(Me.Label8)
      Me.Controls.Add(Me.todos)
      Me.Controls.Add(Me.NumericUpDown1)
      Me.Controls.Add(Me.Label7)
      Me.Controls.Add(Me.Label6)
      Me.Controls.Add(Me.Label5)
      Me.Controls.Add(Me.Label4)
      Me.Controls.Add(Me.Label3)
      Me.Controls.Add(Me.Label2)
      Me.Controls.Add(Me.lblTitulo)
      Me.Controls.Add(Me.NumericUpDown2)
      Me.Controls.Add(Me.cmdGenerar)
      Me.Controls.Add(Me.Label1)
      Me.Controls.Add(Me.cmdSalir)
      Me.Controls.Add(Me.imgPie)
      Me.Controls.Add(Me.imgCabeza)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
      Me.Name = "GeneracionLibroComprasMIvaMCuenta"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "GeneracionLibroComprasMIvaMCuenta"
      CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.Panel1.ResumeLayout(False)
      Me.Panel2.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub
End Class
