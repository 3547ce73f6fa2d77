Imports System.Data.SqlClient
Imports SentDatos

Namespace SentModelo

    ''' <summary>
    ''' Chart-of-accounts models (MODELO).
    ''' </summary>
    Public Class Modelo

        ''' <summary>
        ''' Returns the new CODMODELO (MAX + 1), or 0 when nothing was saved. Models are shared by
        ''' every company; CODEMPRESA records the one that created it.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal desModelo As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODMODELO), 0) + 1 FROM MODELO) " & _
                "INSERT INTO MODELO(CODMODELO, CODUSUARIO, CODEMPRESA, DESMODELO, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @DESMODELO, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@DESMODELO", desModelo)}, _
                "Modelo", "", desModelo, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal desModelo As String) As Boolean
            Dim sql As String = "UPDATE MODELO SET DESMODELO = @DESMODELO, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODMODELO = @CODMODELO"
            Return Grabar(sql, {T("@DESMODELO", desModelo), P("@CODUSUARIO", codUsuario), P("@CODMODELO", codigo)}, _
                "Modelo", codigo, desModelo, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM MODELO WHERE CODMODELO = @CODMODELO", {P("@CODMODELO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo() As DataSet
            Return Consultar("SELECT CODMODELO FROM MODELO ORDER BY CODMODELO")
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As String) As DataSet
            Return Consultar("SELECT CODMODELO, RTRIM(DESMODELO) AS DESMODELO FROM MODELO WHERE CODMODELO = @CODMODELO", P("@CODMODELO", codigo))
        End Function

    End Class

End Namespace
