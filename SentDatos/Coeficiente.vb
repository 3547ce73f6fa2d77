Imports System.Data.SqlClient
Imports SentDatos

Namespace SentCoeficiente

    ''' <summary>
    ''' Depreciation coefficients per month (DEPRECIACION).
    ''' </summary>
    Public Class Coeficiente

        ''' <summary>
        ''' The months (MESDEPRE) of one year that have a coefficient, open on its own connection
        ''' until the caller closes the reader.
        ''' </summary>
        Public Function BuscarCoeficiente(ByVal anho As String, ByVal codEmpresa As Long) As SqlDataReader
            Return Lector("SELECT MESDEPRE FROM DEPRECIACION WHERE ANHODEPRE = @ANHODEPRE AND CODEMPRESA = @CODEMPRESA ORDER BY MESDEPRE", _
                P("@ANHODEPRE", anho), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
