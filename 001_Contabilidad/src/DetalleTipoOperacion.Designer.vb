<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetalleTipoOperacion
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

    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents CmdNuevo1 As cmdNuevo.cmdNuevo
    Friend WithEvents CmdBorrar1 As cmdBorrar.cmdBorrar
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents CmdDeshacer1 As cmdDeshacer.cmdDeshacer
    Friend WithEvents LineaV1 As System.Windows.Forms.Label
    Friend WithEvents LineaV2 As System.Windows.Forms.Label
    Friend WithEvents LineaV3 As System.Windows.Forms.Label
    Friend WithEvents LineaV4 As System.Windows.Forms.Label
    Friend WithEvents LineaV5 As System.Windows.Forms.Label
    Friend WithEvents LineaV6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmdBuscar1 As cmdBuscar.cmdBuscar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents AALinea As System.Windows.Forms.Label
    Friend WithEvents AALinea2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DetalleTipoOperacion))
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.CmdNuevo1 = New cmdNuevo.cmdNuevo(Me.components)
        Me.CmdBorrar1 = New cmdBorrar.cmdBorrar(Me.components)
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TxtMoneda1 = New TxtMoneda.TxtMoneda(Me.components)
        Me.CmdDeshacer1 = New cmdDeshacer.cmdDeshacer(Me.components)
        Me.LineaV1 = New System.Windows.Forms.Label
        Me.LineaV2 = New System.Windows.Forms.Label
        Me.LineaV3 = New System.Windows.Forms.Label
        Me.LineaV4 = New System.Windows.Forms.Label
        Me.LineaV5 = New System.Windows.Forms.Label
        Me.LineaV6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CmdBuscar1 = New cmdBuscar.cmdBuscar(Me.components)
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.AALinea = New System.Windows.Forms.Label
        Me.AALinea2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtMoneda2 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda3 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda4 = New TxtMoneda.TxtMoneda(Me.components)
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtMoneda5 = New TxtMoneda.TxtMoneda(Me.components)
        Me.TxtMoneda6 = New TxtMoneda.TxtMoneda(Me.components)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(557, 173)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 83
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
        Me.TopLeftColor.TabIndex = 82
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'WinPopup1
        '
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(314, 73)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 84
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'CmdNuevo1
        '
        Me.CmdNuevo1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdNuevo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdNuevo1.Image = CType(resources.GetObject("CmdNuevo1.Image"), System.Drawing.Image)
        Me.CmdNuevo1.Location = New System.Drawing.Point(519, 46)
        Me.CmdNuevo1.Name = "CmdNuevo1"
        Me.CmdNuevo1.Size = New System.Drawing.Size(25, 25)
        Me.CmdNuevo1.TabIndex = 85
        Me.CmdNuevo1.TabStop = False
        '
        'CmdBorrar1
        '
        Me.CmdBorrar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdBorrar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdBorrar1.Image = CType(resources.GetObject("CmdBorrar1.Image"), System.Drawing.Image)
        Me.CmdBorrar1.Location = New System.Drawing.Point(519, 70)
        Me.CmdBorrar1.Name = "CmdBorrar1"
        Me.CmdBorrar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdBorrar1.TabIndex = 87
        Me.CmdBorrar1.TabStop = False
        '
        'DataGrid1
        '
        Me.DataGrid1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(-14, 29)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(539, 123)
        Me.DataGrid1.TabIndex = 88
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(23, 46)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(65, 20)
        Me.TextBox1.TabIndex = 89
        Me.TextBox1.Text = "TextBox1"
        '
        'TextBox2
        '
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Location = New System.Drawing.Point(87, 46)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(225, 20)
        Me.TextBox2.TabIndex = 90
        Me.TextBox2.Text = "TextBox2"
        '
        'TxtMoneda1
        '
        Me.TxtMoneda1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda1.Location = New System.Drawing.Point(311, 46)
        Me.TxtMoneda1.Name = "TxtMoneda1"
        Me.TxtMoneda1.Size = New System.Drawing.Size(105, 20)
        Me.TxtMoneda1.TabIndex = 91
        Me.TxtMoneda1.Text = "TxtMoneda1"
        Me.TxtMoneda1.TxtMonedaBase = "0"
        Me.TxtMoneda1.TxtMonedaDecimales = Nothing
        '
        'CmdDeshacer1
        '
        Me.CmdDeshacer1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdDeshacer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdDeshacer1.Image = CType(resources.GetObject("CmdDeshacer1.Image"), System.Drawing.Image)
        Me.CmdDeshacer1.Location = New System.Drawing.Point(519, 118)
        Me.CmdDeshacer1.Name = "CmdDeshacer1"
        Me.CmdDeshacer1.Size = New System.Drawing.Size(25, 25)
        Me.CmdDeshacer1.TabIndex = 92
        Me.CmdDeshacer1.TabStop = False
        '
        'LineaV1
        '
        Me.LineaV1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV1.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV1.Location = New System.Drawing.Point(296, 78)
        Me.LineaV1.Name = "LineaV1"
        Me.LineaV1.Size = New System.Drawing.Size(32, 3)
        Me.LineaV1.TabIndex = 379
        Me.LineaV1.Visible = False
        '
        'LineaV2
        '
        Me.LineaV2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV2.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV2.Location = New System.Drawing.Point(296, 86)
        Me.LineaV2.Name = "LineaV2"
        Me.LineaV2.Size = New System.Drawing.Size(32, 3)
        Me.LineaV2.TabIndex = 380
        Me.LineaV2.Visible = False
        '
        'LineaV3
        '
        Me.LineaV3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV3.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV3.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV3.Location = New System.Drawing.Point(296, 94)
        Me.LineaV3.Name = "LineaV3"
        Me.LineaV3.Size = New System.Drawing.Size(32, 3)
        Me.LineaV3.TabIndex = 381
        Me.LineaV3.Visible = False
        '
        'LineaV4
        '
        Me.LineaV4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV4.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV4.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV4.Location = New System.Drawing.Point(296, 102)
        Me.LineaV4.Name = "LineaV4"
        Me.LineaV4.Size = New System.Drawing.Size(32, 3)
        Me.LineaV4.TabIndex = 382
        Me.LineaV4.Visible = False
        '
        'LineaV5
        '
        Me.LineaV5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV5.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV5.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV5.Location = New System.Drawing.Point(296, 110)
        Me.LineaV5.Name = "LineaV5"
        Me.LineaV5.Size = New System.Drawing.Size(32, 3)
        Me.LineaV5.TabIndex = 383
        Me.LineaV5.Visible = False
        '
        'LineaV6
        '
        Me.LineaV6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineaV6.BackColor = System.Drawing.Color.SpringGreen
        Me.LineaV6.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineaV6.Location = New System.Drawing.Point(296, 118)
        Me.LineaV6.Name = "LineaV6"
        Me.LineaV6.Size = New System.Drawing.Size(32, 3)
        Me.LineaV6.TabIndex = 384
        Me.LineaV6.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(315, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 22)
        Me.Label3.TabIndex = 389
        Me.Label3.Text = "Sub-Total"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(25, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 22)
        Me.Label1.TabIndex = 390
        Me.Label1.Text = "Código"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(91, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 22)
        Me.Label2.TabIndex = 391
        Me.Label2.Text = "Descripción"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdBuscar1
        '
        Me.CmdBuscar1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CmdBuscar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CmdBuscar1.Image = CType(resources.GetObject("CmdBuscar1.Image"), System.Drawing.Image)
        Me.CmdBuscar1.Location = New System.Drawing.Point(519, 94)
        Me.CmdBuscar1.Name = "CmdBuscar1"
        Me.CmdBuscar1.Size = New System.Drawing.Size(25, 25)
        Me.CmdBuscar1.TabIndex = 392
        Me.CmdBuscar1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(0, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 128)
        Me.Label4.TabIndex = 394
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(16, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(528, 10)
        Me.Label5.TabIndex = 395
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(520, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 136)
        Me.Label6.TabIndex = 396
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(0, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(525, 17)
        Me.Label7.TabIndex = 397
        '
        'AALinea
        '
        Me.AALinea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AALinea.BackColor = System.Drawing.Color.Black
        Me.AALinea.Location = New System.Drawing.Point(23, 66)
        Me.AALinea.Name = "AALinea"
        Me.AALinea.Size = New System.Drawing.Size(1, 84)
        Me.AALinea.TabIndex = 398
        '
        'AALinea2
        '
        Me.AALinea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AALinea2.BackColor = System.Drawing.Color.Black
        Me.AALinea2.Location = New System.Drawing.Point(519, 66)
        Me.AALinea2.Name = "AALinea2"
        Me.AALinea2.Size = New System.Drawing.Size(1, 84)
        Me.AALinea2.TabIndex = 399
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(184, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 22)
        Me.Label8.TabIndex = 400
        Me.Label8.Text = "Total Importe"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtMoneda2
        '
        Me.TxtMoneda2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda2.Location = New System.Drawing.Point(311, 153)
        Me.TxtMoneda2.Name = "TxtMoneda2"
        Me.TxtMoneda2.ReadOnly = True
        Me.TxtMoneda2.Size = New System.Drawing.Size(105, 20)
        Me.TxtMoneda2.TabIndex = 401
        Me.TxtMoneda2.Text = "TxtMoneda2"
        Me.TxtMoneda2.TxtMonedaBase = "0"
        Me.TxtMoneda2.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda3
        '
        Me.TxtMoneda3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda3.Location = New System.Drawing.Point(415, 46)
        Me.TxtMoneda3.Name = "TxtMoneda3"
        Me.TxtMoneda3.Size = New System.Drawing.Size(105, 20)
        Me.TxtMoneda3.TabIndex = 402
        Me.TxtMoneda3.Text = "TxtMoneda3"
        Me.TxtMoneda3.TxtMonedaBase = "0"
        Me.TxtMoneda3.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda4
        '
        Me.TxtMoneda4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda4.Location = New System.Drawing.Point(415, 153)
        Me.TxtMoneda4.Name = "TxtMoneda4"
        Me.TxtMoneda4.ReadOnly = True
        Me.TxtMoneda4.Size = New System.Drawing.Size(105, 20)
        Me.TxtMoneda4.TabIndex = 403
        Me.TxtMoneda4.Text = "TxtMoneda4"
        Me.TxtMoneda4.TxtMonedaBase = "0"
        Me.TxtMoneda4.TxtMonedaDecimales = Nothing
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(432, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 22)
        Me.Label9.TabIndex = 404
        Me.Label9.Text = "Impuesto"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtMoneda5
        '
        Me.TxtMoneda5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda5.Location = New System.Drawing.Point(23, 152)
        Me.TxtMoneda5.Name = "TxtMoneda5"
        Me.TxtMoneda5.ReadOnly = True
        Me.TxtMoneda5.Size = New System.Drawing.Size(64, 20)
        Me.TxtMoneda5.TabIndex = 405
        Me.TxtMoneda5.Text = "TxtMoneda5"
        Me.TxtMoneda5.TxtMonedaBase = "0"
        Me.TxtMoneda5.TxtMonedaDecimales = Nothing
        '
        'TxtMoneda6
        '
        Me.TxtMoneda6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMoneda6.Location = New System.Drawing.Point(86, 152)
        Me.TxtMoneda6.Name = "TxtMoneda6"
        Me.TxtMoneda6.ReadOnly = True
        Me.TxtMoneda6.Size = New System.Drawing.Size(72, 20)
        Me.TxtMoneda6.TabIndex = 406
        Me.TxtMoneda6.Text = "TxtMoneda6"
        Me.TxtMoneda6.TxtMonedaBase = "0"
        Me.TxtMoneda6.TxtMonedaDecimales = Nothing
        '
        'DetalleTipoOperacion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 184)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.TxtMoneda6)
        Me.Controls.Add(Me.TxtMoneda5)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtMoneda4)
        Me.Controls.Add(Me.TxtMoneda3)
        Me.Controls.Add(Me.TxtMoneda2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.AALinea2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.AALinea)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CmdDeshacer1)
        Me.Controls.Add(Me.CmdBuscar1)
        Me.Controls.Add(Me.CmdBorrar1)
        Me.Controls.Add(Me.CmdNuevo1)
        Me.Controls.Add(Me.TxtMoneda1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.LineaV1)
        Me.Controls.Add(Me.LineaV3)
        Me.Controls.Add(Me.LineaV5)
        Me.Controls.Add(Me.LineaV2)
        Me.Controls.Add(Me.LineaV4)
        Me.Controls.Add(Me.LineaV6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DetalleTipoOperacion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tipo de Operación"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
