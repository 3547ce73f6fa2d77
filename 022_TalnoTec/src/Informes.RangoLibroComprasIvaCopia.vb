Imports Database
Imports Funcion
Imports System.Math
Imports TxtMoneda.LetraMoneda
Imports System.Drawing.Printing

Partial Public Class Informes

    Function InfRangoLibroComprasIvaCOPIA(ByVal Direccion As String, _
                                      ByVal EmpCodigo As Long, _
                                      ByVal EmpDescripcion As String, _
                                      ByVal rucEmpresa As String, _
                                      ByVal condiciones As String, _
                                      ByVal condicionesDevolucion As String, _
                                      ByVal candecimales As Integer, _
                                      ByVal codMoneda As Long, _
                                      ByVal cotizacionMonedaInf As Decimal, _
                                      ByVal mostrarcabecera As Boolean) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""

        sql = " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & vbNewLine & _
              " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & vbNewLine & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine & _
              " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine & _
              " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine & _
              " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine & _
              " MONTH(COM.FECCOMPROBANTE) AS MES,  " & vbNewLine & _
              " PRO.RUC AS RUC,  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & vbNewLine & _
              " COM.COTIZACION1 AS COTIZACION1, " & vbNewLine & _
              " COM.COTIZACION2 AS COTIZACION2, " & vbNewLine & _
              " COM.CODMONEDA AS CODMONEDA, " & vbNewLine & _
              " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & vbNewLine & _
              " COM.IMPORTEBASEIMPO AS GRAVADAS, " & vbNewLine & _
              " COM.IMPORTEBASEIMPO * COM.COTIZACION1 AS GRAVADASINF, " & vbNewLine & _
              " COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEIVA * COM.COTIZACION1 AS IMPUESTOSINF, " & vbNewLine & _
              " COM.IMPORTEEXENTA AS EXENTAS, COM.IMPORTEEXENTA * COM.COTIZACION1 AS EXENTASINF, " & vbNewLine & _
              " COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA AS TOTAL, " & vbNewLine & _
              " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) * COM.COTIZACION1  AS TOTALINF, " & vbNewLine & _
              " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10, " & vbNewLine & _
              " ISNULL((SELECT SUM(M.IMPUESTO * C.COTIZACION1) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA10INF, " & vbNewLine & _
              " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10, " & vbNewLine & _
              " ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/ ((SUM(M.IMPUESTO * C.COTIZACION1) * 100)/10) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 10.00000  AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA10INF, " & vbNewLine & _
              " ISNULL((SELECT SUM(M.IMPUESTO) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5, " & vbNewLine & _
              " ISNULL((SELECT SUM(M.IMPUESTO * C.COTIZACION1) FROM MAGICIVA M, IVA I,CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA = M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA =  5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS IVA5INF, " & vbNewLine & _
              " ISNULL((SELECT SUM(M.IMPORTE / I.COHEFICIENTE) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA5, " & vbNewLine & _
              " ISNULL((SELECT /*SUM(M.IMPORTE * C.COTIZACION1/I.COHEFICIENTE)*/ ((SUM(M.IMPUESTO * C.COTIZACION1) * 100)/5) FROM MAGICIVA M, IVA I, CONCOMPRAS C " & vbNewLine & _
              " WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND I.PORCENTAJEIVA = 5.00000 AND C.CODCONCOMPRA = COM.CODCONCOMPRA),0) AS GRAVADA5INF, " & vbNewLine & _
              " ISNULL(RTRIM(COM.NROTIMBRADO),'0') AS NROTIMBRADO  FROM CONCOMPRAS COM " & vbNewLine & _
              " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & vbNewLine & _
              " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbNewLine & _
              " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine & _
              " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & vbNewLine & _
              " WHERE COM.CODEMPRESA =  " & EmpCodigo & " AND T.OTROS = 0  AND ACCION <> 2 AND T.NUMTIPOCOMPRO not in ('TCK','REC','3','16','10') " & condiciones & " " & vbNewLine & _
              " UNION ALL " & vbNewLine & _
              " /*Importaciones */ " & vbNewLine & _
              " SELECT COM.CODCONCOMPRA AS CODCONCOMPRA, " & vbNewLine & _
              " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & vbNewLine & _
              " RTRIM(T.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, " & vbNewLine & _
              " RTRIM(COM.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & vbNewLine & _
              " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & vbNewLine & _
              " CAST(COM.FECCOMPROBANTE AS DATETIME) AS ORDENFECHA, " & vbNewLine & _
              " MONTH(COM.FECCOMPROBANTE) AS MES,  " & vbNewLine & _
              " PRO.RUC AS RUC,  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " & vbNewLine & _
              " COM.COTIZACION1 AS COTIZACION1, " & vbNewLine & _
              " COM.COTIZACION2 AS COTIZACION2, " & vbNewLine & _
              " COM.CODMONEDA AS CODMONEDA, " & vbNewLine & _
              " COM.CODIVA AS CODIVA, COM.ACCION AS ACCION, " & vbNewLine & _
              " COM.IMPORTEGRABADA - COM.IMPORTEIVA AS GRAVADAS, " & vbNewLine & _
              " (COM.IMPORTEGRABADA - COM.IMPORTEIVA) * COM.COTIZACION1 AS GRAVADASINF, " & vbNewLine & _
              " COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEIVA * COM.COTIZACION1 AS IMPUESTOSINF, " & vbNewLine & _
              " C.TOTALEXENTA AS EXENTAS, C.TOTALEXENTA * C.COTIZACION1 AS EXENTASINF, " & vbNewLine & _
              " C.TOTALCOMPRA AS TOTAL, " & vbNewLine & _
              " (C.TOTALCOMPRA) * COM.COTIZACION1 AS TOTALINF, " & vbNewLine & _
              " C.TOTALIVA AS IVA10, " & vbNewLine & _
              " C.TOTALIVA * C.COTIZACION1 AS IVA10INF, " & vbNewLine & _
              " (C.TOTALGRAVADA) AS GRAVADA10, " & vbNewLine & _
              " (C.TOTALGRAVADA) * COM.COTIZACION1  AS GRAVADA10INF, " & vbNewLine & _
              " 0 AS IVA5, " & vbNewLine & _
              " 0 AS IVA5INF, " & vbNewLine & _
              " 0 AS GRAVADA5, " & vbNewLine & _
              " 0 AS GRAVADA5INF, " & vbNewLine & _
              " ISNULL(RTRIM(COM.NROTIMBRADO),'0') AS NROTIMBRADO  FROM CONCOMPRAS COM " & vbNewLine & _
              " INNER JOIN COMPRAS C ON C.CODCOMPRA = COM.CODCOMPRA " & vbNewLine & _
              " INNER JOIN PROVEEDOR PRO ON PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & vbNewLine & _
              " INNER JOIN TIPOCOMPROBANTE T ON COM.CODCOMPROBANTE = T.CODCOMPROBANTE " & vbNewLine & _
              " INNER JOIN SUCURSAL SU ON COM.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine & _
              " INNER JOIN CENTROCOSTO CC ON  COM.CODCENTRO = CC.CODCENTRO " & vbNewLine & _
              " WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND COM.ACCION = 2 " & condiciones & " " & vbNewLine & _
              " UNION ALL" & vbNewLine & _
              " /*DEVOLUCIONES DEL SISTEMA DE STOCK*/ " & vbNewLine & _
              " SELECT DV.CODDEVOLUCION AS CODCONCOMPRA, " & vbNewLine & _
              " 0 AS NUMCOMPRA, RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(DV.NUMDEVOLUCION) AS NUMCOMPROBANTE, " & vbNewLine & _
              " CONVERT(VARCHAR(10), DV.FECHADEVOLUCION, 103) AS FECCOMPROBANTE, " & vbNewLine & _
              " CAST(DV.FECHADEVOLUCION AS DATETIME) AS ORDENFECHA, " & vbNewLine & _
              " MONTH(DV.FECHADEVOLUCION) AS MES, RTRIM(PR.RUC) AS RUC, " & vbNewLine & _
              " LTRIM(RTRIM(PR.APELLIDO) + ' ' + RTRIM(PR.NOMBRE)) AS PROVEEDOR, " & vbNewLine & _
              " DV.COTIZACION1 AS COTIZACION1, DV.COTIZACION2 AS COTIZACION2, M.CODMONEDA AS CODMONEDA, " & vbNewLine & _
              " 0 AS CODIVA, 0 AS ACCION, " & vbNewLine & _
              " - DV.TOTALGRAVADA AS GRAVADAS,  - (DV.TOTALGRAVADA * DV.COTIZACION1) AS GRAVADASINF, " & vbNewLine & _
              " - DV.TOTALIVA AS IMPUESTOS, (- DV.TOTALIVA * DV.COTIZACION1) AS IMPUESTOSINF, " & vbNewLine & _
              " - DV.TOTALEXENTA AS EXENTAS, (- DV.TOTALEXENTA  * DV.COTIZACION1) AS EXENTASINF, " & vbNewLine & _
              " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) AS TOTAL, " & vbNewLine & _
              " - (DV.TOTALEXENTA + DV.TOTALGRAVADA + DV.TOTALIVA - DV.TOTALDESCUENTO) * DV.COTIZACION1 AS TOTALINF, " & vbNewLine & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS IVA10, " & vbNewLine & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS IVA10INF, " & vbNewLine & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) AS GRAVADA10, " & vbNewLine & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE ) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 10), 0) * DV.COTIZACION1) AS GRAVADA10INF, " & vbNewLine & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS IVA5, " & vbNewLine & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE * I.PORCENTAJEIVA / 100) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)  AS IVA5INF, " & vbNewLine & _
              " - ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA  AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) AS GRAVADA5, " & vbNewLine & _
              " - (ISNULL((SELECT SUM(DVD.COSTOBRUTO * DVD.CANTIDADDEVUELTA / I.COHEFICIENTE) " & vbNewLine & _
              " FROM DEVOLUCIONCOMPRADETALLE DVD " & vbNewLine & _
              " INNER JOIN PRODUCTOS P ON DVD.CODPRODUCTO = P.CODPRODUCTO " & vbNewLine & _
              " INNER JOIN IVA I ON DVD.IVA = I.PORCENTAJEIVA AND I.CODEMPRESA = P.CODEMPRESA " & vbNewLine & _
              " WHERE DVD.CODDEVOLUCION = DV.CODDEVOLUCION AND DVD.IVA = 5), 0) * DV.COTIZACION1)  AS GRAVADA5INF, " & vbNewLine & _
              " ISNULL(RTRIM(DV.NROTIMBRADO),'0') AS NROTIMBRADO  FROM DEVOLUCIONCOMPRA DV " & vbNewLine & _
              " INNER JOIN SUCURSAL SU ON DV.CODSUCURSAL = SU.CODSUCURSAL " & vbNewLine & _
              " INNER JOIN PROVEEDOR PR ON DV.CODPROVEEDOR = PR.CODPROVEEDOR " & vbNewLine & _
              " INNER JOIN TIPOCOMPROBANTE TC ON DV.CODCOMPROBANTE = TC.CODCOMPROBANTE " & vbNewLine & _
              " INNER JOIN MONEDA M ON DV.CODMONEDA = M.CODMONEDA " & vbNewLine & _
              " WHERE DV.CODEMPRESA =  " & EmpCodigo & "  " & condicionesDevolucion & " " & vbNewLine & _
              " AND (SELECT COUNT(MA.CODDEVOLUCIONCOMPRA) FROM MOVIASIENTOMOVI MA WHERE MA.CODDEVOLUCIONCOMPRA = DV.CODDEVOLUCION) > 0 " & vbNewLine & _
              " ORDER BY ORDENFECHA, NUMCOMPROBANTE, NUMCOMPRA " & vbNewLine

        Dim drrow As DataRow

        Try
            cmd = New SqlClient.SqlCommand(sql, _connection)
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader()

            Try
                While _reader.Read()
                    drrow = ds.Tables("Detalle").NewRow
                    drrow("Campo2") = _reader("NUMCOMPRA")
                    drrow("Campo3") = _reader("FECCOMPROBANTE")
                    drrow("Campo4") = _reader("RUC")
                    drrow("Campo5") = _reader("PROVEEDOR")
                    drrow("Campo6") = sentFuncion.textomes(CType(_reader("ORDENFECHA"), DateTime).Month) + "/" + CStr(CType(_reader("ORDENFECHA"), DateTime).Year)
                    drrow("Campo7") = _reader("NUMCOMPROBANTE")
                    drrow("Numero5") = CType(_reader("ORDENFECHA"), DateTime).Month
                    drrow("Campo8") = _reader("NROTIMBRADO")

                    If codMoneda = _reader("CODMONEDA") Then
                        drrow("Numero1") = _reader("TOTAL")
                        drrow("Numero2") = Round(_reader("GRAVADA10"), candecimales)
                        drrow("Numero7") = Round(_reader("IVA10"), candecimales)
                        drrow("Numero3") = Round(_reader("GRAVADA5"), candecimales)
                        drrow("Numero4") = Round(_reader("IVA5"), candecimales)
                        drrow("Numero6") = Round(_reader("EXENTAS"), candecimales)
                    Else
                        drrow("Numero1") = Round(_reader("TOTALINF") / cotizacionMonedaInf, candecimales)
                        drrow("Numero2") = Round(_reader("GRAVADA10INF") / cotizacionMonedaInf, candecimales)
                        drrow("Numero7") = Round(_reader("IVA10INF") / cotizacionMonedaInf, candecimales)
                        drrow("Numero3") = Round(_reader("GRAVADA5INF") / cotizacionMonedaInf, candecimales)
                        drrow("Numero4") = Round(_reader("IVA5INF") / cotizacionMonedaInf, candecimales)
                        drrow("Numero6") = Round(_reader("EXENTASINF") / cotizacionMonedaInf, candecimales)
                    End If

                    ds.Tables("Detalle").Rows.Add(drrow)

                End While


                drrow = ds.Tables("Cabecera").NewRow
                drrow("Campo1") = EmpDescripcion
                drrow("Campo2") = rucEmpresa

                If mostrarcabecera = False Then
                    drrow("Numero1") = 0
                Else
                    drrow("Numero1") = 1
                End If

                ds.Tables("Cabecera").Rows.Add(drrow)

            Catch ex As Exception
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch ex As Exception
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            Throw
        Finally

        End Try

        Return ds

    End Function

End Class
