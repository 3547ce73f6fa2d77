' Builds the rows of a purchase-ledger report for one company and date range by running a single
' SQL Server batch and returning the result as a DataTable. The batch yields a TIPO 1 header row
' from EMPRESA, followed by TIPO 2 rows for purchases from CONCOMPRAS joined to PROVEEDOR. Those
' rows carry per-rate base, tax and exempt amounts summed from MAGICIVA or DETTIPOOPERACION lines.
' The connection comes from ser.Abrir and is handed back to ser.Cerrar in the Finally block.
' Errors raised inside the Try are shown with MsgBox, not thrown.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Hechauka
    Public Function CargarLibroCompras212(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String) As DataTable
        ' dt gets a new table on every call, so a table returned by an earlier call is not
        ' touched; this same dt is what the method returns, whether it was filled or not.
        dt = New DataTable
        ' The table is brand new here, so it has neither rows nor columns; Fill later creates the
        ' columns from the aliases in the SELECT list.
        dt.Rows.Clear()
        cnn = New SqlConnection
        ' ser.Abrir is called outside the Try, so an exception it raises goes straight to the
        ' caller instead of the MsgBox handler, and the Finally that closes the connection does
        ' not run for it.
        cnn = ser.Abrir()
        ' The first SELECT is the TIPO 1 header, one row per EMPRESA row whose CODEMPRESA matches,
        ' so there is none if the company is missing. RUC drops the last two characters of the
        ' trimmed RUCCONTRIBUYENTE and DIGITOVERIFICADOR takes the final one: '1234567-8' gives
        ' '1234567' and '8'. The representative's RUC drops only one character, so '12345678'
        ' gives '1234567' and '8'. CANTIDADREGISTROS counts every CONCOMPRAS row in the range,
        ' without the detail filters. MONTOTOTAL sums (IMPORTEBASEIMPO + IMPORTEEXENTA) *
        ' COTIZACION1 over those rows; with no rows the SUM is NULL and ISNULL yields zero.
        sql = ""
        ' Five SELECTs are joined with UNION ALL, which matches columns by position and keeps
        ' duplicates, so a column added or moved must change in all five, in the same place and
        ' with compatible types. PERIODO is the year of @FECHA2 followed by its month padded to
        ' two digits: for month 3, LEN('3') is 1, REPLICATE adds one '0' and the month becomes
        ' '03'. FECHACOMPRA uses CONVERT style 103, dd/mm/yyyy. ORDER BY TIPO puts the header
        ' first, and the detail rows then sort by NUMCOMPRA as text, not as a number.
        sql = " DECLARE @TIPOREPORTE INTEGER  " & _
              " DECLARE @TIPOINFORMACION INTEGER  " & _
              " DECLARE @CODIGOFORMULARIO INTEGER  " & _
              " DECLARE @CODEMPRESA INTEGER  " & _
              " DECLARE @FECHA1 DATETIME  DECLARE @FECHA2 DATETIME  " & _
              " SET @FECHA1 = CAST(@PFECHA1 AS DATETIME)  " & _
              " SET @FECHA2 = CAST(@PFECHA2 AS DATETIME)  " & _
              " SET @TIPOREPORTE = @PTIPOREPORTE  " & _
              " SET @TIPOINFORMACION = 912  " & _
              " SET @CODIGOFORMULARIO = 212  " & _
              " SET @CODEMPRESA = " & codempresa & "  " & _
              " SELECT 1 AS TIPO,  " & _
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO,  " & _
              " @TIPOREPORTE AS TIPOREPORTE,   " & _
              " @TIPOINFORMACION AS TIPOINFORMACION, " & _
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO,  " & _
              " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 2)  AS RUC,  " & _
              " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR,  " & _
              " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE,  " & _
              " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL,  " & _
              " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL,  " & _
              " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL,  " & _
              " ISNULL((SELECT COUNT(*) FROM CONCOMPRAS WHERE FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2),0) AS CANTIDADREGISTROS,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((IMPORTEBASEIMPO*COTIZACION1)+(IMPORTEEXENTA*COTIZACION1)),20,0))) FROM CONCOMPRAS WHERE FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2),0) AS MONTOTOTAL,  " & _
              " '0000000000' AS NROTIMBRADO,  " & _
              " 1 AS TIPODOCUMENTO,  " & _
              " '' AS NUMCOMPRA,  " & _
              " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHACOMPRA,  " & _
              " 1 AS TIPOOPERACION,  " & _
              " 0 AS TOTALCOMPRA10,  " & _
              " 0 AS TOTALIVA10,  " & _
              " 0 AS TOTALCOMPRA5,  " & _
              " 0 AS TOTALIVA5,  " & _
              " 0 AS IMPORTEEXENTA ,  " & _
              " '10' AS CONDICIONCOMPRA  " & _
              " FROM EMPRESA  " & _
              " WHERE CODEMPRESA = @CODEMPRESA  " & _
              " UNION ALL  " & _
              " SELECT 2 AS TIPO,  " & _
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO,  " & _
              " @TIPOREPORTE AS TIPOREPORTE,   " & _
              " @TIPOINFORMACION AS TIPOINFORMACION, " & _
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '99999901' " & _
              " ELSE " & _
              " CASE " & _
              " WHEN LEN(RTRIM(LTRIM(PR.RUC))) > 0 THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
              " ELSE 'Sin Ruc' " & _
              " END " & _
              " END AS RUC,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
              " END AS DIGITOVERIFICADOR,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN 'Proveedores del Exterior' " & _
              " ELSE  SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
              " END AS NOMBRE,  " & _
              " '' AS RUCREPRESENTANTELEGAL,  " & _
              " '0' AS DIGITOVERIFICADORLEGAL,  " & _
              " '' AS NOMBREREPRESENTANTELEGAL,  " & _
              " 0 AS CANTIDADREGISTROS,  " & _
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0') " & _
              " END AS NROTIMBRADO, " & _
              " ISNULL(C.TIPODOCUMENTO,1) AS TIPODOCUMENTO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN C.NUMCOMPROBANTE " & _
              " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & _
              " END AS NUMCOMPRA, " & _
              " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA,  " & _
              " 2 AS TIPOOPERACION,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)/1.1*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,  " & _
              " LTRIM(RTRIM(STR(ISNULL(C.IMPORTEEXENTA*C.COTIZACION1,0),20,0))) AS IMPORTEEXENTA,  " & _
              " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA  " & _
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR  " & _
              " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
              " AND ISNULL(IMPORTEGRAVADATIPO,0) = 0  " & _
              " AND ISNULL(IMPORTEEXPORTACIONTIPO,0)= 0  " & _
              " AND ISNULL(IMPORTEAJUSTETIPO,0) = 0  " & _
              " AND ISNULL(IMPORTECREDITOTIPO,0) = 0  " & _
              " AND C.CODCONCOMPRA NOT IN(SELECT CODCONCOMPRA FROM DETTIPOOPERACION)  " & _
              " UNION ALL  " & _
              " SELECT 2 AS TIPO,  " & _
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO,  " & _
              " @TIPOREPORTE AS TIPOREPORTE,   " & _
              " @TIPOINFORMACION AS TIPOINFORMACION, " & _
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '99999901' " & _
              " ELSE " & _
              " CASE " & _
              " WHEN LEN(RTRIM(LTRIM(PR.RUC))) > 0 THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
              " ELSE 'Sin Ruc' " & _
              " END " & _
              " END AS RUC,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
              " END AS DIGITOVERIFICADOR,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN 'Proveedores del Exterior' " & _
              " ELSE  SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
              " END AS NOMBRE,  " & _
              " '' AS RUCREPRESENTANTELEGAL,  " & _
              " '0' AS DIGITOVERIFICADORLEGAL,  " & _
              " '' AS NOMBREREPRESENTANTELEGAL,  " & _
              " 0 AS CANTIDADREGISTROS,  " & _
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0') " & _
              " END AS NROTIMBRADO, " & _
              " ISNULL(C.TIPODOCUMENTO,1) AS TIPODOCUMENTO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN C.NUMCOMPROBANTE " & _
              " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & _
              " END AS NUMCOMPRA, " & _
              " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA,  " & _
              " 1 AS TIPOOPERACION,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)/1.1*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 1  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 1  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 1  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 1  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE)))*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 1  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '0' AND CODEMPRESA = @CODEMPRESA)),0) AS IMPORTEEXENTA,  " & _
              " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA  " & _
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR  " & _
              " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
              " AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM DETTIPOOPERACION WHERE TIPOOPERACION = 1 )  " & _
              " UNION ALL  " & _
              " SELECT 2 AS TIPO,  " & _
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO,  " & _
              " @TIPOREPORTE AS TIPOREPORTE,   " & _
              " @TIPOINFORMACION AS TIPOINFORMACION, " & _
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '99999901' " & _
              " ELSE " & _
              " CASE " & _
              " WHEN LEN(RTRIM(LTRIM(PR.RUC))) > 0 THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
              " ELSE 'Sin Ruc' " & _
              " END " & _
              " END AS RUC,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
              " END AS DIGITOVERIFICADOR,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN 'Proveedores del Exterior' " & _
              " ELSE  SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
              " END AS NOMBRE,  " & _
              " '' AS RUCREPRESENTANTELEGAL,  " & _
              " '0' AS DIGITOVERIFICADORLEGAL,  " & _
              " '' AS NOMBREREPRESENTANTELEGAL,  " & _
              " 0 AS CANTIDADREGISTROS,  " & _
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0') " & _
              " END AS NROTIMBRADO, " & _
              " ISNULL(C.TIPODOCUMENTO,1) AS TIPODOCUMENTO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN C.NUMCOMPROBANTE " & _
              " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & _
              " END AS NUMCOMPRA, " & _
              " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA,  " & _
              " 2 AS TIPOOPERACION,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)/1.1*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 2  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 2  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 2  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 2  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE)))*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 2  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '0' AND CODEMPRESA = @CODEMPRESA)),0) AS IMPORTEEXENTA,  " & _
              " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA  " & _
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR  " & _
              " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
              " AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM DETTIPOOPERACION WHERE TIPOOPERACION = 2 )  " & _
              " UNION ALL  " & _
              " SELECT 2 AS TIPO,  " & _
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO,  " & _
              " @TIPOREPORTE AS TIPOREPORTE,   " & _
              " @TIPOINFORMACION AS TIPOINFORMACION, " & _
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '99999901' " & _
              " ELSE " & _
              " CASE " & _
              " WHEN LEN(RTRIM(LTRIM(PR.RUC))) > 0 THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
              " ELSE 'Sin Ruc' " & _
              " END " & _
              " END AS RUC,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
              " END AS DIGITOVERIFICADOR,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN 'Proveedores del Exterior' " & _
              " ELSE  SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
              " END AS NOMBRE,  " & _
              " '' AS RUCREPRESENTANTELEGAL,  " & _
              " '0' AS DIGITOVERIFICADORLEGAL,  " & _
              " '' AS NOMBREREPRESENTANTELEGAL,  " & _
              " 0 AS CANTIDADREGISTROS,  " & _
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0') " & _
              " END AS NROTIMBRADO, " & _
              " ISNULL(C.TIPODOCUMENTO,1) AS TIPODOCUMENTO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN C.NUMCOMPROBANTE " & _
              " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & _
              " END AS NUMCOMPRA, " & _
              " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA,  " & _
              " 3 AS TIPOOPERACION,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)/1.1*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 3  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 3  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 3  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 3  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE)))*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 3  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '0' AND CODEMPRESA = @CODEMPRESA)),0) AS IMPORTEEXENTA,  " & _
              " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA  " & _
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR  " & _
              " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
              " AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM DETTIPOOPERACION WHERE TIPOOPERACION = 3 )  " & _
              " UNION ALL  " & _
              " SELECT 2 AS TIPO,  " & _
              " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO,  " & _
              " @TIPOREPORTE AS TIPOREPORTE,   " & _
              " @TIPOINFORMACION AS TIPOINFORMACION, " & _
              " @CODIGOFORMULARIO  AS CODIGOFORMULARIO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '99999901' " & _
              " ELSE " & _
              " CASE " & _
              " WHEN LEN(RTRIM(LTRIM(PR.RUC))) > 0 THEN SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
              " ELSE 'Sin Ruc' " & _
              " END " & _
              " END AS RUC,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
              " END AS DIGITOVERIFICADOR,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN 'Proveedores del Exterior' " & _
              " ELSE  SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
              " END AS NOMBRE,  " & _
              " '' AS RUCREPRESENTANTELEGAL,  " & _
              " '0' AS DIGITOVERIFICADORLEGAL,  " & _
              " '' AS NOMBREREPRESENTANTELEGAL,  " & _
              " 0 AS CANTIDADREGISTROS,  " & _
              " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN '0' " & _
              " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0') " & _
              " END AS NROTIMBRADO, " & _
              " ISNULL(C.TIPODOCUMENTO,1) AS TIPODOCUMENTO,  " & _
              " CASE C.TIPODOCUMENTO " & _
              " WHEN 4 THEN C.NUMCOMPROBANTE " & _
              " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & _
              " END AS NUMCOMPRA, " & _
              " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA,  " & _
              " 4 AS TIPOOPERACION,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)/1.1*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 4  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 4  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M, CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 4  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 4  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5,  " & _
              " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE)))*CC.COTIZACION1),20,0))) FROM DETTIPOOPERACION M,CONCOMPRAS CC  " & _
              " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  " & _
              " AND CC.CODCONCOMPRA = C.CODCONCOMPRA  " & _
              " AND M.TIPOOPERACION = 4  " & _
              " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '0' AND CODEMPRESA = @CODEMPRESA)),0) AS IMPORTEEXENTA,  " & _
              " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA  " & _
              " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR  " & _
              " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
              " AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM DETTIPOOPERACION WHERE TIPOOPERACION = 4 )  " & _
              " ORDER BY TIPO, NUMCOMPRA "

        ' Everything from command setup through Fill is inside this block. A failure in the batch,
        ' such as a date string that cannot be cast to DATETIME, is reported by MsgBox and the
        ' method still returns dt.
        Try
            cmd = New SqlCommand
            ' DataAdapter.Fill opens the connection if it is closed and restores that state
            ' afterwards, so the connection from ser.Abrir works whether or not it arrives open.
            cmd.Connection = cnn
            ' CommandType.Text sends the whole string as one batch, so the DECLARE and SET
            ' statements run before the SELECTs and can read the @P parameters.
            cmd.CommandType = CommandType.Text
            ' CommandTimeout is in seconds, so 150000 lets the batch run about 41.7 hours (150000
            ' / 3600) before ADO.NET cancels it.
            cmd.CommandTimeout = 150000
            ' A purchase reaches the detail rows in one of two ways. The first TIPO 2 SELECT takes
            ' purchases that have no DETTIPOOPERACION rows at all and whose IMPORTEGRAVADATIPO,
            ' IMPORTEEXPORTACIONTIPO, IMPORTEAJUSTETIPO and IMPORTECREDITOTIPO are all zero or
            ' NULL; it reads their amounts from MAGICIVA and labels them TIPOOPERACION 2. Each of
            ' the other four takes purchases with DETTIPOOPERACION lines of type 1, 2, 3 or 4 and
            ' sums only that type's lines. So a purchase with type 1 and type 3 lines yields two
            ' rows, and one with lines only of other types yields none.
            cmd.CommandText = sql
            ' The dates arrive as strings and become DATETIME through CAST inside the batch. How
            ' they are read therefore follows the session's DATEFORMAT and language, unless they
            ' use an unambiguous form such as yyyymmdd. A Nothing argument is swapped for
            ' String.Empty so that the parameter is given a value.
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, String.Empty))
            ' BETWEEN is inclusive and compares full datetimes, so a Fecha2 without a time part
            ' includes purchases stamped at midnight of that day and none later that day. PERIODO
            ' and the header's FECHACOMPRA both come from this second date.
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, String.Empty))
            ' Tiporeporte is copied into the TIPOREPORTE column of every row and does not affect
            ' which rows are selected.
            cmd.Parameters.AddWithValue("@PTIPOREPORTE", Tiporeporte)
            ' When TIPODOCUMENTO is 4, a detail row gets RUC '99999901', digit '0', NROTIMBRADO
            ' '0', the name 'Proveedores del Exterior' and the raw NUMCOMPROBANTE. Otherwise RUC
            ' drops the last character of the trimmed PR.RUC, so '1234567' gives '123456' with
            ' digit '7'; an empty RUC gives 'Sin Ruc', a hyphen in the last position gives an
            ' empty digit, and NUMCOMPRA comes from dbo.fnNumeroFactura. A NULL TIPODOCUMENTO
            ' takes the non-4 path and is reported as 1. SUBSTRING(...,0,80) keeps at most 79
            ' characters, because position 0 counts as one place before the first character.
            da = New SqlDataAdapter(cmd)
            ' Amounts are multiplied by the purchase's COTIZACION1, and each column is rounded
            ' separately by STR(...,20,0). NUMIVA '10' lines count as tax-inclusive: IMPORTE 110
            ' at rate 1 gives TOTALCOMPRA10 100 and TOTALIVA10 10. NUMIVA '5' lines divide by
            ' 1.05, so 105 gives 100 and 5. Because each column is rounded on its own, IMPORTE 100
            ' gives 91 and 9. Exempt amounts come from NUMIVA '0' lines in the DETTIPOOPERACION
            ' branches and from C.IMPORTEEXENTA in the MAGICIVA branch. When no line matches, SUM
            ' is NULL and ISNULL returns zero.
            da.Fill(dt)
            ' The connection is closed as soon as the rows are in memory; the Finally closes it
            ' again, which SqlConnection allows on a connection that is already closed.
            cnn.Close()
        Catch ex As Exception
            ' The error is only displayed, not rethrown, so the caller receives dt either way. If
            ' the failure came before any rows were read, dt has no columns, whereas an empty
            ' period still has the columns and usually the header row.
            MsgBox(ex.ToString)
        Finally
            ' This runs on both paths, including after an exception in Fill, before the connection
            ' is handed to ser.Cerrar.
            cnn.Close()
            ' ser.Cerrar receives the same connection object that ser.Abrir returned.
            ser.Cerrar(cnn)
        End Try
        ' STR builds the detail amounts as text, but the header supplies an integer 0 for
        ' TOTALCOMPRA10, TOTALIVA10, TOTALCOMPRA5, TOTALIVA5 and IMPORTEEXENTA. UNION ALL takes
        ' the higher-precedence int type, so those columns arrive as integers, and a rounded
        ' amount above 2147483647 makes the conversion fail into the Catch. MONTOTOTAL stays text,
        ' because every branch yields a string for it.
        Return dt
    End Function

End Class
