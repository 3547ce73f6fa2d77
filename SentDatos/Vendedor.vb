Imports System.Data.SqlClient
Imports SentDatos

Namespace SentVendedor

    ''' <summary>
    ''' Salesmen of a company (VENDEDOR). CODUSUARIO holds the user the salesman works as, whose name is shown.
    ''' </summary>
    Public Class Vendedor

        ''' <summary>
        ''' Returns the new CODVENDEDOR, or 0 when nothing was saved. The first argument is not used.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuarioGraba As Long, ByVal codEmpresa As Long, ByVal numero As String, _
                                 ByVal descripcion As String, ByVal codUsuario As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODVENDEDOR), 0) + 1 FROM VENDEDOR) " & _
                "INSERT INTO VENDEDOR(CODVENDEDOR, CODEMPRESA, NUMVENDEDOR, DESVENDEDOR, CODUSUARIO, FECGRA) " & _
                "VALUES(@CODIGO, @CODEMPRESA, @NUMERO, @DESCRIPCION, @CODUSUARIO, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODEMPRESA", codEmpresa), T("@NUMERO", numero), T("@DESCRIPCION", descripcion), P("@CODUSUARIO", codUsuario)}, _
                "Vendedor", numero, descripcion, 1, codUsuarioGraba, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As Integer, ByVal codUsuarioGraba As Long, ByVal numero As String, ByVal descripcion As String, _
                                  ByVal codUsuario As Object) As Boolean
            Dim sql As String = "UPDATE VENDEDOR SET NUMVENDEDOR = @NUMERO, DESVENDEDOR = @DESCRIPCION, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODVENDEDOR = @CODIGO"
            Return Grabar(sql, {T("@NUMERO", numero), T("@DESCRIPCION", descripcion), P("@CODUSUARIO", codUsuario), P("@CODIGO", codigo)}, _
                "Vendedor", numero, descripcion, 2, codUsuarioGraba, EmpresaDe("VENDEDOR", "CODVENDEDOR", codigo)) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM VENDEDOR WHERE CODVENDEDOR = @CODIGO", {P("@CODIGO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODVENDEDOR FROM VENDEDOR WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODVENDEDOR", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT X.CODVENDEDOR, RTRIM(X.NUMVENDEDOR) AS NUMVENDEDOR, RTRIM(X.DESVENDEDOR) AS DESVENDEDOR, X.CODUSUARIO, RTRIM(U.DESUSUARIO) AS USUARIO " & _
                "FROM VENDEDOR X LEFT OUTER JOIN USUARIO U ON X.CODUSUARIO = U.CODUSUARIO " & _
                "WHERE X.CODVENDEDOR = @CODIGO AND X.CODEMPRESA = @CODEMPRESA", P("@CODIGO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
