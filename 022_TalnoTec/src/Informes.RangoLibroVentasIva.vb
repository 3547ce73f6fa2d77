Imports BD.Funcion
Imports System.Object
Imports sentAdecuacion.Funcion
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "LIBRO DE VENTAS USANDO IVA"

    Public Function InfRangoLibroVentasIva(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal rucEmpresa As String, ByVal condiciones As String, condicionesDevolucion As String, ByVal candecimales As Integer, ByVal codMoneda As Long, ByVal cotizacionMonedaInf As Decimal) As DataSet

        Dim ds As New DataSet
        Dim drEnc As DataRow

        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        sql = " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & _
                " V.NUMVENTA AS NUMVENTA, " & _
                " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
                " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
                " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & _
                " MONTH(V.FECCOMPROBANTE) AS MES, " & _
                " RTRIM(RUC) + ' ' + '(Anulado)' AS RUC, " & _
                " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
                " V.CODMONEDA AS CODMONEDA, " & _
                " 0 AS COTIZACION1, 0 AS COTIZACION2, " & _
                " V.ANULADO AS ANULADO, " & _
                " 0 AS IMPORTEEXENTA, 0 AS IMPORTEEXENTAINF, " & _
                " 0 AS IMPORTEGRAVADA, 0  AS IMPORTEGRAVADAINF, " & _
                " 0 AS IMPORTEIV, 0 AS IMPORTEIVAINF, " & _
                " 0 AS IMPORTEBASEIMPONIBLE, 0 AS IMPORTEBASEIMPONIBLEINF, " & _
                " 0 AS TOTAL, " & _
                " 0 AS TOTALINF, " & _
                " 0 AS IVA10, " & _
                " 0 AS IVA10INF, " & _
                " 0 AS GRAVADA10, " & _
                " 0 AS GRAVADA10INF, " & _
                " 0 AS IVA5, " & _
                " 0 AS IVA5INF, " & _
                " 0 AS GRAVADA5, " & _
                " 0 AS GRAVADA5INF " & _
                " FROM CONVENTAS V " & _
                " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & _
                " WHERE V.CODEMPRESA =  " & EmpCodigo & _
                "  AND V.ANULADO = 1 " & condiciones & _
                "  UNION ALL " & _
                " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & _
                " V.NUMVENTA AS NUMVENTA, " & _
                " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
                " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
                " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & _
                " MONTH(V.FECCOMPROBANTE) AS MES, " & _
                " RTRIM(RUC) AS RUC, " & _
                " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
                " V.CODMONEDA AS CODMONEDA, " & _
                " V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, " & _
                " V.ANULADO AS ANULADO, " & _
                " V.IMPORTEEXENTA AS IMPORTEEXENTA, V.IMPORTEEXENTA * V.COTIZACION1 AS IMPORTEEXENTAINF, " & _
                " V.IMPORTEGRABADA AS IMPORTEGRAVADA, V.IMPORTEGRABADA * V.COTIZACION2  AS IMPORTEGRAVADAINF, " & _
                " V.IMPORTEIVA AS IMPORTEIVA, V.IMPORTEIVA * V.COTIZACION1 AS IMPORTEIVAINF, " & _
                " V.IMPORTEBASEIMPO AS IMPORTEBASEIMPONIBLE, V.IMPORTEBASEIMPO * V.COTIZACION1 AS IMPORTEBASEIMPONIBLEINF, " & _
                " V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA AS TOTAL, " & _
                " (V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA) * V.COTIZACION1 " & _
                " AS TOTALINF, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) " & _
                " AS IVA10INF, " & _
                " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) " & _
                " AS GRAVADA10, " & _
                " ISNULL((SELECT SUM((M.IMPORTE / I.COHEFICIENTE) * CV.COTIZACION1 ) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10INF, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5INF, " & _
                " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5, " & _
                " ISNULL((SELECT SUM((M.IMPORTE / I.COHEFICIENTE) * CV.COTIZACION1 ) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5INF " & _
                " FROM " & _
                " CONVENTAS V " & _
                " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & _
                " WHERE V.CODEMPRESA =  " & EmpCodigo & _
                "  AND V.ANULADO = 0  " & condiciones & _
                 "  AND V.CODVENTA IS NOT NULL " & _
                " UNION ALL " & _
                " /* VENTAS INGRESADAS EN EL LIBRO */ " & _
                " SELECT V.CODCONVENTAS AS CODCONVENTAS, " & _
                " V.NUMVENTA AS NUMVENTA, " & _
                " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
                " RTRIM(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
                " CONVERT(VARCHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                " CAST(V.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & _
                " MONTH(V.FECCOMPROBANTE) AS MES, " & _
                " RTRIM(RUC) AS RUC, " & _
                " RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE) AS CLIENTE, " & _
                " V.CODMONEDA AS CODMONEDA, " & _
                " V.COTIZACION1 AS COTIZACION1, V.COTIZACION2 AS COTIZACION2, " & _
                " V.ANULADO AS ANULADO, " & _
                " V.IMPORTEEXENTA AS IMPORTEEXENTA, V.IMPORTEEXENTA * V.COTIZACION1 AS IMPORTEEXENTAINF, " & _
                " V.IMPORTEGRABADA AS IMPORTEGRAVADA, V.IMPORTEGRABADA * V.COTIZACION2  AS IMPORTEGRAVADAINF, " & _
                " V.IMPORTEIVA AS IMPORTEIVA, V.IMPORTEIVA * V.COTIZACION1 AS IMPORTEIVAINF, " & _
                " V.IMPORTEBASEIMPO AS IMPORTEBASEIMPONIBLE, V.IMPORTEBASEIMPO * V.COTIZACION1 AS IMPORTEBASEIMPONIBLEINF, " & _
                " V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA AS TOTAL, " & _
                " (V.IMPORTEBASEIMPO + V.IMPORTEIVA + V.IMPORTEEXENTA) * V.COTIZACION1 " & _
                " AS TOTALINF, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA10INF, " & _
                " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10, " & _
                " ISNULL((SELECT SUM(M.IMPORTE * CV.COTIZACION1 / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA10INF, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5, " & _
                " ISNULL((SELECT SUM(M.IMPUESTO * CV.COTIZACION1) FROM MAGICIVA M, IVA I, CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS IVA5INF, " & _
                " ISNULL((SELECT SUM(M.IMPORTE  / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5, " & _
                " ISNULL((SELECT SUM(M.IMPORTE * CV.COTIZACION1 / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONVENTAS CV " & _
                " WHERE CV.CODCONVENTAS = M.CODCONVENTAS AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 " & _
                " AND CV.CODCONVENTAS = V.CODCONVENTAS),0) AS GRAVADA5INF " & _
                " FROM " & _
                " CONVENTAS V " & _
                " INNER JOIN CLIENTES CL ON V.CODCLIENTE = CL.CODCLIENTE " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON V.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " INNER JOIN SUCURSAL SU ON V.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN CENTROCOSTO CC ON V.CODCENTRO = CC.CODCENTRO " & _
                " WHERE V.CODEMPRESA = " & EmpCodigo & _
                "  AND V.ANULADO = 0 " & _
                 " AND V.CODVENTA IS NULL  " & _
                    condiciones & _
                "  UNION ALL " & _
                " /*DEVOLUCIONES DEL SISTEMA DE STOCK*/ " & _
                " SELECT DV.CODDEVOLUCION AS CODCONVENTAS, " & _
                " 0 AS NUMVENTA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & _
                " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & _
                " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & _
                " MONTH(DV.FECHADEVOLUCION) AS MES, RTRIM(CL.RUC) AS RUC, " & _
                " LTRIM(RTRIM(CL.APELLIDO) + ' ' + RTRIM(CL.NOMBRE)) AS CLIENTE, M.CODMONEDA AS CODMONEDA, " & _
                " DV.COTIZACION1 AS COTIZACION1, DV.COTIZACION2 AS COTIZACION2, 0 AS ANULADO, " & _
                " - DV.TOTALEXENTA AS IMPORTEEXENTA, (- DV.TOTALEXENTA  * DV.COTIZACION1) AS IMPORTEEXENTAINF, " & _
                " - (DV.TOTALGRAVADA + DV.TOTALIVA) AS IMPORTEGRAVADA, " & _
                " -((DV.TOTALGRAVADA +  DV.TOTALIVA) * DV.COTIZACION1) AS IMPORTEGRAVADAINF, " & _
                " - DV.TOTALIVA AS IMPORTEIVA, (- DV.TOTALIVA * DV.COTIZACION1) AS IMPORTEIVAINF, " & _
                " - DV.TOTALGRAVADA AS IMPORTEBASEIMPONIBLE, " & _
                " - (DV.TOTALGRAVADA * DV.COTIZACION1) AS IMPORTEBASEIMPONIBLEINF, " & _
                " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) AS TOTAL, " & _
                " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) * DV.COTIZACION1 AS TOTALINF, " & _
                " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS IVA10, " & _
                " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS IVA10INF, " & _
                " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS GRAVADA10, " & _
                " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE))" & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS GRAVADA10INF, " & _
                " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS IVA5, " & _
                " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE * I.PORCENTAJEIVA / 100)) " & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1) " & _
                " AS IVA5INF, " & _
                " - ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE)) " & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS GRAVADA5, " & _
                " - (ISNULL((SELECT SUM((((DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA) - (DVD.PRECIOBRUTO * DVD.CANTIDADDEVUELTA * DVD.[DESC] / 100)) / I.COHEFICIENTE))" & _
                " FROM DEVOLUCIONDETALLE DVD " & _
                " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
                " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA" & _
                " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1) " & _
                " AS GRAVADA5INF  " & _
                " FROM DEVOLUCION DV " & _
                " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & _
                " INNER JOIN CLIENTES CL ON DV.CODCLIENTE = CL.CODCLIENTE " & _
                " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & _
                " WHERE DV.CODEMPRESA =  " & EmpCodigo & _
                "  " & condicionesDevolucion & _
                "  AND (SELECT COUNT(MA.CODDEVOLUCION) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCION = DV.CODDEVOLUCION) > 0 " & _
                " ORDER BY ORDENFECHA, NUMCOMPROBANTE, NUMVENTA "

        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader
            Try
                While (_reader.Read = True)
                    drEnc = ds.Tables("Detalle").NewRow
                    drEnc.Item("Campo2") = _reader("NUMVENTA")
                    drEnc.Item("Campo3") = _reader("FECCOMPROBANTE")
                    drEnc.Item("Campo4") = _reader("RUC")
                    drEnc.Item("Campo5") = _reader("CLIENTE")
                    drEnc.Item("Campo6") = sentFuncion.textomes(CDate(_reader("FECCOMPROBANTE")).Month) & "/" & CDate(_reader("FECCOMPROBANTE")).Year
                    drEnc.Item("Campo7") = _reader("NUMCOMPROBANTE")


                    drEnc.Item("Numero5") = CDate(_reader("FECCOMPROBANTE")).Month

                    If codMoneda = _reader.Item("CODMONEDA") Then
                        drEnc.Item("Numero1") = _reader("TOTAL")
                        drEnc.Item("Numero2") = Math.Round(_reader("GRAVADA10"), candecimales)
                        drEnc.Item("Numero7") = Math.Round(_reader("IVA10"), candecimales)
                        drEnc.Item("Numero3") = Math.Round(_reader("GRAVADA5"), candecimales)
                        drEnc.Item("Numero4") = Math.Round(_reader("IVA5"), candecimales)
                        drEnc.Item("Numero6") = Math.Round(_reader("IMPORTEEXENTA"), candecimales)

                    Else
                        drEnc.Item("Numero1") = Math.Round(_reader("TOTALINF") / cotizacionMonedaInf, candecimales)
                        drEnc.Item("Numero2") = Math.Round(_reader("GRAVADA10INF") / cotizacionMonedaInf, candecimales)
                        drEnc.Item("Numero7") = Math.Round(_reader("IVA10INF") / cotizacionMonedaInf, candecimales)
                        drEnc.Item("Numero3") = Math.Round(_reader("GRAVADA5INF") / cotizacionMonedaInf, candecimales)
                        drEnc.Item("Numero4") = Math.Round(_reader("IVA5INF") / cotizacionMonedaInf, candecimales)
                        drEnc.Item("Numero6") = Math.Round(_reader("IMPORTEEXENTAINF") / cotizacionMonedaInf, candecimales)

                    End If

                    ds.Tables("Detalle").Rows.Add(drEnc)
                End While
                drEnc = ds.Tables("Cabecera").NewRow
                drEnc.Item("Campo1") = EmpDescripcion
                drEnc.Item("Campo2") = rucEmpresa

                ds.Tables("Cabecera").Rows.Add(drEnc)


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
        End Try

        Return ds

    End Function


#End Region

End Class
