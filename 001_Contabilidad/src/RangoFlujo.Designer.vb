Partial Class RangoFlujo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Variable del diseñador requerida.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.LabelDCC = New System.Windows.Forms.Label()
        Me.ComboDCC = New System.Windows.Forms.ComboBox()
        Me.LabelHCC = New System.Windows.Forms.Label()
        Me.ComboHCC = New System.Windows.Forms.ComboBox()
        Me.LabelDS = New System.Windows.Forms.Label()
        Me.ComboDS = New System.Windows.Forms.ComboBox()
        Me.LabelHS = New System.Windows.Forms.Label()
        Me.ComboHS = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBoxMon = New System.Windows.Forms.TextBox()
        Me.LabelMon = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBoxFactor = New System.Windows.Forms.TextBox()
        Me.cmdRango = New System.Windows.Forms.Button()
        Me.cmdLimpiar = New System.Windows.Forms.Button()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(8, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(150, 20)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "Modelo"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(160, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(250, 21)
        Me.ComboBox1.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Desde Periodo 1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(160, 48)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Hasta Periodo 1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(160, 72)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Desde Periodo 2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox3
        '
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Location = New System.Drawing.Point(160, 96)
        Me.TextBox3.MaxLength = 10
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(100, 20)
        Me.TextBox3.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(8, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Hasta Periodo 2"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox4.Location = New System.Drawing.Point(160, 120)
        Me.TextBox4.MaxLength = 10
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(100, 20)
        Me.TextBox4.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 20)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Desde Periodo 3"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox5
        '
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox5.Location = New System.Drawing.Point(160, 144)
        Me.TextBox5.MaxLength = 10
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(100, 20)
        Me.TextBox5.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(8, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 20)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Hasta Periodo 3"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox6
        '
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox6.Location = New System.Drawing.Point(160, 168)
        Me.TextBox6.MaxLength = 10
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(100, 20)
        Me.TextBox6.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(8, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 20)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Formulario Nº"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox7
        '
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.Location = New System.Drawing.Point(160, 192)
        Me.TextBox7.MaxLength = 10
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(120, 20)
        Me.TextBox7.TabIndex = 26
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(8, 216)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 20)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Nº de Orden"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox8
        '
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox8.Location = New System.Drawing.Point(160, 216)
        Me.TextBox8.MaxLength = 10
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(120, 20)
        Me.TextBox8.TabIndex = 28
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(8, 240)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 20)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Nombre del Formulario"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox9
        '
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox9.Location = New System.Drawing.Point(160, 240)
        Me.TextBox9.MaxLength = 80
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(120, 20)
        Me.TextBox9.TabIndex = 30
        '
        'LabelDCC
        '
        Me.LabelDCC.BackColor = System.Drawing.Color.Transparent
        Me.LabelDCC.Location = New System.Drawing.Point(8, 264)
        Me.LabelDCC.Name = "LabelDCC"
        Me.LabelDCC.Size = New System.Drawing.Size(150, 20)
        Me.LabelDCC.TabIndex = 31
        Me.LabelDCC.Text = "Desde Centro de Costos"
        Me.LabelDCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboDCC
        '
        Me.ComboDCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDCC.Location = New System.Drawing.Point(160, 264)
        Me.ComboDCC.Name = "ComboDCC"
        Me.ComboDCC.Size = New System.Drawing.Size(200, 21)
        Me.ComboDCC.TabIndex = 32
        '
        'LabelHCC
        '
        Me.LabelHCC.BackColor = System.Drawing.Color.Transparent
        Me.LabelHCC.Location = New System.Drawing.Point(8, 288)
        Me.LabelHCC.Name = "LabelHCC"
        Me.LabelHCC.Size = New System.Drawing.Size(150, 20)
        Me.LabelHCC.TabIndex = 33
        Me.LabelHCC.Text = "Hasta Centro de Costos"
        Me.LabelHCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboHCC
        '
        Me.ComboHCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHCC.Location = New System.Drawing.Point(160, 288)
        Me.ComboHCC.Name = "ComboHCC"
        Me.ComboHCC.Size = New System.Drawing.Size(200, 21)
        Me.ComboHCC.TabIndex = 34
        '
        'LabelDS
        '
        Me.LabelDS.BackColor = System.Drawing.Color.Transparent
        Me.LabelDS.Location = New System.Drawing.Point(8, 312)
        Me.LabelDS.Name = "LabelDS"
        Me.LabelDS.Size = New System.Drawing.Size(150, 20)
        Me.LabelDS.TabIndex = 35
        Me.LabelDS.Text = "Desde Sucursal"
        Me.LabelDS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboDS
        '
        Me.ComboDS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDS.Location = New System.Drawing.Point(160, 312)
        Me.ComboDS.Name = "ComboDS"
        Me.ComboDS.Size = New System.Drawing.Size(200, 21)
        Me.ComboDS.TabIndex = 36
        '
        'LabelHS
        '
        Me.LabelHS.BackColor = System.Drawing.Color.Transparent
        Me.LabelHS.Location = New System.Drawing.Point(8, 336)
        Me.LabelHS.Name = "LabelHS"
        Me.LabelHS.Size = New System.Drawing.Size(150, 20)
        Me.LabelHS.TabIndex = 37
        Me.LabelHS.Text = "Hasta Sucursal"
        Me.LabelHS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboHS
        '
        Me.ComboHS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHS.Location = New System.Drawing.Point(160, 336)
        Me.ComboHS.Name = "ComboHS"
        Me.ComboHS.Size = New System.Drawing.Size(200, 21)
        Me.ComboHS.TabIndex = 38
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(160, 360)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(300, 20)
        Me.CheckBox1.TabIndex = 39
        Me.CheckBox1.Text = "Variación"
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Location = New System.Drawing.Point(160, 384)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(300, 20)
        Me.CheckBox2.TabIndex = 40
        Me.CheckBox2.Text = "Con Columna de Totales"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(8, 408)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 20)
        Me.Label11.TabIndex = 41
        Me.Label11.Text = "Moneda"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxMon
        '
        Me.TextBoxMon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxMon.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBoxMon.Location = New System.Drawing.Point(160, 408)
        Me.TextBoxMon.MaxLength = 5
        Me.TextBoxMon.Name = "TextBoxMon"
        Me.TextBoxMon.Size = New System.Drawing.Size(60, 20)
        Me.TextBoxMon.TabIndex = 42
        '
        'LabelMon
        '
        Me.LabelMon.BackColor = System.Drawing.Color.Transparent
        Me.LabelMon.Location = New System.Drawing.Point(224, 408)
        Me.LabelMon.Name = "LabelMon"
        Me.LabelMon.Size = New System.Drawing.Size(150, 20)
        Me.LabelMon.TabIndex = 43
        Me.LabelMon.Text = ""
        Me.LabelMon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(8, 432)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 20)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "Factor"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBoxFactor
        '
        Me.TextBoxFactor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxFactor.Location = New System.Drawing.Point(160, 432)
        Me.TextBoxFactor.MaxLength = 15
        Me.TextBoxFactor.Name = "TextBoxFactor"
        Me.TextBoxFactor.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxFactor.TabIndex = 45
        '
        'cmdRango
        '
        Me.cmdRango.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRango.BackColor = System.Drawing.Color.Transparent
        Me.cmdRango.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRango.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdRango.Location = New System.Drawing.Point(510, 24)
        Me.cmdRango.Name = "cmdRango"
        Me.cmdRango.Size = New System.Drawing.Size(96, 23)
        Me.cmdRango.TabIndex = 46
        Me.cmdRango.Text = "&Mostrar"
        '
        'cmdLimpiar
        '
        Me.cmdLimpiar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLimpiar.BackColor = System.Drawing.Color.Transparent
        Me.cmdLimpiar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLimpiar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdLimpiar.Location = New System.Drawing.Point(510, 48)
        Me.cmdLimpiar.Name = "cmdLimpiar"
        Me.cmdLimpiar.Size = New System.Drawing.Size(96, 23)
        Me.cmdLimpiar.TabIndex = 47
        Me.cmdLimpiar.Text = "&Limpiar"
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Location = New System.Drawing.Point(607, 483)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 48
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 49
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.Location = New System.Drawing.Point(380, 384)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(224, 96)
        Me.WinPopup1.TabIndex = 50
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'RangoFlujo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(620, 496)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.LabelDCC)
        Me.Controls.Add(Me.ComboDCC)
        Me.Controls.Add(Me.LabelHCC)
        Me.Controls.Add(Me.ComboHCC)
        Me.Controls.Add(Me.LabelDS)
        Me.Controls.Add(Me.ComboDS)
        Me.Controls.Add(Me.LabelHS)
        Me.Controls.Add(Me.ComboHS)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextBoxMon)
        Me.Controls.Add(Me.LabelMon)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TextBoxFactor)
        Me.Controls.Add(Me.cmdRango)
        Me.Controls.Add(Me.cmdLimpiar)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.KeyPreview = True
        Me.Name = "RangoFlujo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resolución 173 - Informes"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDCC As System.Windows.Forms.Label
    Friend WithEvents ComboDCC As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHCC As System.Windows.Forms.Label
    Friend WithEvents ComboHCC As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDS As System.Windows.Forms.Label
    Friend WithEvents ComboDS As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHS As System.Windows.Forms.Label
    Friend WithEvents ComboHS As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBoxMon As System.Windows.Forms.TextBox
    Friend WithEvents LabelMon As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFactor As System.Windows.Forms.TextBox
    Friend WithEvents cmdRango As System.Windows.Forms.Button
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
#End Region
End Class
