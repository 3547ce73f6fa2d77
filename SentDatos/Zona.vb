Imports System.Data.SqlClient
Imports SentDatos

Namespace SentZona

    ''' <summary>
    ''' Zones of a company (ZONA); each zone lies in a city (CODCIUDAD), whose department is shown
    ''' with it.
    ''' </summary>
    Public Class Zona

        ''' <summary>
        ''' Returns the new CODZONA, or 0 when nothing was saved. The first argument is not used:
        ''' the code is MAX(CODZONA) + 1.
        ''' </summary>
        Public Function Insertar(ByVal codigo As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numZona As String, _
                                 ByVal desZona As String, ByVal codCiudad As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODZONA), 0) + 1 FROM ZONA) " & _
                "INSERT INTO ZONA(CODZONA, CODUSUARIO, CODEMPRESA, NUMZONA, DESZONA, CODCIUDAD, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMZONA, @DESZONA, @CODCIUDAD, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMZONA", numZona), _
                T("@DESZONA", desZona), P("@CODCIUDAD", codCiudad)}, "Zona", numZona, desZona, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numZona As String, _
                                  ByVal desZona As String, ByVal codCiudad As Object) As Boolean
            Dim sql As String = "UPDATE ZONA SET NUMZONA = @NUMZONA, DESZONA = @DESZONA, CODCIUDAD = @CODCIUDAD, CODUSUARIO = @CODUSUARIO, " & _
                "FECGRA = GETDATE() WHERE CODZONA = @CODZONA AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {T("@NUMZONA", numZona), T("@DESZONA", desZona), P("@CODCIUDAD", codCiudad), P("@CODUSUARIO", codUsuario), _
                P("@CODZONA", codigo), P("@CODEMPRESA", codEmpresa)}, "Zona", numZona, desZona, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM ZONA WHERE CODZONA = @CODZONA", {P("@CODZONA", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODZONA FROM ZONA WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODZONA", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT Z.CODZONA, RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA, Z.CODCIUDAD, " & _
                "RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD, C.CODDEPARTAMENTO, " & _
                "RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO " & _
                "FROM ZONA Z LEFT OUTER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD " & _
                "LEFT OUTER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
                "WHERE Z.CODZONA = @CODZONA AND Z.CODEMPRESA = @CODEMPRESA", P("@CODZONA", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
