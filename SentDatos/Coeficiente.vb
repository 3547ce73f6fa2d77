Imports System.Data.SqlClient
Imports SentDatos

Namespace SentCoeficiente

    ''' <summary>
    ''' Depreciation coefficients per month (DEPRECIACION).
    ''' </summary>
    Public Class Coeficiente

        ''' <summary>
        ''' Adds the coefficient of one month; a year and month pair is kept once per company.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal anho As Integer, ByVal mes As Integer, _
                                 ByVal tasa As Decimal) As Boolean
            Dim sql As String = "INSERT INTO DEPRECIACION(ANHODEPRE, MESDEPRE, TASADEPRE, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                "VALUES(@ANHODEPRE, @MESDEPRE, @TASADEPRE, @CODUSUARIO, @CODEMPRESA, GETDATE())"
            Return Grabar(sql, {P("@ANHODEPRE", anho), P("@MESDEPRE", mes), P("@TASADEPRE", tasa), P("@CODUSUARIO", codUsuario), _
                P("@CODEMPRESA", codEmpresa)}, "Coeficiente", anho & "/" & mes, tasa.ToString, 1, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Modificar(ByVal anho As Integer, ByVal mes As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, _
                                  ByVal tasa As Decimal) As Boolean
            Dim sql As String = "UPDATE DEPRECIACION SET TASADEPRE = @TASADEPRE, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() " & _
                "WHERE ANHODEPRE = @ANHODEPRE AND MESDEPRE = @MESDEPRE AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {P("@TASADEPRE", tasa), P("@CODUSUARIO", codUsuario), P("@ANHODEPRE", anho), P("@MESDEPRE", mes), _
                P("@CODEMPRESA", codEmpresa)}, "Coeficiente", anho & "/" & mes, tasa.ToString, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal anho As Integer, ByVal mes As Integer, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM DEPRECIACION WHERE ANHODEPRE = @ANHODEPRE AND MESDEPRE = @MESDEPRE AND CODEMPRESA = @CODEMPRESA", _
                {P("@ANHODEPRE", anho), P("@MESDEPRE", mes), P("@CODEMPRESA", codEmpresa)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        ''' <summary>
        ''' The year and month of every coefficient of the company, in date order.
        ''' </summary>
        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT ANHODEPRE, MESDEPRE FROM DEPRECIACION WHERE CODEMPRESA = @CODEMPRESA ORDER BY ANHODEPRE, MESDEPRE", _
                P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal anho As Integer, ByVal mes As Integer, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT ANHODEPRE, MESDEPRE, TASADEPRE FROM DEPRECIACION " & _
                "WHERE ANHODEPRE = @ANHODEPRE AND MESDEPRE = @MESDEPRE AND CODEMPRESA = @CODEMPRESA", _
                P("@ANHODEPRE", anho), P("@MESDEPRE", mes), P("@CODEMPRESA", codEmpresa))
        End Function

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
