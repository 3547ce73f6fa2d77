Imports System.Data.SqlClient
Imports SentDatos

Namespace SentDepartamento

    ''' <summary>
    ''' Departments of a company (DEPARTAMENTO); each department lies in a country (CODPAIS).
    ''' </summary>
    Public Class Departamento

        ''' <summary>
        ''' Returns the new CODDEPARTAMENTO, or 0 when nothing was saved. The first argument is not
        ''' used.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numDepartamento As String, _
                                 ByVal desDepartamento As String, ByVal codPais As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODDEPARTAMENTO), 0) + 1 FROM DEPARTAMENTO) " & _
                "INSERT INTO DEPARTAMENTO(CODDEPARTAMENTO, CODUSUARIO, CODEMPRESA, NUMDEPARTAMENTO, DESDEPARTAMENTO, CODPAIS, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMDEPARTAMENTO, @DESDEPARTAMENTO, @CODPAIS, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMDEPARTAMENTO", numDepartamento), _
                T("@DESDEPARTAMENTO", desDepartamento), P("@CODPAIS", codPais)}, "Departamento", numDepartamento, desDepartamento, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal numDepartamento As String, ByVal desDepartamento As String, _
                                  ByVal codPais As Object) As Boolean
            Dim sql As String = "UPDATE DEPARTAMENTO SET NUMDEPARTAMENTO = @NUMDEPARTAMENTO, DESDEPARTAMENTO = @DESDEPARTAMENTO, CODPAIS = @CODPAIS, " & _
                "CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() WHERE CODDEPARTAMENTO = @CODDEPARTAMENTO"
            Return Grabar(sql, {T("@NUMDEPARTAMENTO", numDepartamento), T("@DESDEPARTAMENTO", desDepartamento), P("@CODPAIS", codPais), _
                P("@CODUSUARIO", codUsuario), P("@CODDEPARTAMENTO", codigo)}, "Departamento", numDepartamento, desDepartamento, 2, codUsuario, _
                EmpresaDe("DEPARTAMENTO", "CODDEPARTAMENTO", codigo)) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM DEPARTAMENTO WHERE CODDEPARTAMENTO = @CODDEPARTAMENTO", {P("@CODDEPARTAMENTO", codigo)}, _
                Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODDEPARTAMENTO FROM DEPARTAMENTO WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODDEPARTAMENTO", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT D.CODDEPARTAMENTO, RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, " & _
                "D.CODPAIS, RTRIM(P.NUMPAIS) AS NUMPAIS, RTRIM(P.DESPAIS) AS DESPAIS " & _
                "FROM DEPARTAMENTO D LEFT OUTER JOIN PAIS P ON D.CODPAIS = P.CODPAIS " & _
                "WHERE D.CODDEPARTAMENTO = @CODDEPARTAMENTO AND D.CODEMPRESA = @CODEMPRESA", P("@CODDEPARTAMENTO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' The departments of one country, for a combo box.
        ''' </summary>
        Public Function CargarDepartamento(ByVal codEmpresa As Long, ByVal codPais As Object) As DataSet
            Return Consultar("SELECT CODDEPARTAMENTO, RTRIM(DESDEPARTAMENTO) AS DESDEPARTAMENTO FROM DEPARTAMENTO " & _
                "WHERE CODPAIS = @CODPAIS AND CODEMPRESA = @CODEMPRESA ORDER BY DESDEPARTAMENTO", P("@CODPAIS", codPais), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
