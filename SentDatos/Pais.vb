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

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numPais As String, _
                                  ByVal desPais As String) As Boolean
            Dim sql As String = "UPDATE PAIS SET NUMPAIS = @NUMPAIS, DESPAIS = @DESPAIS, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() " & _
                "WHERE CODPAIS = @CODPAIS AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {T("@NUMPAIS", numPais), T("@DESPAIS", desPais), P("@CODUSUARIO", codUsuario), P("@CODPAIS", codigo), _
                P("@CODEMPRESA", codEmpresa)}, "Pais", numPais, desPais, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM PAIS WHERE CODPAIS = @CODPAIS", {P("@CODPAIS", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODPAIS FROM PAIS WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODPAIS", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODPAIS, RTRIM(NUMPAIS) AS NUMPAIS, RTRIM(DESPAIS) AS DESPAIS FROM PAIS " & _
                "WHERE CODPAIS = @CODPAIS AND CODEMPRESA = @CODEMPRESA", P("@CODPAIS", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The countries of a company, for a combo box.
        ''' </summary>
        Public Function CargarPais(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODPAIS, RTRIM(DESPAIS) AS DESPAIS FROM PAIS WHERE CODEMPRESA = @CODEMPRESA ORDER BY DESPAIS", P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
