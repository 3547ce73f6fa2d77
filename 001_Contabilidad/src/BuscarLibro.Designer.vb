Partial Class BuscarLibro
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Friend WithEvents LstDetalle1 As System.Windows.Forms.ListBox
    Friend WithEvents LstDetalle2 As System.Windows.Forms.ListBox
    Friend WithEvents LstDetalle3 As System.Windows.Forms.ListBox
    Friend WithEvents LstDetalle4 As System.Windows.Forms.ListBox
    Friend WithEvents OrdenFecha As System.Windows.Forms.RadioButton
    Friend WithEvents OrdenCodigo As System.Windows.Forms.RadioButton
    Friend WithEvents OrdenProveedor As System.Windows.Forms.RadioButton
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents LstDetalle5 As System.Windows.Forms.ListBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.OrdenFecha = New System.Windows.Forms.RadioButton
        Me.OrdenCodigo = New System.Windows.Forms.RadioButton
        Me.OrdenProveedor = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LstDetalle4 = New System.Windows.Forms.ListBox
        Me.LstDetalle5 = New System.Windows.Forms.ListBox
        Me.LstDetalle3 = New System.Windows.Forms.ListBox
        Me.LstDetalle2 = New System.Windows.Forms.ListBox
        Me.LstDetalle1 = New System.Windows.Forms.ListBox
        Me.txtResultado = New System.Windows.Forms.TextBox
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.txtBuscar)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 48)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ingrese dato a buscar"
        '
        'txtBuscar
        '
        Me.txtBuscar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBuscar.Location = New System.Drawing.Point(8, 16)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(264, 20)
        Me.txtBuscar.TabIndex = 0
        Me.txtBuscar.Text = "TextBox1"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.OrdenFecha)
        Me.GroupBox2.Controls.Add(Me.OrdenCodigo)
        Me.GroupBox2.Controls.Add(Me.OrdenProveedor)
        Me.GroupBox2.Location = New System.Drawing.Point(392, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 72)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ordenar x"
        '
        'OrdenFecha
        '
        Me.OrdenFecha.Location = New System.Drawing.Point(32, 48)
        Me.OrdenFecha.Name = "OrdenFecha"
        Me.OrdenFecha.Size = New System.Drawing.Size(152, 16)
        Me.OrdenFecha.TabIndex = 2
        Me.OrdenFecha.Text = "Fecha Comprobante"
        '
        'OrdenCodigo
        '
        Me.OrdenCodigo.Location = New System.Drawing.Point(32, 32)
        Me.OrdenCodigo.Name = "OrdenCodigo"
        Me.OrdenCodigo.Size = New System.Drawing.Size(152, 16)
        Me.OrdenCodigo.TabIndex = 1
        Me.OrdenCodigo.Text = "Tipo y Nro.Comprobante"
        '
        'OrdenProveedor
        '
        Me.OrdenProveedor.Location = New System.Drawing.Point(32, 16)
        Me.OrdenProveedor.Name = "OrdenProveedor"
        Me.OrdenProveedor.Size = New System.Drawing.Size(96, 16)
        Me.OrdenProveedor.TabIndex = 0
        Me.OrdenProveedor.Text = "Proveedor"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.LstDetalle4)
        Me.GroupBox3.Controls.Add(Me.LstDetalle5)
        Me.GroupBox3.Controls.Add(Me.LstDetalle3)
        Me.GroupBox3.Controls.Add(Me.LstDetalle2)
        Me.GroupBox3.Controls.Add(Me.LstDetalle1)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 128)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(576, 200)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Datos Registrados"
        '
        'LstDetalle4
        '
        Me.LstDetalle4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstDetalle4.Location = New System.Drawing.Point(496, 16)
        Me.LstDetalle4.Name = "LstDetalle4"
        Me.LstDetalle4.Size = New System.Drawing.Size(64, 171)
        Me.LstDetalle4.TabIndex = 3
        '
        'LstDetalle5
        '
        Me.LstDetalle5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstDetalle5.Location = New System.Drawing.Point(136, 16)
        Me.LstDetalle5.Name = "LstDetalle5"
        Me.LstDetalle5.Size = New System.Drawing.Size(136, 171)
        Me.LstDetalle5.TabIndex = 4
        '
        'LstDetalle3
        '
        Me.LstDetalle3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstDetalle3.Location = New System.Drawing.Point(470, 16)
        Me.LstDetalle3.Name = "LstDetalle3"
        Me.LstDetalle3.Size = New System.Drawing.Size(88, 171)
        Me.LstDetalle3.TabIndex = 2
        '
        'LstDetalle2
        '
        Me.LstDetalle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstDetalle2.HorizontalScrollbar = True
        Me.LstDetalle2.Location = New System.Drawing.Point(271, 16)
        Me.LstDetalle2.Name = "LstDetalle2"
        Me.LstDetalle2.Size = New System.Drawing.Size(200, 171)
        Me.LstDetalle2.TabIndex = 1
        '
        'LstDetalle1
        '
        Me.LstDetalle1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstDetalle1.HorizontalScrollbar = True
        Me.LstDetalle1.Location = New System.Drawing.Point(16, 16)
        Me.LstDetalle1.Name = "LstDetalle1"
        Me.LstDetalle1.Size = New System.Drawing.Size(256, 171)
        Me.LstDetalle1.TabIndex = 0
        '
        'txtResultado
        '
        Me.txtResultado.Location = New System.Drawing.Point(304, 64)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.TabIndex = 3
        Me.txtResultado.Text = "TextBox2"
        Me.txtResultado.Visible = False
        Me.txtResultado.WordWrap = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 281
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.BottomRightColor.Location = New System.Drawing.Point(592, 328)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 282
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'BuscarLibro
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 344)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "BuscarLibro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BuscarLibroCompra"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
