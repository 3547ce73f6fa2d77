Imports System.Data.SqlClient
Imports SentDatos

Namespace SentCiudad

    ''' <summary>
    ''' Cities of a company (CIUDAD); each city lies in a department (CODDEPARTAMENTO).
    ''' </summary>
    Public Class Ciudad

        ''' <summary>
        ''' Returns the new CODCIUDAD, or 0 when nothing was saved. The first argument is not used.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numCiudad As String, _
                                 ByVal desCiudad As String, ByVal codDepartamento As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCIUDAD), 0) + 1 FROM CIUDAD) " & _
                "INSERT INTO CIUDAD(CODCIUDAD, CODUSUARIO, CODEMPRESA, NUMCIUDAD, DESCIUDAD, CODDEPARTAMENTO, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMCIUDAD, @DESCIUDAD, @CODDEPARTAMENTO, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMCIUDAD", numCiudad), _
                T("@DESCIUDAD", desCiudad), P("@CODDEPARTAMENTO", codDepartamento)}, "Ciudad", numCiudad, desCiudad, 1, codUsuario, codEmpresa))
        End Function

        ''' <summary>
        ''' The row is found by CODCIUDAD alone; its company does not change.
        ''' </summary>
        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal numCiudad As String, ByVal desCiudad As String, _
                                  ByVal codDepartamento As Object) As Boolean
            Dim sql As String = "UPDATE CIUDAD SET NUMCIUDAD = @NUMCIUDAD, DESCIUDAD = @DESCIUDAD, CODDEPARTAMENTO = @CODDEPARTAMENTO, " & _
                "CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODCIUDAD = @CODCIUDAD"
            Dim ps As SqlParameter() = {T("@NUMCIUDAD", numCiudad), T("@DESCIUDAD", desCiudad), P("@CODDEPARTAMENTO", codDepartamento), _
                P("@CODUSUARIO", codUsuario), P("@CODCIUDAD", codigo)}
            Return Grabar(sql, ps, "Ciudad", numCiudad, desCiudad, 2, codUsuario, EmpresaDe("CIUDAD", "CODCIUDAD", codigo)) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM CIUDAD WHERE CODCIUDAD = @CODCIUDAD", {P("@CODCIUDAD", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODCIUDAD FROM CIUDAD WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODCIUDAD", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT C.CODCIUDAD, RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD, C.CODDEPARTAMENTO, " & _
                "RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO " & _
                "FROM CIUDAD C LEFT OUTER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
                "WHERE C.CODCIUDAD = @CODCIUDAD AND C.CODEMPRESA = @CODEMPRESA", P("@CODCIUDAD", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The cities of one department of one country, for a combo box.
        ''' </summary>
        Public Function CargarCiudad(ByVal codEmpresa As Long, ByVal codPais As Object, ByVal codDepartamento As Object) As DataSet
            Return Consultar("SELECT C.CODCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD FROM CIUDAD C, DEPARTAMENTO D " & _
                "WHERE C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND D.CODPAIS = @CODPAIS AND C.CODDEPARTAMENTO = @CODDEPARTAMENTO " & _
                "AND C.CODEMPRESA = @CODEMPRESA ORDER BY DESCIUDAD", P("@CODPAIS", codPais), P("@CODDEPARTAMENTO", codDepartamento), _
                P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
