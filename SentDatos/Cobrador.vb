Imports System.Data.SqlClient
Imports SentDatos

Namespace SentCobrador

    ''' <summary>
    ''' Collectors of a company (COBRADOR). CODUSUARIO holds the user the collector works as, whose name is shown.
    ''' </summary>
    Public Class Cobrador

        ''' <summary>
        ''' Returns the new CODCOBRADOR, or 0 when nothing was saved. The first argument is not used.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuarioGraba As Long, ByVal codEmpresa As Long, ByVal numero As String, _
                                 ByVal descripcion As String, ByVal codUsuario As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCOBRADOR), 0) + 1 FROM COBRADOR) " & _
                "INSERT INTO COBRADOR(CODCOBRADOR, CODEMPRESA, NUMCOBRADOR, DESCOBRADOR, CODUSUARIO, FECGRA) " & _
                "VALUES(@CODIGO, @CODEMPRESA, @NUMERO, @DESCRIPCION, @CODUSUARIO, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODEMPRESA", codEmpresa), T("@NUMERO", numero), T("@DESCRIPCION", descripcion), P("@CODUSUARIO", codUsuario)}, _
                "Cobrador", numero, descripcion, 1, codUsuarioGraba, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As Integer, ByVal codUsuarioGraba As Long, ByVal numero As String, ByVal descripcion As String, _
                                  ByVal codUsuario As Object) As Boolean
            Dim sql As String = "UPDATE COBRADOR SET NUMCOBRADOR = @NUMERO, DESCOBRADOR = @DESCRIPCION, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODCOBRADOR = @CODIGO"
            Return Grabar(sql, {T("@NUMERO", numero), T("@DESCRIPCION", descripcion), P("@CODUSUARIO", codUsuario), P("@CODIGO", codigo)}, _
                "Cobrador", numero, descripcion, 2, codUsuarioGraba, EmpresaDe("COBRADOR", "CODCOBRADOR", codigo)) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM COBRADOR WHERE CODCOBRADOR = @CODIGO", {P("@CODIGO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODCOBRADOR FROM COBRADOR WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODCOBRADOR", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT X.CODCOBRADOR, RTRIM(X.NUMCOBRADOR) AS NUMCOBRADOR, RTRIM(X.DESCOBRADOR) AS DESCOBRADOR, X.CODUSUARIO, RTRIM(U.DESUSUARIO) AS USUARIO " & _
                "FROM COBRADOR X LEFT OUTER JOIN USUARIO U ON X.CODUSUARIO = U.CODUSUARIO " & _
                "WHERE X.CODCOBRADOR = @CODIGO AND X.CODEMPRESA = @CODEMPRESA", P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
