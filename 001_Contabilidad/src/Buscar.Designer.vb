Partial Class Buscar
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public ToolTip1 As System.Windows.Forms.ToolTip
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.lstDetalle2 = New System.Windows.Forms.ListBox
        Me.lstDetalle1 = New System.Windows.Forms.ListBox
        Me.lstDetalle3 = New System.Windows.Forms.ListBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtBuscar = New System.Windows.Forms.TextBox
        Me.TextDir = New System.Windows.Forms.TextBox
        Me.txtResultado = New System.Windows.Forms.TextBox
        Me.TopLeftColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.BottomRightColor = New LaMarvin.Windows.Forms.ColorPicker
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.Color.Transparent
        Me.Frame2.Controls.Add(Me.lstDetalle2)
        Me.Frame2.Controls.Add(Me.lstDetalle1)
        Me.Frame2.Controls.Add(Me.lstDetalle3)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(16, 72)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(552, 156)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Todas las palabras registradas"
        '
        'lstDetalle2
        '
        Me.lstDetalle2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lstDetalle2.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstDetalle2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle2.Location = New System.Drawing.Point(391, 20)
        Me.lstDetalle2.Name = "lstDetalle2"
        Me.lstDetalle2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle2.Size = New System.Drawing.Size(152, 132)
        Me.lstDetalle2.TabIndex = 6
        '
        'lstDetalle1
        '
        Me.lstDetalle1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lstDetalle1.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstDetalle1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle1.Location = New System.Drawing.Point(8, 20)
        Me.lstDetalle1.Name = "lstDetalle1"
        Me.lstDetalle1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle1.Size = New System.Drawing.Size(384, 132)
        Me.lstDetalle1.TabIndex = 5
        '
        'lstDetalle3
        '
        Me.lstDetalle3.BackColor = System.Drawing.SystemColors.Window
        Me.lstDetalle3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDetalle3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDetalle3.Location = New System.Drawing.Point(280, 8)
        Me.lstDetalle3.Name = "lstDetalle3"
        Me.lstDetalle3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDetalle3.Size = New System.Drawing.Size(192, 108)
        Me.lstDetalle3.TabIndex = 7
        Me.lstDetalle3.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.Color.Transparent
        Me.Frame1.Controls.Add(Me.txtBuscar)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(16, 23)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(336, 46)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Ingrese las primeras letras de la consulta"
        '
        'txtBuscar
        '
        Me.txtBuscar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtBuscar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBuscar.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBuscar.Location = New System.Drawing.Point(8, 18)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(320, 20)
        Me.txtBuscar.TabIndex = 4
        Me.txtBuscar.Text = ""
        '
        'TextDir
        '
        Me.TextDir.Location = New System.Drawing.Point(40, 224)
        Me.TextDir.Name = "TextDir"
        Me.TextDir.Size = New System.Drawing.Size(160, 20)
        Me.TextDir.TabIndex = 25
        Me.TextDir.Text = "\\servidor.example\c\Ejemplo"
        Me.TextDir.Visible = False
        '
        'txtResultado
        '
        Me.txtResultado.Location = New System.Drawing.Point(400, 40)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.Size = New System.Drawing.Size(160, 20)
        Me.txtResultado.TabIndex = 26
        Me.txtResultado.Text = ""
        Me.txtResultado.Visible = False
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(8, 0)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(16, 16)
        Me.TopLeftColor.TabIndex = 84
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BottomRightColor.Location = New System.Drawing.Point(573, 217)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(16, 16)
        Me.BottomRightColor.TabIndex = 85
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'Buscar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(584, 232)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.TextDir)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Buscar"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PamETI - - - Etiquetas Ejemplo"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextDir As System.Windows.Forms.TextBox
    Friend WithEvents txtBuscar As System.Windows.Forms.TextBox
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Public WithEvents lstDetalle3 As System.Windows.Forms.ListBox
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents lstDetalle1 As System.Windows.Forms.ListBox
    Friend WithEvents lstDetalle2 As System.Windows.Forms.ListBox
End Class
