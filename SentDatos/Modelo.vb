Imports System.Data.SqlClient
Imports SentDatos

Namespace SentModelo

    ''' <summary>
    ''' Chart-of-accounts models (MODELO).
    ''' </summary>
    Public Class Modelo

        Public Function DsRecorrerDescripcion(ByVal codigo As String) As DataSet
            Return Consultar("SELECT CODMODELO, RTRIM(DESMODELO) AS DESMODELO FROM MODELO WHERE CODMODELO = @CODMODELO", P("@CODMODELO", codigo))
        End Function

    End Class

End Namespace
