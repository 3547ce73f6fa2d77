Partial Class RangoActivoFijo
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.LabelDCC = New System.Windows.Forms.Label()
        Me.ComboDCC = New System.Windows.Forms.ComboBox()
        Me.LabelHCC = New System.Windows.Forms.Label()
        Me.ComboHCC = New System.Windows.Forms.ComboBox()
        Me.LabelDS = New System.Windows.Forms.Label()
        Me.ComboDS = New System.Windows.Forms.ComboBox()
        Me.LabelHS = New System.Windows.Forms.Label()
        Me.ComboHS = New System.Windows.Forms.ComboBox()
        Me.cmdRango = New System.Windows.Forms.Button()
        Me.cmdLimpiar = New System.Windows.Forms.Button()
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker()
        Me.WinPopup1 = New WinPopup.WinPopup()
        Me.Tool1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Fecha Desde"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(160, 24)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(100, 20)
        Me.TextBox1.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Fecha Hasta"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(160, 48)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 14
        '
        'LabelDCC
        '
        Me.LabelDCC.BackColor = System.Drawing.Color.Transparent
        Me.LabelDCC.Location = New System.Drawing.Point(8, 72)
        Me.LabelDCC.Name = "LabelDCC"
        Me.LabelDCC.Size = New System.Drawing.Size(150, 20)
        Me.LabelDCC.TabIndex = 15
        Me.LabelDCC.Text = "Desde Centro de Costos"
        Me.LabelDCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboDCC
        '
        Me.ComboDCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDCC.Location = New System.Drawing.Point(160, 72)
        Me.ComboDCC.Name = "ComboDCC"
        Me.ComboDCC.Size = New System.Drawing.Size(200, 21)
        Me.ComboDCC.TabIndex = 16
        '
        'LabelHCC
        '
        Me.LabelHCC.BackColor = System.Drawing.Color.Transparent
        Me.LabelHCC.Location = New System.Drawing.Point(8, 96)
        Me.LabelHCC.Name = "LabelHCC"
        Me.LabelHCC.Size = New System.Drawing.Size(150, 20)
        Me.LabelHCC.TabIndex = 17
        Me.LabelHCC.Text = "Hasta Centro de Costos"
        Me.LabelHCC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboHCC
        '
        Me.ComboHCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHCC.Location = New System.Drawing.Point(160, 96)
        Me.ComboHCC.Name = "ComboHCC"
        Me.ComboHCC.Size = New System.Drawing.Size(200, 21)
        Me.ComboHCC.TabIndex = 18
        '
        'LabelDS
        '
        Me.LabelDS.BackColor = System.Drawing.Color.Transparent
        Me.LabelDS.Location = New System.Drawing.Point(8, 120)
        Me.LabelDS.Name = "LabelDS"
        Me.LabelDS.Size = New System.Drawing.Size(150, 20)
        Me.LabelDS.TabIndex = 19
        Me.LabelDS.Text = "Desde Sucursal"
        Me.LabelDS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboDS
        '
        Me.ComboDS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDS.Location = New System.Drawing.Point(160, 120)
        Me.ComboDS.Name = "ComboDS"
        Me.ComboDS.Size = New System.Drawing.Size(200, 21)
        Me.ComboDS.TabIndex = 20
        '
        'LabelHS
        '
        Me.LabelHS.BackColor = System.Drawing.Color.Transparent
        Me.LabelHS.Location = New System.Drawing.Point(8, 144)
        Me.LabelHS.Name = "LabelHS"
        Me.LabelHS.Size = New System.Drawing.Size(150, 20)
        Me.LabelHS.TabIndex = 21
        Me.LabelHS.Text = "Hasta Sucursal"
        Me.LabelHS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboHS
        '
        Me.ComboHS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHS.Location = New System.Drawing.Point(160, 144)
        Me.ComboHS.Name = "ComboHS"
        Me.ComboHS.Size = New System.Drawing.Size(200, 21)
        Me.ComboHS.TabIndex = 22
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
        Me.cmdRango.TabIndex = 23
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
        Me.cmdLimpiar.TabIndex = 24
        Me.cmdLimpiar.Text = "&Limpiar"
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.SystemColors.Control
        Me.BottomRightColor.Location = New System.Drawing.Point(607, 195)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 25
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.SystemColors.Control
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 26
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.Location = New System.Drawing.Point(380, 96)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(224, 96)
        Me.WinPopup1.TabIndex = 27
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'RangoActivoFijo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(620, 208)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.LabelDCC)
        Me.Controls.Add(Me.ComboDCC)
        Me.Controls.Add(Me.LabelHCC)
        Me.Controls.Add(Me.ComboHCC)
        Me.Controls.Add(Me.LabelDS)
        Me.Controls.Add(Me.ComboDS)
        Me.Controls.Add(Me.LabelHS)
        Me.Controls.Add(Me.ComboHS)
        Me.Controls.Add(Me.cmdRango)
        Me.Controls.Add(Me.cmdLimpiar)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.KeyPreview = True
        Me.Name = "RangoActivoFijo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activo Fijo"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelDCC As System.Windows.Forms.Label
    Friend WithEvents ComboDCC As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHCC As System.Windows.Forms.Label
    Friend WithEvents ComboHCC As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDS As System.Windows.Forms.Label
    Friend WithEvents ComboDS As System.Windows.Forms.ComboBox
    Friend WithEvents LabelHS As System.Windows.Forms.Label
    Friend WithEvents ComboHS As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRango As System.Windows.Forms.Button
    Friend WithEvents cmdLimpiar As System.Windows.Forms.Button
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
#End Region
End Class
