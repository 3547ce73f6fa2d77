Imports System.Data.SqlClient

Partial Public Class Hechauka

    ''' <summary>
    ''' Builds and runs one SQL Server query that returns a DataTable with a single company header
    ''' row (TIPO 1) followed by detail rows (TIPO 2) drawn from CONCOMPRAS entries with ACCION 0,
    ''' CONCOMPRAS entries with ACCION 2 joined to COMPRAS, and rows of DEVOLUCION.
    ''' CargarLibroCompras211 assembles the statement as text, embedding the company code, the
    ''' report type and the caller's two filter fragments, while the two dates travel as parameters
    ''' that the SQL casts to DATETIME. The connection comes from ser.Abrir and is handed back
    ''' through ser.Cerrar in the Finally block; sql, cmd, da and dt are instance fields overwritten
    ''' on every call. The header's CANTIDADREGISTROS and MONTOTOTAL come from subqueries that
    ''' repeat the detail branches' joins and filters, so a filter changed in one place must be
    ''' changed in its twin. After the fill, the CUOTAS column is renamed and the table is returned.
    ''' </summary>
    Private ser As BD.ABD
    Private sentFuncion As Funcion.Funcion
   
    ''' <summary>
    ''' Statement text, reset to an empty string and rebuilt from scratch at the start of each call.
    ''' </summary>
    Private sql As String
    Private cmd As SqlCommand
    ''' <summary>
    ''' Replaced by a new DataTable on every call, so a table already returned to a caller is not
    ''' refilled by the next call.
    ''' </summary>
    Private dt As DataTable
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private cnn As SqlConnection

    ''' <summary>
    ''' The ser instance created here is both the source of the connection (Abrir) and the object
    ''' that receives it back (Cerrar) in CargarLibroCompras211.
    ''' </summary>
    Sub New()
        ser = New BD.ABD
        sentFuncion = New Funcion.Funcion
    End Sub

    ''' <summary>
    ''' condicionComprobantes and condicionProveedores are pasted raw after a complete WHERE
    ''' condition, so each must be empty or start with AND. They may refer only to the aliases C, TC
    ''' and PR, the ones present in every block where they are inserted. Neither fragment reaches
    ''' the returns branch.
    ''' </summary>
    Public Function CargarLibroCompras211(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal condicionComprobantes As String, ByVal condicionProveedores As String) As DataTable

        dt = New DataTable
        dt.Rows.Clear()
        cnn = New SqlConnection
        ' The command runs on whatever connection ser.Abrir returns; the SqlConnection created on
        ' the line above is replaced at once.
        cnn = ser.Abrir()
        sql = ""

        sql = sql & " DECLARE @TIPOREPORTE INTEGER " & vbCrLf
        sql = sql & " DECLARE @TIPOINFORMACION INTEGER " & vbCrLf
        sql = sql & " DECLARE @CODIGOFORMULARIO INTEGER " & vbCrLf
        sql = sql & " DECLARE @CODEMPRESA INTEGER " & vbCrLf
        sql = sql & " DECLARE @FECHA1 DATETIME " & vbCrLf
        sql = sql & " DECLARE @FECHA2 DATETIME, @CODCLIENTEGENERAL NUMERIC " & vbCrLf

        ' The dates arrive as strings, so how they are read depends on the server's language and
        ' date-format settings. Both ends of the BETWEEN filters below are inclusive; when @FECHA2
        ' carries no time part, rows stamped later on that same day fall outside the range.
        sql = sql & " SET @FECHA1 = CAST(@PFECHA1 AS DATETIME) " & vbCrLf
        sql = sql & " SET @FECHA2 = CAST(@PFECHA2 AS DATETIME) " & vbCrLf
        ' Tiporeporte is written into the text as a number and then repeated in every output row
        ' as TIPOREPORTE.
        sql = sql & " SET @TIPOREPORTE = " & Tiporeporte & " " & vbCrLf
        ' Both constants are copied unchanged into every row of all four SELECT branches.
        sql = sql & " SET @TIPOINFORMACION = 911 " & vbCrLf
        sql = sql & " SET @CODIGOFORMULARIO = 211 " & vbCrLf
        ' codempresa is a Long, but the SQL variable is INTEGER, so a value beyond the INTEGER
        ' range makes this SET fail with an overflow error when the statement runs.
        sql = sql & " SET @CODEMPRESA = " & codempresa & " " & vbCrLf
        ' If VENTASCONFIG has no row for the company, the scalar subquery yields NULL, so the
        ' comparison DV.CODCLIENTE = @CODCLIENTEGENERAL in the returns branch is never true. More
        ' than one row for the company makes the whole statement fail.
        sql = sql & " SET @CODCLIENTEGENERAL = (SELECT ISNULL(CLIENTE,0) FROM VENTASCONFIG WHERE CODEMPRESA = @CODEMPRESA) " & vbCrLf


        ' In a UNION ALL, column names and their order come from this first SELECT. Every later
        ' branch must supply the same number of columns in the same positions, and renaming an
        ' alias in a later branch has no effect on the DataTable.
        sql = sql & " SELECT 1 AS TIPO, " & vbCrLf
        ' PERIODO is the year of @FECHA2 followed by its month padded to two digits: month 3 gives
        ' REPLICATE('0', 1) + '3' = '03', and month 11 gets no padding, giving '11'.
        sql = sql & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & vbCrLf
        sql = sql & " @TIPOREPORTE AS TIPOREPORTE, " & vbCrLf
        sql = sql & " @TIPOINFORMACION AS TIPOINFORMACION, " & vbCrLf
        sql = sql & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & vbCrLf
        ' The trimmed company RUC is split into its body and its last character. For example,
        ' '12345678' gives RUC '1234567' and DIGITOVERIFICADOR '8'; this branch drops only one
        ' character, so no separator is removed.
        sql = sql & " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 1)  AS RUC, " & vbCrLf
        sql = sql & " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR, " & vbCrLf
        ' SUBSTRING with start 0 and length 80 returns at most the first 79 characters, because
        ' position 0 counts toward the length.
        sql = sql & " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE, " & vbCrLf
        sql = sql & " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL, " & vbCrLf
        sql = sql & " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL, " & vbCrLf


        ' CANTIDADREGISTROS adds three counts whose joins and WHERE clauses match the three detail
        ' branches below: ACCION 0 purchases, ACCION 2 purchases joined to COMPRAS, and returns
        ' with ESTADO 0. Each ISNULL turns an empty count into 0.
        sql = sql & " ISNULL((SELECT COUNT(*) FROM CONCOMPRAS C INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 AND C.ACCION = 0 and TC.NUMTIPOCOMPRO not in ('TCK','REC','3','16','10') " & vbCrLf
        sql = sql & " " & condicionComprobantes & " " & condicionProveedores & "),0) " & vbCrLf
        sql = sql & " + ISNULL((SELECT COUNT(*) FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE INNER JOIN COMPRAS CO ON CO.CODCONCOMPRA = C.CODCONCOMPRA WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 AND C.ACCION = 2 " & vbCrLf
        sql = sql & " " & condicionComprobantes & " " & condicionProveedores & "),0) " & vbCrLf
        sql = sql & " + ISNULL((SELECT COUNT(*) FROM DEVOLUCION DV INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA WHERE DV.FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2 AND DV.CODEMPRESA = @CODEMPRESA AND DV.ESTADO = 0),0) AS CANTIDADREGISTROS, " & vbCrLf

        ' MONTOTOTAL covers only the two purchase kinds, converted by COTIZACION1; returns are not
        ' included. STR(x, 20, 0) rounds to a whole number padded to 20 characters, and the trims
        ' remove the padding, so 1234.6 becomes '1235'.
        sql = sql & " ISNULL( LTRIM(RTRIM(STR(( " & vbCrLf
        sql = sql & " ISNULL((SELECT SUM((IMPORTEGRABADA*COTIZACION1)+(IMPORTEEXENTA*COTIZACION1)) " & vbCrLf
        sql = sql & " FROM CONCOMPRAS C " & vbCrLf
        sql = sql & " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & vbCrLf
        sql = sql & " INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf
        sql = sql & " WHERE C.ACCION = 0 AND FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 and TC.NUMTIPOCOMPRO not in ('TCK','REC','3','16','10') " & vbCrLf
        sql = sql & " " & condicionComprobantes & " " & condicionProveedores & "),0) " & vbCrLf
        sql = sql & " + ISNULL((SELECT SUM(CO.TOTALCOMPRA * CO.COTIZACION1) FROM COMPRAS CO INNER JOIN CONCOMPRAS C ON C.CODCONCOMPRA = CO.CODCONCOMPRA " & vbCrLf
        sql = sql & " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE INNER JOIN PROVEEDOR PR ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf
        sql = sql & " WHERE C.ACCION = 2 AND C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & vbCrLf
        sql = sql & " " & condicionComprobantes & " " & condicionProveedores & "),0) " & vbCrLf
        sql = sql & " ),20,0))),0) AS MONTOTOTAL, " & vbCrLf

        ' In the header row, the per-document columns hold fixed placeholders so that its shape
        ' matches the detail branches under UNION ALL.
        sql = sql & " '0000000000' AS NROTIMBRADO, " & vbCrLf
        sql = sql & " 1 AS TIPODOCUMENTO, " & vbCrLf
        sql = sql & " '' AS NUMCOMPRA, " & vbCrLf
        sql = sql & " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHACOMPRA, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,20,0))) AS TOTALCOMPRA10, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,20,0))) AS TOTALIVA10, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,20,0))) AS TOTALCOMPRA5, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,20,0))) AS TOTALIVA5, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,20,0))) AS IMPORTEEXENTA , " & vbCrLf
        sql = sql & " '10' AS CONDICIONCOMPRA, 0 AS ACCION, 0 AS IMPORT " & vbCrLf

        ' STR(0) uses the default length of 10, so CONDICION here is '0' right-justified in ten
        ' characters, the same width STR(1) and STR(2) give in the detail branches.
        sql = sql & " , STR(0) as CONDICION, 0 AS CUOTAS " & vbCrLf
        'LA CANTIDAD DE CUOTAS SE COLOCA CERO PORQUE EN EL ULTIMO CASO SE DEBE PONER EN LA OPCION DE GENRERAR DEVOLUCION 

        sql = sql & " FROM EMPRESA " & vbCrLf
        ' With no EMPRESA row for @CODEMPRESA, the result has no header row, but the detail rows
        ' are still returned.
        sql = sql & " WHERE CODEMPRESA = @CODEMPRESA " & vbCrLf


        ' UNION ALL keeps duplicates, so a document matched twice by the joins appears twice.
        sql = sql & "   UNION ALL  " & vbCrLf

        ' Detail branch for CONCOMPRAS rows with ACCION 0, excluding the same NUMTIPOCOMPRO codes
        ' that the header count excludes.
        sql = sql & " SELECT 2 AS TIPO, " & vbCrLf
        sql = sql & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & vbCrLf
        sql = sql & " @TIPOREPORTE AS TIPOREPORTE, " & vbCrLf
        sql = sql & " @TIPOINFORMACION AS TIPOINFORMACION, " & vbCrLf
        sql = sql & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & vbCrLf
        ' When TIPODOCUMENTO is 4, fixed literals replace the supplier's RUC, check digit and
        ' name. A NULL TIPODOCUMENTO matches no WHEN and takes the ELSE path.
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN '99999901' " & vbCrLf
        ' For '1234567-8' (length 9), this keeps the first 7 characters, '1234567'; the
        ' check-digit line below takes character 9, '8', and the REPLACE blanks it if that last
        ' character is a dash.
        sql = sql & " ELSE SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 2) " & vbCrLf   'EN ESTA LINEA - 2 PARA SACAR EL DIGITO VERIFICADOR Y EL GUION
        sql = sql & " END AS RUC, " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN '0' " & vbCrLf
        sql = sql & " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & vbCrLf   'EN ESTA LINEA 1 PARA SACAR EL DIGITO VERIFICADOR 
        sql = sql & " END AS DIGITOVERIFICADOR, " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN 'Proveedores del Exterior' " & vbCrLf
        sql = sql & " ELSE SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & vbCrLf
        sql = sql & " END AS NOMBRE, " & vbCrLf
        sql = sql & " '' AS RUCREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " '0' AS DIGITOVERIFICADORLEGAL, " & vbCrLf
        sql = sql & " '' AS NOMBREREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " 0 AS CANTIDADREGISTROS, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & vbCrLf

        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN '0' " & vbCrLf
        ' A purchase with no stored NROTIMBRADO reports '0'.
        sql = sql & " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0')  " & vbCrLf
        sql = sql & " END AS NROTIMBRADO, " & vbCrLf


        ' A NULL document type is reported as 1, which is consistent with the CASE expressions
        ' treating NULL like any non-4 value.
        sql = sql & " ISNULL(C.TIPODOCUMENTO,1) AS TIPODOCUMENTO, " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN C.NUMCOMPROBANTE " & vbCrLf
        ' The document number comes from the database function fnNumeroFactura for this CONCOMPRAS
        ' row; type 4 uses the stored NUMCOMPROBANTE as is.
        sql = sql & " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & vbCrLf
        sql = sql & " END AS NUMCOMPRA, " & vbCrLf
        ' Style 103 formats the date as dd/mm/yyyy.
        sql = sql & " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA, " & vbCrLf

        sql = sql & " /*ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE)/1.1*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC " & vbCrLf
        sql = sql & " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  AND CC.CODCONCOMPRA = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA10,*/ " & vbCrLf

        sql = sql & "  ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/  " & vbCrLf
        ' This derives the 10% taxable base from the recorded tax rather than from IMPORTE: tax
        ' 1000 at COTIZACION1 1 gives 1000 * 100 / 10 = '10000'.
        sql = sql & " LTrim(RTrim(Str((((SUM(M.IMPUESTO * C1.COTIZACION1) * 100) / 10)), 20, 0)))" & vbCrLf
        sql = sql & " FROM MAGICIVA M, IVA I,CONCOMPRAS C1 " & vbCrLf
        ' C1 is correlated to the outer C on CODCONCOMPRA, so each subquery totals the MAGICIVA
        ' lines of the current invoice only.
        sql = sql & " WHERE(C1.CODCONCOMPRA = M.CODCONCOMPRA And M.CODIVA = I.CODIVA)" & vbCrLf
        sql = sql & " AND I.PORCENTAJEIVA = 10.00000  " & vbCrLf
        sql = sql & " AND C1.CODCONCOMPRA = C.CODCONCOMPRA),0) AS TOTALCOMPRA10, " & vbCrLf

        sql = sql & "/* ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.1)*10)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC " & vbCrLf
        sql = sql & " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  AND CC.CODCONCOMPRA = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '10' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA10,*/ " & vbCrLf


        ' When the invoice has no 10% lines, SUM is NULL and so is STR. ISNULL then returns its
        ' fallback converted to the string type of its first argument, so the column shows '0'.
        sql = sql & " ISNULL((SELECT ltrim(rtrim(str((SUM(M.IMPUESTO * C1.COTIZACION1)),20,0))) " & vbCrLf
        sql = sql & " FROM MAGICIVA M, IVA I,CONCOMPRAS C1 " & vbCrLf
        sql = sql & " WHERE C1.CODCONCOMPRA = M.CODCONCOMPRA And M.CODIVA = I.CODIVA " & vbCrLf
        sql = sql & " AND I.PORCENTAJEIVA = 10.00000 " & vbCrLf
        sql = sql & " AND C1.CODCONCOMPRA = C.CODCONCOMPRA),0) AS TOTALIVA10, " & vbCrLf

        ' The 5% columns work from the gross IMPORTE and pick rates by NUMIVA '5' within
        ' @CODEMPRESA. For example, IMPORTE 10500 at COTIZACION1 1 gives a base of 10500 / 1.05 =
        ' '10000', and the next column gives 10000 * 5 / 100 = '500'.
        sql = sql & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC " & vbCrLf
        sql = sql & " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA   AND CC.CODCONCOMPRA = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5, " & vbCrLf
        sql = sql & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC " & vbCrLf
        sql = sql & " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  AND CC.CODCONCOMPRA = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5, " & vbCrLf
        ' The exempt amount is converted by the invoice's COTIZACION1; a NULL amount or rate
        ' produces '0'.
        sql = sql & " LTRIM(RTRIM(STR(ISNULL(C.IMPORTEEXENTA*C.COTIZACION1,0),20,0))) AS IMPORTEEXENTA, " & vbCrLf
        ' CONDICIONCOMPRA falls back to '10' when MODALIDADPAGO is NULL.
        sql = sql & " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA, 0 AS ACCION, 0 AS IMPORT " & vbCrLf

        sql = sql & vbCrLf
        sql = sql & vbCrLf

        ' CONDICION is STR(2) only when the linked COMPRAS row has MODALIDADPAGO 1; a missing
        ' COMPRAS row or any other value gives STR(1). The subquery must return at most one row
        ' for each C.CODCOMPRA, or the statement fails.
        sql = sql & " ,CASE WHEN ISNULL((SELECT CC.MODALIDADPAGO FROM COMPRAS CC WHERE CC.CODCOMPRA = C.CODCOMPRA),0) = 1 THEN STR(2) " & vbCrLf
        sql = sql & " ELSE STR(1) END AS CONDICION " & vbCrLf
        sql = sql & " " & vbCrLf
        ' CUOTAS is the number of FACTURAPAGAR rows with a non-NULL NUMEROCUOTA for the purchase,
        ' and 0 when there are none; the CASE returns that same count.
        sql = sql & " , CASE WHEN ISNULL((SELECT COUNT(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA  = C.CODCOMPRA),0) > 0 THEN " & vbCrLf
        sql = sql & " ISNULL((SELECT COUNT(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA  = C.CODCOMPRA),0) ELSE " & vbCrLf
        sql = sql & " 0 END AS CUOTAS " & vbCrLf
        sql = sql & " " & vbCrLf

        sql = sql & " " & vbCrLf
        ' The inner joins drop any CONCOMPRAS row that lacks a matching PROVEEDOR or
        ' TIPOCOMPROBANTE, and the header count uses the same joins.
        sql = sql & " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf
        sql = sql & " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = C.CODCOMPROBANTE " & vbCrLf
        sql = sql & " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 AND C.ACCION = 0 and TC.NUMTIPOCOMPRO not in ('TCK','REC','3','16','10') " & vbCrLf
        ' The caller's fragments land here after the fixed conditions, which is why they must
        ' begin with AND.
        sql = sql & " " & condicionComprobantes & " " & condicionProveedores & "" & vbCrLf


        ' Detail branch for CONCOMPRAS rows with ACCION 2. It does not apply the NUMTIPOCOMPRO
        ' exclusion list that the ACCION 0 branch uses.
        sql = sql & " UNION ALL " & vbCrLf
        sql = sql & " SELECT 2 AS TIPO, " & vbCrLf
        sql = sql & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & vbCrLf
        sql = sql & " @TIPOREPORTE AS TIPOREPORTE, " & vbCrLf
        sql = sql & " @TIPOINFORMACION AS TIPOINFORMACION, " & vbCrLf
        sql = sql & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & vbCrLf
        ' These CASE expressions still test the stored C.TIPODOCUMENTO, so only rows stored as 4
        ' get the fixed RUC, check digit and name, even though the output TIPODOCUMENTO below is 4
        ' for every row of this branch.
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN '99999901' " & vbCrLf
        sql = sql & " ELSE SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 2) " & vbCrLf
        sql = sql & " END AS RUC, " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN '0' " & vbCrLf
        sql = sql & " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & vbCrLf
        sql = sql & " END AS DIGITOVERIFICADOR, " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN 'Proveedores del Exterior' " & vbCrLf
        sql = sql & " ELSE SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & vbCrLf
        sql = sql & " END AS NOMBRE, " & vbCrLf
        sql = sql & " '' AS RUCREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " '0' AS DIGITOVERIFICADORLEGAL, " & vbCrLf
        sql = sql & " '' AS NOMBREREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " 0 AS CANTIDADREGISTROS, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN '0' " & vbCrLf
        sql = sql & " ELSE ISNULL(RTRIM(C.NROTIMBRADO),'0') " & vbCrLf
        sql = sql & " END AS NROTIMBRADO, " & vbCrLf
        ' The output value is a constant, so the stored TIPODOCUMENTO never reaches this column
        ' for ACCION 2 rows.
        sql = sql & " /*ISNULL(C.TIPODOCUMENTO,4)*/ 4  AS TIPODOCUMENTO, /*cambie porque en el hechauka valida a los que son del exterior cuando es  4,7,8*/ " & vbCrLf
        sql = sql & " CASE C.TIPODOCUMENTO " & vbCrLf
        sql = sql & " WHEN 4 THEN C.NUMCOMPROBANTE " & vbCrLf
        sql = sql & " ELSE dbo.fnNumeroFactura(C.CODCONCOMPRA) " & vbCrLf
        sql = sql & " END AS NUMCOMPRA, " & vbCrLf
        sql = sql & " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA, " & vbCrLf
        ' The 10% amounts come straight from the COMPRAS totals times its own COTIZACION1 rather
        ' than from MAGICIVA, with no ISNULL, so a NULL total or rate leaves the column NULL.
        sql = sql & " LTRIM(RTRIM(STR((CO.TOTALGRAVADA * CO.COTIZACION1),20,0))) AS TOTALCOMPRA10, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR((CO.TOTALIVA * CO.COTIZACION1),20,0))) AS TOTALIVA10, " & vbCrLf

        ' The 5% columns use the same MAGICIVA calculation as the ACCION 0 branch: gross IMPORTE
        ' divided by 1.05, then 5% of that base.
        sql = sql & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((M.IMPORTE/1.05)*CC.COTIZACION1),20,0))) FROM MAGICIVA M, CONCOMPRAS CC " & vbCrLf
        sql = sql & " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA   AND CC.CODCONCOMPRA = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALCOMPRA5, " & vbCrLf
        sql = sql & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM((((M.IMPORTE/1.05)*5)/100)*CC.COTIZACION1),20,0))) FROM MAGICIVA M,CONCOMPRAS CC " & vbCrLf
        sql = sql & " WHERE M.CODCONCOMPRA = CC.CODCONCOMPRA  AND CC.CODCONCOMPRA = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " AND M.CODIVA IN(SELECT CODIVA FROM IVA WHERE NUMIVA = '5' AND CODEMPRESA = @CODEMPRESA)),0) AS TOTALIVA5, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(ISNULL(C.IMPORTEEXENTA*C.COTIZACION1,0),20,0))) AS IMPORTEEXENTA, " & vbCrLf
        ' The literal ACCION 2 is what separates these rows from the ACCION 0 rows in the result,
        ' since both carry TIPO 2.
        sql = sql & " ISNULL(C.MODALIDADPAGO,'10') AS CONDICIONCOMPRA, 2 AS ACCION, 0 AS IMPORT " & vbCrLf

        sql = sql & vbCrLf
        sql = sql & vbCrLf

        sql = sql & " ,CASE WHEN ISNULL((SELECT CC.MODALIDADPAGO FROM COMPRAS CC WHERE CC.CODCOMPRA = C.CODCOMPRA),0) = 1 THEN STR(2) " & vbCrLf
        sql = sql & " ELSE STR(1) END AS CONDICION " & vbCrLf
        sql = sql & " " & vbCrLf
        sql = sql & " , CASE WHEN ISNULL((SELECT COUNT(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA  = C.CODCOMPRA),0) > 0 THEN " & vbCrLf
        sql = sql & " ISNULL((SELECT COUNT(NUMEROCUOTA) FROM FACTURAPAGAR WHERE CODCOMPRA  = C.CODCOMPRA),0) ELSE " & vbCrLf
        sql = sql & " 0 END AS CUOTAS " & vbCrLf
        sql = sql & " " & vbCrLf
        sql = sql & " " & vbCrLf
        sql = sql & " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & vbCrLf
        sql = sql & " INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE =  C.CODCOMPROBANTE " & vbCrLf
        ' Joining COMPRAS yields one output row per COMPRAS row linked to the CONCOMPRAS entry,
        ' and the header's ACCION 2 count and total use the same join.
        sql = sql & " INNER JOIN COMPRAS CO ON CO.CODCONCOMPRA  = C.CODCONCOMPRA " & vbCrLf
        sql = sql & " WHERE C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 AND C.ACCION = 2 " & vbCrLf
        ' The fragments are applied here as well, so they must stay valid when the alias CO is
        ' also in scope.
        sql = sql & " " & condicionComprobantes & " " & condicionProveedores & "  " & vbCrLf

        sql = sql & "/* DEVOLUCIONES DE VENTAS */ " & vbCrLf

        '--DEVOLUCIONES DE VENTAS
        sql = sql & " UNION ALL " & vbCrLf
        ' Returns also carry TIPO 2, so ORDER BY TIPO does not order them relative to the purchase
        ' rows, and that order among TIPO 2 rows is not guaranteed.
        sql = sql & " SELECT 2 AS TIPO, " & vbCrLf
        sql = sql & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & vbCrLf
        sql = sql & " @TIPOREPORTE AS TIPOREPORTE, " & vbCrLf
        sql = sql & " @TIPOINFORMACION AS TIPOINFORMACION, " & vbCrLf
        sql = sql & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & vbCrLf
        sql = sql & " CASE " & vbCrLf
        ' The general customer, or any customer with an empty RUC, gets a fixed RUC and check
        ' digit '7'. Otherwise a CLIENTEEXENTO value of 1 gets another fixed RUC, and everyone
        ' else gets the trimmed RUC minus its last character.
        sql = sql & " WHEN DV.CODCLIENTE = @CODCLIENTEGENERAL OR CL.RUC = '' THEN '44444401' " & vbCrLf
        sql = sql & " ELSE " & vbCrLf
        sql = sql & " CASE CL.CLIENTEEXENTO " & vbCrLf
        sql = sql & " WHEN 1 THEN '77777701' " & vbCrLf
        sql = sql & " ELSE SUBSTRING(RTRIM(LTRIM(CL.RUC)),1,LEN(RTRIM(LTRIM(CL.RUC))) - 1) " & vbCrLf  '1 PARA SACAR EL DIGITO VERIFICADOR
        sql = sql & " END " & vbCrLf
        sql = sql & " END AS RUC, " & vbCrLf
        sql = sql & " CASE " & vbCrLf
        sql = sql & " WHEN DV.CODCLIENTE = @CODCLIENTEGENERAL OR CL.RUC = '' THEN '7' " & vbCrLf
        sql = sql & " ELSE " & vbCrLf
        sql = sql & " CASE CL.CLIENTEEXENTO " & vbCrLf
        sql = sql & " WHEN 1 THEN '0' " & vbCrLf
        sql = sql & " ELSE  REPLACE(SUBSTRING(CL.RUC,LEN(RTRIM(LTRIM(CL.RUC))),1),'-','') " & vbCrLf '1 PORQUE SACA SOLO EL DIGTIO VERIFICADOR
        sql = sql & " END " & vbCrLf
        sql = sql & " END  AS DIGITOVERIFICADOR, " & vbCrLf
        sql = sql & " CASE " & vbCrLf
        ' The name test checks only the general customer, so a customer with an empty RUC receives
        ' the fixed RUC above but keeps its own name.
        sql = sql & " WHEN DV.CODCLIENTE = @CODCLIENTEGENERAL THEN 'Importes Consolidados' " & vbCrLf
        sql = sql & " ELSE " & vbCrLf
        sql = sql & " CASE CL.CLIENTEEXENTO " & vbCrLf
        sql = sql & " WHEN 1 THEN 'Ventas a Agentes Diplomáticos' " & vbCrLf
        sql = sql & " ELSE SUBSTRING((LTRIM(RTRIM(CL.APELLIDO)) + ' ' + LTRIM(RTRIM(CL.NOMBRE))),0,80) " & vbCrLf
        sql = sql & " END " & vbCrLf
        sql = sql & " END AS NOMBRE, " & vbCrLf
        sql = sql & " '' AS RUCREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " '0' AS DIGITOVERIFICADORLEGAL, " & vbCrLf
        sql = sql & " '' AS NOMBREREPRESENTANTELEGAL, " & vbCrLf
        sql = sql & " 0 AS CANTIDADREGISTROS, " & vbCrLf
        sql = sql & " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & vbCrLf
        ' A missing TIMBRADO becomes an empty string here, whereas the purchase branches use '0'.
        sql = sql & " ISNULL(RTRIM(DV.TIMBRADO),'') AS NROTIMBRADO, " & vbCrLf
        sql = sql & " 3  AS TIPODOCUMENTO, " & vbCrLf
        ' The number comes from the database function fnNumeroFacturaDevolucionVenta for this
        ' DEVOLUCION row.
        sql = sql & " dbo.fnNumeroFacturaDevolucionVenta(DV.CODDEVOLUCION) AS NUMCOMPRA, " & vbCrLf
        sql = sql & " CONVERT(VARCHAR(10),DV.FECHADEVOLUCION,103) AS FECHACOMPRA, " & vbCrLf

        sql = sql & "/* LTRIM(RTRIM(STR((ISNULL((SELECT SUM((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0)))  AS TOTALCOMPRA10,*/ " & vbCrLf
        sql = sql & " " & vbCrLf
        sql = sql & " " & vbCrLf

        ' Each IVA 10 line's net amount is price times quantity less its DESC percent, divided by
        ' the rate's COHEFICIENTE, and the sum is then converted by the return's COTIZACION1. For
        ' example, price 1100, quantity 2 and DESC 10 give 2200 - 220 = 1980; with a COHEFICIENTE
        ' of 1.1 and COTIZACION1 of 1, that yields '1800'.
        sql = sql & "  LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        ' Matching IVA on both PORCENTAJEIVA and CODEMPRESA keeps one IVA row per line; several
        ' rate rows with the same percentage for a company would multiply each line in the SUM.
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS TOTALCOMPRA10, " & vbCrLf
        sql = sql & " " & vbCrLf

        sql = sql & " /* LTRIM(RTRIM(STR((ISNULL((SELECT SUM(DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA10,*/ " & vbCrLf
        sql = sql & " " & vbCrLf

        ' This is the same net amount multiplied by PORCENTAJEIVA / 100. Continuing the example,
        ' 1800 * 10 / 100 gives '180'.
        sql = sql & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100))  " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA10, " & vbCrLf
        sql = sql & " " & vbCrLf


        sql = sql & " /*LTRIM(RTRIM(STR((ISNULL((SELECT SUM((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALCOMPRA5,*/ " & vbCrLf
        sql = sql & " " & vbCrLf
        ' The same formula as TOTALCOMPRA10, restricted to lines whose IVA is 5.
        sql = sql & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALCOMPRA5, " & vbCrLf
        sql = sql & " " & vbCrLf

        sql = sql & " /*LTRIM(RTRIM(STR((ISNULL((SELECT SUM(DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA5,*/ " & vbCrLf
        sql = sql & " " & vbCrLf


        ' The 5% tax on the discounted net amount, built the same way as TOTALIVA10.
        sql = sql & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbCrLf
        sql = sql & " FROM DEVOLUCIONDETALLE DVD " & vbCrLf
        sql = sql & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf
        sql = sql & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf
        sql = sql & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA5, " & vbCrLf
        sql = sql & " " & vbCrLf

        ' DV.TOTALEXENTA is converted by the return's COTIZACION1; if either is NULL, the result
        ' is '0'.
        sql = sql & " LTRIM(RTRIM(STR(ISNULL(DV.TOTALEXENTA * DV.COTIZACION1,0),20,0))) AS IMPORTEEXENTA, " & vbCrLf
        ' A return always reports CONDICIONCOMPRA '10' and ACCION 0, regardless of any stored
        ' payment data.
        sql = sql & " '10' AS CONDICIONCOMPRA, 0 AS ACCION, 0 AS IMPORT " & vbCrLf
        sql = sql & " " & vbCrLf

        sql = sql & " ,'1' AS CONDICION/*PORQUE EL HECHAUKA NO PERMITE GRABAR SINO TIENE NINGUN VALOR*/ " & vbCrLf

        ' Returns never report installments.
        sql = sql & " , 0 AS CUOTAS " & vbCrLf
        sql = sql & " " & vbCrLf


        ' Each inner join drops returns that lack a SUCURSAL, CLIENTES, TIPOCOMPROBANTE or MONEDA
        ' match, the same as the header count of returns.
        sql = sql & " FROM DEVOLUCION DV " & vbCrLf
        sql = sql & " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf
        sql = sql & " INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE " & vbCrLf
        sql = sql & " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf
        sql = sql & " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbCrLf
        sql = sql & " WHERE DV.FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2 " & vbCrLf
        ' This branch filters by @CODEMPRESA itself and only takes returns with ESTADO 0; the
        ' caller's condition fragments are not applied.
        sql = sql & " AND DV.CODEMPRESA = @CODEMPRESA AND DV.ESTADO = 0 " & vbCrLf
        ' The single ORDER BY applies to the whole UNION ALL and puts the TIPO 1 header row first.
        sql = sql & " ORDER BY TIPO " & vbCrLf


        Try

            cmd = New SqlCommand

            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 900000000
            cmd.CommandText = sql
            ' A Nothing date is sent as an empty string. SQL Server casts an empty string to its
            ' base date instead of raising an error, so the range silently starts or ends there.
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, ""))
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, ""))


            ' Fill opens the connection itself only if it is closed and then closes it again; if
            ' it is already open, Fill leaves it open.
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            ' The 211 export reads the installment count as CANTCUOTAS.
            dt.Columns("CUOTAS").ColumnName = "CANTCUOTAS"

            cnn.Close()
        Catch ex As Exception
            ' The exception is only shown to the user and is not rethrown, so the method still
            ' returns dt, which after a failure holds whatever Fill managed to load, usually no
            ' rows.
            MsgBox(ex.ToString)
        Finally
            ' The Finally block runs on both success and failure, so the connection always goes
            ' back through ser.Cerrar.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        ' A missing CUOTAS column would raise an error inside the Try, be reported by the Catch,
        ' and leave the table returned here with the original column name.
        Return dt

    End Function

End Class
