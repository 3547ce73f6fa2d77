Imports System.Data.SqlClient
Imports SentDatos

Namespace SentCargoContacto

    ''' <summary>
    ''' Positions a contact can hold (CARGOCONTACTO).
    ''' </summary>
    Public Class CargoContacto

        ''' <summary>
        ''' Returns the new CODCARGO, or 0 when nothing was saved.
        ''' </summary>
        Public Function Insertar(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numCargo As String, ByVal desCargo As String) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODCARGO), 0) + 1 FROM CARGOCONTACTO) " & _
                "INSERT INTO CARGOCONTACTO(CODCARGO, CODUSUARIO, CODEMPRESA, NUMCARGO, DESCARGO, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMCARGO, @DESCARGO, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMCARGO", numCargo), T("@DESCARGO", desCargo)}, _
                "CargoContacto", numCargo, desCargo, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal codigo As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal numCargo As String, ByVal desCargo As String) As Boolean
            Dim sql As String = "UPDATE CARGOCONTACTO SET NUMCARGO = @NUMCARGO, DESCARGO = @DESCARGO, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() " & _
                "WHERE CODCARGO = @CODCARGO AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {T("@NUMCARGO", numCargo), T("@DESCARGO", desCargo), P("@CODUSUARIO", codUsuario), P("@CODCARGO", codigo), _
                P("@CODEMPRESA", codEmpresa)}, "CargoContacto", numCargo, desCargo, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM CARGOCONTACTO WHERE CODCARGO = @CODCARGO", {P("@CODCARGO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODCARGO FROM CARGOCONTACTO WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODCARGO", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODCARGO, RTRIM(NUMCARGO) AS NUMCARGO, RTRIM(DESCARGO) AS DESCARGO FROM CARGOCONTACTO " & _
                "WHERE CODCARGO = @CODCARGO AND CODEMPRESA = @CODEMPRESA", P("@CODCARGO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
