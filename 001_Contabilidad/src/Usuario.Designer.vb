Partial Class Usuario
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents txtSelect As System.Windows.Forms.TextBox
    Friend WithEvents txtInsert As System.Windows.Forms.TextBox
    Friend WithEvents txtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents txtDelete As System.Windows.Forms.TextBox
    Friend WithEvents txtImprimir As System.Windows.Forms.TextBox
    Friend WithEvents txtVencidas As System.Windows.Forms.TextBox
    Friend WithEvents txtLimiteCredito As System.Windows.Forms.TextBox
    Friend WithEvents txtDescuentos As System.Windows.Forms.TextBox
    Friend WithEvents txtAnular As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents cmdContrasena As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar1 As System.Windows.Forms.Button
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Zoom2 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents cmdDeshabilitar As System.Windows.Forms.Button
    Friend WithEvents cmdHabilitar As System.Windows.Forms.Button
    Friend WithEvents comboNivel As vbWindowsUI.FlatComboBox
    Friend WithEvents cmdBuscarCodigo As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlatCheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Usuario))
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.cmdBuscarCodigo = New System.Windows.Forms.Button
        Me.cmdUltimo = New System.Windows.Forms.Button
        Me.cmdEliminar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.cmdSiguiente = New System.Windows.Forms.Button
        Me.cmdAnterior = New System.Windows.Forms.Button
        Me.cmdPrimero = New System.Windows.Forms.Button
        Me.cmdModificar = New System.Windows.Forms.Button
        Me.cmdNuevo = New System.Windows.Forms.Button
        Me.cmdGrabar = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cmdDeshabilitar = New System.Windows.Forms.Button
        Me.Zoom2 = New System.Windows.Forms.PictureBox
        Me.cmdGrabar1 = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Linea5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdHabilitar = New System.Windows.Forms.Button
        Me.Linea3 = New System.Windows.Forms.Label
        Me.Linea2 = New System.Windows.Forms.Label
        Me.Linea4 = New System.Windows.Forms.Label
        Me.Linea1 = New System.Windows.Forms.Label
        Me.txtSelect = New System.Windows.Forms.TextBox
        Me.txtInsert = New System.Windows.Forms.TextBox
        Me.txtUpdate = New System.Windows.Forms.TextBox
        Me.txtDelete = New System.Windows.Forms.TextBox
        Me.txtImprimir = New System.Windows.Forms.TextBox
        Me.txtVencidas = New System.Windows.Forms.TextBox
        Me.txtLimiteCredito = New System.Windows.Forms.TextBox
        Me.txtDescuentos = New System.Windows.Forms.TextBox
        Me.txtAnular = New System.Windows.Forms.TextBox
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.cmdContrasena = New System.Windows.Forms.Button
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.comboNivel = New vbWindowsUI.FlatComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.FlatCheckBox2 = New vbWindowsUI.FlatCheckBox
        Me.FlatCheckBox1 = New vbWindowsUI.FlatCheckBox
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(701, 427)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 15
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
        Me.TopLeftColor.TabIndex = 16
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.Location = New System.Drawing.Point(184, 48)
        Me.TextBox3.MaxLength = 20
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.PasswordChar = Microsoft.VisualBasic.ChrW(42)
        Me.TextBox3.Size = New System.Drawing.Size(152, 20)
        Me.TextBox3.TabIndex = 2
        Me.TextBox3.Text = "TEXTBOX3"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(184, 24)
        Me.TextBox2.MaxLength = 60
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(312, 20)
        Me.TextBox2.TabIndex = 1
        Me.TextBox2.Text = "TextBox2"
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(392, 120)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = "TextBox1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 20)
        Me.Label2.TabIndex = 93
        Me.Label2.Text = "Password"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 20)
        Me.Label1.TabIndex = 92
        Me.Label1.Text = "Descripción del Usuario"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(466, 324)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 91
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'cmdBuscarCodigo
        '
        Me.cmdBuscarCodigo.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdBuscarCodigo.BackColor = System.Drawing.Color.Transparent
        Me.cmdBuscarCodigo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBuscarCodigo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdBuscarCodigo.Location = New System.Drawing.Point(600, 120)
        Me.cmdBuscarCodigo.Name = "cmdBuscarCodigo"
        Me.cmdBuscarCodigo.Size = New System.Drawing.Size(96, 23)
        Me.cmdBuscarCodigo.TabIndex = 14
        Me.cmdBuscarCodigo.Text = "Buscar"
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdUltimo.BackColor = System.Drawing.Color.Transparent
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUltimo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdUltimo.Location = New System.Drawing.Point(600, 96)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Size = New System.Drawing.Size(96, 23)
        Me.cmdUltimo.TabIndex = 13
        Me.cmdUltimo.Text = "Ultimo"
        '
        'cmdEliminar
        '
        Me.cmdEliminar.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdEliminar.BackColor = System.Drawing.Color.Transparent
        Me.cmdEliminar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEliminar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdEliminar.Location = New System.Drawing.Point(505, 120)
        Me.cmdEliminar.Name = "cmdEliminar"
        Me.cmdEliminar.Size = New System.Drawing.Size(96, 23)
        Me.cmdEliminar.TabIndex = 9
        Me.cmdEliminar.Text = "Eliminar"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdCancelar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdCancelar.Location = New System.Drawing.Point(505, 96)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancelar.TabIndex = 8
        Me.cmdCancelar.Text = "Cancelar"
        '
        'cmdSiguiente
        '
        Me.cmdSiguiente.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdSiguiente.BackColor = System.Drawing.Color.Transparent
        Me.cmdSiguiente.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSiguiente.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdSiguiente.Location = New System.Drawing.Point(600, 72)
        Me.cmdSiguiente.Name = "cmdSiguiente"
        Me.cmdSiguiente.Size = New System.Drawing.Size(96, 23)
        Me.cmdSiguiente.TabIndex = 12
        Me.cmdSiguiente.Text = "Siguiente"
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdAnterior.BackColor = System.Drawing.Color.Transparent
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAnterior.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAnterior.Location = New System.Drawing.Point(600, 48)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(96, 23)
        Me.cmdAnterior.TabIndex = 11
        Me.cmdAnterior.Text = "Anterior"
        '
        'cmdPrimero
        '
        Me.cmdPrimero.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdPrimero.BackColor = System.Drawing.Color.Transparent
        Me.cmdPrimero.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPrimero.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdPrimero.Location = New System.Drawing.Point(600, 24)
        Me.cmdPrimero.Name = "cmdPrimero"
        Me.cmdPrimero.Size = New System.Drawing.Size(96, 23)
        Me.cmdPrimero.TabIndex = 10
        Me.cmdPrimero.Text = "Primero"
        '
        'cmdModificar
        '
        Me.cmdModificar.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdModificar.BackColor = System.Drawing.Color.Transparent
        Me.cmdModificar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdModificar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdModificar.Location = New System.Drawing.Point(505, 48)
        Me.cmdModificar.Name = "cmdModificar"
        Me.cmdModificar.Size = New System.Drawing.Size(96, 23)
        Me.cmdModificar.TabIndex = 6
        Me.cmdModificar.Text = "Modificar"
        '
        'cmdNuevo
        '
        Me.cmdNuevo.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdNuevo.BackColor = System.Drawing.Color.Transparent
        Me.cmdNuevo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNuevo.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdNuevo.Location = New System.Drawing.Point(505, 24)
        Me.cmdNuevo.Name = "cmdNuevo"
        Me.cmdNuevo.Size = New System.Drawing.Size(96, 23)
        Me.cmdNuevo.TabIndex = 5
        Me.cmdNuevo.Text = "&Nuevo"
        '
        'cmdGrabar
        '
        Me.cmdGrabar.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdGrabar.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdGrabar.Location = New System.Drawing.Point(505, 72)
        Me.cmdGrabar.Name = "cmdGrabar"
        Me.cmdGrabar.Size = New System.Drawing.Size(96, 23)
        Me.cmdGrabar.TabIndex = 7
        Me.cmdGrabar.Text = " Grabar"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 20)
        Me.Label3.TabIndex = 95
        Me.Label3.Text = "Password Otra vez"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 20)
        Me.Label4.TabIndex = 96
        Me.Label4.Text = "Nivel"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.Location = New System.Drawing.Point(184, 72)
        Me.TextBox4.MaxLength = 20
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.PasswordChar = Microsoft.VisualBasic.ChrW(42)
        Me.TextBox4.Size = New System.Drawing.Size(152, 20)
        Me.TextBox4.TabIndex = 3
        Me.TextBox4.Text = "TEXTBOX4"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(8, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(32, 19)
        Me.Button1.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button2.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(39, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 19)
        Me.Button2.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(7, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 20)
        Me.Label5.TabIndex = 101
        Me.Label5.Text = "Num Sistemas"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(7, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(112, 20)
        Me.Label6.TabIndex = 102
        Me.Label6.Text = "Des Sistemas"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Location = New System.Drawing.Point(128, 33)
        Me.TextBox5.MaxLength = 5
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(128, 20)
        Me.TextBox5.TabIndex = 1
        Me.TextBox5.Text = "TextBox5"
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.Location = New System.Drawing.Point(128, 57)
        Me.TextBox6.MaxLength = 60
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(286, 20)
        Me.TextBox6.TabIndex = 2
        Me.TextBox6.Text = "TextBox6"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.cmdDeshabilitar)
        Me.GroupBox1.Controls.Add(Me.Zoom2)
        Me.GroupBox1.Controls.Add(Me.cmdGrabar1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.CheckBox9)
        Me.GroupBox1.Controls.Add(Me.CheckBox8)
        Me.GroupBox1.Controls.Add(Me.CheckBox7)
        Me.GroupBox1.Controls.Add(Me.CheckBox6)
        Me.GroupBox1.Controls.Add(Me.CheckBox5)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Linea5)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.cmdHabilitar)
        Me.GroupBox1.Location = New System.Drawing.Point(64, 152)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(584, 272)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        '
        'cmdDeshabilitar
        '
        Me.cmdDeshabilitar.BackColor = System.Drawing.Color.Transparent
        Me.cmdDeshabilitar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDeshabilitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeshabilitar.ForeColor = System.Drawing.Color.SaddleBrown
        Me.cmdDeshabilitar.Location = New System.Drawing.Point(296, 88)
        Me.cmdDeshabilitar.Name = "cmdDeshabilitar"
        Me.cmdDeshabilitar.Size = New System.Drawing.Size(256, 20)
        Me.cmdDeshabilitar.TabIndex = 413
        Me.cmdDeshabilitar.Text = "&Deshabilitar Sistema a Usuario"
        '
        'Zoom2
        '
        Me.Zoom2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.Zoom2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Zoom2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Zoom2.Image = CType(resources.GetObject("Zoom2.Image"), System.Drawing.Image)
        Me.Zoom2.Location = New System.Drawing.Point(544, 176)
        Me.Zoom2.Name = "Zoom2"
        Me.Zoom2.Size = New System.Drawing.Size(32, 32)
        Me.Zoom2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Zoom2.TabIndex = 412
        Me.Zoom2.TabStop = False
        '
        'cmdGrabar1
        '
        Me.cmdGrabar1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdGrabar1.BackColor = System.Drawing.Color.Transparent
        Me.cmdGrabar1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrabar1.Image = CType(resources.GetObject("cmdGrabar1.Image"), System.Drawing.Image)
        Me.cmdGrabar1.Location = New System.Drawing.Point(544, 136)
        Me.cmdGrabar1.Name = "cmdGrabar1"
        Me.cmdGrabar1.Size = New System.Drawing.Size(32, 32)
        Me.cmdGrabar1.TabIndex = 14
        Me.cmdGrabar1.Tag = ""
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(128, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(328, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button4.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(39, 128)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(32, 19)
        Me.Button4.TabIndex = 17
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Transparent
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button3.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(8, 128)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 19)
        Me.Button3.TabIndex = 16
        '
        'CheckBox9
        '
        Me.CheckBox9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox9.Location = New System.Drawing.Point(8, 208)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(128, 16)
        Me.CheckBox9.TabIndex = 15
        Me.CheckBox9.Text = "Anular"
        '
        'CheckBox8
        '
        Me.CheckBox8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox8.Location = New System.Drawing.Point(392, 184)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(128, 16)
        Me.CheckBox8.TabIndex = 14
        Me.CheckBox8.Text = "Descuentos"
        '
        'CheckBox7
        '
        Me.CheckBox7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox7.Location = New System.Drawing.Point(248, 184)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(136, 16)
        Me.CheckBox7.TabIndex = 13
        Me.CheckBox7.Text = "Límite de Crédito"
        '
        'CheckBox6
        '
        Me.CheckBox6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox6.Location = New System.Drawing.Point(120, 184)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox6.TabIndex = 12
        Me.CheckBox6.Text = "Vencidas"
        '
        'CheckBox5
        '
        Me.CheckBox5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox5.Location = New System.Drawing.Point(8, 184)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(104, 16)
        Me.CheckBox5.TabIndex = 11
        Me.CheckBox5.Text = "Imprimir"
        '
        'CheckBox4
        '
        Me.CheckBox4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox4.Location = New System.Drawing.Point(392, 160)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(128, 16)
        Me.CheckBox4.TabIndex = 10
        Me.CheckBox4.Text = "Eliminar/Delete"
        '
        'CheckBox3
        '
        Me.CheckBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox3.Location = New System.Drawing.Point(248, 160)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(136, 16)
        Me.CheckBox3.TabIndex = 9
        Me.CheckBox3.Text = "Modificar/Update"
        '
        'CheckBox2
        '
        Me.CheckBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox2.Location = New System.Drawing.Point(120, 160)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox2.TabIndex = 8
        Me.CheckBox2.Text = "Nuevo/Insert"
        '
        'CheckBox1
        '
        Me.CheckBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox1.Location = New System.Drawing.Point(8, 160)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(104, 16)
        Me.CheckBox1.TabIndex = 7
        Me.CheckBox1.Text = "Buscar/Select"
        '
        'Linea5
        '
        Me.Linea5.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Linea5.BackColor = System.Drawing.Color.SteelBlue
        Me.Linea5.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Linea5.Location = New System.Drawing.Point(0, 120)
        Me.Linea5.Name = "Linea5"
        Me.Linea5.Size = New System.Drawing.Size(584, 2)
        Me.Linea5.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(128, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(328, 16)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Descripción del Módulo"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdHabilitar
        '
        Me.cmdHabilitar.BackColor = System.Drawing.Color.Transparent
        Me.cmdHabilitar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdHabilitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHabilitar.ForeColor = System.Drawing.Color.Black
        Me.cmdHabilitar.Location = New System.Drawing.Point(24, 88)
        Me.cmdHabilitar.Name = "cmdHabilitar"
        Me.cmdHabilitar.Size = New System.Drawing.Size(240, 20)
        Me.cmdHabilitar.TabIndex = 130
        Me.cmdHabilitar.Text = "&Habilitar Sistema a Usuario"
        '
        'Linea3
        '
        Me.Linea3.BackColor = System.Drawing.Color.SteelBlue
        Me.Linea3.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Linea3.Location = New System.Drawing.Point(63, 423)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(584, 3)
        Me.Linea3.TabIndex = 112
        '
        'Linea2
        '
        Me.Linea2.BackColor = System.Drawing.Color.SteelBlue
        Me.Linea2.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Linea2.Location = New System.Drawing.Point(646, 157)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(3, 269)
        Me.Linea2.TabIndex = 113
        '
        'Linea4
        '
        Me.Linea4.BackColor = System.Drawing.Color.SteelBlue
        Me.Linea4.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Linea4.Location = New System.Drawing.Point(63, 158)
        Me.Linea4.Name = "Linea4"
        Me.Linea4.Size = New System.Drawing.Size(3, 266)
        Me.Linea4.TabIndex = 114
        '
        'Linea1
        '
        Me.Linea1.BackColor = System.Drawing.Color.SteelBlue
        Me.Linea1.ForeColor = System.Drawing.Color.PaleTurquoise
        Me.Linea1.Location = New System.Drawing.Point(63, 156)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(584, 3)
        Me.Linea1.TabIndex = 17
        '
        'txtSelect
        '
        Me.txtSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSelect.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtSelect.Location = New System.Drawing.Point(656, 200)
        Me.txtSelect.MaxLength = 5
        Me.txtSelect.Name = "txtSelect"
        Me.txtSelect.Size = New System.Drawing.Size(48, 20)
        Me.txtSelect.TabIndex = 116
        Me.txtSelect.Text = "txtselect"
        '
        'txtInsert
        '
        Me.txtInsert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInsert.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtInsert.Location = New System.Drawing.Point(656, 224)
        Me.txtInsert.MaxLength = 5
        Me.txtInsert.Name = "txtInsert"
        Me.txtInsert.Size = New System.Drawing.Size(48, 20)
        Me.txtInsert.TabIndex = 117
        Me.txtInsert.Text = "txtinsert"
        '
        'txtUpdate
        '
        Me.txtUpdate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtUpdate.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtUpdate.Location = New System.Drawing.Point(656, 248)
        Me.txtUpdate.MaxLength = 5
        Me.txtUpdate.Name = "txtUpdate"
        Me.txtUpdate.Size = New System.Drawing.Size(48, 20)
        Me.txtUpdate.TabIndex = 118
        Me.txtUpdate.Text = "txtupdate"
        '
        'txtDelete
        '
        Me.txtDelete.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDelete.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtDelete.Location = New System.Drawing.Point(656, 272)
        Me.txtDelete.MaxLength = 5
        Me.txtDelete.Name = "txtDelete"
        Me.txtDelete.Size = New System.Drawing.Size(48, 20)
        Me.txtDelete.TabIndex = 119
        Me.txtDelete.Text = "txtdelete"
        '
        'txtImprimir
        '
        Me.txtImprimir.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtImprimir.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtImprimir.Location = New System.Drawing.Point(656, 296)
        Me.txtImprimir.MaxLength = 5
        Me.txtImprimir.Name = "txtImprimir"
        Me.txtImprimir.Size = New System.Drawing.Size(48, 20)
        Me.txtImprimir.TabIndex = 120
        Me.txtImprimir.Text = "txtimprimir"
        '
        'txtVencidas
        '
        Me.txtVencidas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVencidas.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtVencidas.Location = New System.Drawing.Point(656, 320)
        Me.txtVencidas.MaxLength = 5
        Me.txtVencidas.Name = "txtVencidas"
        Me.txtVencidas.Size = New System.Drawing.Size(48, 20)
        Me.txtVencidas.TabIndex = 121
        Me.txtVencidas.Text = "txtvencidas"
        '
        'txtLimiteCredito
        '
        Me.txtLimiteCredito.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLimiteCredito.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtLimiteCredito.Location = New System.Drawing.Point(656, 344)
        Me.txtLimiteCredito.MaxLength = 5
        Me.txtLimiteCredito.Name = "txtLimiteCredito"
        Me.txtLimiteCredito.Size = New System.Drawing.Size(48, 20)
        Me.txtLimiteCredito.TabIndex = 122
        Me.txtLimiteCredito.Text = "txtlimitecredito"
        '
        'txtDescuentos
        '
        Me.txtDescuentos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescuentos.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtDescuentos.Location = New System.Drawing.Point(656, 368)
        Me.txtDescuentos.MaxLength = 5
        Me.txtDescuentos.Name = "txtDescuentos"
        Me.txtDescuentos.Size = New System.Drawing.Size(48, 20)
        Me.txtDescuentos.TabIndex = 123
        Me.txtDescuentos.Text = "txtdescuentos"
        '
        'txtAnular
        '
        Me.txtAnular.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAnular.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.txtAnular.Location = New System.Drawing.Point(656, 392)
        Me.txtAnular.MaxLength = 5
        Me.txtAnular.Name = "txtAnular"
        Me.txtAnular.Size = New System.Drawing.Size(48, 20)
        Me.txtAnular.TabIndex = 124
        Me.txtAnular.Text = "txtanular"
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.Location = New System.Drawing.Point(392, 72)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.TabIndex = 125
        Me.TextBox7.Text = "TEXTBOX7"
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.Location = New System.Drawing.Point(392, 96)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.TabIndex = 126
        Me.TextBox8.Text = "TextBox8"
        '
        'cmdContrasena
        '
        Me.cmdContrasena.BackColor = System.Drawing.Color.Transparent
        Me.cmdContrasena.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdContrasena.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdContrasena.Location = New System.Drawing.Point(344, 48)
        Me.cmdContrasena.Name = "cmdContrasena"
        Me.cmdContrasena.Size = New System.Drawing.Size(152, 20)
        Me.cmdContrasena.TabIndex = 127
        Me.cmdContrasena.Text = "&Ver Contraseña"
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.Location = New System.Drawing.Point(620, 152)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(72, 20)
        Me.TextBox9.TabIndex = 128
        Me.TextBox9.Text = "TextBox9"
        '
        'TextBox10
        '
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox10.Location = New System.Drawing.Point(256, 128)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(96, 20)
        Me.TextBox10.TabIndex = 129
        Me.TextBox10.Text = ""
        '
        'comboNivel
        '
        Me.comboNivel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNivel.Location = New System.Drawing.Point(184, 96)
        Me.comboNivel.Name = "comboNivel"
        Me.comboNivel.Size = New System.Drawing.Size(152, 21)
        Me.comboNivel.TabIndex = 130
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.FlatCheckBox2)
        Me.Panel1.Controls.Add(Me.FlatCheckBox1)
        Me.Panel1.Location = New System.Drawing.Point(384, 216)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(136, 48)
        Me.Panel1.TabIndex = 417
        '
        'FlatCheckBox2
        '
        Me.FlatCheckBox2.Location = New System.Drawing.Point(8, 28)
        Me.FlatCheckBox2.Name = "FlatCheckBox2"
        Me.FlatCheckBox2.Size = New System.Drawing.Size(120, 16)
        Me.FlatCheckBox2.TabIndex = 418
        Me.FlatCheckBox2.Text = "Desmarcar todos"
        '
        'FlatCheckBox1
        '
        Me.FlatCheckBox1.Location = New System.Drawing.Point(8, 4)
        Me.FlatCheckBox1.Name = "FlatCheckBox1"
        Me.FlatCheckBox1.Size = New System.Drawing.Size(120, 16)
        Me.FlatCheckBox1.TabIndex = 417
        Me.FlatCheckBox1.Text = "Marcar todos"
        '
        'Usuario
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(712, 438)
        Me.Controls.Add(Me.comboNivel)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea4)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cmdContrasena)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdBuscarCodigo)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdEliminar)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdSiguiente)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdPrimero)
        Me.Controls.Add(Me.cmdModificar)
        Me.Controls.Add(Me.cmdNuevo)
        Me.Controls.Add(Me.cmdGrabar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.txtAnular)
        Me.Controls.Add(Me.txtDescuentos)
        Me.Controls.Add(Me.txtLimiteCredito)
        Me.Controls.Add(Me.txtVencidas)
        Me.Controls.Add(Me.txtImprimir)
        Me.Controls.Add(Me.txtDelete)
        Me.Controls.Add(Me.txtUpdate)
        Me.Controls.Add(Me.txtInsert)
        Me.Controls.Add(Me.txtSelect)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Usuario"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usuario"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
