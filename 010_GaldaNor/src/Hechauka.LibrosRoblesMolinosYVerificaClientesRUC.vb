' Builds three report tables for one company and date range by sending multi-statement T-SQL text
' to SQL Server through the class's shared connection, command, adapter, SQL string and DataTable
' fields. The two book methods return a single TIPO 1 header row taken from EMPRESA, followed by
' TIPO 2 detail rows for sales, or for retention payments and purchases. Amounts are multiplied by
' COTIZACION1 and returned as whole-number strings. The third method lists customers with an empty
' RUC who have sales in the range. Each method replaces dt, gets its connection from ser.Abrir,
' fills dt and passes the connection to ser.Cerrar in Finally, so calls on one instance must not
' overlap.
Imports System.Data.SqlClient

Partial Public Class Hechauka

#Region "Atributos"

#End Region

#Region "Metodos"

    Public Function CargarLibroVentas221Robles(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal importeminimo As String) As DataTable

        ' dt is a class field and gets a fresh table on every call, so a table returned earlier is
        ' left untouched by later calls. Clearing the new table's rows removes nothing.
        dt = New DataTable
        dt.Rows.Clear()

        cnn = New SqlConnection
        ' The new SqlConnection is immediately replaced by the object ser.Abrir returns. That
        ' object is used by the command and later handed to ser.Cerrar.
        cnn = ser.Abrir

        ' PERIODO is the year of @FECHA2 followed by its month padded to two digits: month 3 gets
        ' one '0' from REPLICATE, giving '03', while month 11 gets none. The header RUC drops the
        ' last two characters of the trimmed RUCCONTRIBUYENTE, and DIGITOVERIFICADOR keeps the
        ' last one. For '1234567-8' that gives '1234567' and '8'. The representative's RUC drops
        ' only one character. SUBSTRING starting at 0 with length 80 returns at most 79
        ' characters, because position 0 counts toward the length.
        sql = ""
        ' If the company has no customer '999', @CODCLIENTEGENERAL stays NULL. Comparisons with it
        ' are then never true, so no row gets the consolidated-customer values. CANTIDADREGISTROS
        ' counts the detail rows.
        sql = " DECLARE @TIPOREPORTE INTEGER " &
              " DECLARE @TIPOINFORMACION INTEGER " &
              " DECLARE @CODIGOFORMULARIO INTEGER " &
              " DECLARE @CODEMPRESA INTEGER " &
              " DECLARE @FECHA1 DATETIME " &
              " DECLARE @FECHA2 DATETIME " &
              " DECLARE @CODCLIENTEGENERAL NUMERIC(18) " &
              " SET @FECHA1 = CAST(@PFECHA1 AS DATETIME) " &
              " SET @FECHA2 = CAST(@PFECHA2 AS DATETIME) " &
              " SET @TIPOREPORTE = " & Tiporeporte & " " &
              " SET @TIPOINFORMACION = 921 " &
              " SET @CODIGOFORMULARIO = 221 " &
              " SET @CODEMPRESA = " & codempresa & " " &
              " SET @CODCLIENTEGENERAL = (SELECT ISNULL(CODCLIENTE,0) FROM CLIENTES WHERE NUMCLIENTE = '999' AND CODEMPRESA = @CODEMPRESA) " &
              " SELECT 1 AS TIPO, " &
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " &
              " @TIPOREPORTE AS TIPOREPORTE, " &
              " @TIPOINFORMACION AS TIPOINFORMACION, " &
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " &
              " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 2)  AS RUC, " &
              " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR, " &
              " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE, " &
              " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL, " &
              " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL, " &
              " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL, " &
              " ISNULL((SELECT COUNT(*) FROM CLIENTES CLC INNER JOIN CONVENTAS CV ON CLC.CODCLIENTE = CV.CODCLIENTE " &
              " WHERE CV.ANULADO = 0 " &
              " AND CV.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2),0) AS CANTIDADREGISTROS, " &
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((IMPORTEGRABADA+IMPORTEEXENTA)*COTIZACION1),20,0))) FROM CONVENTAS WHERE ANULADO = 0 AND FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2),0) AS MONTOTOTAL, " &
              " 1 AS TIPOTRANSACCION, " &
              " 1 AS TIPODOCUMENTO, " &
              " '' AS NUMVENTA, " &
              " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHAVENTA, " &
              " 0 AS TOTALVENTA10, " &
              " 0 AS TOTALIVA10, " &
              " 0 AS TOTALVENTA5, " &
              " 0 AS TOTALIVA5, " &
              " 0 AS IMPORTEEXENTA, " &
              " '10' AS CONDICIONVENTA " &
              " FROM EMPRESA " &
              " WHERE CODEMPRESA = @CODEMPRESA " &
              " UNION ALL " &
              " SELECT 2 AS TIPO, " &
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " &
              " @TIPOREPORTE AS TIPOREPORTE, " &
              " @TIPOINFORMACION AS TIPOINFORMACION, " &
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " &
              " CASE V.EXPORTACION " &
              " WHEN 1 THEN '88888801' " &
              " ELSE " &
              " CASE " &
              " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN '44444401' " &
              " ELSE " &
              " CASE ISNULL(CL.CLIENTEEXENTO,0) " &
              " WHEN 1 THEN '77777701' " &
              " ELSE " &
              " CASE " &
              " WHEN LEN(LTRIM(RTRIM(CL.RUC))) > 0 THEN SUBSTRING(RTRIM(LTRIM(CL.RUC)),1,LEN(RTRIM(LTRIM(CL.RUC))) - 1) " &
              " ELSE 'Sin Ruc' " &
              " END " &
              " END " &
              " END " &
              " END AS RUC, " &
              " CASE V.EXPORTACION " &
              " WHEN 1 THEN '5' " &
              " ELSE " &
              " CASE " &
              " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN '7' " &
              " ELSE " &
              " CASE ISNULL(CL.CLIENTEEXENTO ,0) " &
              " WHEN 1 THEN '0' " &
              " ELSE " &
              " REPLACE(SUBSTRING(CL.RUC,LEN(RTRIM(LTRIM(CL.RUC))),1),'-','') " &
              " END " &
              " END " &
              " END AS DIGITOVERIFICADOR, " &
              " CASE V.EXPORTACION " &
              " WHEN 1 THEN 'Clientes del Exterior' " &
              " ELSE " &
              " CASE " &
              " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN 'Importes Consolidados' " &
              " ELSE " &
              " CASE ISNULL(CL.CLIENTEEXENTO ,0) " &
              " WHEN 1 THEN 'Ventas a Agentes Diplomáticos' " &
              " ELSE SUBSTRING((LTRIM(RTRIM(CL.APELLIDO)) + ' ' + LTRIM(RTRIM(CL.NOMBRE))),0,80) " &
              " END " &
              " END " &
              " END AS NOMBRE, " &
              " '' AS RUCREPRESENTANTELEGAL, " &
              " '0' AS DIGITOVERIFICADORLEGAL, " &
              " '' AS NOMBREREPRESENTANTELEGAL, " &
              " 0 AS CANTIDADREGISTROS, " &
              " LTRIM(RTRIM(STR(0,20,0))) AS MONTOTOTAL, " &
              " ISNULL(V.TIPOTRANSACCION,1) AS TIPOTRANSACCION, " &
              " CASE " &
              " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL " &
              " THEN 0 " &
              " ELSE ISNULL(V.TIPODOCUMENTO,1) " &
              " END AS TIPODOCUMENTO, " &
              " CASE " &
              " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL " &
              " THEN '0' " &
              " ELSE dbo.fnNumeroFacturaVenta(V.CODCONVENTAS) " &
              " END AS NUMVENTA, " &
              " CONVERT(VARCHAR(10),V.FECCOMPROBANTE,103) AS FECHAVENTA, " &
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.1)*VV.COTIZACION1),20,0))) FROM MAGICIVA M, CONVENTAS VV " &
              " WHERE M.CODCONVENTAS = VV.CODCONVENTAS AND VV.CODCONVENTAS = V.CODCONVENTAS " &
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALVENTA10, " &
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*VV.COTIZACION1),20,0))) FROM MAGICIVA M, CONVENTAS VV " &
              " WHERE M.CODCONVENTAS = VV.CODCONVENTAS AND VV.CODCONVENTAS = V.CODCONVENTAS " &
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10, " &
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((IMPORTE/1.05)*VV.COTIZACION1),20,0))) FROM MAGICIVA M, CONVENTAS VV " &
              " WHERE M.CODCONVENTAS = VV.CODCONVENTAS " &
              " AND VV.CODCONVENTAS = V.CODCONVENTAS " &
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALVENTA5, " &
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((IMPORTE/1.05)*5)/100)*VV.COTIZACION1),18,0))) FROM MAGICIVA M, CONVENTAS VV " &
              " WHERE M.CODCONVENTAS = VV.CODCONVENTAS " &
              " AND VV.CODCONVENTAS = V.CODCONVENTAS " &
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5, " &
              " LTRIM(RTRIM(STR(ISNULL(V.IMPORTEEXENTA*V.COTIZACION1,0),18,0))) AS IMPORTEEXENTA , " &
              " ISNULL(V.MODALIDADPAGO,'10') AS CONDICIONVENTA " &
              " FROM CLIENTES CL INNER JOIN CONVENTAS V ON CL.CODCLIENTE = V.CODCLIENTE " &
              " WHERE V.ANULADO = 0 AND V.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " &
              " ORDER BY TIPO "

        ' In the detail rows the RUC, verifier digit and name CASEs are tested in a fixed order:
        ' EXPORTACION = 1 first, then the consolidated customer, then CLIENTEEXENTO = 1, then the
        ' customer's own RUC. An export sale to customer '999' therefore gets the export literals.
        ' When the RUC has content, its last character is removed, and any '-' is dropped from the
        ' digit. A blank RUC yields 'Sin Ruc'.
        Try

            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            ' CommandTimeout is measured in seconds.
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            ' A Nothing date is sent as an empty string. SQL Server casts that to its base
            ' datetime rather than raising an error.
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, ""))
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, ""))
            ' The 10% columns sum the sale's MAGICIVA amounts whose CODIVA has NUMIVA '10' for the
            ' company, divide by 1.1 and convert by COTIZACION1. The tax column is 10% of that
            ' base. An IMPORTE of 1100 at rate 1 gives '1000' and '100'. The 5% columns use 1.05
            ' the same way: 1050 gives '1000' and '50'. When no row matches, SUM is NULL and
            ' ISNULL returns 0.
            da = New SqlDataAdapter(cmd)

            ' The DECLARE and SET statements return no result set, so Fill builds its columns and
            ' rows only from the UNION. ORDER BY TIPO puts the header row first, but leaves the
            ' order of the detail rows unspecified.
            da.Fill(dt)

            ' Closing here and again in Finally is harmless, because Close on an already closed
            ' SqlConnection does nothing.
            cnn.Close()

        Catch ex As Exception

            ' After an error is shown it is raised again, so callers can tell a failure from an
            ' empty range.
            MsgBox(ex.ToString)
            Throw

        Finally
            cnn.Close()
            ser.Cerrar(cnn)

        End Try

        ' Reached only when Fill succeeds, since the Catch rethrows.
        Return dt

    End Function

    ''' <summary>
    ''' Returns the purchases book: a header row from EMPRESA, then three sets of TIPO 2 rows. The
    ''' first set holds retention payments linked to at least one invoice. The second holds
    ''' CONCOMPRAS entries whose CODCOMPRA has no retention link. The third holds CONCOMPRAS entries
    ''' with a NULL CODCOMPRA. Both CONCOMPRAS sets keep only TIPOOPERACION 2 or 3. Unlike the sales
    ''' query, the header RUC here drops just one character.
    ''' </summary>
    Public Function CargarLibroCompras231Molinos(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String) As DataTable

        dt = New DataTable
        dt.Rows.Clear()

        cnn = New SqlConnection
        cnn = ser.Abrir

        sql = ""
        ' The appended times make the range cover whole days, from 00:00:00 of Fecha1 to 23:59:59
        ' of Fecha2. Callers must therefore pass bare dates, because a string that already has a
        ' time would fail the CAST. In the retention set, FECHACOMPRA comes from the COMPRAS row
        ' with the highest CODCOMPRA linked to that retention, or '' if none exists. An ESTADO of
        ' NULL counts as 0. BASERENTA and BASEIVA are filled only when VALORRENTA or VALORIVA is
        ' above 0.
        sql = " DECLARE @TIPOREPORTE INTEGER " &
              " DECLARE @TIPOINFORMACION INTEGER " &
              " DECLARE @CODIGOFORMULARIO INTEGER " &
              " DECLARE @CODEMPRESA INTEGER " &
              " DECLARE @FECHA1 DATETIME " &
              " DECLARE @FECHA2 DATETIME " &
              " SET @FECHA1 = CAST(@PFECHA1 + ' 00:00:00.000' AS DATETIME) " &
              " SET @FECHA2 = CAST(@PFECHA2 + ' 23:59:59.000' AS DATETIME) " &
              " SET @TIPOREPORTE = " & Tiporeporte & " " &
              " SET @TIPOINFORMACION = 931 " &
              " SET @CODIGOFORMULARIO = 231 " &
              " SET @CODEMPRESA = " & codempresa & " " &
              " SELECT 1 AS TIPO, " &
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " &
              " @TIPOREPORTE AS TIPOREPORTE, " &
              " @TIPOINFORMACION AS TIPOINFORMACION, " &
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " &
              " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 1)  AS RUC, " &
              " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR, " &
              " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE, " &
              " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL, " & vbCrLf &
              " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL, " &
              " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL, " &
              " 0 AS CANTIDADREGISTROS, " &
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " &
              " 0 AS TIPOOPERACION, " &
              " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHACOMPRA, " &
              " '' AS NUMCOMPRA, " &
              " '' AS NUMRETEN, " &
              " '' AS FECHARETEN, " &
              " 0 AS BASERENTA, " &
              " 0 AS BASEIVA, " &
              " 0 AS VALORRENTA, " &
              " 0 AS VALORIVA ," &
              "'' AS NROTIMBRADO " &
              " FROM EMPRESA " &
              " WHERE CODEMPRESA = @CODEMPRESA " &
              " UNION ALL " &
              " SELECT 2 AS TIPO, " &
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " &
              " @TIPOREPORTE AS TIPOREPORTE, " &
              " @TIPOINFORMACION AS TIPOINFORMACION, " &
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " &
              " SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) AS RUC, " &
              " REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','')  AS DIGITOVERIFICADOR, " &
              " SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) AS NOMBRE, " &
              " '' AS RUCREPRESENTANTELEGAL, " &
              " '0' AS DIGITOVERIFICADORLEGAL, " &
              " '' AS NOMBREREPRESENTANTELEGAL, " &
              " 0 AS CANTIDADREGISTROS, " &
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " &
              " 1 AS TIPOOPERACION, " &
              " ISNULL((SELECT CONVERT(VARCHAR(10),MAX(C.FECHACOMPRA) ,103) " &
              " FROM COMPRAS C " &
              " WHERE C.CODCOMPRA IN(SELECT MAX(C.CODCOMPRA) " &
              " FROM COMPRAS C, PAGORETENFACTURA PRF " &
              " WHERE C.CODCOMPRA = PRF.CODCOMPRA " &
              " AND PRF.CODRETEN = R.CODRETEN)),'') AS FECHACOMPRA, " &
              " dbo.fnNumeroFacturaCompraReten(R.CODRETEN) AS NUMCOMPRA, " &
              " dbo.fnNumeroRetencion(R.CODRETEN) AS NUMRETENCION, " &
              " CONVERT(VARCHAR(10),R.FECHA,103) AS FECHARETEN, " &
              " CASE " &
              " WHEN ISNULL(R.VALORRENTA,0) > 0 THEN LTRIM(RTRIM(STR(ISNULL(ROUND(R.MONTORENTA * R.COTIZACION1,0),0),20,0))) " &
              " ELSE 0 " &
              " END AS BASERENTA, " &
              " CASE " &
              " WHEN ISNULL(R.VALORIVA,0) > 0 THEN LTRIM(RTRIM(STR(ISNULL(ROUND(R.BASE * R.COTIZACION1,0),0),20,0))) " &
              " ELSE 0 " &
              " END AS BASEIVA, " &
              " LTRIM(RTRIM(STR((ISNULL(ROUND(R.VALORRENTA * R.COTIZACION1,0),0) + ISNULL(ROUND(R.VALORRENTA2 * R.COTIZACION1,0),0)),20,0))) " &
              " AS  VALORRENTA, " &
              " LTRIM(RTRIM(STR(ISNULL(ROUND(R.MONTOIVA * R.COTIZACION1,0),0),20,0))) AS  VALORIVA , " &
              "ISNULL(R.NROTIMBRADO,'') AS NROTIMBRADO " &
              " FROM PROVEEDOR PR INNER JOIN PAGORETENCION R ON PR.CODPROVEEDOR = R.CODPROVEEDOR " &
              " WHERE ISNULL(R.ESTADO,0) = 0 AND R.FECHA BETWEEN @FECHA1 AND @FECHA2 " &
              " AND (SELECT COUNT(RF.CODRETEN) FROM PAGORETENFACTURA RF WHERE " &
              " RF.CODRETEN = R.CODRETEN) <> 0 " &
              " UNION ALL " &
              " SELECT 2 AS TIPO, " &
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " &
              " @TIPOREPORTE AS TIPOREPORTE, " &
              " @TIPOINFORMACION AS TIPOINFORMACION, " &
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " &
              " CASE C.TIPODOCUMENTO " &
              " WHEN 4 THEN '99999901' " &
              " ELSE SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " &
              " END AS RUC, " &
              " CASE C.TIPODOCUMENTO " &
              " WHEN 4 THEN '0' " &
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " &
              " END AS DIGITOVERIFICADOR, " &
              " CASE C.TIPODOCUMENTO " &
              " WHEN 4 THEN 'Proveedores del Exterior' " &
              " ELSE SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " &
              " END AS NOMBRE, " &
              " '' AS RUCREPRESENTANTELEGAL, " &
              " '0' AS DIGITOVERIFICADORLEGAL, " &
              " '' AS NOMBREREPRESENTANTELEGAL, " &
              " 0 AS CANTIDADREGISTROS, " &
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " &
              " CASE PR.EXENTO " &
              " WHEN 0 THEN ISNULL(C.TIPOOPERACION,2) " &
              " ELSE 3 " &
              " END AS TIPOOPERACION, " &
              " ISNULL((SELECT CONVERT(VARCHAR(10),MAX(CC.FECHACOMPRA),103) FROM COMPRAS CC WHERE CC.CODCOMPRA = C.CODCOMPRA),'') AS FECHACOMPRA, " &
              " dbo.fnNumeroFacturaCompra(C.CODCOMPRA) AS NUMCOMPRA, " &
              " '0' AS NUMRETENCION, " &
              " '' AS FECHARETEN, " &
              " 0 AS BASERENTA, " &
              " 0 AS BASEIVA, " &
              " 0 AS  VALORRENTA, " &
              " 0 AS  VALORIVA ," &
              "'' AS NROTIMBRADO" &
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR " &
              " WHERE C.CODCOMPRA IS NOT NULL AND (ISNULL(C.TIPOOPERACION,0) = 2 OR ISNULL(C.TIPOOPERACION,0) = 3) " &
              " AND C.CODCOMPRA NOT IN(SELECT CODCOMPRA FROM PAGORETENFACTURA) " &
              " AND C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " &
              " UNION ALL " &
              " SELECT 2 AS TIPO, " &
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " &
              " @TIPOREPORTE AS TIPOREPORTE, " &
              " @TIPOINFORMACION AS TIPOINFORMACION, " &
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " &
              " CASE C.TIPODOCUMENTO " &
              " WHEN 4 THEN '99999901' " &
              " ELSE SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " &
              " END AS RUC, " &
              " CASE C.TIPODOCUMENTO " &
              " WHEN 4 THEN '0' " &
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " &
              " END AS DIGITOVERIFICADOR, " &
              " CASE C.TIPODOCUMENTO " &
              " WHEN 4 THEN 'Proveedores del Exterior' " &
              " ELSE SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " &
              " END AS NOMBRE, " &
              " '' AS RUCREPRESENTANTELEGAL, " &
              " '0' AS DIGITOVERIFICADORLEGAL, " &
              " '' AS NOMBREREPRESENTANTELEGAL, " &
              " 0 AS CANTIDADREGISTROS, " &
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " &
              " CASE PR.EXENTO " &
              " WHEN 0 THEN ISNULL(C.TIPOOPERACION,2) " &
              " ELSE 3 " &
              " END AS TIPOOPERACION, " &
              " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA, " &
              " dbo.fnNumeroFactura(C.CODCONCOMPRA) AS NUMCOMPRA, " &
              " '0' AS NUMRETENCION, " &
              " '' AS FECHARETEN, " &
              " 0 AS BASERENTA, " &
              " 0 AS BASEIVA, " &
              " 0 AS  VALORRENTA, " &
              " 0 AS  VALORIVA ," &
              "'' AS NROTIMBRADO" &
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR " &
              " WHERE C.CODCOMPRA IS NULL AND (ISNULL(C.TIPOOPERACION,0) = 2 OR ISNULL(C.TIPOOPERACION,0) = 3) " &
              " AND (C.CODCOMPRA IS NULL OR C.CODCOMPRA NOT IN(SELECT CODCOMPRA FROM PAGORETENFACTURA)) " &
              " AND C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " &
              " ORDER BY TIPO "

        ' VALORRENTA rounds VALORRENTA and VALORRENTA2 separately after conversion and then adds
        ' them: 10.4 and 5.6 at rate 1 give 10 + 6 = '16'. In both CONCOMPRAS sets, TIPODOCUMENTO
        ' 4 replaces the supplier's RUC, digit and name with fixed literals. TIPOOPERACION is 3
        ' whenever PR.EXENTO is not 0, and that includes NULL, since CASE NULL WHEN 0 falls to
        ' ELSE.
        Try

            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            ' A Nothing date becomes an empty string. Adding the time text to it gives a value
            ' that no longer casts to DATETIME, so the query fails and the error reaches the
            ' Catch.
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, ""))
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, ""))
            da = New SqlDataAdapter(cmd)

            ' The two CONCOMPRAS sets take FECHACOMPRA from different places. The one with a
            ' CODCOMPRA reads COMPRAS.FECHACOMPRA, while the one without a CODCOMPRA uses
            ' FECCOMPROBANTE and numbers the invoice from CODCONCOMPRA.
            da.Fill(dt)

            cnn.Close()

        Catch ex As Exception

            MsgBox(ex.ToString)
            ' Rethrowing after the message lets the caller stop instead of receiving an empty
            ' table.
            Throw

        Finally
            cnn.Close()
            ' ser.Cerrar receives the same connection object that ser.Abrir returned at the start
            ' of the call.
            ser.Cerrar(cnn)

        End Try

        Return dt

    End Function


    ''' <summary>
    ''' Returns distinct NUMERO and DESCRIPCION pairs for customers whose RUC has length 0 and who
    ''' have VENTAS rows in the company and date range. The join to SUCURSAL drops sales whose
    ''' CODSUCURSAL has no branch row. LEN ignores trailing spaces, so an all-space RUC is listed,
    ''' while a NULL RUC gives a NULL length and is not listed.
    ''' </summary>
    Public Function VerificaClientesRUC(ByVal codEmpresa As Long, ByVal fecha1 As String, ByVal fecha2 As String) As DataTable

        dt = New DataTable("dt")
        dt.Rows.Clear()
        ' Unlike the two book methods, this one assigns a new BD.ABD to ser before opening, so the
        ' following Abrir and Cerrar run on that new object.
        ser = New BD.ABD
        cnn = New SqlConnection
        cnn = ser.Abrir

        sql = ""
        sql = "SELECT DISTINCT RTRIM(CL.NUMCLIENTE) AS NUMERO, (RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS DESCRIPCION " &
              "FROM VENTAS V, SUCURSAL S, CLIENTES CL WHERE V.CODCLIENTE = CL.CODCLIENTE AND V.CODSUCURSAL = S.CODSUCURSAL " &
              "AND len(RUC)= 0 AND V.CODEMPRESA = " & codEmpresa &
              " AND V.FECHAVENTA BETWEEN @PFECHA1 AND @PFECHA2 "

        ' Spaces and then single quotes are trimmed from both ends, so a value passed already
        ' wrapped in quotes reaches SQL Server as the bare date. No time is added, so FECHAVENTA
        ' values later than midnight on the end date are excluded.
        Dim desde As String = fecha1.Trim().Trim("'"c)
        Dim hasta As String = fecha2.Trim().Trim("'"c)

        Try

            da = New SqlDataAdapter(sql, cnn)
            ' The dates are sent as string parameters, and SQL Server converts them when comparing
            ' with FECHAVENTA.
            da.SelectCommand.Parameters.AddWithValue("@PFECHA1", desde)
            da.SelectCommand.Parameters.AddWithValue("@PFECHA2", hasta)

            ' Errors are passed on to the caller.
            da.Fill(dt)

        Catch ex As Exception

            ' No message is shown here, unlike the book methods, so the caller must handle the
            ' error itself.
            Throw

        Finally

            ' Only ser.Cerrar is called. There is no separate Close as in the other methods.
            ser.Cerrar(cnn)

        End Try

        ' Returns the filled table, which may have no rows when every customer in the range has a
        ' RUC.
        Return dt

    End Function

#End Region

End Class
