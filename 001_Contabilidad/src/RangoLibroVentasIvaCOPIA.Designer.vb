Partial Class RangoLibroVentasIvaCOPIA
    Inherits RangoLibroVentasIva

#Region "Windows Form Designer generated code"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Adds CheckBox1 below the factor to the controls of RangoLibroVentasIva; the form grows by its row.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'RangoLibroVentasIvaCOPIA
        '
        Me.ClientSize = New System.Drawing.Size(620, 280)
        Me.Name = "RangoLibroVentasIvaCOPIA"
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Location = New System.Drawing.Point(160, 216)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(300, 20)
        Me.CheckBox1.TabIndex = 28
        Me.CheckBox1.Text = "Mostrar Cabecera"
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.SetChildIndex(Me.CheckBox1, Me.Controls.GetChildIndex(Me.cmdRango))
        '
        'the controls after it
        '
        Me.cmdRango.TabIndex = 29
        Me.cmdLimpiar.TabIndex = 30
        Me.BottomRightColor.Location = New System.Drawing.Point(607, 267)
        Me.BottomRightColor.TabIndex = 31
        Me.TopLeftColor.TabIndex = 32
        Me.WinPopup1.Location = New System.Drawing.Point(380, 168)
        Me.WinPopup1.TabIndex = 33
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
#End Region
End Class
