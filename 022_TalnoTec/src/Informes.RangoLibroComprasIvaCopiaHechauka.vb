Imports BD.Gestion
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms

Partial Public Class Informes

#Region "Libro de compra"
    Public Function InfRangoLibroComprasIvaCOPIAhechauka(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal rucEmpresa As String, ByVal condiciones As String, ByVal condicionesDevolucion As String,
                                                   ByVal candecimales As Integer, ByVal codMoneda As Long, ByVal cotizacionMonedaInf As Decimal, ByVal mostrarcabecera As Boolean, ByVal exportacion As Boolean) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        If exportacion = False Then
            sql = " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & vbNewLine &
                   " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & vbNewLine &
                   " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
                   " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
                   " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
                    " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
                   " MONTH(COM.FECCOMPROBANTE) AS MES,  " & vbNewLine &
                   " PRO.RUC AS RUC,  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & vbNewLine &
                   " COM.COTIZACION1 AS COTIZACION1, " & vbNewLine &
                   " COM.COTIZACION2 AS COTIZACION2, " & vbNewLine &
                   " COM.CODMONEDA AS CODMONEDA, " & vbNewLine &
                   " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & vbNewLine &
                   " LTRIM(RTRIM(STR(COM.IMPORTEBASEIMPO,20,0))) AS GRAVADAS, " & vbNewLine &
                   " LTRIM(RTRIM(STR((COM.IMPORTEBASEIMPO * COM.COTIZACION1),20,0))) AS GRAVADASINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(COM.IMPORTEIVA,20,0)))  AS IMPUESTOS, LTRIM(RTRIM(STR((COM.IMPORTEIVA * COM.COTIZACION1),20,0))) AS IMPUESTOSINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(COM.IMPORTEEXENTA,20,0))) AS EXENTAS, LTRIM(RTRIM(STR((COM.IMPORTEEXENTA * COM.COTIZACION1),20,0))) AS EXENTASINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA),20,0))) AS TOTAL, " & vbNewLine &
                   " LTRIM(RTRIM(STR(((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) * COM.COTIZACION1),20,0)))  AS TOTALINF, " & vbNewLine &
                   " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(M.IMPUESTO),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10, " & vbNewLine &
                   " ISNULL((SELECT LTRIM(RTRIM(STR((SUM(M.IMPUESTO * C.COTIZACION1)),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10INF, " & vbNewLine &
                   " ISNULL((SELECT LTRIM(RTRIM(STR((SUM(M.IMPORTE / I.COHEFICIENTE)),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10, " & vbNewLine &
                   " ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/ LTRIM(RTRIM(STR((((SUM(M.IMPUESTO * C.COTIZACION1) * 100)/10)),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10INF, " & vbNewLine &
                   " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(M.IMPUESTO),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5, " & vbNewLine &
                   " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(M.IMPUESTO * C.COTIZACION1),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5INF, " & vbNewLine &
                   " ISNULL((SELECT LTRIM(RTRIM(STR((SUM(M.IMPORTE / I.COHEFICIENTE)),20,0))) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA5, " & vbNewLine &
                    " LTRIM(RTRIM(STR((ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/ ((SUM(M.IMPUESTO * C.COTIZACION1) * 100)/5) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & vbNewLine &
                   " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0)),20,0))) AS GRAVADA5INF " & vbNewLine &
                   " FROM CONCOMPRAS COM " & vbNewLine &
                   " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & vbNewLine &
                   " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbNewLine &
                   " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
                   " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & vbNewLine &
                   " WHERE COM.CODEMPRESA =  " & EmpCodigo & " AND T.OTROS = 0  AND ACCION <> 2  AND T.NUMTIPOCOMPRO not in ('TCK','REC','3','16','10') " & condiciones & " " & vbNewLine &
                   " UNION ALL " & vbNewLine &
                   " /*Importaciones */ " & vbNewLine &
                   " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & vbNewLine &
                   " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & vbNewLine &
                   " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
                   " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
                   " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
                    " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
                   " MONTH(COM.FECCOMPROBANTE) AS MES,  " & vbNewLine &
                   " PRO.RUC AS RUC,  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & vbNewLine &
                   " COM.COTIZACION1 AS COTIZACION1, " & vbNewLine &
                   " COM.COTIZACION2 AS COTIZACION2, " & vbNewLine &
                   " COM.CODMONEDA AS CODMONEDA, " & vbNewLine &
                   " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & vbNewLine &
                   " LTRIM(RTRIM(STR((COM.IMPORTEGRABADA - COM.IMPORTEIVA),20,0))) AS GRAVADAS, " & vbNewLine &
                   " LTRIM(RTRIM(STR(((COM.IMPORTEGRABADA - COM.IMPORTEIVA) * COM.COTIZACION1),20,0))) AS GRAVADASINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(COM.IMPORTEIVA,20,0)))  AS IMPUESTOS, LTRIM(RTRIM(STR((COM.IMPORTEIVA * COM.COTIZACION1),20,0))) AS IMPUESTOSINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(COM.IMPORTEEXENTA,20,0))) AS EXENTAS, LTRIM(RTRIM(STR((COM.IMPORTEEXENTA * COM.COTIZACION1),20,0))) AS EXENTASINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(C.TOTALCOMPRA,20,0))) AS TOTAL, " & vbNewLine &
                   " LTRIM(RTRIM(STR(((C.TOTALCOMPRA) * COM.COTIZACION1),20,0))) AS TOTALINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(C.TOTALIVA,20,0))) AS IVA10, " & vbNewLine &
                   " LTRIM(RTRIM(STR((C.TOTALIVA * C.COTIZACION1),20,0))) AS IVA10INF, " & vbNewLine &
                   " LTRIM(RTRIM(STR((C.TOTALGRAVADA),20,0))) AS GRAVADA10, " & vbNewLine &
                   " LTRIM(RTRIM(STR(((C.TOTALGRAVADA) * COM.COTIZACION1),20,0)))  AS GRAVADA10INF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IVA5, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IVA5INF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA5, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA5INF " & vbNewLine &
                   " FROM CONCOMPRAS COM " & vbNewLine &
                    " INNER JOIN COMPRAS C ON C.CODCOMPRA = COM.CODCOMPRA " & vbNewLine &
                   " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & vbNewLine &
                   " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbNewLine &
                   " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
                   " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & vbNewLine &
                   " WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND COM.ACCION = 2 " & condiciones & " " & vbNewLine &
                    " " & vbNewLine &
                    " " & vbNewLine &
                   " UNION ALL " & vbNewLine &
                   " /*DEVOLUCIONES DEL SISTEMA DE STOCK ANULADAS*/ " & vbNewLine &
                   " SELECT DV.CODDEVOLUCION AS CODCONCOMPRAS,  " & vbNewLine &
                   " 0 AS NUMCOMPRA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
                   " RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & vbNewLine &
                   " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & vbNewLine &
                   " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & vbNewLine &
                   " MONTH(DV.FECHADEVOLUCION) AS MES, " & vbNewLine &
                   " RTRIM(CL.RUC) AS RUC, " & vbNewLine &
                   " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS PROVEEDOR, " & vbNewLine &
                   " DV.COTIZACION1 AS COTIZACION1, " & vbNewLine &
                   " DV.COTIZACION2 AS COTIZACION2, " & vbNewLine &
                   " M.CODMONEDA AS CODMONEDA," & vbNewLine &
                   " 0 AS CODIVA," & vbNewLine &
                   " 0 AS ACCION," & vbNewLine &
                   " /*- (DV.TOTALGRAVADA + DV.TOTALIVA) AS GRAVADAS,  " & vbNewLine &
                   " ((DV.TOTALGRAVADA +  DV.TOTALIVA) * DV.COTIZACION1) AS GRAVADASINF, */ " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADAS, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADASINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IMPUESTOS,  " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IMPUESTOSINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IMPORTEEXENTA, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS EXENTASINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS TOTAL, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS TOTALINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IVA10, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IVA10INF," & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA10,  " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA10INF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS IVA5, " & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0)))  AS IVA5INF," & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA5," & vbNewLine &
                   " LTRIM(RTRIM(STR(0,20,0)))  AS GRAVADA5INF " & vbNewLine &
                   " FROM DEVOLUCION DV " & vbNewLine &
                   " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
                   " INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
                   " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
                   " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbNewLine &
                   " WHERE DV.CODEMPRESA = " & EmpCodigo & " " & vbNewLine &
                   " " & condicionesDevolucion & " " & vbNewLine &
                   " AND (SELECT COUNT(MA.CODDEVOLUCION) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCION = DV.CODDEVOLUCION) > 0 AND DV.ESTADO = 1" & vbNewLine &
                   " " & vbNewLine &
                   " UNION ALL " & vbNewLine &
                   " " & vbNewLine &
                   " /*DEVOLUCIONES DEL SISTEMA DE STOCK*/ " & vbNewLine &
                   " SELECT DV.CODDEVOLUCION AS CODCONCOMPRAS, " & vbNewLine &
                   " 0 AS NUMCOMPRA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
                   " RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & vbNewLine &
                   " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & vbNewLine &
                   " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & vbNewLine &
                   " MONTH(DV.FECHADEVOLUCION) AS MES, " & vbNewLine &
                   " RTRIM(CL.RUC) AS RUC, " & vbNewLine &
                   " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS PROVEEDOR, " & vbNewLine &
                   " DV.COTIZACION1 AS COTIZACION1, " & vbNewLine &
                   " DV.COTIZACION2 AS COTIZACION2, " & vbNewLine &
                   " M.CODMONEDA AS CODMONEDA," & vbNewLine &
                   " 0 AS CODIVA," & vbNewLine &
                   " 0 AS ACCION," & vbNewLine &
                   " /*- (DV.TOTALGRAVADA + DV.TOTALIVA) AS GRAVADAS,  " & vbNewLine &
                   " ((DV.TOTALGRAVADA +  DV.TOTALIVA) * DV.COTIZACION1) AS GRAVADASINF, */ " & vbNewLine &
                   " LTRIM(RTRIM(STR( DV.TOTALGRAVADA,20,0))) AS GRAVADAS, " & vbNewLine &
                   " LTRIM(RTRIM(STR((DV.TOTALGRAVADA * DV.COTIZACION1),20,0))) AS GRAVADASINF, " & vbNewLine &
                   "  LTRIM(RTRIM(STR(DV.TOTALIVA,20,0))) AS IMPUESTOS,  " & vbNewLine &
                   " LTRIM(RTRIM(STR(( DV.TOTALIVA * DV.COTIZACION1),20,0))) AS IMPUESTOSINF, " & vbNewLine &
                   " LTRIM(RTRIM(STR(DV.TOTALEXENTA,20,0))) AS IMPORTEEXENTA, " & vbNewLine &
                   " LTRIM(RTRIM(STR(( DV.TOTALEXENTA  * DV.COTIZACION1),20,0))) AS EXENTASINF, " & vbNewLine &
                   "  LTRIM(RTRIM(STR((DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO),20,0))) AS TOTAL, " & vbNewLine &
                   "  LTRIM(RTRIM(STR(((DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) * DV.COTIZACION1),20,0))) AS TOTALINF, " & vbNewLine &
                   "  LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I. PORCENTAJEIVA / 100)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0)),20,0))) AS IVA10, " & vbNewLine &
                   "  LTRIM(RTRIM(STR(((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1)),20,0))) AS IVA10INF," & vbNewLine &
                   "  LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   "  INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0)),20,0))) AS GRAVADA10,  " & vbNewLine &
                   "  LTRIM(RTRIM(STR(((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1)),20,0))) AS GRAVADA10INF, " & vbNewLine &
                   "  LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0)),20,0))) AS IVA5, " & vbNewLine &
                   "  LTRIM(RTRIM(STR(((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)),20,0)))  AS IVA5INF," & vbNewLine &
                   "  LTRIM(RTRIM(STR((ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0)),20,0))) AS GRAVADA5," & vbNewLine &
                   " LTRIM(RTRIM(STR(( (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE))" & vbNewLine &
                   " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
                   " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
                   " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
                   " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)),20,0)))  AS GRAVADA5INF " & vbNewLine &
                   " FROM DEVOLUCION DV " & vbNewLine &
                   " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
                   " INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
                   " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
                   " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbNewLine &
                   " WHERE DV.CODEMPRESA =  " & EmpCodigo & " " & vbNewLine &
                   " " & condicionesDevolucion & " " & vbNewLine &
                   " AND (SELECT COUNT(MA.CODDEVOLUCION) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCION = DV.CODDEVOLUCION) > 0 AND DV.ESTADO = 0" & vbNewLine &
                   " ORDER BY ORDENFECHA, NUMCOMPROBANTE, NUMCOMPRA " & vbNewLine
        Else
            sql = " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & vbNewLine &
                  " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & vbNewLine &
                  " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
                  " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
                  " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
                  " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
                  " MONTH(COM.FECCOMPROBANTE) AS MES,  " & vbNewLine &
                  " PRO.RUC AS RUC,  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & vbNewLine &
                  " COM.COTIZACION1 AS COTIZACION1, " & vbNewLine &
                  " COM.COTIZACION2 AS COTIZACION2, " & vbNewLine &
                  " COM.CODMONEDA AS CODMONEDA, " & vbNewLine &
                  " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & vbNewLine &
                  " LTRIM(RTRIM(STR(COM.IMPORTEBASEIMPO,20,0))) AS GRAVADAS, " & vbNewLine &
                  " LTRIM(RTRIM(STR((COM.IMPORTEBASEIMPO * COM.COTIZACION1),20,0))) AS GRAVADASINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(COM.IMPORTEIVA,20,0)))  AS IMPUESTOS, LTRIM(RTRIM(STR((COM.IMPORTEIVA * COM.COTIZACION1),20,0))) AS IMPUESTOSINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(COM.IMPORTEEXENTA,20,0))) AS EXENTAS, LTRIM(RTRIM(STR((COM.IMPORTEEXENTA * COM.COTIZACION1),20,0))) AS EXENTASINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA),20,0))) AS TOTAL, " & vbNewLine &
                  " LTRIM(RTRIM(STR(((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) * COM.COTIZACION1),20,0)))  AS TOTALINF, " & vbNewLine &
                  " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(M.IMPUESTO),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10, " & vbNewLine &
                  " ISNULL((SELECT LTRIM(RTRIM(STR((SUM(M.IMPUESTO * C.COTIZACION1)),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10INF, " & vbNewLine &
                  " ISNULL((SELECT LTRIM(RTRIM(STR((SUM(M.IMPORTE / I.COHEFICIENTE)),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10, " & vbNewLine &
                  " ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/ LTRIM(RTRIM(STR((((SUM(M.IMPUESTO * C.COTIZACION1) * 100)/10)),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10INF, " & vbNewLine &
                  " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(M.IMPUESTO),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5, " & vbNewLine &
                  " ISNULL((SELECT LTRIM(RTRIM(STR(SUM(M.IMPUESTO * C.COTIZACION1),20,0))) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5INF, " & vbNewLine &
                  " ISNULL((SELECT LTRIM(RTRIM(STR((SUM(M.IMPORTE / I.COHEFICIENTE)),20,0))) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA5, " & vbNewLine &
                   " LTRIM(RTRIM(STR((ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/ ((SUM(M.IMPUESTO * C.COTIZACION1) * 100)/5) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & vbNewLine &
                  " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0)),20,0))) AS GRAVADA5INF " & vbNewLine &
                  " FROM CONCOMPRAS COM " & vbNewLine &
                  " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & vbNewLine &
                  " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbNewLine &
                  " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
                  " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & vbNewLine &
                  " WHERE COM.CODEMPRESA =  " & EmpCodigo & " AND T.OTROS = 0  AND ACCION <> 2  AND T.NUMTIPOCOMPRO not in ('TCK','REC','3','16','10') " & condiciones & " " & vbNewLine &
                  " UNION ALL " & vbNewLine &
                  " /*Importaciones */ " & vbNewLine &
                  " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & vbNewLine &
                  " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & vbNewLine &
                  " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
                  " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
                  " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
                  " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
                  " MONTH(COM.FECCOMPROBANTE) AS MES,  " & vbNewLine &
                  " PRO.RUC AS RUC,  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & vbNewLine &
                  " COM.COTIZACION1 AS COTIZACION1, " & vbNewLine &
                  " COM.COTIZACION2 AS COTIZACION2, " & vbNewLine &
                  " COM.CODMONEDA AS CODMONEDA, " & vbNewLine &
                  " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & vbNewLine &
                  " LTRIM(RTRIM(STR((COM.IMPORTEGRABADA - COM.IMPORTEIVA),20,0))) AS GRAVADAS, " & vbNewLine &
                  " LTRIM(RTRIM(STR(((COM.IMPORTEGRABADA - COM.IMPORTEIVA) * COM.COTIZACION1),20,0))) AS GRAVADASINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(COM.IMPORTEIVA,20,0)))  AS IMPUESTOS, LTRIM(RTRIM(STR((COM.IMPORTEIVA * COM.COTIZACION1),20,0))) AS IMPUESTOSINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(COM.IMPORTEEXENTA,20,0))) AS EXENTAS, LTRIM(RTRIM(STR((COM.IMPORTEEXENTA * COM.COTIZACION1),20,0))) AS EXENTASINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(C.TOTALCOMPRA,20,0))) AS TOTAL, " & vbNewLine &
                  " LTRIM(RTRIM(STR(((C.TOTALCOMPRA) * COM.COTIZACION1),20,0))) AS TOTALINF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(C.TOTALIVA,20,0))) AS IVA10, " & vbNewLine &
                  " LTRIM(RTRIM(STR((C.TOTALIVA * C.COTIZACION1),20,0))) AS IVA10INF, " & vbNewLine &
                  " LTRIM(RTRIM(STR((C.TOTALGRAVADA),20,0))) AS GRAVADA10, " & vbNewLine &
                  " LTRIM(RTRIM(STR(((C.TOTALGRAVADA) * COM.COTIZACION1),20,0)))  AS GRAVADA10INF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(0,20,0))) AS IVA5, " & vbNewLine &
                  " LTRIM(RTRIM(STR(0,20,0))) AS IVA5INF, " & vbNewLine &
                  " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA5, " & vbNewLine &
                  " LTRIM(RTRIM(STR(0,20,0))) AS GRAVADA5INF " & vbNewLine &
                  " FROM CONCOMPRAS COM " & vbNewLine &
                  " INNER JOIN COMPRAS C ON C.CODCOMPRA = COM.CODCOMPRA " & vbNewLine &
                  " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & vbNewLine &
                  " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbNewLine &
                  " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
                  " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & vbNewLine &
                  " WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND COM.ACCION = 2 " & condiciones
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader
            Try

                Dim rowD As DataRow
                Dim i As Long
                While _reader.Read
                    rowD = ds.Tables("Detalle").NewRow
                    rowD("Campo2") = _reader("NUMCOMPRA")
                    rowD("Campo3") = _reader("FECCOMPROBANTE")
                    rowD("Campo4") = _reader("RUC")
                    rowD("Campo5") = _reader("PROVEEDOR")
                    rowD("Campo6") = sentFuncion.textomes(CDate(_reader!ORDENFECHA).Month) & "/" & CDate(_reader!ORDENFECHA).Year
                    rowD("Campo7") = _reader("NUMCOMPROBANTE")
                    rowD("Numero5") = CDate(_reader!ORDENFECHA).Month

                    If codMoneda = _reader("CODMONEDA") Then
                        rowD("Numero1") = _reader("TOTAL")
                        rowD("Numero2") = _reader("GRAVADA10")
                        rowD("Numero7") = _reader("IVA10")
                        rowD("Numero3") = _reader("GRAVADA5")
                        rowD("Numero4") = _reader("IVA5")
                        rowD("Numero6") = _reader("EXENTAS")

                    Else

                        rowD("Numero1") = _reader("TOTALINF") / cotizacionMonedaInf
                        rowD("Numero2") = _reader("GRAVADA10INF") / cotizacionMonedaInf
                        rowD("Numero7") = _reader("IVA10INF") / cotizacionMonedaInf
                        rowD("Numero3") = _reader("GRAVADA5INF") / cotizacionMonedaInf
                        rowD("Numero4") = _reader("IVA5INF") / cotizacionMonedaInf
                        rowD("Numero6") = _reader("EXENTASINF") / cotizacionMonedaInf
                    End If
                    ds.Tables("Detalle").Rows.Add(rowD)
                End While

                rowD = ds.Tables("Cabecera").NewRow
                rowD("Campo1") = EmpDescripcion
                rowD("Campo2") = rucEmpresa
                If mostrarcabecera = False Then
                    rowD("Numero1") = 0
                Else
                    rowD("Numero1") = 1
                End If
                ds.Tables("Cabecera").Rows.Add(rowD)
            Catch ex As Exception
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch ex As Exception
            Throw
        Finally
            If _connection.State <> System.Data.ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try
        Return ds
    End Function

#End Region


End Class
