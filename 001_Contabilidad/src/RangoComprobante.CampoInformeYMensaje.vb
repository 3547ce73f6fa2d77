Partial Public Class RangoComprobante

    Private informe As New Informes

    ''' <summary>
    ''' This form has no popup of its own, so a non-empty message is shown in a message box.
    ''' </summary>
    Private Sub Mensaje(ByVal mensaje_a_desplegar As String)
        If mensaje_a_desplegar Is Nothing OrElse mensaje_a_desplegar.Trim.Length = 0 Then Exit Sub
        MsgBox(mensaje_a_desplegar, MsgBoxStyle.Information, "ElriVo")
    End Sub

End Class
