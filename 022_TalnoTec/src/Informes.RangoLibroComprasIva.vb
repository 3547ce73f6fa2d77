Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Libro de Compras con iva incluido por rango"

    Public Function InfRangoLibroComprasIva(Direccion As String, EmpCodigo As Int64, EmpDescripcion As String, rucEmpresa As String, condiciones As String, condicionesDevolucion As String, candecimales As Integer, codMoneda As Int64, cotizacionMonedaInf As Decimal) As DataSet

        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""

        sql = " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & _
              " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
              " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
              " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
              " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & _
              " MONTH(COM.FECCOMPROBANTE) AS MES,  " & _
              " PRO.RUC AS RUC, " & _
              " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & _
              " COM.COTIZACION1 AS COTIZACION1, " & _
              " COM.COTIZACION2 AS COTIZACION2, " & _
              " COM.CODMONEDA AS CODMONEDA, " & _
              " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & _
              " COM.IMPORTEBASEIMPO AS GRAVADAS, " & _
              " COM.IMPORTEBASEIMPO * COM.COTIZACION1 AS GRAVADASINF, " & _
              " COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEIVA * COM.COTIZACION1 AS IMPUESTOSINF, " & _
              " COM.IMPORTEEXENTA AS EXENTAS, COM.IMPORTEEXENTA * COM.COTIZACION1 AS EXENTASINF, " & _
              " COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA AS TOTAL, " & _
              " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) * COM.COTIZACION1  AS TOTALINF, " & _
              " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10, " & _
              " ISNULL((SELECT SUM(M.IMPUESTO * C.COTIZACION1) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10INF, " & _
              " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10, " & _
              " ISNULL((SELECT SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10INF, " & _
              " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5, " & _
              " ISNULL((SELECT SUM(M.IMPUESTO * C.COTIZACION1) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5INF, " & _
              " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA5, " & _
              " ISNULL((SELECT SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA5INF " & _
              " FROM CONCOMPRAS COM " & _
              " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & _
              " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & _
              " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & _
              " WHERE COM.CODEMPRESA =  " & EmpCodigo & " AND T.OTROS = 0 " & _
              " AND ACCION <> 2 " & condiciones & " " & _
              " UNION ALL " & _
              " /*Importaciones */ " & _
              " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & _
              " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & _
              " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
              " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
              " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & _
              " MONTH(COM.FECCOMPROBANTE) AS MES,  " & _
              " PRO.RUC AS RUC, " & _
              " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & _
              " COM.COTIZACION1 AS COTIZACION1, " & _
              " COM.COTIZACION2 AS COTIZACION2, " & _
              " COM.CODMONEDA AS CODMONEDA, " & _
              " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & _
              " COM.IMPORTEGRABADA - COM.IMPORTEIVA AS GRAVADAS, " & _
              " (COM.IMPORTEGRABADA - COM.IMPORTEIVA) * COM.COTIZACION1 AS GRAVADASINF, " & _
              " COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEIVA * COM.COTIZACION1 AS IMPUESTOSINF, " & _
              " COM.IMPORTEEXENTA AS EXENTAS, COM.IMPORTEEXENTA * COM.COTIZACION1 AS EXENTASINF, " & _
              " C.TOTALCOMPRA AS TOTAL, " & _
              " (C.TOTALCOMPRA) * COM.COTIZACION1 AS TOTALINF, " & _
              " C.TOTALIVA AS IVA10, " & _
              " C.TOTALIVA * C.COTIZACION1 AS IVA10INF, " & _
              " (C.TOTALGRAVADA) AS GRAVADA10, " & _
              " (C.TOTALGRAVADA) * COM.COTIZACION1  AS GRAVADA10INF, " & _
              " 0 AS IVA5, " & _
              " 0 AS IVA5INF, " & _
              " 0 AS GRAVADA5, " & _
              " 0 AS GRAVADA5INF " & _
              " FROM CONCOMPRAS COM " & _
              " INNER JOIN COMPRAS C ON C.CODCOMPRA = COM.CODCOMPRA " & _
              " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & _
              " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & _
              " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & _
              " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & _
              " WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND COM.ACCION = 2 " & condiciones & " " & _
              " UNION ALL /*DEVOLUCIONES DEL SISTEMA DE STOCK*/ " & _
              " SELECT DV.CODDEVOLUCION AS CODCONCOMPRA, " & _
              " 0 AS NUMCOMPRA," & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO," & _
              " RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & _
              " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & _
              " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & _
              " MONTH(DV.FECHADEVOLUCION) AS MES," & _
              " RTRIM(PR.RUC) AS RUC, " & _
              " LTRIM(RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)) AS PROVEEDOR, " & _
              " DV.COTIZACION1 AS COTIZACION1, DV.COTIZACION2 AS COTIZACION2, M.CODMONEDA AS CODMONEDA, " & _
              " 0 AS CODIVA, 0 AS ACCION, " & _
              " - DV.TOTALGRAVADA AS GRAVADAS, " & _
              " - (DV.TOTALGRAVADA * DV.COTIZACION1) AS GRAVADASINF, " & _
              " - DV.TOTALIVA AS IMPUESTOS, (- DV.TOTALIVA * DV.COTIZACION1) AS IMPUESTOSINF, " & _
              " - DV.TOTALEXENTA AS EXENTAS, (- DV.TOTALEXENTA  * DV.COTIZACION1) AS EXENTASINF, " & _
              " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) AS TOTAL, " & _
              " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) * DV.COTIZACION1 AS TOTALINF, " & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS IVA10, " & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS IVA10INF, " & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS GRAVADA10, " & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE ) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS GRAVADA10INF, " & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS IVA5, " & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1) " & _
              " AS IVA5INF, " & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA " & _
              " AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS GRAVADA5, " & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1) " & _
              " AS GRAVADA5INF " & _
              " FROM DEVOLUCIONCOMPRA DV " & _
              " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & _
              " INNER JOIN PROVEEDOR PR ON DV.CODPROVEEDOR = PR.CODPROVEEDOR " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & _
              " WHERE DV.CODEMPRESA =  " & EmpCodigo & " " & _
              " " & condicionesDevolucion & "  AND (SELECT COUNT(MA.CODDEVOLUCIONCOMPRA) FROM MOVIASIENTOMOVI MA" & _
              " WHERE MA.CODDEVOLUCIONCOMPRA = DV.CODDEVOLUCION) > 0 " & _
              " ORDER BY ORDENFECHA, NUMCOMPROBANTE, NUMCOMPRA "
        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim filadat As DataRow

                While _reader.Read = True
                    filadat = ds.Tables("Detalle").NewRow

                    filadat("Campo2") = _reader("NUMCOMPRA")
                    filadat("Campo3") = _reader("FECCOMPROBANTE")
                    filadat("Campo4") = _reader("RUC")
                    filadat("Campo5") = _reader("PROVEEDOR")
                    filadat("Campo6") = sentFuncion.textomes(CDate(_reader("ORDENFECHA")).Month) + "/" + CStr(CDate(_reader("ORDENFECHA")).Year)
                    filadat("Campo7") = _reader("NUMCOMPROBANTE")
                    filadat("Numero5") = CDate(_reader("ORDENFECHA")).Month

                    'Si es la misma moneda del informe
                    If codMoneda = _reader("CODMONEDA") Then
                        filadat("Numero1") = _reader("TOTAL")
                        filadat("Numero2") = Math.Round(_reader("GRAVADA10"), candecimales)
                        filadat("Numero7") = Math.Round(_reader("IVA10"), candecimales)
                        filadat("Numero3") = Math.Round(_reader("GRAVADA5"), candecimales)
                        filadat("Numero4") = Math.Round(_reader("IVA5"), candecimales)
                        filadat("Numero6") = Math.Round(_reader("EXENTAS"), candecimales)
                    Else
                        filadat("Numero1") = Math.Round(_reader("TOTALINF") / cotizacionMonedaInf, candecimales)
                        filadat("Numero2") = Math.Round(_reader("GRAVADA10INF") / cotizacionMonedaInf, candecimales)
                        filadat("Numero7") = Math.Round(_reader("IVA10INF") / cotizacionMonedaInf, candecimales)
                        filadat("Numero3") = Math.Round(_reader("GRAVADA5INF") / cotizacionMonedaInf, candecimales)
                        filadat("Numero4") = Math.Round(_reader("IVA5INF") / cotizacionMonedaInf, candecimales)
                        filadat("Numero6") = Math.Round(_reader("EXENTASINF") / cotizacionMonedaInf, candecimales)
                    End If

                    ds.Tables("Detalle").Rows.Add(filadat)
                End While

                'Para agregar las cabeceras de la tabla
                '**************************************************************************
                Dim filacab As DataRow = ds.Tables("Cabecera").NewRow
                filacab("Campo1") = EmpDescripcion
                filacab("Campo2") = rucEmpresa
                ds.Tables("Cabecera").Rows.Add(filacab)
                '**************************************************************************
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
            If _connection IsNot Nothing AndAlso _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try
        Return ds

    End Function
#End Region

End Class
