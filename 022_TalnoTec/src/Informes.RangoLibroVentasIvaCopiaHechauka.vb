Imports BaseDeDatos.ModuloBaseDeDatos
Imports System.Data.SqlClient
Imports Funciones.ModuloFunciones
Imports SentLibroCompras.Informes.SentLibroCompras
Imports SentLibroVentas.Informes.SentLibroVentas
Imports SentLibroVentasMultiCuentas.Informes.SentLibroVentas
Imports sentAdecuacion.Informes.Adecuacion
Imports TalnoTec.Informes.SentCostoProducto
Imports BaseDeDatos

Partial Public Class Informes

    Public Function InfRangoLibroVentasIvaCOPIAHechauka(ByVal Direccion As String,
                                  ByVal EmpCodigo As Long,
                                  ByVal EmpDescripcion As String,
                                  ByVal rucEmpresa As String,
                                  ByVal condiciones As String,
                                  ByVal condicionesDevolucion As String,
                                  ByVal candecimales As Integer, ByVal codMoneda As Long, ByVal cotizacionMonedaInf As Decimal, ByVal MOSTRARCABECERA As Boolean) As DataSet

        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        Dim drw As DataRow

        _connection = _connectionManager.Abrir()
        'Cabecera Nro1

        sql = ""

        sql = " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & vbCrLf &
                " V.NUMVENTA AS NUMVENTA, " & vbCrLf &
               " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf &
               " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbCrLf &
               " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbCrLf &
               " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbCrLf &
               " MONTH(V.FECCOMPROBANTE) AS MES, " & vbCrLf &
               " RTRIM(RUC) + ' ' + '(Anulado)' AS RUC, " & vbCrLf &
               " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf &
               " V.CODMONEDA AS CODMONEDA, " & vbCrLf &
               " 0 AS COTIZACION1, 0 AS COTIZACION2, " & vbCrLf &
               " V.ANULADO AS ANULADO, " & vbCrLf &
               " 0 AS IMPORTEEXENTA, 0 AS IMPORTEEXENTAINF, " & vbCrLf &
               " 0 AS IMPORTEGRAVADA, 0  AS IMPORTEGRAVADAINF, " & vbCrLf &
               " 0 AS IMPORTEIV, 0 AS IMPORTEIVAINF, " & vbCrLf &
               " 0 AS IMPORTEBASEIMPONIBLE, 0 AS IMPORTEBASEIMPONIBLEINF, " & vbCrLf &
               " 0 AS TOTAL, " & vbCrLf &
               " 0 AS TOTALINF, " & vbCrLf &
               " 0 AS IVA10, " & vbCrLf &
               " 0 AS IVA10INF, " & vbCrLf &
               " 0 AS GRAVADA10, " & vbCrLf &
               " 0 AS GRAVADA10INF, " & vbCrLf &
               " 0 AS IVA5, " & vbCrLf &
               " 0 AS IVA5INF, " & vbCrLf &
               " 0 AS GRAVADA5, " & vbCrLf &
               " 0 AS GRAVADA5INF " & vbCrLf &
               " FROM CONVENTAS V " & vbCrLf &
               " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf &
               " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf &
               " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf &
               " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & vbCrLf &
               " WHERE V.CODEMPRESA =  " & EmpCodigo & " " & vbCrLf &
               " AND V.ANULADO = 1 " & condiciones & " " & vbCrLf &
               " UNION ALL " & vbCrLf &
               " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & vbCrLf &
               " V.NUMVENTA AS NUMVENTA, " & vbCrLf &
               " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf &
               " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbCrLf &
               " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbCrLf &
               " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbCrLf &
               " MONTH(V.FECCOMPROBANTE) AS MES, " & vbCrLf &
               " RTRIM(RUC) AS RUC, " & vbCrLf &
               " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf &
               " V.CODMONEDA AS CODMONEDA, " & vbCrLf &
               " V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, " & vbCrLf &
               " V.ANULADO AS ANULADO, " & vbCrLf &
               "CASE WHEN V.IMPORTEGRABADA = 0 THEN V.IMPORTEEXENTA - V.DESCUENTO ELSE V.IMPORTEEXENTA END AS IMPORTEEXENTA, CASE WHEN V.IMPORTEGRABADA = 0 THEN V.IMPORTEEXENTA - V.DESCUENTO ELSE V.IMPORTEEXENTA END * V.COTIZACION1 AS IMPORTEEXENTAINF, " & vbCrLf &
               " V.IMPORTEGRABADA AS IMPORTEGRAVADA, V.IMPORTEGRABADA * V.COTIZACION2  AS IMPORTEGRAVADAINF, " & vbCrLf &
               " V.IMPORTEIVA AS IMPORTEIVA, V.IMPORTEIVA * V.COTIZACION1 AS IMPORTEIVAINF, " & vbCrLf &
               " V.IMPORTEBASEIMPO AS IMPORTEBASEIMPONIBLE, V.IMPORTEBASEIMPO * V.COTIZACION1 AS IMPORTEBASEIMPONIBLEINF, " & vbCrLf &
               " V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA - V.DESCUENTO AS TOTAL, " & vbCrLf &
               " (V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA - V.DESCUENTO) * V.COTIZACION1  AS TOTALINF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0)  AS IVA10INF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0)  AS GRAVADA10, " & vbCrLf &
               " ISNULL((SELECT SUM((M.IMPORTE / I.COHEFICIENTE) * CV.COTIZACION1 ) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10INF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5INF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5, " & vbCrLf &
               " ISNULL((SELECT SUM((M.IMPORTE / I.COHEFICIENTE) * CV.COTIZACION1 ) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5INF " & vbCrLf &
               " FROM  CONVENTAS V " & vbCrLf &
               " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf &
               " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf &
               " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf &
               " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & vbCrLf &
               " WHERE V.CODEMPRESA =  " & EmpCodigo & " " & vbCrLf &
               " AND V.ANULADO = 0  " & condiciones & " " & vbCrLf &
               " AND V.CODVENTA IS NOT NULL " & vbCrLf &
               " UNION ALL " & vbCrLf &
               " /* VENTAS INGRESADAS EN EL LIBRO */ " & vbCrLf &
               " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & vbCrLf &
               " V.NUMVENTA AS NUMVENTA, " & vbCrLf &
               " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf &
               " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbCrLf &
               " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbCrLf &
               " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbCrLf &
               " MONTH(V.FECCOMPROBANTE) AS MES, " & vbCrLf &
               " RTRIM(RUC) AS RUC, " & vbCrLf &
               " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbCrLf &
               " V.CODMONEDA AS CODMONEDA, " & vbCrLf &
               " V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, " & vbCrLf &
               " V.ANULADO AS ANULADO, " & vbCrLf &
               " V.IMPORTEEXENTA AS IMPORTEEXENTA, V.IMPORTEEXENTA * V.COTIZACION1 AS IMPORTEEXENTAINF, " & vbCrLf &
               " V.IMPORTEGRABADA AS IMPORTEGRAVADA, V.IMPORTEGRABADA * V.COTIZACION2  AS IMPORTEGRAVADAINF, " & vbCrLf &
               " V.IMPORTEIVA AS IMPORTEIVA, V.IMPORTEIVA * V.COTIZACION1 AS IMPORTEIVAINF, " & vbCrLf &
               " V.IMPORTEBASEIMPO AS IMPORTEBASEIMPONIBLE, V.IMPORTEBASEIMPO * V.COTIZACION1 AS IMPORTEBASEIMPONIBLEINF, " & vbCrLf &
               " V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA - V.DESCUENTO AS TOTAL, " & vbCrLf &
               " (V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA - V.DESCUENTO) * V.COTIZACION1  AS TOTALINF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10INF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPORTE * CV.COTIZACION1 / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10INF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5INF, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPORTE  / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5, " & vbCrLf &
               " ISNULL((SELECT SUM(M.IMPORTE * CV.COTIZACION1 / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbCrLf &
               " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5INF " & vbCrLf &
               " FROM  CONVENTAS V " & vbCrLf &
               " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbCrLf &
               " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbCrLf &
               " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf &
               " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & vbCrLf &
               " WHERE V.CODEMPRESA = " & EmpCodigo & " " & vbCrLf &
               " AND V.ANULADO = 0 " & vbCrLf &
               " AND V.CODVENTA IS NULL " & vbCrLf &
               " " & condiciones & " " & vbCrLf &
               " UNION ALL" & vbCrLf &
               " /*DEVOLUCIONES DEL SISTEMA DE STOCK*/ " & vbCrLf &
               " SELECT DV.CODDEVOLUCION AS CODCONVENTA,  " & vbCrLf &
               " 0 AS NUMVENTA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbCrLf &
               " RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & vbCrLf &
               " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & vbCrLf &
               " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & vbCrLf &
               " MONTH(DV.FECHADEVOLUCION) AS MES, RTRIM(PR.RUC) AS RUC, " & vbCrLf &
               " LTRIM(RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)) AS CLIENTE, " & vbCrLf &
               " M.CODMONEDA AS CODMONEDA, " & vbCrLf &
               " DV.COTIZACION1 AS COTIZACION1, DV.COTIZACION2 AS COTIZACION2,  " & vbCrLf &
               " 0 AS ANULADO," & vbCrLf &
               " DV.TOTALEXENTA AS IMPORTEEXENTA," & vbCrLf &
               " ( DV.TOTALEXENTA  * DV.COTIZACION1) AS IMPORTEEXENTAINF, " & vbCrLf &
               " (DV.TOTALGRAVADA +  DV.TOTALIVA) AS IMPORTEGRAVADA, " & vbCrLf &
               "((DV.TOTALGRAVADA +  DV.TOTALIVA) * DV.COTIZACION1) AS IMPORTEGRAVADAINF, " & vbCrLf &
               " DV.TOTALIVA AS IMPORTIV, " & vbCrLf &
               "( DV.TOTALIVA * DV.COTIZACION1) AS IMPORTEIVAINF, " & vbCrLf &
               " (DV.TOTALGRAVADA) AS IMPORTEBASEIMPONIBLE," & vbCrLf &
               "  (DV.TOTALGRAVADA * DV.COTIZACION1) AS IMPORTEBASEIMPONIBLEINF, " & vbCrLf &
               " (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) AS TOTAL, " & vbCrLf &
               " (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) * DV.COTIZACION1 AS TOTALINF, " & vbCrLf &
               " ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS IVA10," & vbCrLf &
               " (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS IVA10INF, " & vbCrLf &
               " ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS GRAVADA10," & vbCrLf &
               " (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE ) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS GRAVADA10INF," & vbCrLf &
               " ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               "  WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS IVA5,  " & vbCrLf &
               " (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)  AS IVA5INF,   " & vbCrLf &
               " ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS GRAVADA5, " & vbCrLf &
               " (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & vbCrLf &
               " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbCrLf &
               " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbCrLf &
               " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA  " & vbCrLf &
               " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)  AS GRAVADA5INF " & vbCrLf &
               "  " & vbCrLf &
               "  " & vbCrLf &
               "  " & vbCrLf &
               " FROM DEVOLUCIONCOMPRA DV " & vbCrLf &
               " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbCrLf &
               " INNER JOIN PROVEEDOR PR ON DV.CODPROVEEDOR = PR.CODPROVEEDOR " & vbCrLf &
               " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE  " & vbCrLf &
               " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbCrLf &
               " WHERE DV.CODEMPRESA =  " & EmpCodigo & "  " & condicionesDevolucion & " " & vbCrLf &
               " AND (SELECT COUNT(MA.CODDEVOLUCIONCOMPRA) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCIONCOMPRA = DV.CODDEVOLUCION) > 0 " & vbCrLf &
               " ORDER BY ORDENFECHA, NUMCOMPROBANTE, NUMVENTA " & vbCrLf

        Try


            cmd = New SqlClient.SqlCommand(sql, _connection)
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader


            Try
                While _reader.Read
                    drw = ds.Tables("Detalle").NewRow
                    drw("Campo2") = _reader("NUMVENTA")
                    drw("Campo3") = _reader("FECCOMPROBANTE")
                    drw("Campo4") = _reader("RUC")
                    drw("Campo5") = _reader("CLIENTE")
                    drw("Campo6") = sentFuncion.textomes(CDate(_reader("FECCOMPROBANTE")).Month) & "/" & Year(CDate(_reader("FECCOMPROBANTE")))
                    drw("Campo7") = _reader("NUMCOMPROBANTE")
                    drw("Numero5") = CDate(_reader("FECCOMPROBANTE")).Month
                    If codMoneda = _reader("CODMONEDA") Then
                        drw("Numero1") = _reader("TOTAL")
                        drw("Numero2") = Math.Round(_reader("GRAVADA10"), candecimales)
                        drw("Numero7") = Math.Round(_reader("IVA10"), candecimales)
                        drw("Numero3") = Math.Round(_reader("GRAVADA5"), candecimales)
                        drw("Numero4") = Math.Round(_reader("IVA5"), candecimales)
                        drw("Numero6") = Math.Round(_reader("IMPORTEEXENTA"), candecimales)
                    Else
                        drw("Numero1") = Math.Round((_reader("TOTALINF") / cotizacionMonedaInf), candecimales)
                        drw("Numero2") = Math.Round((_reader("GRAVADA10INF") / cotizacionMonedaInf), candecimales)
                        drw("Numero7") = Math.Round((_reader("IVA10INF") / cotizacionMonedaInf), candecimales)
                        drw("Numero3") = Math.Round((_reader("GRAVADA5INF") / cotizacionMonedaInf), candecimales)
                        drw("Numero4") = Math.Round((_reader("IVA5INF") / cotizacionMonedaInf), candecimales)
                        drw("Numero6") = Math.Round((_reader("IMPORTEEXENTAINF") / cotizacionMonedaInf), candecimales)
                    End If
                    ds.Tables("Detalle").Rows.Add(drw)
                End While

                drw = ds.Tables("Cabecera").NewRow
                drw("Campo1") = EmpDescripcion
                drw("Campo2") = rucEmpresa
                If MOSTRARCABECERA = False Then
                    drw("Numero1") = 0
                Else
                    drw("Numero1") = 1
                End If
                ds.Tables("Cabecera").Rows.Add(drw)

            Catch ex As Exception
                MsgBox(ex.ToString)
                ds.Tables("Detalle").Rows.Clear()
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try

        Catch ex As Exception
            MsgBox(ex.ToString)
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        Finally
        End Try


        Return ds
    End Function


End Class
