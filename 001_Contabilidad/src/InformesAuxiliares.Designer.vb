<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InformesAuxiliares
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancelar As System.Windows.Forms.Label
    Friend WithEvents imgPie As System.Windows.Forms.PictureBox
    Friend WithEvents imgCabeza As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdFormulario As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdLibro As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ropVentas As vbWindowsUI.FlatRadioButton
    Friend WithEvents ropCompras As vbWindowsUI.FlatRadioButton
    Friend WithEvents ropMayor As vbWindowsUI.FlatRadioButton
    Friend WithEvents ropDiario As vbWindowsUI.FlatRadioButton
    Friend WithEvents ropVertical As vbWindowsUI.FlatRadioButton
    Friend WithEvents ropHorizontal As vbWindowsUI.FlatRadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlatRadioButton1 As vbWindowsUI.FlatRadioButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InformesAuxiliares))
        Me.cmdLibro = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdCancelar = New System.Windows.Forms.Label
        Me.imgPie = New System.Windows.Forms.PictureBox
        Me.imgCabeza = New System.Windows.Forms.PictureBox
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.cmdFormulario = New System.Windows.Forms.Label
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ropVentas = New vbWindowsUI.FlatRadioButton
        Me.ropCompras = New vbWindowsUI.FlatRadioButton
        Me.ropMayor = New vbWindowsUI.FlatRadioButton
        Me.ropDiario = New vbWindowsUI.FlatRadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ropVertical = New vbWindowsUI.FlatRadioButton
        Me.ropHorizontal = New vbWindowsUI.FlatRadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.FlatRadioButton1 = New vbWindowsUI.FlatRadioButton
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdLibro
        '
        Me.cmdLibro.ForeColor = System.Drawing.Color.Black
        Me.cmdLibro.Image = CType(resources.GetObject("cmdLibro.Image"), System.Drawing.Image)
        Me.cmdLibro.Location = New System.Drawing.Point(352, 144)
        Me.cmdLibro.Name = "cmdLibro"
        Me.cmdLibro.Size = New System.Drawing.Size(62, 22)
        Me.cmdLibro.TabIndex = 9
        Me.cmdLibro.Text = "Mostrar"
        Me.cmdLibro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(496, 48)
        Me.Label1.TabIndex = 104
        Me.Label1.Text = "Formulario de Comunicación de Uso o De Actualización de Medios Computarizados Para la Registración Contable"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCancelar
        '
        Me.cmdCancelar.ForeColor = System.Drawing.Color.Black
        Me.cmdCancelar.Image = CType(resources.GetObject("cmdCancelar.Image"), System.Drawing.Image)
        Me.cmdCancelar.Location = New System.Drawing.Point(478, 280)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(62, 22)
        Me.cmdCancelar.TabIndex = 103
        Me.cmdCancelar.Text = "Salir"
        Me.cmdCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'imgPie
        '
        Me.imgPie.Image = CType(resources.GetObject("imgPie.Image"), System.Drawing.Image)
        Me.imgPie.Location = New System.Drawing.Point(-6, 270)
        Me.imgPie.Name = "imgPie"
        Me.imgPie.Size = New System.Drawing.Size(585, 42)
        Me.imgPie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgPie.TabIndex = 102
        Me.imgPie.TabStop = False
        '
        'imgCabeza
        '
        Me.imgCabeza.Image = CType(resources.GetObject("imgCabeza.Image"), System.Drawing.Image)
        Me.imgCabeza.Location = New System.Drawing.Point(-8, 0)
        Me.imgCabeza.Name = "imgCabeza"
        Me.imgCabeza.Size = New System.Drawing.Size(580, 31)
        Me.imgCabeza.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgCabeza.TabIndex = 100
        Me.imgCabeza.TabStop = False
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.Transparent
        Me.lblTitulo.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Image = CType(resources.GetObject("lblTitulo.Image"), System.Drawing.Image)
        Me.lblTitulo.Location = New System.Drawing.Point(168, 8)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(232, 23)
        Me.lblTitulo.TabIndex = 110
        Me.lblTitulo.Text = "Impresión de Complementos Contables"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(328, 192)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 111
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'cmdFormulario
        '
        Me.cmdFormulario.ForeColor = System.Drawing.Color.Black
        Me.cmdFormulario.Image = CType(resources.GetObject("cmdFormulario.Image"), System.Drawing.Image)
        Me.cmdFormulario.Location = New System.Drawing.Point(352, 88)
        Me.cmdFormulario.Name = "cmdFormulario"
        Me.cmdFormulario.Size = New System.Drawing.Size(64, 22)
        Me.cmdFormulario.TabIndex = 0
        Me.cmdFormulario.Text = "Mostrar"
        Me.cmdFormulario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown2.Location = New System.Drawing.Point(120, 168)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(104, 20)
        Me.NumericUpDown2.TabIndex = 3
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label6.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(8, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 121
        Me.Label6.Text = "Nº de Páginas"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(120, 144)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(104, 20)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Text = "TextBox2"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label7.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(8, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 17)
        Me.Label7.TabIndex = 120
        Me.Label7.Text = "Nº inicial"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ropVentas
        '
        Me.ropVentas.BackColor = System.Drawing.Color.DodgerBlue
        Me.ropVentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ropVentas.ForeColor = System.Drawing.Color.White
        Me.ropVentas.Location = New System.Drawing.Point(232, 216)
        Me.ropVentas.Name = "ropVentas"
        Me.ropVentas.Size = New System.Drawing.Size(120, 24)
        Me.ropVentas.TabIndex = 7
        Me.ropVentas.Text = "L. &Ventas"
        '
        'ropCompras
        '
        Me.ropCompras.BackColor = System.Drawing.Color.DodgerBlue
        Me.ropCompras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ropCompras.ForeColor = System.Drawing.Color.White
        Me.ropCompras.Location = New System.Drawing.Point(232, 192)
        Me.ropCompras.Name = "ropCompras"
        Me.ropCompras.Size = New System.Drawing.Size(120, 24)
        Me.ropCompras.TabIndex = 6
        Me.ropCompras.Text = "L. &Compras"
        '
        'ropMayor
        '
        Me.ropMayor.BackColor = System.Drawing.Color.DodgerBlue
        Me.ropMayor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ropMayor.ForeColor = System.Drawing.Color.White
        Me.ropMayor.Location = New System.Drawing.Point(232, 168)
        Me.ropMayor.Name = "ropMayor"
        Me.ropMayor.Size = New System.Drawing.Size(120, 24)
        Me.ropMayor.TabIndex = 5
        Me.ropMayor.Text = "L. &Mayor"
        '
        'ropDiario
        '
        Me.ropDiario.BackColor = System.Drawing.Color.DodgerBlue
        Me.ropDiario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ropDiario.ForeColor = System.Drawing.Color.White
        Me.ropDiario.Location = New System.Drawing.Point(232, 144)
        Me.ropDiario.Name = "ropDiario"
        Me.ropDiario.Size = New System.Drawing.Size(120, 24)
        Me.ropDiario.TabIndex = 4
        Me.ropDiario.Text = "L. &Diario"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.DodgerBlue
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(8, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 17)
        Me.Label2.TabIndex = 127
        Me.Label2.Text = "Nº inicial"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(120, 120)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(376, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "TextBox1"
        '
        'ropVertical
        '
        Me.ropVertical.BackColor = System.Drawing.Color.DodgerBlue
        Me.ropVertical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ropVertical.ForeColor = System.Drawing.Color.White
        Me.ropVertical.Location = New System.Drawing.Point(8, 8)
        Me.ropVertical.Name = "ropVertical"
        Me.ropVertical.Size = New System.Drawing.Size(72, 20)
        Me.ropVertical.TabIndex = 128
        Me.ropVertical.Text = "Vertical"
        '
        'ropHorizontal
        '
        Me.ropHorizontal.BackColor = System.Drawing.Color.DodgerBlue
        Me.ropHorizontal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ropHorizontal.ForeColor = System.Drawing.Color.White
        Me.ropHorizontal.Location = New System.Drawing.Point(80, 8)
        Me.ropHorizontal.Name = "ropHorizontal"
        Me.ropHorizontal.Size = New System.Drawing.Size(80, 20)
        Me.ropHorizontal.TabIndex = 129
        Me.ropHorizontal.Text = "Horizontal"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ropVertical)
        Me.Panel1.Controls.Add(Me.ropHorizontal)
        Me.Panel1.Location = New System.Drawing.Point(56, 200)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(168, 32)
        Me.Panel1.TabIndex = 130
        '
        'FlatRadioButton1
        '
        Me.FlatRadioButton1.BackColor = System.Drawing.Color.DodgerBlue
        Me.FlatRadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlatRadioButton1.ForeColor = System.Drawing.Color.White
        Me.FlatRadioButton1.Location = New System.Drawing.Point(232, 240)
        Me.FlatRadioButton1.Name = "FlatRadioButton1"
        Me.FlatRadioButton1.Size = New System.Drawing.Size(120, 24)
        Me.FlatRadioButton1.TabIndex = 8
        Me.FlatRadioButton1.Text = "L. &Inventario"
        '
        'InformesAuxiliares
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.DodgerBlue
        Me.ClientSize = New System.Drawing.Size(562, 314)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.FlatRadioButton1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ropDiario)
        Me.Controls.Add(Me.ropMayor)
        Me.Controls.Add(Me.ropCompras)
        Me.Controls.Add(Me.ropVentas)
        Me.Controls.Add(Me.imgPie)
        Me.Controls.Add(Me.imgCabeza)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdLibro)
        Me.Controls.Add(Me.cmdFormulario)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "InformesAuxiliares"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "InformesAuxiliares"
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
