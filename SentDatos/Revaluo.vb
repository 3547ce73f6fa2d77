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
        ''' True when the statement ran. A code that is no asset of the company writes no row (the
        ''' form, comparing this with CBool of the code, then says it did not save). The form passes
        ''' its currency code twice; REVALUO holds one currency, so the second is not used. accion
        ''' True marks the row as an opening balance.
        ''' </summary>
        Public Function InsertarSaldoActivo(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal inicio As String, _
                                            ByVal fin As String, ByVal codMoneda As Object, ByVal codMonedaRevaluo As Object, ByVal accion As Boolean, _
                                            ByVal codActivo As Long, ByVal revaluoAnterior As String, ByVal depreciaAcumulada As String, _
                                            ByVal cuotaDepre As String) As Boolean
            Dim sql As String = "DECLARE @CODIGO AS NUMERIC(18) SET @CODIGO = (SELECT ISNULL(MAX(CODREVALUO), 0) + 1 FROM REVALUO) " & _
                "INSERT INTO REVALUO(CODREVALUO, ACCION, ANO, CODACTIVO, CODEMPRESA, CODMONEDA, CODSUCURSAL, CODUSUARIO, INICIO, FIN, " & _
                "RAVALUOANTERIOR, DEPRECIAACUMULADA, CUOTADEPRE, FECGRA) " & _
                "SELECT @CODIGO, @ACCION, YEAR(CONVERT(DATETIME, @INICIO, 103)), @CODACTIVO, @CODEMPRESA, @CODMONEDA, @CODSUCURSAL, @CODUSUARIO, " & _
                "CONVERT(DATETIME, @INICIO, 103), CONVERT(DATETIME, @FIN, 103), @REVALUOANTERIOR, @DEPRECIAACUMULADA, @CUOTADEPRE, GETDATE() " & _
                "WHERE EXISTS(SELECT CODACTIVO FROM ACTIVOFIJO WHERE CODACTIVO = @CODACTIVO AND CODEMPRESA = @CODEMPRESA) SELECT @CODIGO"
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

        Private Const DelPeriodo As String = "INICIO = CONVERT(DATETIME, @INICIO, 103) AND FIN = CONVERT(DATETIME, @FIN, 103)"

        ''' <summary>
        ''' Revaluation process (form RangoProcRevaluo): one REVALUO row (ACCION 0) for the period
        ''' per fixed asset of the company acquired by its end that has no row for the period yet,
        ''' for the worksheet (InfHojaTrabajo) to value and the entries to take. It starts from the
        ''' asset's latest earlier row (its revalued value and accumulated depreciation when the
        ''' worksheet has filled them, else its previous value), or from the asset's cost. The
        ''' coefficient is the asset's current one. Returns the rows created, -1 when it failed.
        ''' </summary>
        Public Function GenerarRevaluo(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal inicio As String, ByVal fin As String) As Integer
            Dim anterior As String = "FROM REVALUO R WHERE R.CODACTIVO = A.CODACTIVO AND R.FIN < CONVERT(DATETIME, @INICIO, 103) ORDER BY R.FIN DESC, R.CODREVALUO DESC"
            Dim activos As DataTable = Consultar("SELECT A.CODACTIVO, A.CODMONEDA, A.CODSUCURSAL, A.COHEFIACTUAL, ISNULL(A.COSTO, 0) AS COSTO, " & _
                "(SELECT TOP 1 ISNULL(R.VALORREVALUO, R.RAVALUOANTERIOR) " & anterior & ") AS VALORANTERIOR, " & _
                "(SELECT TOP 1 ISNULL(R.DEPREACU, R.DEPRECIAACUMULADA) " & anterior & ") AS DEPRECIAANTERIOR " & _
                "FROM ACTIVOFIJO A WHERE A.CODEMPRESA = @CODEMPRESA AND A.FECADQUISICION <= CONVERT(DATETIME, @FIN, 103) " & _
                "AND NOT EXISTS(SELECT R.CODREVALUO FROM REVALUO R WHERE R.CODACTIVO = A.CODACTIVO " & _
                "AND R.INICIO = CONVERT(DATETIME, @INICIO, 103) AND R.FIN = CONVERT(DATETIME, @FIN, 103)) " & _
                "ORDER BY A.CODACTIVO", P("@CODEMPRESA", codEmpresa), T("@INICIO", inicio), T("@FIN", fin)).Tables(0)
            If activos.Rows.Count = 0 Then Return 0
            Dim lote As New List(Of KeyValuePair(Of String, SqlParameter()))
            For Each activo As DataRow In activos.Rows
                Dim valor As Object = If(IsDBNull(activo("VALORANTERIOR")), activo("COSTO"), activo("VALORANTERIOR"))
                Dim depreciacion As Object = If(IsDBNull(activo("DEPRECIAANTERIOR")), 0, activo("DEPRECIAANTERIOR"))
                lote.Add(New KeyValuePair(Of String, SqlParameter())( _
                    "INSERT INTO REVALUO(CODREVALUO, ACCION, ANO, CODACTIVO, CODEMPRESA, CODMONEDA, CODSUCURSAL, CODUSUARIO, COHEFICIENTE, " & _
                    "INICIO, FIN, FECHA, RAVALUOANTERIOR, DEPRECIAACUMULADA, FECGRA) " & _
                    "SELECT ISNULL(MAX(CODREVALUO), 0) + 1, 0, YEAR(CONVERT(DATETIME, @FIN, 103)), @CODACTIVO, @CODEMPRESA, @CODMONEDA, @CODSUCURSAL, " & _
                    "@CODUSUARIO, @COHEFICIENTE, CONVERT(DATETIME, @INICIO, 103), CONVERT(DATETIME, @FIN, 103), GETDATE(), @VALOR, @DEPRECIACION, GETDATE() FROM REVALUO", _
                    {T("@FIN", fin), P("@CODACTIVO", activo("CODACTIVO")), P("@CODEMPRESA", codEmpresa), P("@CODMONEDA", activo("CODMONEDA")), _
                     P("@CODSUCURSAL", activo("CODSUCURSAL")), P("@CODUSUARIO", codUsuario), P("@COHEFICIENTE", activo("COHEFIACTUAL")), _
                     T("@INICIO", inicio), P("@VALOR", valor), P("@DEPRECIACION", depreciacion)}))
            Next
            If Grabar(lote, "Revaluo", fin, "Proceso de Revaluo " & inicio & " - " & fin, 1, codUsuario, codEmpresa) Is Nothing Then Return -1
            Return activos.Rows.Count
        End Function

        ''' <summary>True when a revaluation row of the period already went to a revaluation or depreciation entry.</summary>
        Public Function RevaluoConAsientos(ByVal codEmpresa As Long, ByVal inicio As String, ByVal fin As String) As Boolean
            Return Existe("SELECT CODREVALUO FROM REVALUO WHERE CODEMPRESA = @CODEMPRESA AND ACCION = 0 AND " & DelPeriodo & _
                " AND (CODASIENTO IS NOT NULL OR CODASIDEP IS NOT NULL)", P("@CODEMPRESA", codEmpresa), T("@INICIO", inicio), T("@FIN", fin))
        End Function

        ''' <summary>
        ''' Annulment of the revaluation process: deletes the period's process rows (ACCION 0);
        ''' opening balances stay. Returns the rows deleted, -1 when it failed.
        ''' </summary>
        Public Function AnularRevaluo(ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal inicio As String, ByVal fin As String) As Integer
            Dim resultado As Object = Grabar("DELETE FROM REVALUO WHERE CODEMPRESA = @CODEMPRESA AND ACCION = 0 AND " & DelPeriodo & " SELECT @@ROWCOUNT", _
                {P("@CODEMPRESA", codEmpresa), T("@INICIO", inicio), T("@FIN", fin)}, "Revaluo", fin, "Anulación de Revaluo " & inicio & " - " & fin, 3, codUsuario, codEmpresa)
            If resultado Is Nothing Then Return -1
            Return CInt(NuevoCodigo(resultado))
        End Function

    End Class

End Namespace
