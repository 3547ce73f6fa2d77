Partial Class OrdenCuentas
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
    'Se puede modificar utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdEstablecer As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents txtActivo As System.Windows.Forms.TextBox
    Friend WithEvents txtPasivo As System.Windows.Forms.TextBox
    Friend WithEvents txtIngresos As System.Windows.Forms.TextBox
    Friend WithEvents txtEgresos As System.Windows.Forms.TextBox
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Friend WithEvents txtPatrimonio As System.Windows.Forms.TextBox
    Friend WithEvents txtFuturo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtFuturo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtConta1 As TextConta.TxtConta
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.cmdEstablecer = New System.Windows.Forms.Button
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.cmdSalir = New System.Windows.Forms.Button
        Me.txtActivo = New System.Windows.Forms.TextBox
        Me.txtPasivo = New System.Windows.Forms.TextBox
        Me.txtIngresos = New System.Windows.Forms.TextBox
        Me.txtEgresos = New System.Windows.Forms.TextBox
        Me.txtResultado = New System.Windows.Forms.TextBox
        Me.txtPatrimonio = New System.Windows.Forms.TextBox
        Me.txtFuturo1 = New System.Windows.Forms.TextBox
        Me.txtFuturo2 = New System.Windows.Forms.TextBox
        Me.txtConta1 = New TextConta.TxtConta
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.CheckedListBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Items.AddRange(New Object() {"Activo", "Pasivo", "Ingresos", "Egresos", "Resultados", "Patrimonio Neto"})
        Me.CheckedListBox1.Location = New System.Drawing.Point(72, 40)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(184, 107)
        Me.CheckedListBox1.TabIndex = 94
        '
        'cmdEstablecer
        '
        Me.cmdEstablecer.BackColor = System.Drawing.Color.Transparent
        Me.cmdEstablecer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEstablecer.Location = New System.Drawing.Point(384, 40)
        Me.cmdEstablecer.Name = "cmdEstablecer"
        Me.cmdEstablecer.Size = New System.Drawing.Size(112, 24)
        Me.cmdEstablecer.TabIndex = 93
        Me.cmdEstablecer.Text = "Establecer"
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(496, 160)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 92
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
        Me.BottomRightColor.Location = New System.Drawing.Point(733, 267)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 91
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
        Me.TopLeftColor.TabIndex = 90
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'cmdSalir
        '
        Me.cmdSalir.BackColor = System.Drawing.Color.Transparent
        Me.cmdSalir.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSalir.Location = New System.Drawing.Point(384, 64)
        Me.cmdSalir.Name = "cmdSalir"
        Me.cmdSalir.Size = New System.Drawing.Size(112, 24)
        Me.cmdSalir.TabIndex = 96
        Me.cmdSalir.Text = "Salir"
        '
        'txtActivo
        '
        Me.txtActivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtActivo.Location = New System.Drawing.Point(504, 16)
        Me.txtActivo.Name = "txtActivo"
        Me.txtActivo.TabIndex = 97
        Me.txtActivo.Text = "Activo"
        '
        'txtPasivo
        '
        Me.txtPasivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPasivo.Location = New System.Drawing.Point(504, 40)
        Me.txtPasivo.Name = "txtPasivo"
        Me.txtPasivo.TabIndex = 98
        Me.txtPasivo.Text = "Pasivo"
        '
        'txtIngresos
        '
        Me.txtIngresos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIngresos.Location = New System.Drawing.Point(504, 64)
        Me.txtIngresos.Name = "txtIngresos"
        Me.txtIngresos.TabIndex = 99
        Me.txtIngresos.Text = "Ingresos"
        '
        'txtEgresos
        '
        Me.txtEgresos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEgresos.Location = New System.Drawing.Point(504, 88)
        Me.txtEgresos.Name = "txtEgresos"
        Me.txtEgresos.TabIndex = 100
        Me.txtEgresos.Text = "Egresos"
        '
        'txtResultado
        '
        Me.txtResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResultado.Location = New System.Drawing.Point(504, 112)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.TabIndex = 101
        Me.txtResultado.Text = "Resultado"
        '
        'txtPatrimonio
        '
        Me.txtPatrimonio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPatrimonio.Location = New System.Drawing.Point(504, 136)
        Me.txtPatrimonio.Name = "txtPatrimonio"
        Me.txtPatrimonio.TabIndex = 102
        Me.txtPatrimonio.Text = "Patrimonio"
        '
        'txtFuturo1
        '
        Me.txtFuturo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFuturo1.Location = New System.Drawing.Point(504, 160)
        Me.txtFuturo1.Name = "txtFuturo1"
        Me.txtFuturo1.TabIndex = 103
        Me.txtFuturo1.Text = "Futuro1"
        '
        'txtFuturo2
        '
        Me.txtFuturo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFuturo2.Location = New System.Drawing.Point(504, 184)
        Me.txtFuturo2.Name = "txtFuturo2"
        Me.txtFuturo2.TabIndex = 104
        Me.txtFuturo2.Text = "Futuro2"
        '
        'txtConta1
        '
        Me.txtConta1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConta1.Cuenta = "1"
        Me.txtConta1.Location = New System.Drawing.Point(264, 40)
        Me.txtConta1.Mask = "#&##&##&##&###"
        Me.txtConta1.Name = "txtConta1"
        Me.txtConta1.NivelCuenta = CType(1, Long)
        Me.txtConta1.Reset = False
        Me.txtConta1.Size = New System.Drawing.Size(112, 20)
        Me.txtConta1.TabIndex = 105
        Me.txtConta1.Text = "txtConta1"
        '
        'OrdenCuentas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(744, 278)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.txtConta1)
        Me.Controls.Add(Me.txtFuturo2)
        Me.Controls.Add(Me.txtFuturo1)
        Me.Controls.Add(Me.txtPatrimonio)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.txtEgresos)
        Me.Controls.Add(Me.txtIngresos)
        Me.Controls.Add(Me.txtPasivo)
        Me.Controls.Add(Me.txtActivo)
        Me.Controls.Add(Me.cmdSalir)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.cmdEstablecer)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Name = "OrdenCuentas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Orden de las Cuentas Contables"
        Me.ResumeLayout(False)

    End Sub
End Class
