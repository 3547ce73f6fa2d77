Public Class Cadenas
    Public Shared Function Reemplazar(ByVal texto As String, ByVal buscado As String, ByVal reemplazo As String) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function Extrae(ByVal texto As Object, ByVal inicio As Integer, ByVal largo As Integer) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function textomes(ByVal mes As Integer) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function NumeroaLetras(ByVal numero As Decimal) As String
        Throw New NotImplementedException
    End Function
End Class
