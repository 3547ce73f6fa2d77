Imports System.Data.SqlClient
Imports BD

Partial Public Class Hechauka
    
    Function CargarLibroVentas221ZendenorCOPIA(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal importeminimo As String, ByVal ComprobantesVentas As String) As DataTable
        Dim Ventas As String
        Ventas = ComprobantesVentas
        Ventas = Ventas.Replace("AND", "OR")
        Ventas = Ventas.Replace("NOT", " ")
        dt = New System.Data.DataTable
        dt.Rows.Clear()
        cnn = New System.Data.SqlClient.SqlConnection
        cnn = ser.Abrir()

        sql = ""
        sql = " DECLARE @TIPOREPORTE INTEGER " & _
                            vbCrLf & " DECLARE @TIPOINFORMACION INTEGER " & _
                            vbCrLf & " DECLARE @CODIGOFORMULARIO INTEGER " & _
                            vbCrLf & " DECLARE @CODEMPRESA INTEGER " & _
                            vbCrLf & " DECLARE @TRANSACCIONESMENORES NUMERIC(18,5) " & _
                            vbCrLf & " DECLARE @FECHA1 DATETIME " & _
                            vbCrLf & " DECLARE @FECHA2 DATETIME " & _
                            vbCrLf & " DECLARE @CODCOMPROBANTEBOLETA NUMERIC(18) " & _
                            vbCrLf & " DECLARE @CODCLIENTEGENERAL NUMERIC(18) " & _
                            vbCrLf & " SET @FECHA1 = CAST(@PFECHA1 AS DATETIME) " & _
                            vbCrLf & " SET @FECHA2 = CAST(@PFECHA2 AS DATETIME) " & _
                            vbCrLf & " SET @TIPOREPORTE = " & Tiporeporte & " " & _
                            vbCrLf & " SET @TIPOINFORMACION = 921 " & _
                            vbCrLf & " SET @CODIGOFORMULARIO = 221 " & _
                            vbCrLf & " SET @CODEMPRESA = " & codempresa & " " & _
                            vbCrLf & " SET @TRANSACCIONESMENORES = CAST(@PIMPORTEMINIMO AS NUMERIC(18,5)) " & _
                            vbCrLf & " SET @CODCOMPROBANTEBOLETA = (SELECT ISNULL(RANGOTICKET,0) FROM VENTASCONFIG WHERE CODEMPRESA = @CODEMPRESA) " & _
                            vbCrLf & " SET @CODCLIENTEGENERAL = (SELECT ISNULL(CLIENTE,0) FROM VENTASCONFIG WHERE CODEMPRESA = @CODEMPRESA) " & _
                            vbCrLf & " SELECT 1 AS TIPO, " & _
                            vbCrLf & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                            vbCrLf & " @TIPOREPORTE AS TIPOREPORTE, " & _
                            vbCrLf & " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                            vbCrLf & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                            vbCrLf & " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 1)  AS RUC, " & _
                            vbCrLf & " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR, " & _
                            vbCrLf & " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE, " & _
                            vbCrLf & " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL, " & _
                            vbCrLf & " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL, " & _
                            vbCrLf & " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL, " & _
                            vbCrLf & " ISNULL((SELECT COUNT(*) FROM CONVENTAS CV INNER JOIN TIPOCOMPROBANTE TC ON CV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                            vbCrLf & " INNER JOIN CLIENTES CC ON CV.CODCLIENTE = CC.CODCLIENTE " & _
                            vbCrLf & " WHERE CV.ANULADO = 0 AND CC.RUC <> '' AND (CV.CODCLIENTE <> @CODCLIENTEGENERAL " & ComprobantesVentas & " )" & _
                            vbCrLf & " AND CV.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
                            vbCrLf & " and NUMVENTA not in(select NUMVENTA from CONVENTAS v1  " & _
                            vbCrLf & " where v1.IMPORTEEXENTA = 0 And v1.IMPORTEGRABADA = 0 And v1.IMPORTEIVA = 0 And v1.IMPORTERETENCION = 0 " & _
                            vbCrLf & " and v1.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2) " & _
                            vbCrLf & " and rtrim(ltrim(CC.RUC)) not in  (select rtrim(ltrim(c1.RUC)) from CONVENTAS cv1 " & _
                            vbCrLf & " inner join CLIENTES c1 on c1.CODCLIENTE = cv1.CODCLIENTE " & _
                            vbCrLf & " where ltrim(rtrim(c1.RUC)) = '44444401-7' " & _
                            vbCrLf & " and cv1.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2) " & _
                            vbCrLf & " " & _
                            vbCrLf & " ),0) " & _
                            vbCrLf & " + " & _
                            vbCrLf & " ISNULL((SELECT COUNT(*) FROM DEVOLUCIONCOMPRA WHERE FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2 AND CODEMPRESA = @CODEMPRESA),0) " & _
                            vbCrLf & " AS CANTIDADREGISTROS, " & _
                            vbCrLf & " LTRIM(RTRIM(STR(ISNULL((SELECT SUM((IMPORTEGRABADA+IMPORTEEXENTA)*COTIZACION1)  " & _
                            vbCrLf & " FROM CONVENTAS V INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = V.CODCOMPROBANTE " & _
                            vbCrLf & " WHERE ANULADO = 0 AND FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & ComprobantesVentas & " ),0) " & _
                            vbCrLf & " + " & _
                            vbCrLf & " ISNULL((SELECT SUM((TOTALDEVOLUCION)* COTIZACION1)  " & _
                            vbCrLf & " FROM DEVOLUCIONCOMPRA WHERE FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2 AND CODEMPRESA = @CODEMPRESA),0),20,0))) " & _
                            vbCrLf & " AS MONTOTOTAL, " & _
                            vbCrLf & " 1 AS TIPOTRANSACCION, " & _
                            vbCrLf & " 1 AS TIPODOCUMENTO, " & _
                            vbCrLf & " '' AS NUMVENTA, " & _
                            vbCrLf & " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHAVENTA, " & _
                            vbCrLf & " 0 AS TOTALVENTA10, " & _
                            vbCrLf & " 0 AS TOTALIVA10, " & _
                            vbCrLf & " 0 AS TOTALVENTA5, " & _
                            vbCrLf & " 0 AS TOTALIVA5, " & _
                            vbCrLf & " 0 AS IMPORTEEXENTA, " & _
                            vbCrLf & " '10' AS CONDICIONVENTA " & _
                            vbCrLf & " ,ISNULL(0,0) AS CODMONEDA " & _
                            vbCrLf & " ,'0' as CONDICION, 0 AS CUOTAS " & _
                            vbCrLf & " ,'00000000' AS NROTIMBRADO " & _
                            vbCrLf & " FROM EMPRESA " & _
                            vbCrLf & " WHERE CODEMPRESA = @CODEMPRESA " & _
                            vbCrLf & " UNION ALL " & _
                            vbCrLf & " SELECT 2 AS TIPO, " & _
                            vbCrLf & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                            vbCrLf & " @TIPOREPORTE AS TIPOREPORTE, " & _
                            vbCrLf & " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                            vbCrLf & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                            vbCrLf & " CASE V.EXPORTACION " & _
                            vbCrLf & " WHEN 1 THEN '88888801' " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " CASE " & _
                            vbCrLf & " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN '44444401' " & _
                            vbCrLf & " WHEN LTRIM(RTRIM(CL.RUC)) = '' THEN '44444401' " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " CASE CL.CLIENTEEXENTO " & _
                            vbCrLf & " WHEN 1 THEN '77777701' " & _
                            vbCrLf & " ELSE RTRIM(SUBSTRING(RTRIM(LTRIM(CL.RUC)),1,LEN(RTRIM(LTRIM(CL.RUC))) - 1)) " & _
                            vbCrLf & " END " & _
                            vbCrLf & " END " & _
                            vbCrLf & " END AS RUC, " & _
                            vbCrLf & " CASE V.EXPORTACION " & _
                            vbCrLf & " WHEN 1 THEN '5' " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " CASE " & _
                            vbCrLf & " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN '7' " & _
                            vbCrLf & " WHEN LTRIM(RTRIM(CL.RUC)) = '' THEN '7' " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " CASE CL.CLIENTEEXENTO " & _
                            vbCrLf & " WHEN 1 THEN '0' " & _
                            vbCrLf & " ELSE  REPLACE(SUBSTRING(CL.RUC,LEN(RTRIM(LTRIM(CL.RUC))),1),'-','') " & _
                            vbCrLf & " END " & _
                            vbCrLf & " END " & _
                            vbCrLf & " END AS DIGITOVERIFICADOR, " & _
                            vbCrLf & " CASE V.EXPORTACION " & _
                            vbCrLf & " WHEN 1 THEN 'Clientes del Exterior' " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " CASE " & _
                            vbCrLf & " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN 'Importes Consolidados' " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " CASE CL.CLIENTEEXENTO " & _
                            vbCrLf & " WHEN 1 THEN 'Ventas a Agentes Diplomáticos' " & _
                            vbCrLf & " ELSE SUBSTRING((LTRIM(RTRIM(REPLACE(CL.APELLIDO, Char(10), '') )) + ' ' + LTRIM(RTRIM(REPLACE(CL.NOMBRE, Char(10), '') ))),0,80) " & _
                            vbCrLf & " END " & _
                            vbCrLf & " END " & _
                            vbCrLf & " END AS NOMBRE, " & _
                            vbCrLf & " '' AS RUCREPRESENTANTELEGAL, " & _
                            vbCrLf & " '0' AS DIGITOVERIFICADORLEGAL, " & _
                            vbCrLf & " '' AS NOMBREREPRESENTANTELEGAL, " & _
                            vbCrLf & " 0 AS CANTIDADREGISTROS, " & _
                            vbCrLf & " LTRIM(RTRIM(STR(0,20,0))) AS MONTOTOTAL, " & _
                            vbCrLf & " ISNULL(V.TIPOTRANSACCION,1) AS TIPOTRANSACCION, " & _
                            vbCrLf & " CASE " & _
                            vbCrLf & " WHEN   V.CODCLIENTE = @CODCLIENTEGENERAL OR CL.RUC = '' THEN 0 " & _
                            vbCrLf & " ELSE ISNULL(V.TIPODOCUMENTO,1) " & _
                            vbCrLf & " END AS TIPODOCUMENTO, " & _
                            vbCrLf & " CASE " & _
                            vbCrLf & " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL  THEN '0' " & _
                            vbCrLf & " ELSE dbo.fnNumeroFacturaVenta(V.CODCONVENTAS) " & _
                            vbCrLf & " END AS NUMVENTA, " & _
                            vbCrLf & " CONVERT(VARCHAR(10),V.FECCOMPROBANTE,103) AS FECHAVENTA, " & _
                            vbCrLf & " CASE WHEN V.CODMONEDA = 1 THEN " & _
                            vbCrLf & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(GRAVADAINF),20,0))) " & _
                            vbCrLf & " FROM IVA_VENTA IV WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '10'),0) " & _
                            vbCrLf & "         else  " & _
                            vbCrLf & " ISNULL((SELECT (MI.IMPORTE - MI.IMPUESTO) * CV.COTIZACION1 " & _
                            vbCrLf & " FROM MagicIVA MI  " & _
                            vbCrLf & " INNER JOIN IVA I ON MI.codiva = I.CODIVA " & _
                            vbCrLf & " INNER JOIN CONVENTAS CV ON MI.codconventas = CV.CODCONVENTAS " & _
                            vbCrLf & " WHERE CV.CODCONVENTAS = V.CODCONVENTAS AND I.NUMIVA ='10'),0) " & _
                            vbCrLf & "        End " & _
                            vbCrLf & " AS TOTALVENTA10, " & _
                            vbCrLf & " case when V.CODMONEDA = 1 then " & _
                            vbCrLf & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(round(GRAVADAINF*10/100,0)),20,0)))  " & _
                            vbCrLf & " FROM IVA_VENTA IV  " & _
                            vbCrLf & " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '10'),0)  " & _
                            vbCrLf & " else " & _
                            vbCrLf & " /*ISNULL((SELECT LTRIM(RTRIM(STR(SUM(ROUND(GRAVADAINF*10/100,-1)),20,0)))  " & _
                            vbCrLf & " FROM IVA_VENTA IV " & _
                            vbCrLf & " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '10'),0)*/ " & _
                            vbCrLf & " ISNULL((SELECT SUM((((MI.IMPORTE - MI.IMPUESTO) * CV.COTIZACION1)*10)/100)  " & _
                            vbCrLf & " FROM MagicIVA MI " & _
                            vbCrLf & " INNER JOIN IVA I ON MI.codiva = I.CODIVA " & _
                            vbCrLf & " INNER JOIN CONVENTAS CV ON MI.codconventas = CV.CODCONVENTAS " & _
                            vbCrLf & " WHERE CV.CODCONVENTAS = V.CODCONVENTAS AND I.NUMIVA ='10'),0)  " & _
                            vbCrLf & " end AS TOTALIVA10, " & _
                            vbCrLf & "" & _
                            vbCrLf & " CASE WHEN V.CODMONEDA = 1 THEN " & _
                            vbCrLf & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(GRAVADAINF),20,0))) FROM IVA_VENTA IV " & _
                            vbCrLf & "WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '5'),0) " & _
                            vbCrLf & " ELSE " & _
                            vbCrLf & " ISNULL((SELECT (MI.IMPORTE - MI.IMPUESTO) * CV.COTIZACION1  " & _
                            vbCrLf & " FROM MagicIVA MI " & _
                            vbCrLf & " INNER JOIN IVA I ON MI.codiva = I.CODIVA " & _
                            vbCrLf & " INNER JOIN CONVENTAS CV ON MI.codconventas = CV.CODCONVENTAS " & _
                            vbCrLf & " WHERE CV.CODCONVENTAS = V.CODCONVENTAS AND I.NUMIVA ='5'),0) " & _
                            vbCrLf & "        End " & _
                            vbCrLf & " AS TOTALVENTA5, " & _
                            vbCrLf & " case when V.CODMONEDA = 1 then " & _
                            vbCrLf & " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(round(GRAVADAINF*5/100,0)),20,0))) " & _
                            vbCrLf & " FROM IVA_VENTA IV  " & _
                            vbCrLf & " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '5'),0)  " & _
                            vbCrLf & " else " & _
                            vbCrLf & " /*ISNULL((SELECT LTRIM(RTRIM(STR(SUM(ROUND(GRAVADAINF*5/100,-1)),20,0)))  " & _
                            vbCrLf & " FROM IVA_VENTA IV  " & _
                            vbCrLf & " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '5'),0)*/  " & _
                            vbCrLf & " ISNULL((SELECT SUM((((MI.IMPORTE - MI.IMPUESTO) * CV.COTIZACION1)*5)/100) " & _
                            vbCrLf & " FROM MagicIVA MI " & _
                            vbCrLf & " INNER JOIN IVA I ON MI.codiva = I.CODIVA " & _
                            vbCrLf & " INNER JOIN CONVENTAS CV ON MI.codconventas = CV.CODCONVENTAS " & _
                            vbCrLf & " WHERE CV.CODCONVENTAS = V.CODCONVENTAS AND I.NUMIVA ='5'),0) " & _
                            vbCrLf & " end AS TOTALIVA5, " & _
                            vbCrLf & " LTRIM(RTRIM(STR(ISNULL(V.IMPORTEEXENTA*V.COTIZACION1,0),18,0))) AS IMPORTEEXENTA , " & _
                            vbCrLf & " ISNULL(V.MODALIDADPAGO,'10') AS CONDICIONVENTA " & _
                            vbCrLf & "  ,ISNULL(V.CODMONEDA,0) AS CODMONEDA " & _
                            vbCrLf & " " & _
                            vbCrLf & " ,CASE WHEN ISNULL((SELECT VV.MODALIDADPAGO FROM VENTAS VV WHERE CODVENTA " & _
                            vbCrLf & " = V.CODVENTA),0) = 1  THEN '2' " & _
                            vbCrLf & " ELSE '1' END " & _
                            vbCrLf & " as CONDICION, " & _
                            vbCrLf & "  " & _
                            vbCrLf & " CASE WHEN ISNULL((SELECT VV.MODALIDADPAGO FROM VENTAS VV  " & _
                            vbCrLf & " WHERE CODVENTA = V.CODVENTA),0) = 1  THEN " & _
                            vbCrLf & " ISNULL((SELECT COUNT(F.CODNUMEROCUOTA) FROM FACTURACOBRAR F " & _
                            vbCrLf & " WHERE F.CODVENTA = V.CODVENTA),0) " & _
                            vbCrLf & " ELSE 0 END " & _
                            vbCrLf & " AS CUOTAS " & _
                            vbCrLf & " ,ISNULL((SELECT VV.NROTIMBRADO FROM VENTAS VV WHERE VV.CODVENTA = V.CODVENTA ),'') AS NROTIMBRADO " & _
                            vbCrLf & " FROM CLIENTES CL INNER JOIN CONVENTAS V ON CL.CODCLIENTE = V.CODCLIENTE " & _
                            vbCrLf & " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                            vbCrLf & " WHERE V.ANULADO = 0 AND V.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & ComprobantesVentas & " " & _
                            vbCrLf & " and NUMVENTA not in(select NUMVENTA from CONVENTAS v1 where v1.IMPORTEEXENTA = 0 and v1.IMPORTEGRABADA = 0  " & _
                            vbCrLf & " and v1.IMPORTEIVA =0 and v1.IMPORTERETENCION = 0 " & _
                            vbCrLf & " and v1.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 ) " & _
                            vbCrLf & " /* DEVOLUCIONES DE COMPRAS */ " & _
                            vbCrLf & " UNION ALL " & _
                            vbCrLf & " SELECT 2 AS TIPO, " & _
                            vbCrLf & " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                            vbCrLf & " @TIPOREPORTE AS TIPOREPORTE, " & _
                            vbCrLf & " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                            vbCrLf & " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                            vbCrLf & " SUBSTRING(RTRIM(LTRIM(CL.RUC)),1,LEN(RTRIM(LTRIM(CL.RUC))) - 1)  AS RUC, " & _
                            vbCrLf & " REPLACE(SUBSTRING(CL.RUC,LEN(RTRIM(LTRIM(CL.RUC))),1),'-','')  AS DIGITOVERIFICADOR, " & _
                            vbCrLf & " SUBSTRING((LTRIM(RTRIM(REPLACE(CL.APELLIDO, Char(10), '') )) + ' ' + LTRIM(RTRIM(REPLACE(CL.NOMBRE, Char(10), '') ))),0,80)  AS NOMBRE, " & _
                            vbCrLf & " '' AS RUCREPRESENTANTELEGAL, " & _
                            vbCrLf & " '0' AS DIGITOVERIFICADORLEGAL, " & _
                            vbCrLf & " '' AS NOMBREREPRESENTANTELEGAL, " & _
                            vbCrLf & " 0 AS CANTIDADREGISTROS, " & _
                            vbCrLf & " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & _
                            vbCrLf & " 1 AS TIPOTRANSACCION, " & _
                            vbCrLf & " 3  AS TIPODOCUMENTO, " & _
                            vbCrLf & " dbo.fnNumeroFacturaDevolucionCompra(DV.CODDEVOLUCION) AS NUMVENTA, " & _
                            vbCrLf & " CONVERT(VARCHAR(10),DV.FECHADEVOLUCION,103) AS FECHACOMPRA, " & _
                            vbCrLf & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                            vbCrLf & " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                            vbCrLf & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                            vbCrLf & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                            vbCrLf & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0)))  AS TOTALCOMPRA10, " & _
                            vbCrLf & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
                            vbCrLf & " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                            vbCrLf & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                            vbCrLf & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                            vbCrLf & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA10, " & _
                            vbCrLf & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                            vbCrLf & " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                            vbCrLf & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                            vbCrLf & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                            vbCrLf & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALCOMPRA5, " & _
                            vbCrLf & " LTRIM(RTRIM(STR((ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
                            vbCrLf & " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                            vbCrLf & " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                            vbCrLf & " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                            vbCrLf & " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA5, " & _
                            vbCrLf & " LTRIM(RTRIM(STR(ISNULL(DV.TOTALEXENTA * DV.COTIZACION1,0),20,0))) AS IMPORTEEXENTA, " & _
                            vbCrLf & " '10' AS CONDICIONVENTA " & _
                            vbCrLf & " ,ISNULL(0,0) AS CODMONEDA " & _
                            vbCrLf & " ,'1' as CONDICION " & _
                            vbCrLf & " , 0 AS CUOTAS " & _
                            vbCrLf & " , ISNULL(DV.NROTIMBRADO,'') AS NROTIMBRADO " & _
                            vbCrLf & " FROM DEVOLUCIONCOMPRA DV " & _
                            vbCrLf & " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & _
                            vbCrLf & " INNER JOIN PROVEEDOR CL ON DV.CODPROVEEDOR = CL.CODPROVEEDOR " & _
                            vbCrLf & " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                            vbCrLf & " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & _
                            vbCrLf & " WHERE DV.FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2 " & _
                            vbCrLf & " AND DV.CODEMPRESA = @CODEMPRESA " & _
                            vbCrLf & " ORDER BY TIPO " & vbCrLf

        Try
            cmd = New SqlClient.SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 600000000
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@PFECHA1", Fecha1)
            cmd.Parameters.AddWithValue("@PFECHA2", Fecha2)
            cmd.Parameters.AddWithValue("@PIMPORTEMINIMO", importeminimo)
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)

            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Return dt
    End Function

End Class
