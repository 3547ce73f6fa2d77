''' <summary>
''' Window that InformesAuxiliares opens with its "Formulario" button; its callers give it no data.
''' </summary>
Public Class FormularioDeComunicacion
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "Formulario de Comunicación"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub
End Class
