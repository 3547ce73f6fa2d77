Imports System.Data.SqlClient
Imports BD.Serializacion
Imports Funcion.Cadenas
Imports Funcion.Fecha
Imports Funcion.Varios
Imports sentAdecuacion.Adecuacion
Imports TalnoTec.InformesCompras
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas
Imports System.Math
Imports System.Windows.Forms


Partial Public Class Informes
    Public Function InfRangoLibroVentasIvaCOPIA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal rucEmpresa As String, ByVal condiciones As String, ByVal condicionesDevolucion As String,
                                           ByVal candecimales As Integer, ByVal codMoneda As Long, ByVal cotizacionMonedaInf As Decimal, ByVal MOSTRARCABECERA As Boolean) As DataSet
        Dim DsLibroVentas As New DataSet
        DsLibroVentas.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""

        sql = " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & vbNewLine &
              " V.NUMVENTA AS NUMVENTA, " & vbNewLine &
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
              " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
              " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
              " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
              " MONTH(V.FECCOMPROBANTE) AS MES, " & vbNewLine &
              " RTRIM(RUC) + ' ' + '(Anulado)' AS RUC, " & vbNewLine &
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbNewLine &
              " V.CODMONEDA AS CODMONEDA, " & vbNewLine &
              " 0 AS COTIZACION1, 0 AS COTIZACION2, " & vbNewLine &
              " V.ANULADO AS ANULADO, " & vbNewLine &
              " 0 AS IMPORTEEXENTA, 0 AS IMPORTEEXENTAINF, " & vbNewLine &
              " 0 AS IMPORTEGRAVADA, 0  AS IMPORTEGRAVADAINF, " & vbNewLine &
              " 0 AS IMPORTEIV, 0 AS IMPORTEIVAINF, " & vbNewLine &
              " 0 AS IMPORTEBASEIMPONIBLE, 0 AS IMPORTEBASEIMPONIBLEINF, " & vbNewLine &
              " 0 AS TOTAL, " & vbNewLine &
              " 0 AS TOTALINF, " & vbNewLine &
              " 0 AS IVA10, " & vbNewLine &
              " 0 AS IVA10INF, " & vbNewLine &
              " 0 AS GRAVADA10, " & vbNewLine &
              " 0 AS GRAVADA10INF, " & vbNewLine &
              " 0 AS IVA5, " & vbNewLine &
              " 0 AS IVA5INF, " & vbNewLine &
              " 0 AS GRAVADA5, " & vbNewLine &
              " 0 AS GRAVADA5INF " & vbNewLine &
              " FROM CONVENTAS V " & vbNewLine &
              " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
              " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
              " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
              " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & vbNewLine &
              " WHERE V.CODEMPRESA =  " & EmpCodigo & " " & vbNewLine &
              " AND V.ANULADO = 1 " + condiciones + " " & vbNewLine &
              " UNION ALL " & vbNewLine &
              " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & vbNewLine &
              " V.NUMVENTA AS NUMVENTA, " & vbNewLine &
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
              " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
              " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
              " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
              " MONTH(V.FECCOMPROBANTE) AS MES, " & vbNewLine &
              " RTRIM(RUC) AS RUC, " & vbNewLine &
              " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbNewLine &
              " V.CODMONEDA AS CODMONEDA, " & vbNewLine &
              " V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, " & vbNewLine &
              " V.ANULADO AS ANULADO, " & vbNewLine &
              " V.IMPORTEEXENTA AS IMPORTEEXENTA, V.IMPORTEEXENTA * V.COTIZACION1 AS IMPORTEEXENTAINF, " & vbNewLine &
              " V.IMPORTEGRABADA AS IMPORTEGRAVADA, V.IMPORTEGRABADA * V.COTIZACION2  AS IMPORTEGRAVADAINF, " & vbNewLine &
              " V.IMPORTEIVA AS IMPORTEIVA, V.IMPORTEIVA * V.COTIZACION1 AS IMPORTEIVAINF, " & vbNewLine &
              " V.IMPORTEBASEIMPO AS IMPORTEBASEIMPONIBLE, V.IMPORTEBASEIMPO * V.COTIZACION1 AS IMPORTEBASEIMPONIBLEINF, " & vbNewLine &
              " V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA AS TOTAL, " & vbNewLine &
              " (V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA) * V.COTIZACION1  AS TOTALINF, " & vbNewLine &
              " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10, " & vbNewLine &
              " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0)  AS IVA10INF, " & vbNewLine &
              " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0)  AS GRAVADA10, " & vbNewLine &
              " ISNULL((SELECT SUM((M.IMPORTE / I.COHEFICIENTE) * CV.COTIZACION1 ) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10INF, " & vbNewLine &
              " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5, " & vbNewLine &
              " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5INF, " & vbNewLine &
              " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5, " & vbNewLine &
              " ISNULL((SELECT SUM((M.IMPORTE / I.COHEFICIENTE) * CV.COTIZACION1 ) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
              " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5INF " & vbNewLine &
              " FROM  CONVENTAS V " & vbNewLine &
              " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
              " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
              " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
              " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & vbNewLine &
              " WHERE V.CODEMPRESA =  " & EmpCodigo & " " & vbNewLine &
              " AND V.ANULADO = 0  " + condiciones + " " & vbNewLine &
              " AND V.CODVENTA IS NOT NULL " & vbNewLine &
         " UNION ALL " & vbNewLine &
                 " /* VENTAS INGRESADAS EN EL LIBRO */ " & vbNewLine &
        " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & vbNewLine &
        " V.NUMVENTA AS NUMVENTA, " & vbNewLine &
        " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine &
        " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine &
        " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine &
         " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine &
        " MONTH(V.FECCOMPROBANTE) AS MES, " & vbNewLine &
        " RTRIM(RUC) AS RUC, " & vbNewLine &
        " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & vbNewLine &
        " V.CODMONEDA AS CODMONEDA, " & vbNewLine &
        " V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, " & vbNewLine &
        " V.ANULADO AS ANULADO, " & vbNewLine &
        " V.IMPORTEEXENTA AS IMPORTEEXENTA, V.IMPORTEEXENTA * V.COTIZACION1 AS IMPORTEEXENTAINF, " & vbNewLine &
        " V.IMPORTEGRABADA AS IMPORTEGRAVADA, V.IMPORTEGRABADA * V.COTIZACION2  AS IMPORTEGRAVADAINF, " & vbNewLine &
        " V.IMPORTEIVA AS IMPORTEIVA, V.IMPORTEIVA * V.COTIZACION1 AS IMPORTEIVAINF, " & vbNewLine &
        " V.IMPORTEBASEIMPO AS IMPORTEBASEIMPONIBLE, V.IMPORTEBASEIMPO * V.COTIZACION1 AS IMPORTEBASEIMPONIBLEINF, " & vbNewLine &
        " V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA AS TOTAL, " & vbNewLine &
        " (V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA) * V.COTIZACION1  AS TOTALINF, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10INF, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPORTE * CV.COTIZACION1 / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10INF, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5INF, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPORTE  / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5, " & vbNewLine &
        " ISNULL((SELECT SUM(M.IMPORTE * CV.COTIZACION1 / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & vbNewLine &
        " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000  AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5INF " & vbNewLine &
        " FROM  CONVENTAS V " & vbNewLine &
        " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
        " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
        " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
        " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & vbNewLine &
        " WHERE V.CODEMPRESA = " & EmpCodigo & " " & vbNewLine &
        " AND V.ANULADO = 0 " & vbNewLine &
        " AND V.CODVENTA IS NULL " & vbNewLine &
         " " + condiciones + " " & vbNewLine & " " & vbNewLine &
        " UNION ALL " & vbNewLine &
        " /*DEVOLUCIONES DEL SISTEMA DE STOCK ANULADAS*/ " & vbNewLine &
        " SELECT DV.CODDEVOLUCION AS CODCONVENTAS, " & vbNewLine &
        " 0 AS NUMVENTA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & vbNewLine &
        " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & vbNewLine &
        " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & vbNewLine &
        " MONTH(DV.FECHADEVOLUCION) AS MES, RTRIM(CL.RUC) + ' ' + '(Anulado)' AS RUC, " & vbNewLine &
        " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, M.CODMONEDA AS CODMONEDA, " & vbNewLine &
        " DV.COTIZACION1 AS COTIZACION1, DV.COTIZACION2 AS COTIZACION2, 1 AS ANULADO, " & vbNewLine &
        " 0 AS IMPORTEEXENTA, 0 AS IMPORTEEXENTAINF, " & vbNewLine &
        " 0 AS IMPORTEGRAVADA,  0 AS IMPORTEGRAVADAINF, 0 AS IMPORTEIVA, " & vbNewLine &
        " 0 AS IMPORTEIVAINF, 0 AS IMPORTEBASEIMPONIBLE, " & vbNewLine &
        " 0 AS IMPORTEBASEIMPONIBLEINF, " & vbNewLine &
        " 0 AS TOTAL, " & vbNewLine &
        " 0 AS TOTALINF, " & vbNewLine &
        " 0 AS IVA10, " & vbNewLine &
        " 0 AS IVA10INF, " & vbNewLine &
        " 0 AS GRAVADA10, " & vbNewLine &
        " 0 AS GRAVADA10INF, " & vbNewLine &
        "0 AS IVA5, " & vbNewLine &
        " 0  AS IVA5INF, " & vbNewLine &
        " 0 AS GRAVADA5, " & vbNewLine &
        " 0 AS GRAVADA5INF  " & vbNewLine &
        " FROM DEVOLUCION DV " & vbNewLine &
        " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
        " INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
        " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
        " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbNewLine &
        " WHERE DV.CODEMPRESA =  " & EmpCodigo & " " & vbNewLine &
        " " + condicionesDevolucion + " " & vbNewLine &
        " AND (SELECT COUNT(MA.CODDEVOLUCION) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCION = DV.CODDEVOLUCION) > 0 " & vbNewLine &
        " AND DV.ESTADO = 1 " & vbNewLine & " " & vbNewLine &
        " UNION ALL " & vbNewLine & " " & vbNewLine &
        " /*DEVOLUCIONES DEL SISTEMA DE STOCK*/ " & vbNewLine &
        " SELECT DV.CODDEVOLUCION AS CODCONVENTAS, " & vbNewLine &
        " 0 AS NUMVENTA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & vbNewLine &
        " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & vbNewLine &
        " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & vbNewLine &
        " MONTH(DV.FECHADEVOLUCION) AS MES, RTRIM(CL.RUC) AS RUC, " & vbNewLine &
        " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, M.CODMONEDA AS CODMONEDA, " & vbNewLine &
        " DV.COTIZACION1 AS COTIZACION1, DV.COTIZACION2 AS COTIZACION2, 0 AS ANULADO, " & vbNewLine &
        " - DV.TOTALEXENTA AS IMPORTEEXENTA, (- DV.TOTALEXENTA  * DV.COTIZACION1) AS IMPORTEEXENTAINF, " & vbNewLine &
        " - (DV.TOTALGRAVADA + DV.TOTALIVA) AS IMPORTEGRAVADA,  -((DV.TOTALGRAVADA +  DV.TOTALIVA) * DV.COTIZACION1) AS IMPORTEGRAVADAINF, " & vbNewLine &
        " - DV.TOTALIVA AS IMPORTEIVA, (- DV.TOTALIVA * DV.COTIZACION1) AS IMPORTEIVAINF, " & vbNewLine &
        " - DV.TOTALGRAVADA AS IMPORTEBASEIMPONIBLE,  - (DV.TOTALGRAVADA * DV.COTIZACION1) AS IMPORTEBASEIMPONIBLEINF, " & vbNewLine &
        " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) AS TOTAL, " & vbNewLine &
        " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) * DV.COTIZACION1 AS TOTALINF, " & vbNewLine &
        " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS IVA10, " & vbNewLine &
        " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS IVA10INF, " & vbNewLine &
        " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS GRAVADA10, " & vbNewLine &
        " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE))" & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS GRAVADA10INF, " & vbNewLine &
        " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS IVA5, " & vbNewLine &
        " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)  AS IVA5INF, " & vbNewLine &
        " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS GRAVADA5, " & vbNewLine &
        " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE))" & vbNewLine &
        " FROM DEVOLUCIONDETALLE DVD " & vbNewLine &
        " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine &
        " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA" & vbNewLine &
        " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)  AS GRAVADA5INF  " & vbNewLine &
        " FROM DEVOLUCION DV " & vbNewLine &
        " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine &
        " INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE " & vbNewLine &
        " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine &
        " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbNewLine &
        " WHERE DV.CODEMPRESA =  " & EmpCodigo & " " & vbNewLine &
        " " + condicionesDevolucion + " " & vbNewLine &
        " AND (SELECT COUNT(MA.CODDEVOLUCION) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCION = DV.CODDEVOLUCION) > 0 AND DV.ESTADO = 0 " & vbNewLine &
        " ORDER BY ORDENFECHA, NUMCOMPROBANTE, NUMVENTA " & vbNewLine
        Dim fila As DataRow
        Try
            cmd = New SqlClient.SqlCommand(sql, _connection)
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader
            Try
                While _reader.Read
                    fila = DsLibroVentas.Tables("Detalle").NewRow
                    fila("Campo2") = _reader("NUMVENTA")
                    fila("Campo3") = _reader("FECCOMPROBANTE")
                    fila("Campo4") = _reader("RUC")
                    fila("Campo5") = _reader("CLIENTE")
                    fila("Campo6") = sentFuncion.textomes(CDate(_reader("FECCOMPROBANTE")).Month) & "/" & CDate(_reader("FECCOMPROBANTE")).Year
                    fila("Campo7") = _reader("NUMCOMPROBANTE")
                    fila("Numero5") = CDate(_reader("FECCOMPROBANTE")).Month
                    If codMoneda = _reader("CODMONEDA") Then
                        fila("Numero1") = _reader("TOTAL")
                        fila("Numero2") = Math.Round(_reader("GRAVADA10"), candecimales)
                        fila("Numero7") = Math.Round(_reader("IVA10"), candecimales)
                        fila("Numero3") = Math.Round(_reader("GRAVADA5"), candecimales)
                        fila("Numero4") = Math.Round(_reader("IVA5"), candecimales)
                        fila("Numero6") = Math.Round(_reader("IMPORTEEXENTA"), candecimales)
                    Else
                        fila("Numero1") = Math.Round(_reader("TOTALINF") / cotizacionMonedaInf, candecimales)
                        fila("Numero2") = Math.Round(_reader("GRAVADA10INF") / cotizacionMonedaInf, candecimales)
                        fila("Numero7") = Math.Round(_reader("IVA10INF") / cotizacionMonedaInf, candecimales)
                        fila("Numero3") = Math.Round(_reader("GRAVADA5INF") / cotizacionMonedaInf, candecimales)
                        fila("Numero4") = Math.Round(_reader("IVA5INF") / cotizacionMonedaInf, candecimales)
                        fila("Numero6") = Math.Round(_reader("IMPORTEEXENTAINF") / cotizacionMonedaInf, candecimales)
                    End If

                    DsLibroVentas.Tables("Detalle").Rows.Add(fila)
                End While
                fila = DsLibroVentas.Tables("Cabecera").NewRow
                fila("Campo1") = EmpDescripcion
                fila("Campo2") = rucEmpresa
                If MOSTRARCABECERA = False Then
                    fila("Numero1") = 0
                Else
                    fila("Numero1") = 1
                End If
                DsLibroVentas.Tables("Cabecera").Rows.Add(fila)


            Catch ex As Exception
                MsgBox(ex.ToString)
                DsLibroVentas.Tables("Detalle").Rows.Clear()
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return DsLibroVentas
    End Function
End Class
