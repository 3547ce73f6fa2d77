<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuscarCodigo
#Region " Windows Form Designer generated code "
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Overloads Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents txtResultado As System.Windows.Forms.TextBox
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents lstDetalle2 As System.Windows.Forms.ListBox
	Public WithEvents lstDetalle1 As System.Windows.Forms.ListBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
	Friend WithEvents ordenDescripcion As System.Windows.Forms.RadioButton
	Friend WithEvents ordenCodigo As System.Windows.Forms.RadioButton
	Public WithEvents lstDetalle4 As System.Windows.Forms.ListBox
	Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
	Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
	Friend WithEvents Frame3 As System.Windows.Forms.GroupBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtResultado = New System.Windows.Forms.TextBox
		Me.Frame2 = New System.Windows.Forms.GroupBox
		Me.lstDetalle2 = New System.Windows.Forms.ListBox
		Me.lstDetalle1 = New System.Windows.Forms.ListBox
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.txtBuscar = New System.Windows.Forms.TextBox
		Me.ordenDescripcion = New System.Windows.Forms.RadioButton
		Me.ordenCodigo = New System.Windows.Forms.RadioButton
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.lstDetalle4 = New System.Windows.Forms.ListBox
		Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
		Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
		Me.Frame2.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.Frame3.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtResultado
		'
		Me.txtResultado.Location = New System.Drawing.Point(240, 56)
		Me.txtResultado.Name = "txtResultado"
		Me.txtResultado.Size = New System.Drawing.Size(160, 20)
		Me.txtResultado.TabIndex = 29
		Me.txtResultado.Text = ""
		Me.txtResultado.Visible = False
		'
		'Frame2
		'
		Me.Frame2.BackColor = System.Drawing.Color.Transparent
		Me.Frame2.Controls.Add(Me.lstDetalle2)
		Me.Frame2.Controls.Add(Me.lstDetalle1)
		Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame2.Location = New System.Drawing.Point(8, 96)
		Me.Frame2.Name = "Frame2"
		Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame2.Size = New System.Drawing.Size(564, 201)
		Me.Frame2.TabIndex = 28
		Me.Frame2.TabStop = False
		Me.Frame2.Text = "Todas las palabras registradas"
		'
		'lstDetalle2
		'
		Me.lstDetalle2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lstDetalle2.BackColor = System.Drawing.SystemColors.Window
		Me.lstDetalle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lstDetalle2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstDetalle2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstDetalle2.Location = New System.Drawing.Point(392, 16)
		Me.lstDetalle2.Name = "lstDetalle2"
		Me.lstDetalle2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstDetalle2.Size = New System.Drawing.Size(160, 184)
		Me.lstDetalle2.TabIndex = 6
		'
		'lstDetalle1
		'
		Me.lstDetalle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lstDetalle1.BackColor = System.Drawing.SystemColors.Window
		Me.lstDetalle1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lstDetalle1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstDetalle1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstDetalle1.Location = New System.Drawing.Point(8, 16)
		Me.lstDetalle1.Name = "lstDetalle1"
		Me.lstDetalle1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstDetalle1.Size = New System.Drawing.Size(384, 184)
		Me.lstDetalle1.TabIndex = 5
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.Color.Transparent
		Me.Frame1.Controls.Add(Me.txtBuscar)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 24)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(328, 64)
		Me.Frame1.TabIndex = 27
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Ingrese las primeras letras de la consulta"
		'
		'txtBuscar
		'
		Me.txtBuscar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtBuscar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtBuscar.Location = New System.Drawing.Point(8, 27)
		Me.txtBuscar.Name = "txtBuscar"
		Me.txtBuscar.Size = New System.Drawing.Size(312, 20)
		Me.txtBuscar.TabIndex = 4
		Me.txtBuscar.Text = ""
		'
		'ordenDescripcion
		'
		Me.ordenDescripcion.BackColor = System.Drawing.Color.Transparent
		Me.ordenDescripcion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.ordenDescripcion.Location = New System.Drawing.Point(8, 16)
		Me.ordenDescripcion.Name = "ordenDescripcion"
		Me.ordenDescripcion.Size = New System.Drawing.Size(240, 16)
		Me.ordenDescripcion.TabIndex = 30
		Me.ordenDescripcion.Text = "&Descripción"
		'
		'ordenCodigo
		'
		Me.ordenCodigo.BackColor = System.Drawing.Color.Transparent
		Me.ordenCodigo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.ordenCodigo.Location = New System.Drawing.Point(8, 32)
		Me.ordenCodigo.Name = "ordenCodigo"
		Me.ordenCodigo.Size = New System.Drawing.Size(240, 16)
		Me.ordenCodigo.TabIndex = 31
		Me.ordenCodigo.Text = "&Código"
		'
		'Frame3
		'
		Me.Frame3.BackColor = System.Drawing.Color.Transparent
		Me.Frame3.Controls.Add(Me.ordenDescripcion)
		Me.Frame3.Controls.Add(Me.ordenCodigo)
		Me.Frame3.Location = New System.Drawing.Point(352, 24)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Size = New System.Drawing.Size(216, 56)
		Me.Frame3.TabIndex = 33
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Ordenar x..."
		'
		'lstDetalle4
		'
		Me.lstDetalle4.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.lstDetalle4.BackColor = System.Drawing.SystemColors.Window
		Me.lstDetalle4.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstDetalle4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstDetalle4.Location = New System.Drawing.Point(496, 112)
		Me.lstDetalle4.Name = "lstDetalle4"
		Me.lstDetalle4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstDetalle4.Size = New System.Drawing.Size(144, 173)
		Me.lstDetalle4.TabIndex = 34
		'
		'TopLeftColor
		'
		Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
		Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
		Me.TopLeftColor.Location = New System.Drawing.Point(0, 0)
		Me.TopLeftColor.Name = "TopLeftColor"
		Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
		Me.TopLeftColor.TabIndex = 280
		Me.TopLeftColor.Text = "ColorPicker1"
		Me.TopLeftColor.TextDisplayed = False
		'
		'BottomRightColor
		'
		Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
		Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
		Me.BottomRightColor.Location = New System.Drawing.Point(560, 288)
		Me.BottomRightColor.Name = "BottomRightColor"
		Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
		Me.BottomRightColor.TabIndex = 281
		Me.BottomRightColor.Text = "ColorPicker1"
		Me.BottomRightColor.TextDisplayed = False
		'
		'BuscarCodigo
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(576, 304)
		Me.Controls.Add(Me.TopLeftColor)
		Me.Controls.Add(Me.BottomRightColor)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.lstDetalle4)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.txtResultado)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "BuscarCodigo"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "BuscarCodigo"
		Me.TopMost = True
		Me.Frame2.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame3.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
