<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form800
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTitulo As System.Windows.Forms.Label
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSalir As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        Me.lblTitulo.BackColor = System.Drawing.Color.FromArgb(16, 95, 190)
        Me.lblTitulo.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(780, 23)
        Me.lblTitulo.Text = "Formulario 800"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Botones
        '
        Me.cmdNuevo = Boton("cmdNuevo", "&Nuevo", 0)
        Me.cmdModificar = Boton("cmdModificar", "&Modificar", 1)
        Me.cmdGrabar = Boton("cmdGrabar", "&Grabar", 2)
        Me.cmdCancelar = Boton("cmdCancelar", "&Cancelar", 3)
        Me.cmdEliminar = Boton("cmdEliminar", "&Eliminar", 4)
        Me.cmdBuscar = Boton("cmdBuscar", "&Buscar", 5)
        Me.cmdPrimero = Boton("cmdPrimero", "|<", 6)
        Me.cmdAnterior = Boton("cmdAnterior", "<", 7)
        Me.cmdSiguiente = Boton("cmdSiguiente", ">", 8)
        Me.cmdUltimo = Boton("cmdUltimo", ">|", 9)
        Me.cmdSalir = Boton("cmdSalir", "&Salir", 10)
        '
        'TextBox1
        '
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(100, 58)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(85, 20)
        Me.TextBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(12, 86)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(768, 330)
        Me.Panel1.TabIndex = 1
        '
        'WinPopup1
        '
        Me.WinPopup1.Location = New System.Drawing.Point(540, 310)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.Visible = False
        '
        'Form800
        '
        Dim etiquetaOrden As New System.Windows.Forms.Label
        etiquetaOrden.Text = "Nº de Orden"
        etiquetaOrden.Location = New System.Drawing.Point(12, 61)
        etiquetaOrden.Size = New System.Drawing.Size(84, 16)
        Me.ClientSize = New System.Drawing.Size(792, 424)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(etiquetaOrden)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblTitulo)
        Me.Name = "Form800"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Formulario 800"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Function Boton(ByVal nombre As String, ByVal texto As String, ByVal orden As Integer) As System.Windows.Forms.Button
        Dim b As New System.Windows.Forms.Button
        b.Name = nombre
        b.Text = texto
        b.Location = New System.Drawing.Point(12 + orden * 69, 28)
        b.Size = New System.Drawing.Size(66, 23)
        b.TabIndex = 50 + orden
        Me.Controls.Add(b)
        Return b
    End Function

End Class
