Imports System.Data.SqlClient
Imports SentDatos

Namespace SentTipoCliente

    ''' <summary>
    ''' Customer types of a company (TIPOCLIENTE).
    ''' </summary>
    Public Class TipoCliente

        ''' <summary>
        ''' Returns the new CODTIPOCLIENTE, or 0 when nothing was saved.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numTipoCliente As String, ByVal desTipoCliente As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODTIPOCLIENTE), 0) + 1 FROM TIPOCLIENTE) " & _
                "INSERT INTO TIPOCLIENTE(CODTIPOCLIENTE, CODUSUARIO, CODEMPRESA, NUMTIPOCLIENTE, DESTIPOCLIENTE, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMTIPOCLIENTE, @DESTIPOCLIENTE, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMTIPOCLIENTE", numTipoCliente), _
                T("@DESTIPOCLIENTE", desTipoCliente)}, "TipoCliente", numTipoCliente, desTipoCliente, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal numTipoCliente As String, ByVal desTipoCliente As String) As Boolean
            Dim sql As String = "UPDATE TIPOCLIENTE SET NUMTIPOCLIENTE = @NUMTIPOCLIENTE, DESTIPOCLIENTE = @DESTIPOCLIENTE, CODUSUARIO = @CODUSUARIO, " & _
                "FECGRA = GETDATE() WHERE CODTIPOCLIENTE = @CODTIPOCLIENTE"
            Return Grabar(sql, {T("@NUMTIPOCLIENTE", numTipoCliente), T("@DESTIPOCLIENTE", desTipoCliente), P("@CODUSUARIO", codUsuario), _
                P("@CODTIPOCLIENTE", codigo)}, "TipoCliente", numTipoCliente, desTipoCliente, 2, codUsuario, _
                EmpresaDe("TIPOCLIENTE", "CODTIPOCLIENTE", codigo)) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM TIPOCLIENTE WHERE CODTIPOCLIENTE = @CODTIPOCLIENTE", {P("@CODTIPOCLIENTE", codigo)}, _
                Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODTIPOCLIENTE FROM TIPOCLIENTE WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODTIPOCLIENTE", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Long, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODTIPOCLIENTE, RTRIM(NUMTIPOCLIENTE) AS NUMTIPOCLIENTE, RTRIM(DESTIPOCLIENTE) AS DESTIPOCLIENTE " & _
                "FROM TIPOCLIENTE WHERE CODTIPOCLIENTE = @CODTIPOCLIENTE AND CODEMPRESA = @CODEMPRESA", P("@CODTIPOCLIENTE", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
