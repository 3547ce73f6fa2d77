Imports System.Data.SqlClient
Imports SentDatos

Namespace SentPais

    ''' <summary>
    ''' Countries of a company (PAIS).
    ''' </summary>
    Public Class Pais

        ''' <summary>
        ''' Returns the new CODPAIS, or 0 when nothing was saved. The first and the last argument
        ''' are not used.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numPais As String, _
                                 ByVal desPais As String, ByVal otro As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODPAIS), 0) + 1 FROM PAIS) " & _
                "INSERT INTO PAIS(CODPAIS, CODUSUARIO, CODEMPRESA, NUMPAIS, DESPAIS, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMPAIS, @DESPAIS, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMPAIS", numPais), T("@DESPAIS", desPais)}, _
                "Pais", numPais, desPais, 1, codUsuario, codEmpresa))
        End Function

        ''' <summary>
        ''' The countries of a company, for a combo box.
        ''' </summary>
        Public Function CargarPais(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODPAIS, RTRIM(DESPAIS) AS DESPAIS FROM PAIS WHERE CODEMPRESA = @CODEMPRESA ORDER BY DESPAIS", P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
