Imports System.Data.SqlClient
Imports SentDatos

Namespace SentRevaluo

    ''' <summary>
    ''' Opening balances of fixed assets for revaluation (REVALUO rows with ACCION 1, one per asset,
    ''' entered by frmSaldoActivo). The value is kept in RAVALUOANTERIOR, the column the revaluation
    ''' worksheet and entries read, and shown as REVALUOANTERIOR. Dates come as dd/MM/yyyy text.
    ''' </summary>
    Public Class Revaluo

        ''' <summary>
        ''' True when the row was saved. The form passes its currency code twice; REVALUO holds one
        ''' currency, so the second is not used. accion True marks the row as an opening balance.
        ''' </summary>
        Public Function InsertarSaldoActivo(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal inicio As String, _
                                            ByVal fin As String, ByVal codMoneda As Object, ByVal codMonedaRevaluo As Object, ByVal accion As Boolean, _
                                            ByVal codActivo As Long, ByVal revaluoAnterior As String, ByVal depreciaAcumulada As String, _
                                            ByVal cuotaDepre As String) As Boolean
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODREVALUO), 0) + 1 FROM REVALUO) " & _
                "INSERT INTO REVALUO(CODREVALUO, ACCION, ANO, CODACTIVO, CODEMPRESA, CODMONEDA, CODSUCURSAL, CODUSUARIO, INICIO, FIN, " & _
                "RAVALUOANTERIOR, DEPRECIAACUMULADA, CUOTADEPRE, FECGRA) " & _
                "VALUES(@CODIGO, @ACCION, YEAR(CONVERT(DATETIME, @INICIO, 103)), @CODACTIVO, @CODEMPRESA, @CODMONEDA, @CODSUCURSAL, @CODUSUARIO, " & _
                "CONVERT(DATETIME, @INICIO, 103), CONVERT(DATETIME, @FIN, 103), @REVALUOANTERIOR, @DEPRECIAACUMULADA, @CUOTADEPRE, GETDATE()) SELECT @CODIGO"
            Return NuevoCodigo(Grabar(sql, {P("@ACCION", If(accion, 1, 0)), T("@INICIO", inicio), P("@CODACTIVO", codActivo), P("@CODEMPRESA", codEmpresa), _
                P("@CODMONEDA", codMoneda), P("@CODSUCURSAL", codSucursal), P("@CODUSUARIO", codUsuario), T("@FIN", fin), _
                P("@REVALUOANTERIOR", revaluoAnterior), P("@DEPRECIAACUMULADA", depreciaAcumulada), P("@CUOTADEPRE", cuotaDepre)}, _
                "Revaluo", CStr(codActivo), inicio, 1, codUsuario, codEmpresa)) > 0
        End Function

        ''' <summary>
        ''' Deletes the opening balance of one asset.
        ''' </summary>
        Public Function Eliminar(ByVal codActivo As String, ByVal codEmpresa As Long) As Boolean
            Return Grabar("DELETE FROM REVALUO WHERE CODACTIVO = @CODACTIVO AND CODEMPRESA = @CODEMPRESA AND ACCION = 1", _
                {P("@CODACTIVO", codActivo), P("@CODEMPRESA", codEmpresa)}, Nothing, Nothing, Nothing, 3, 0, 0) IsNot Nothing
        End Function

        Public Function DsRecorrerRevaluo(ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT CODACTIVO FROM REVALUO WHERE CODEMPRESA = @CODEMPRESA AND ACCION = 1 ORDER BY CODREVALUO", _
                P("@CODEMPRESA", codEmpresa))
        End Function

        Public Function DsRecorrerRevaluoDescripcion(ByVal codActivo As Double, ByVal codEmpresa As Long) As DataSet
            Return Consultar("SELECT R.CODACTIVO, RTRIM(A.NUMACTIVO) AS NUMACTIVO, RTRIM(A.DESACTIVO) AS DESACTIVO, R.ANO, R.CODMONEDA, " & _
                "R.RAVALUOANTERIOR AS REVALUOANTERIOR, R.DEPRECIAACUMULADA, R.CUOTADEPRE " & _
                "FROM REVALUO R INNER JOIN ACTIVOFIJO A ON A.CODACTIVO = R.CODACTIVO " & _
                "WHERE R.CODACTIVO = @CODACTIVO AND R.CODEMPRESA = @CODEMPRESA AND R.ACCION = 1", _
                P("@CODACTIVO", codActivo), P("@CODEMPRESA", codEmpresa))
        End Function

    End Class

End Namespace
