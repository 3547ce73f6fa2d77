<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LibroVenta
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
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents lblTextBox2 As System.Windows.Forms.Label
    Friend WithEvents lblTextBox4 As System.Windows.Forms.Label
    Friend WithEvents lblTextBox7 As System.Windows.Forms.Label
    Friend WithEvents lblTextBox17 As System.Windows.Forms.Label
    Friend WithEvents lblTextBox9 As System.Windows.Forms.Label
    Friend WithEvents lblTextBox12 As System.Windows.Forms.Label
    Friend WithEvents lblTextBox13 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTitulo = New System.Windows.Forms.Label
        Me.WinPopup1 = New WinPopup.WinPopup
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
        Me.lblTitulo.Text = "Libro de Ventas"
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
        'Cabecera
        '
        Me.TextBox1 = Caja("TextBox1", "Código", 12, 60, 70)
        Me.TextBox1.ReadOnly = True
        Me.TextBox8 = Caja("TextBox8", "Nº Venta", 200, 60, 70)
        Me.TextBox8.ReadOnly = True
        Me.TextBox6 = Caja("TextBox6", "Fecha", 390, 60, 80)
        Me.TextBox6.MaxLength = 10
        Me.TextBox2 = Caja("TextBox2", "Comprobante", 12, 86, 70)
        Me.lblTextBox2 = Descripcion("lblTextBox2", 12, 86)
        Me.TextBox3 = Caja("TextBox3", "Número", 390, 86, 120)
        Me.TextBox4 = Caja("TextBox4", "Cliente", 12, 112, 70)
        Me.lblTextBox4 = Descripcion("lblTextBox4", 12, 112)
        Me.TextBox7 = Caja("TextBox7", "Moneda", 390, 112, 50)
        Me.lblTextBox7 = Descripcion("lblTextBox7", 390, 112)
        Me.TextBox17 = Caja("TextBox17", "Centro Costo", 12, 138, 70)
        Me.lblTextBox17 = Descripcion("lblTextBox17", 12, 138)
        Me.TextBox9 = Caja("TextBox9", "IVA", 390, 138, 50)
        Me.lblTextBox9 = Descripcion("lblTextBox9", 390, 138)
        Me.TextBox12 = Caja("TextBox12", "Cuenta Debe", 12, 164, 70)
        Me.lblTextBox12 = Descripcion("lblTextBox12", 12, 164)
        Me.TextBox14 = Caja("TextBox14", "Comentario", 390, 164, 250)
        Me.TextBox13 = Caja("TextBox13", "Cuenta Haber", 12, 190, 70)
        Me.lblTextBox13 = Descripcion("lblTextBox13", 12, 190)
        Me.TextBox15 = Caja("TextBox15", "Comentario", 390, 190, 250)
        Me.TextBox18 = Caja("TextBox18", "Cotización 1", 12, 216, 70)
        Me.TextBox19 = Caja("TextBox19", "Cotización 2", 200, 216, 70)
        Me.TextBox20 = Caja("TextBox20", "Retención IVA", 390, 216, 80)
        Me.TextBox21 = Caja("TextBox21", "Exenta", 12, 242, 90)
        Me.TextBox22 = Caja("TextBox22", "Gravada", 200, 242, 90)
        Me.TextBox23 = Caja("TextBox23", "IVA", 390, 242, 90)
        Me.TextBox23.ReadOnly = True
        Me.TextBox24 = Caja("TextBox24", "Base Imponible", 580, 242, 90)
        Me.TextBox24.ReadOnly = True
        Me.TextBox25 = Caja("TextBox25", "Total", 580, 268, 90)
        Me.TextBox25.ReadOnly = True
        '
        'WinPopup1
        '
        Me.WinPopup1.Location = New System.Drawing.Point(540, 300)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.Visible = False
        '
        'LibroVenta
        '
        Me.ClientSize = New System.Drawing.Size(780, 410)
        Me.Controls.Add(Me.WinPopup1)
        Me.Controls.Add(Me.lblTitulo)
        Me.Name = "LibroVenta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Libro de Ventas"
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

    ''' <summary>A text box with its caption to the left.</summary>
    Private Function Caja(ByVal nombre As String, ByVal titulo As String, ByVal x As Integer, ByVal y As Integer, ByVal ancho As Integer) As System.Windows.Forms.TextBox
        Dim etiquetaTitulo As New System.Windows.Forms.Label
        etiquetaTitulo.Text = titulo
        etiquetaTitulo.Location = New System.Drawing.Point(x, y + 3)
        etiquetaTitulo.Size = New System.Drawing.Size(84, 16)
        Me.Controls.Add(etiquetaTitulo)
        Dim t As New System.Windows.Forms.TextBox
        t.Name = nombre
        t.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        t.Location = New System.Drawing.Point(x + 88, y)
        t.Size = New System.Drawing.Size(ancho, 20)
        t.TabIndex = Me.Controls.Count
        Me.Controls.Add(t)
        Return t
    End Function

    ''' <summary>The description of a code box, right of the box.</summary>
    Private Function Descripcion(ByVal nombre As String, ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.Label
        Dim l As New System.Windows.Forms.Label
        l.Name = nombre
        l.Location = New System.Drawing.Point(x + 88 + 76, y + 3)
        l.Size = New System.Drawing.Size(210, 16)
        Me.Controls.Add(l)
        Return l
    End Function
End Class
