Imports Funciones.Funcion.MiFun
Imports BD
Imports Funciones.BotoesLista
Imports Funciones
Imports Funciones.Botones
Imports Funciones.Varios
Imports Funciones.LeerXml
Imports Funciones.ControlNumero
Imports System.Data.SqlClient

Partial Public Class Hechauka


    'LIBRO DE COMPRAS 2013 EN ADELANTE
    Public Function CargarLibroCompras231Ixnovel(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String) As DataTable
        dt = New DataTable()
        dt.Rows.Clear()
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = ""

        sql = " DECLARE @TIPOREPORTE INTEGER " & _
                " DECLARE @TIPOINFORMACION INTEGER " & _
                " DECLARE @CODIGOFORMULARIO INTEGER " & _
                " DECLARE @CODEMPRESA INTEGER " & _
                " DECLARE @FECHA1 DATETIME " & _
                " DECLARE @FECHA2 DATETIME " & _
                " SET @FECHA1 = CAST(@PFECHA1 + ' 00:00:00.000' AS DATETIME) " & _
                " SET @FECHA2 = CAST(@PFECHA2 + ' 23:59:59.000' AS DATETIME) " & _
                " SET @TIPOREPORTE = " & Tiporeporte & " " & _
                " SET @TIPOINFORMACION = 931 " & _
                " SET @CODIGOFORMULARIO = 231 " & _
                " SET @CODEMPRESA = " & codempresa & " " & _
                " SELECT 1 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 2)  AS RUC, " & _
                " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR, " & _
                " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE, " & _
                " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL, " & _
                " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL, " & _
                " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL, " & _
                " 0 AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & _
                " 0 AS TIPOOPERACION, " & _
                " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHACOMPRA, " & _
                " '' AS NUMCOMPRA, " & _
                " '' AS NUMRETEN, " & _
                " '' AS FECHARETEN, " & _
                " 0 AS BASERENTA, " & _
                " 0 AS BASEIVA, " & _
                " 0 AS VALORRENTA, " & _
                " 0 AS VALORIVA " & _
                " FROM EMPRESA " & _
                " WHERE CODEMPRESA = @CODEMPRESA " & _
                " UNION ALL " & _
                " SELECT 2 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) AS RUC, " & _
                " REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','')  AS DIGITOVERIFICADOR, " & _
                " SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) AS NOMBRE, " & _
                " '' AS RUCREPRESENTANTELEGAL, " & _
                " '0' AS DIGITOVERIFICADORLEGAL, " & _
                " '' AS NOMBREREPRESENTANTELEGAL, " & _
                " 0 AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & _
                " 1 AS TIPOOPERACION, " & _
                " ISNULL((SELECT CONVERT(VARCHAR(10),MAX(C.FECHACOMPRA) ,103) " & _
                " FROM COMPRAS C " & _
                " WHERE C.CODCOMPRA IN(SELECT MAX(C.CODCOMPRA) " & _
                " FROM COMPRAS C, PAGORETENFACTURA PRF " & _
                " WHERE C.CODCOMPRA = PRF.CODCOMPRA " & _
                " AND PRF.CODRETEN = R.CODRETEN)),'') AS FECHACOMPRA, " & _
                " dbo.fnNumeroFacturaCompraReten(R.CODRETEN) AS NUMRETENCION, " & _
                " dbo.fnNumeroRetencion(R.CODRETEN) AS NUMRETENCION, " & _
                " CONVERT(VARCHAR(10),R.FECHA,103) AS FECHARETEN, " & _
                " CASE " & _
                " WHEN ISNULL(R.VALORRENTA,0) > 0 THEN LTRIM(RTRIM(STR(ISNULL(R.MONTORENTA,0),20,0))) " & _
                " ELSE 0 " & _
                " END AS BASERENTA, " & _
                " CASE " & _
                " WHEN ISNULL(R.VALORIVA,0) > 0 THEN LTRIM(RTRIM(STR(ISNULL(R.BASE,0),20,0))) " & _
                " ELSE 0 " & _
                " END AS BASEIVA, " & _
                " LTRIM(RTRIM(STR((ISNULL(R.VALORRENTA,0) + ISNULL(R.VALORRENTA2,0)),20,0))) " & _
                " AS  VALORRENTA, " & _
                " LTRIM(RTRIM(STR(ISNULL(R.IMPORTE,0),20,0))) AS  VALORIVA " & _
                " FROM PROVEEDOR PR INNER JOIN PAGORETENCION R ON PR.CODPROVEEDOR = R.CODPROVEEDOR " & _
                " WHERE ISNULL(R.ESTADO,0) = 0 AND R.FECHA BETWEEN @FECHA1 AND @FECHA2 " & _
                " AND (SELECT COUNT(RF.CODRETEN) FROM PAGORETENFACTURA RF WHERE " & _
                " RF.CODRETEN = R.CODRETEN) <> 0 " & _
                " UNION ALL " & _
                " SELECT 2 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " CASE C.TIPODOCUMENTO " & _
                " WHEN 4 THEN '99999901' " & _
                " ELSE SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
                " END AS RUC, " & _
                " CASE C.TIPODOCUMENTO " & _
                " WHEN 4 THEN '0' " & _
                " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
                " END AS DIGITOVERIFICADOR, " & _
                " CASE C.TIPODOCUMENTO " & _
                " WHEN 4 THEN 'Proveedores del Exterior' " & _
                " ELSE SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
                " END AS NOMBRE, " & _
                " '' AS RUCREPRESENTANTELEGAL, " & _
                " '0' AS DIGITOVERIFICADORLEGAL, " & _
                " '' AS NOMBREREPRESENTANTELEGAL, " & _
                " 0 AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & _
                " CASE PR.RETENCION " & _
                " WHEN 0 THEN ISNULL(C.TIPOOPERACION,2) " & _
                " ELSE 3 " & _
                " END AS TIPOOPERACION, " & _
                " ISNULL((SELECT CONVERT(VARCHAR(10),MAX(CC.FECHACOMPRA),103) FROM COMPRAS CC WHERE CC.CODCOMPRA = C.CODCOMPRA),'') AS FECHACOMPRA, " & _
                " dbo.fnNumeroFacturaCompra(C.CODCOMPRA) AS NUMCOMPRA, " & _
                " '0' AS NUMRETENCION, " & _
                " '' AS FECHARETEN, " & _
                " 0 AS BASERENTA, " & _
                " 0 AS BASEIVA, " & _
                " 0 AS  VALORRENTA, " & _
                " 0 AS  VALORIVA " & _
                " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & _
                " WHERE C.CODCOMPRA IS NOT NULL AND (ISNULL(C.TIPOOPERACION,0) = 2 OR ISNULL(C.TIPOOPERACION,0) = 3) " & _
                " AND C.CODCOMPRA NOT IN(SELECT CODCOMPRA FROM PAGORETENFACTURA) " & _
                " AND C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & _
                " UNION ALL " & _
                " SELECT 2 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " CASE C.TIPODOCUMENTO " & _
                " WHEN 4 THEN '99999901' " & _
                " ELSE SUBSTRING(RTRIM(LTRIM(PR.RUC)),1,LEN(RTRIM(LTRIM(PR.RUC))) - 1) " & _
                " END AS RUC, " & _
                " CASE C.TIPODOCUMENTO " & _
                " WHEN 4 THEN '0' " & _
                " ELSE REPLACE(SUBSTRING(PR.RUC,LEN(RTRIM(LTRIM(PR.RUC))),1),'-','') " & _
                " END AS DIGITOVERIFICADOR, " & _
                " CASE C.TIPODOCUMENTO " & _
                " WHEN 4 THEN 'Proveedores del Exterior' " & _
                " ELSE SUBSTRING((LTRIM(RTRIM(PR.APELLIDO)) + ' ' + LTRIM(RTRIM(PR.NOMBRE))),0,80) " & _
                " END AS NOMBRE, " & _
                " '' AS RUCREPRESENTANTELEGAL, " & _
                " '0' AS DIGITOVERIFICADORLEGAL, " & _
                " '' AS NOMBREREPRESENTANTELEGAL, " & _
                " 0 AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & _
                " CASE PR.RETENCION " & _
                " WHEN 0 THEN ISNULL(C.TIPOOPERACION,2) " & _
                " ELSE 3 " & _
                " END AS TIPOOPERACION, " & _
                " CONVERT(VARCHAR(10),C.FECCOMPROBANTE,103) AS FECHACOMPRA, " & _
                " dbo.fnNumeroFactura(C.CODCONCOMPRA) AS NUMCOMPRA, " & _
                " '0' AS NUMRETENCION, " & _
                " '' AS FECHARETEN, " & _
                " 0 AS BASERENTA, " & _
                " 0 AS BASEIVA, " & _
                " 0 AS  VALORRENTA, " & _
                " 0 AS  VALORIVA " & _
                " FROM PROVEEDOR PR INNER JOIN CONCOMPRAS C ON PR.CODPROVEEDOR = C.CODPROVEEDOR " & _
                " WHERE C.CODCOMPRA IS NULL AND (ISNULL(C.TIPOOPERACION,0) = 2 OR ISNULL(C.TIPOOPERACION,0) = 3) " & _
                " AND NOT EXISTS(SELECT 1 FROM PAGORETENFACTURA PRF WHERE PRF.CODCOMPRA = C.CODCOMPRA) " & _
                " AND C.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & _
                " ORDER BY TIPO "

        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, ""))
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Throw
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        Return dt
    End Function


    Public Function CargarLibroVentas221Zendenor(ByVal codempresa As Long, ByVal Tiporeporte As Integer, ByVal Fecha1 As String, ByVal Fecha2 As String, importeminimo As String, ByVal ComprobantesVentas As String) As DataTable

        Dim AuxComprobantesVentas As String = ComprobantesVentas

        AuxComprobantesVentas = AuxComprobantesVentas.Replace("AND", "OR")
        AuxComprobantesVentas = AuxComprobantesVentas.Replace("NOT", " ")

        dt = New DataTable()
        dt.Rows.Clear()
        cnn = New SqlConnection
        cnn = ser.Abrir
        sql = ""

        sql = " DECLARE @TIPOREPORTE INTEGER " & _
                " DECLARE @TIPOINFORMACION INTEGER " & _
                " DECLARE @CODIGOFORMULARIO INTEGER " & _
                " DECLARE @CODEMPRESA INTEGER " & _
                " DECLARE @TRANSACCIONESMENORES NUMERIC(18,5) " & _
                " DECLARE @FECHA1 DATETIME " & _
                " DECLARE @FECHA2 DATETIME " & _
                " DECLARE @CODCOMPROBANTEBOLETA NUMERIC(18) " & _
                " DECLARE @CODCLIENTEGENERAL NUMERIC(18) " & _
                " SET @FECHA1 = CAST(@PFECHA1 AS DATETIME) " & _
                " SET @FECHA2 = CAST(@PFECHA2 AS DATETIME) " & _
                " SET @TIPOREPORTE = " & Tiporeporte & " " & _
                " SET @TIPOINFORMACION = 921 " & _
                " SET @CODIGOFORMULARIO = 221 " & _
                " SET @CODEMPRESA = " & codempresa & " " & _
                " SET @TRANSACCIONESMENORES = CAST(@PIMPORTEMINIMO AS NUMERIC(18,5)) " & _
                " SET @CODCOMPROBANTEBOLETA = (SELECT ISNULL(RANGOTICKET,0) FROM VENTASCONFIG WHERE CODEMPRESA = @CODEMPRESA) " & _
                " SET @CODCLIENTEGENERAL = (SELECT ISNULL(CLIENTE,0) FROM VENTASCONFIG WHERE CODEMPRESA = @CODEMPRESA) " & _
                " SELECT 1 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " SUBSTRING(RTRIM(LTRIM(RUCCONTRIBUYENTE)),1,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))) - 1)  AS RUC, " & _
                " SUBSTRING(RUCCONTRIBUYENTE,LEN(RTRIM(LTRIM(RUCCONTRIBUYENTE))),1) AS DIGITOVERIFICADOR, " & _
                " SUBSTRING(RTRIM(LTRIM(NOMCONTRIBUYENTE)),0,80) AS NOMBRE, " & _
                " SUBSTRING(RTRIM(LTRIM(RUCREPRESENTANTE)),1,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))) - 1) AS RUCREPRESENTANTELEGAL, " & _
                " SUBSTRING(RUCREPRESENTANTE,LEN(RTRIM(LTRIM(RUCREPRESENTANTE))),1) AS DIGITOVERIFICADORLEGAL, " & _
                " SUBSTRING(RTRIM(LTRIM(NOMREPRESENTANTE)),0,80) AS NOMBREREPRESENTANTELEGAL, " & _
                " ISNULL((SELECT COUNT(*) FROM CONVENTAS CV INNER JOIN TIPOCOMPROBANTE TC ON CV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " INNER JOIN CLIENTES CC ON CV.CODCLIENTE = CC.CODCLIENTE " & _
                " WHERE CV.ANULADO = 0 AND CC.RUC <> '' AND (CV.CODCLIENTE <> @CODCLIENTEGENERAL " & ComprobantesVentas & " ) AND CV.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2  " & _
                " and NUMVENTA not in(select NUMVENTA from CONVENTAS v1  " & _
                " where v1.IMPORTEEXENTA = 0 And v1.IMPORTEGRABADA = 0 And v1.IMPORTEIVA = 0 And v1.IMPORTERETENCION = 0 " & _
                " and v1.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2) " & _
                " and rtrim(ltrim(CC.RUC)) not in " & _
                " (select rtrim(ltrim(c1.RUC)) from CONVENTAS cv1 " & _
                " inner join CLIENTES c1 on c1.CODCLIENTE = cv1.CODCLIENTE " & _
                " where ltrim(rtrim(c1.RUC)) = '44444401-7' " & _
                " and cv1.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2)  " & _
                " ),0) " & _
                " + " & _
                " ISNULL((SELECT COUNT(*) FROM DEVOLUCIONCOMPRA WHERE FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2),0) " & _
                " AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(ISNULL((SELECT SUM((IMPORTEGRABADA+IMPORTEEXENTA)*COTIZACION1)  " & _
                " FROM CONVENTAS V INNER JOIN TIPOCOMPROBANTE TC ON TC.CODCOMPROBANTE = V.CODCOMPROBANTE " & _
                " WHERE ANULADO = 0 AND FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & ComprobantesVentas & " ),0) " & _
                " + " & _
                " ISNULL((SELECT SUM((TOTALDEVOLUCION)* COTIZACION1)  " & _
                " FROM DEVOLUCIONCOMPRA WHERE FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2),0),20,0))) " & _
                " AS MONTOTOTAL, " & _
                " 1 AS TIPOTRANSACCION, " & _
                " 1 AS TIPODOCUMENTO, " & _
                " '' AS NUMVENTA, " & _
                " CONVERT(VARCHAR(10),@FECHA2,103) AS FECHAVENTA, " & _
                " 0 AS TOTALVENTA10, " & _
                " 0 AS TOTALIVA10, " & _
                " 0 AS TOTALVENTA5, " & _
                " 0 AS TOTALIVA5, " & _
                " 0 AS IMPORTEEXENTA, " & _
                " '10' AS CONDICIONVENTA " & _
                " FROM EMPRESA " & _
                " WHERE CODEMPRESA = @CODEMPRESA " & _
                " UNION ALL " & _
                " SELECT 2 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " CASE V.EXPORTACION " & _
                " WHEN 1 THEN '88888801' " & _
                " ELSE  " & _
                " CASE " & _
                " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN '44444401' " & _
                " WHEN LTRIM(RTRIM(CL.RUC)) = '' THEN '44444401'  " & _
                " ELSE " & _
                " CASE CL.CLIENTEEXENTO " & _
                " WHEN 1 THEN '77777701'  " & _
                " ELSE RTRIM(SUBSTRING(RTRIM(LTRIM(CL.RUC)),1,LEN(RTRIM(LTRIM(CL.RUC))) - 1)) " & _
                " END " & _
                " END " & _
                " END AS RUC, " & _
                " CASE V.EXPORTACION " & _
                " WHEN 1 THEN '5' " & _
                " ELSE  " & _
                " CASE " & _
                " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN '7' " & _
                " WHEN LTRIM(RTRIM(CL.RUC)) = '' THEN '7'  " & _
                " ELSE " & _
                " CASE CL.CLIENTEEXENTO " & _
                " WHEN 1 THEN '0' " & _
                " ELSE " & _
                " REPLACE(SUBSTRING(CL.RUC,LEN(RTRIM(LTRIM(CL.RUC))),1),'-','') " & _
                " END " & _
                " END " & _
                " END AS DIGITOVERIFICADOR, " & _
                " CASE V.EXPORTACION " & _
                " WHEN 1 THEN 'Clientes del Exterior' " & _
                " ELSE  " & _
                " CASE " & _
                " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL THEN 'Importes Consolidados'  " & _
                " ELSE " & _
                " CASE CL.CLIENTEEXENTO " & _
                " WHEN 1 THEN 'Ventas a Agentes Diplomáticos' " & _
                " ELSE SUBSTRING((LTRIM(RTRIM(CL.APELLIDO)) + ' ' + LTRIM(RTRIM(CL.NOMBRE))),0,80)  " & _
                " END " & _
                " END " & _
                " END AS NOMBRE, " & _
                " '' AS RUCREPRESENTANTELEGAL, " & _
                " '0' AS DIGITOVERIFICADORLEGAL, " & _
                " '' AS NOMBREREPRESENTANTELEGAL, " & _
                " 0 AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(0,20,0))) AS MONTOTOTAL, " & _
                " ISNULL(V.TIPOTRANSACCION,1) AS TIPOTRANSACCION, " & _
                " CASE  " & _
                " WHEN  " & _
                " V.CODCLIENTE = @CODCLIENTEGENERAL OR CL.RUC = '' THEN 0 " & _
                " ELSE ISNULL(V.TIPODOCUMENTO,1) " & _
                " END AS TIPODOCUMENTO, " & _
                " CASE " & _
                " WHEN V.CODCLIENTE = @CODCLIENTEGENERAL " & _
                " THEN '0'  " & _
                " ELSE dbo.fnNumeroFacturaVenta(V.CODCONVENTAS) " & _
                " END AS NUMVENTA, " & _
                " CONVERT(VARCHAR(10),V.FECCOMPROBANTE,103) AS FECHAVENTA, " & _
                " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(GRAVADAINF),20,0))) FROM IVA_VENTA IV WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '10'),0) AS TOTALVENTA10, " & _
                " case when V.CODMONEDA = 1 then " & _
                " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(IVAINF),20,0)))  " & _
                " FROM IVA_VENTA IV  " & _
                " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '10'),0)  " & _
                " else " & _
                " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(ROUND(GRAVADAINF*10/100,0)),20,0)))  " & _
                " FROM IVA_VENTA IV " & _
                " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '10'),0) " & _
                " end AS TOTALIVA10, " & _
                " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(GRAVADAINF),20,0))) FROM IVA_VENTA IV WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '5'),0) AS TOTALVENTA5, " & _
                " case when V.CODMONEDA = 1 then " & _
                " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(IVAINF),20,0))) " & _
                " FROM IVA_VENTA IV  " & _
                " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '5'),0)  " & _
                " else " & _
                " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(ROUND(GRAVADAINF*5/100,0)),20,0))) " & _
                " FROM IVA_VENTA IV  " & _
                " WHERE IV.CODCONVENTAS = V.CODCONVENTAS AND IV.NUMIVA = '5'),0)  " & _
                " end AS TOTALIVA5, " & _
                " LTRIM(RTRIM(STR(ISNULL(V.IMPORTEEXENTA*V.COTIZACION1,0),18,0))) AS IMPORTEEXENTA , " & _
                " ISNULL(V.MODALIDADPAGO,'10') AS CONDICIONVENTA " & _
                " FROM CLIENTES CL INNER JOIN CONVENTAS V ON CL.CODCLIENTE = V.CODCLIENTE " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " WHERE V.ANULADO = 0 AND V.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 " & ComprobantesVentas & " " & _
                " and NUMVENTA not in(select NUMVENTA from CONVENTAS v1 where v1.IMPORTEEXENTA = 0 and v1.IMPORTEGRABADA = 0 " & _
                " and v1.IMPORTEIVA =0 and v1.IMPORTERETENCION = 0 " & _
                " and v1.FECCOMPROBANTE BETWEEN @FECHA1 AND @FECHA2 ) " & _
                " /* DEVOLUCIONES DE COMPRAS */ " & _
                " UNION ALL " & _
                " SELECT 2 AS TIPO, " & _
                " RTRIM(LTRIM(CAST(YEAR(@FECHA2) AS VARCHAR(4)))) + REPLICATE('0', 2 - LEN(RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2))))) ) + RTRIM(LTRIM(CAST(MONTH(@FECHA2) AS VARCHAR(2)))) AS PERIODO, " & _
                " @TIPOREPORTE AS TIPOREPORTE, " & _
                " @TIPOINFORMACION AS TIPOINFORMACION, " & _
                " @CODIGOFORMULARIO  AS CODIGOFORMULARIO, " & _
                " SUBSTRING(RTRIM(LTRIM(CL.RUC)),1,LEN(RTRIM(LTRIM(CL.RUC))) - 1)  AS RUC, " & _
                " REPLACE(SUBSTRING(CL.RUC,LEN(RTRIM(LTRIM(CL.RUC))),1),'-','')  AS DIGITOVERIFICADOR, " & _
                " SUBSTRING((LTRIM(RTRIM(CL.APELLIDO)) + ' ' + LTRIM(RTRIM(CL.NOMBRE))),0,80) " & _
                " AS NOMBRE, " & _
                " '' AS RUCREPRESENTANTELEGAL, " & _
                " '0' AS DIGITOVERIFICADORLEGAL, " & _
                " '' AS NOMBREREPRESENTANTELEGAL, " & _
                " 0 AS CANTIDADREGISTROS, " & _
                " LTRIM(RTRIM(STR(0,18,0))) AS MONTOTOTAL, " & _
                " 1 AS TIPOTRANSACCION, " & _
                " 3  AS TIPODOCUMENTO, " & _
                " dbo.fnNumeroFacturaDevolucionCompra(DV.CODDEVOLUCION) AS NUMVENTA, " & _
                " CONVERT(VARCHAR(10),DV.FECHADEVOLUCION,103) AS FECHACOMPRA, " & _
                " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) " & _
                " AS TOTALCOMPRA10,  " & _
                " LTRIM(RTRIM(STR((ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
                " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA10, " & _
                " LTRIM(RTRIM(STR((ISNULL((SELECT SUM((DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) " & _
                " AS TOTALCOMPRA5, " & _
                " LTRIM(RTRIM(STR((ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
                " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1),20,0))) AS TOTALIVA5, " & _
                " LTRIM(RTRIM(STR(ISNULL(DV.TOTALEXENTA * DV.COTIZACION1,0),20,0))) AS IMPORTEEXENTA, " & _
                " '10' AS CONDICIONVENTA " & _
                " FROM DEVOLUCIONCOMPRA DV " & _
                " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN PROVEEDOR CL ON DV.CODPROVEEDOR = CL.CODPROVEEDOR " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & _
                " WHERE DV.FECHADEVOLUCION BETWEEN @FECHA1 AND @FECHA2 " & _
                " AND DV.CODEMPRESA = @CODEMPRESA " & _
                " ORDER BY TIPO "

        Try
            cmd = New SqlCommand
            cmd.Connection = cnn
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 150000
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@PFECHA1", If(Fecha1, ""))
            cmd.Parameters.AddWithValue("@PFECHA2", If(Fecha2, ""))
            cmd.Parameters.AddWithValue("@PIMPORTEMINIMO", If(importeminimo, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dt)
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
            Throw
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        Return dt
    End Function

End Class
