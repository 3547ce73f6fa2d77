Partial Public Class Prueba
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.
    'No lo modifique con el editor de código.
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents txtFuturo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFuturo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPatrimonio As System.Windows.Forms.TextBox
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Friend WithEvents txtEgresos As System.Windows.Forms.TextBox
    Friend WithEvents txtIngresos As System.Windows.Forms.TextBox
    Friend WithEvents txtPasivo As System.Windows.Forms.TextBox
    Friend WithEvents txtActivo As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As vbWindowsUI.FlatComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboHS As vbWindowsUI.FlatComboBox
    Friend WithEvents ComboDS As vbWindowsUI.FlatComboBox
    Friend WithEvents ComboHCC As vbWindowsUI.FlatComboBox
    Friend WithEvents ComboDCC As vbWindowsUI.FlatComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.Button1 = New System.Windows.Forms.Button
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.txtFuturo2 = New System.Windows.Forms.TextBox
        Me.txtFuturo1 = New System.Windows.Forms.TextBox
        Me.txtPatrimonio = New System.Windows.Forms.TextBox
        Me.txtResultado = New System.Windows.Forms.TextBox
        Me.txtEgresos = New System.Windows.Forms.TextBox
        Me.txtIngresos = New System.Windows.Forms.TextBox
        Me.txtPasivo = New System.Windows.Forms.TextBox
        Me.txtActivo = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.ComboBox1 = New vbWindowsUI.FlatComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ComboHS = New vbWindowsUI.FlatComboBox
        Me.ComboDS = New vbWindowsUI.FlatComboBox
        Me.ComboHCC = New vbWindowsUI.FlatComboBox
        Me.ComboDCC = New vbWindowsUI.FlatComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGrid1
        '
        Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(0, 96)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(816, 360)
        Me.DataGrid1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(48, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(192, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Cargar"
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(560, 344)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 95
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        '
        'txtFuturo2
        '
        Me.txtFuturo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFuturo2.Location = New System.Drawing.Point(278, 301)
        Me.txtFuturo2.Name = "txtFuturo2"
        Me.txtFuturo2.TabIndex = 132
        Me.txtFuturo2.Text = "Futuro2"
        '
        'txtFuturo1
        '
        Me.txtFuturo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFuturo1.Location = New System.Drawing.Point(278, 277)
        Me.txtFuturo1.Name = "txtFuturo1"
        Me.txtFuturo1.TabIndex = 131
        Me.txtFuturo1.Text = "Futuro1"
        '
        'txtPatrimonio
        '
        Me.txtPatrimonio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPatrimonio.Location = New System.Drawing.Point(278, 253)
        Me.txtPatrimonio.Name = "txtPatrimonio"
        Me.txtPatrimonio.TabIndex = 130
        Me.txtPatrimonio.Text = "Patrimonio"
        '
        'txtResultado
        '
        Me.txtResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResultado.Location = New System.Drawing.Point(278, 229)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.TabIndex = 129
        Me.txtResultado.Text = "Resultado"
        '
        'txtEgresos
        '
        Me.txtEgresos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEgresos.Location = New System.Drawing.Point(278, 205)
        Me.txtEgresos.Name = "txtEgresos"
        Me.txtEgresos.TabIndex = 128
        Me.txtEgresos.Text = "Egresos"
        '
        'txtIngresos
        '
        Me.txtIngresos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIngresos.Location = New System.Drawing.Point(278, 181)
        Me.txtIngresos.Name = "txtIngresos"
        Me.txtIngresos.TabIndex = 127
        Me.txtIngresos.Text = "Ingresos"
        '
        'txtPasivo
        '
        Me.txtPasivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPasivo.Location = New System.Drawing.Point(278, 157)
        Me.txtPasivo.Name = "txtPasivo"
        Me.txtPasivo.TabIndex = 126
        Me.txtPasivo.Text = "Pasivo"
        '
        'txtActivo
        '
        Me.txtActivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtActivo.Location = New System.Drawing.Point(278, 133)
        Me.txtActivo.Name = "txtActivo"
        Me.txtActivo.TabIndex = 125
        Me.txtActivo.Text = "Activo"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(240, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(192, 23)
        Me.Button2.TabIndex = 133
        Me.Button2.Text = "Cargar Sistemas"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(432, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(192, 23)
        Me.Button3.TabIndex = 134
        Me.Button3.Text = "Adecuación Balance General"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(624, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(192, 23)
        Me.Button4.TabIndex = 135
        Me.Button4.Text = "Crear el Informe"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(216, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(400, 21)
        Me.ComboBox1.TabIndex = 462
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(16, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(192, 23)
        Me.Label7.TabIndex = 463
        Me.Label7.Text = "Informes"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboHS
        '
        Me.ComboHS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHS.Location = New System.Drawing.Point(616, 72)
        Me.ComboHS.Name = "ComboHS"
        Me.ComboHS.Size = New System.Drawing.Size(208, 21)
        Me.ComboHS.TabIndex = 486
        '
        'ComboDS
        '
        Me.ComboDS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDS.Location = New System.Drawing.Point(616, 48)
        Me.ComboDS.Name = "ComboDS"
        Me.ComboDS.Size = New System.Drawing.Size(208, 21)
        Me.ComboDS.TabIndex = 485
        '
        'ComboHCC
        '
        Me.ComboHCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboHCC.Location = New System.Drawing.Point(216, 72)
        Me.ComboHCC.Name = "ComboHCC"
        Me.ComboHCC.Size = New System.Drawing.Size(208, 21)
        Me.ComboHCC.TabIndex = 484
        '
        'ComboDCC
        '
        Me.ComboDCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDCC.Location = New System.Drawing.Point(216, 48)
        Me.ComboDCC.Name = "ComboDCC"
        Me.ComboDCC.Size = New System.Drawing.Size(208, 21)
        Me.ComboDCC.TabIndex = 483
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(424, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 20)
        Me.Label9.TabIndex = 490
        Me.Label9.Text = "Hasta Sucursal"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(424, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 20)
        Me.Label10.TabIndex = 489
        Me.Label10.Text = "Desde Sucursal"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(24, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(184, 20)
        Me.Label11.TabIndex = 488
        Me.Label11.Text = "Hasta CC"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(24, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(184, 20)
        Me.Label12.TabIndex = 487
        Me.Label12.Text = "Desde CC"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(616, 24)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(192, 23)
        Me.Button5.TabIndex = 491
        Me.Button5.Text = "Balance Impositivo"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(424, 48)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(96, 23)
        Me.Button6.TabIndex = 492
        Me.Button6.Text = "Inventario"
        '
        'Prueba
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(808, 454)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.ComboHS)
        Me.Controls.Add(Me.ComboDS)
        Me.Controls.Add(Me.ComboHCC)
        Me.Controls.Add(Me.ComboDCC)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtFuturo2)
        Me.Controls.Add(Me.txtFuturo1)
        Me.Controls.Add(Me.txtPatrimonio)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.txtEgresos)
        Me.Controls.Add(Me.txtIngresos)
        Me.Controls.Add(Me.txtPasivo)
        Me.Controls.Add(Me.txtActivo)
        Me.Name = "Prueba"
        Me.Text = "Prueba"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
