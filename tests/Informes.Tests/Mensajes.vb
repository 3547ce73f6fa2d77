Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the message boxes shown while it lives: a timer finds the open MessageBoxForm, records
''' its text and closes it.
''' </summary>
Friend Class Mensajes
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Private WithEvents Reloj As New Timer With {.Interval = 200}

    Public Sub New()
        Reloj.Start()
    End Sub

    Private Sub Reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name = "MessageBoxForm" Then
                Textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Stop()
        Reloj.Dispose()
    End Sub
End Class
