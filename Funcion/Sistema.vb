Public Class Sistema
    Public Shared Function AppPath(Optional ByVal barra As Boolean = False) As String
        Throw New NotImplementedException
    End Function
End Class
