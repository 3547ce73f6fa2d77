Imports System.Data.SqlClient
Imports SentDatos

Namespace sentTipoGasto

    ''' <summary>
    ''' Expense types of a company (TIPOGASTO) and their detail lines (TIPOGASTODET), each line with
    ''' an optional ledger account (CODPLANCUENTA). A type is found by its number within the company,
    ''' a line by its number within the type.
    ''' </summary>
    Public Class TipoGasto

        ''' <summary>
        ''' Returns the new CODTIPOGASTO, or 0 when nothing was saved. PRIORIDAD 1 marks the default
        ''' type; saving one with 1 sets the others back to 0.
        ''' </summary>
        Public Function Insertar(ByVal numTipoGasto As String, ByVal desTipoGasto As String, ByVal prioridad As Integer, ByVal codUsuario As Long, _
                                 ByVal codEmpresa As Long) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODTIPOGASTO), 0) + 1 FROM TIPOGASTO) " & _
                "INSERT INTO TIPOGASTO(CODTIPOGASTO, CODUSUARIO, CODEMPRESA, NUMTIPOGASTO, DESTIPOGASTO, PRIORIDAD, FECGRA) " & _
                "VALUES(@CODIGO, @CODUSUARIO, @CODEMPRESA, @NUMTIPOGASTO, @DESTIPOGASTO, @PRIORIDAD, GETDATE()) SELECT @CODIGO"
            If prioridad = 1 Then sql = "UPDATE TIPOGASTO SET PRIORIDAD = 0 WHERE CODEMPRESA = @CODEMPRESA " & sql
            Return NuevoCodigo(Grabar(sql, {P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), T("@NUMTIPOGASTO", numTipoGasto), _
                T("@DESTIPOGASTO", desTipoGasto), P("@PRIORIDAD", prioridad)}, "TipoGasto", numTipoGasto, desTipoGasto, 1, codUsuario, codEmpresa))
        End Function

        Public Function Modificar(ByVal numTipoGasto As String, ByVal desTipoGasto As String, ByVal prioridad As Integer, ByVal codUsuario As Long, _
                                  ByVal codEmpresa As Long) As Boolean
            Dim sql As String = "UPDATE TIPOGASTO SET DESTIPOGASTO = @DESTIPOGASTO, PRIORIDAD = @PRIORIDAD, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() " & _
                "WHERE NUMTIPOGASTO = @NUMTIPOGASTO AND CODEMPRESA = @CODEMPRESA"
            If prioridad = 1 Then sql = "UPDATE TIPOGASTO SET PRIORIDAD = 0 WHERE CODEMPRESA = @CODEMPRESA " & sql
            Return Grabar(sql, {T("@DESTIPOGASTO", desTipoGasto), P("@PRIORIDAD", prioridad), P("@CODUSUARIO", codUsuario), _
                T("@NUMTIPOGASTO", numTipoGasto), P("@CODEMPRESA", codEmpresa)}, "TipoGasto", numTipoGasto, desTipoGasto, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        ''' <summary>
        ''' Deletes the type with its detail lines.
        ''' </summary>
        Public Function Eliminar(ByVal codigo As String) As Boolean
            Return Grabar("DELETE FROM TIPOGASTODET WHERE CODTIPOGASTO = @CODTIPOGASTO DELETE FROM TIPOGASTO WHERE CODTIPOGASTO = @CODTIPOGASTO", _
                {P("@CODTIPOGASTO", codigo)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODTIPOGASTO FROM TIPOGASTO WHERE CODEMPRESA = @CODEMPRESA ORDER BY CODTIPOGASTO", P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerDescripcion(ByVal codigo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODTIPOGASTO, RTRIM(NUMTIPOGASTO) AS NUMTIPOGASTO, RTRIM(DESTIPOGASTO) AS DESTIPOGASTO, PRIORIDAD FROM TIPOGASTO " & _
                "WHERE CODTIPOGASTO = @CODTIPOGASTO AND CODEMPRESA = @CODEMPRESA", P("@CODTIPOGASTO", codigo), P("@CODEMPRESA", codEmpresa))
        End Function

        ''' <summary>
        ''' Returns the new CODTIPOGASTODET, or 0 when nothing was saved.
        ''' </summary>
        Public Function InsertarDet(ByVal codTipoGasto As Object, ByVal numDetalle As String, ByVal desDetalle As String, ByVal codUsuario As Long, _
                                    ByVal codEmpresa As Long, ByVal codPlanCuenta As Object) As Long
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODTIPOGASTODET), 0) + 1 FROM TIPOGASTODET) " & _
                "INSERT INTO TIPOGASTODET(CODTIPOGASTODET, CODTIPOGASTO, CODUSUARIO, CODEMPRESA, NUMTIPOGASTODET, DESTIPOGASTODET, CODPLANCUENTA, " & _
                "PREDETERMINADO, FECGRA) VALUES(@CODIGO, @CODTIPOGASTO, @CODUSUARIO, @CODEMPRESA, @NUMTIPOGASTODET, @DESTIPOGASTODET, @CODPLANCUENTA, 0, " & _
                "GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@CODTIPOGASTO", codTipoGasto), P("@CODUSUARIO", codUsuario), P("@CODEMPRESA", codEmpresa), _
                T("@NUMTIPOGASTODET", numDetalle), T("@DESTIPOGASTODET", desDetalle), P("@CODPLANCUENTA", codPlanCuenta)}, _
                "TipoGastoDet", numDetalle, desDetalle, 1, codUsuario, codEmpresa))
        End Function

        Public Function ModificarDet(ByVal codTipoGasto As Double, ByVal numDetalle As String, ByVal desDetalle As String, ByVal codUsuario As Long, _
                                     ByVal codEmpresa As Long, ByVal codPlanCuenta As Object) As Boolean
            Dim sql As String = "UPDATE TIPOGASTODET SET DESTIPOGASTODET = @DESTIPOGASTODET, CODPLANCUENTA = @CODPLANCUENTA, CODUSUARIO = @CODUSUARIO, " & _
                "FECGRA = GETDATE() WHERE CODTIPOGASTO = @CODTIPOGASTO AND NUMTIPOGASTODET = @NUMTIPOGASTODET AND CODEMPRESA = @CODEMPRESA"
            Return Grabar(sql, {T("@DESTIPOGASTODET", desDetalle), P("@CODPLANCUENTA", codPlanCuenta), P("@CODUSUARIO", codUsuario), _
                P("@CODTIPOGASTO", codTipoGasto), T("@NUMTIPOGASTODET", numDetalle), P("@CODEMPRESA", codEmpresa)}, _
                "TipoGastoDet", numDetalle, desDetalle, 2, codUsuario, codEmpresa) IsNot Nothing
        End Function

        Public Function EliminarDet(ByVal codTipoGasto As String, ByVal numDetalle As String, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM TIPOGASTODET WHERE CODTIPOGASTO = @CODTIPOGASTO AND NUMTIPOGASTODET = @NUMTIPOGASTODET AND CODEMPRESA = @CODEMPRESA", _
                {P("@CODTIPOGASTO", codTipoGasto), T("@NUMTIPOGASTODET", numDetalle), P("@CODEMPRESA", codEmpresa)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        ''' <summary>
        ''' The lines of one type with the number of their account (PLANCUENTAS), open on its own
        ''' connection until the caller closes the reader.
        ''' </summary>
        Public Function DescripcionDet(ByVal codTipoGasto As Integer) As SqlDataReader
            Return Lector("SELECT RTRIM(D.NUMTIPOGASTODET) AS NUMTIPOGASTODET, RTRIM(D.DESTIPOGASTODET) AS DESTIPOGASTODET, " & _
                "ISNULL(RTRIM(P.NUMPLANCUENTA), '') AS PLANCUENTAS, ISNULL(D.PREDETERMINADO, 0) AS PREDETERMINADO " & _
                "FROM TIPOGASTODET D LEFT OUTER JOIN PLANCUENTAS P ON D.CODPLANCUENTA = P.CODPLANCUENTA " & _
                "WHERE D.CODTIPOGASTO = @CODTIPOGASTO ORDER BY D.CODTIPOGASTODET", P("@CODTIPOGASTO", codTipoGasto))
        End Function

    End Class

End Namespace
