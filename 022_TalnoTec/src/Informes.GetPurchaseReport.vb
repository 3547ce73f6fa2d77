' Builds a purchases-by-supplier report for one company and date range. It reloads the shared
' dataset from the XML file at the given path and runs one grouped SQL query over purchase
' vouchers. Each supplier's converted totals are copied into the "Detalle" table, and then a
' single "Cabecera" header row is added. The dataset, command, reader and connection are class
' fields shared with other Informes members. The connection comes from the connection manager and
' is handed back in the Finally blocks. Errors appear in a message box, and whatever the dataset
' holds is still returned.
Imports Database.ADO
Imports Database
Imports System.Data.SqlClient
Imports System.Math
Imports Funcion
Imports TxtMoneda
Imports sentAdecuacion.clsAdecuacionKude

Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas
Partial Public Class Informes

    ''' <summary>
    ''' desde and hasta must parse with CDate and must also be strings that SQL Server can cast to
    ''' DATETIME once a time of day is appended.
    ''' </summary>
    Public Function GetPurchaseReport(ByVal Direccion As String, ByVal codigo_de_busqueda As Long,
                           ByVal EmpDescripcion As String, ByVal desde As String,
                           ByVal hasta As String) As DataSet

        ' The header month and year come only from desde, so a range spanning two months is
        ' labelled with the first one; MonthName follows the current culture.
        Dim mes As String = MonthName(Month(CDate(desde)))
        mes = mes.ToUpper
        Dim anho As Integer = Year(CDate(desde))

        ' Replacing the shared dataset discards rows from any earlier report; the XML must define
        ' "Detalle" and "Cabecera" with the columns written below.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""
        sql = ""


        ' Each voucher amount is multiplied by COTIZACION1 and rounded to whole units before
        ' summing, e.g. 100 at rate 7300.4 gives 730040.
        sql = " select 0 AS M, MAX(C.CODCONCOMPRA) AS CODCONCOMPRAS ,  "
        sql = sql & " MAX(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE,  "
        sql = sql & " MAX(C.CODPROVEEDOR) AS CODPROVEEDOR, MAX(P.NUMPROVEEDOR) AS NUMPROVEEDOR,  "
        sql = sql & " MAX(P.RUC) AS RUC,  "
        sql = sql & " MAX(RTRIM(P.APELLIDO)+RTRIM(P.NOMBRE)) AS NOMPROVEEDOR,  "
        sql = sql & " MAX(E.RUCCONTRIBUYENTE) AS RUCEMPRESA,  "
        sql = sql & " MAX(C.FECCOMPROBANTE) AS FECHACOMPROBANTE, "
        sql = sql & " SUM(ROUND(C.IMPORTEGRABADA*C.COTIZACION1,0)) AS TOTALGRAVADA,  "
        sql = sql & " SUM(ROUND(C.IMPORTEEXENTA*C.COTIZACION1,0)) AS TOTALEXENTA,  "
        sql = sql & " SUM(ROUND(C.IMPORTEBASEIMPO*C.COTIZACION1,0)) AS BASEIMPONIBLE,  "
        ' These correlated subqueries re-read the same supplier's vouchers in the range, putting
        ' ACCION 2 into importacion and ACCION 0 into NACIONALES; ISNULL yields 0 when nothing
        ' matches.
        sql = sql & " isnull((select sum(round(cc.importebaseimpo* cc.cotizacion1,0)) "
        sql = sql & " from concompras cc where cc.codproveedor = max(p.codproveedor) "
        sql = sql & " and cc.codempresa = @codempresa and cc.accion = 2 and cc.FECCOMPROBANTE BETWEEN CAST(@desde + ' 00:00:00' AS DATETIME) AND CAST(@hasta + ' 23:59:59' AS DATETIME) "
        sql = sql & " group by cc.codproveedor),0) as importacion, "
        sql = sql & " isnull((select sum(round(cc.importebaseimpo* cc.cotizacion1,0)) "
        sql = sql & " from concompras cc where cc.codproveedor = max(p.codproveedor)  "
        sql = sql & " and cc.codempresa = @codempresa and cc.accion = 0 and cc.FECCOMPROBANTE BETWEEN CAST(@desde + ' 00:00:00' AS DATETIME) AND CAST(@hasta + ' 23:59:59' AS DATETIME)  "
        sql = sql & " group by cc.codproveedor),0) as NACIONALES, "
        ' IVA sums the magiciva tax lines of every voucher whose ACCION is not 1, converted by
        ' that voucher's rate.
        sql = sql & "   isnull((select sum(round(i.impuesto* cc.cotizacion1,0)) "
        sql = sql & " from concompras cc, magiciva i where cc.codconcompra= i.codconcompra  and cc.codproveedor = max(p.codproveedor) "
        sql = sql & " and cc.codempresa = @codempresa and cc.accion <> 1 and cc.feccomprobante BETWEEN CAST(@desde + ' 00:00:00' AS DATETIME) AND CAST(@hasta + ' 23:59:59' AS DATETIME)  "
        sql = sql & " group by cc.codproveedor),0) as iva,  "
        sql = sql & " MAX(C.COTIZACION1) AS COTIZACION1, MAX(C.COTIZACION2) AS COTIZACION2,  "
        sql = sql & " MAX(C.CODMONEDA) AS CODMONEDA, MAX(C.ACCION) AS ACCION  "
        ' Vouchers with ACCION 1 are excluded from the main rows too, and suppliers are listed by
        ' converted taxable base, largest first.
        sql = sql & " FROM CONCOMPRAS C, PROVEEDOR P, Empresa E WHERE P.CODPROVEEDOR = C.CODPROVEEDOR "
        sql = sql & " AND C.CODEMPRESA = E.CODEMPRESA  "
        sql = sql & " AND C.FECCOMPROBANTE BETWEEN CAST(@desde + ' 00:00:00' AS DATETIME) AND CAST(@hasta + ' 23:59:59' AS DATETIME) "
        sql = sql & " AND C.CODEMPRESA = " & codigo_de_busqueda & "  AND C.ACCION <> 1  "
        sql = sql & " GROUP BY C.CODPROVEEDOR  "
        sql = sql & " ORDER BY BASEIMPONIBLE DESC "

        Try
            Dim drw As DataRow
            cmd = New SqlCommand(sql, _connection)
            ' If(...) sends an empty string instead of Nothing so the parameter always carries a
            ' value.
            cmd.Parameters.AddWithValue("@desde", If(desde, ""))
            cmd.Parameters.AddWithValue("@hasta", If(hasta, ""))
            cmd.Parameters.AddWithValue("@codempresa", codigo_de_busqueda)
            ' CommandTimeout is in seconds, allowing long runs over large date ranges.
            cmd.CommandTimeout = 6000
            _reader = cmd.ExecuteReader
            Try
                Dim cant As Long = 0
                Dim str_acumulador As String = ""
                Dim str_RucEmpresa As String

                While _reader.Read

                    drw = _dataSet.Tables("Detalle").NewRow()
                    drw.Item("campo4") = _reader.Item("NOMPROVEEDOR")
                    drw.Item("campo5") = _reader.Item("RUC")
                    drw.Item("numero1") = _reader.Item("NACIONALES")
                    drw.Item("Numero2") = _reader.Item("IVA")
                    drw.Item("Numero3") = _reader.Item("TOTALEXENTA")
                    drw.Item("Numero6") = _reader.Item("IMPORTACION")
                    ' The total adds the four aggregates through late-bound Object addition, e.g.
                    ' 1000000 + 200000 + 100000 + 0 = 1300000.
                    drw.Item("Numero4") = _reader.Item("NACIONALES") + _reader.Item("TOTALEXENTA") + _reader.Item("IVA") + _reader.Item("IMPORTACION")
                    Dim baseimpo As Decimal = CDec(_reader.Item("baseimponible"))
                    str_RucEmpresa = CType(_reader.Item("RUCEMPRESA"), String)
                    ' Suppliers are split at a taxable base of 500000: 499999 gives flag 1 with
                    ' the "menores" label, while 500000 gives 0 with "mayores".
                    If baseimpo < 500000 Then
                        drw.Item("Numero5") = 1
                        drw.Item("campo6") = "TOTAL DE PROVEEDORES MENORES A Gs.500.000."
                    Else
                        drw.Item("Numero5") = 0
                        drw.Item("campo6") = "TOTAL DE PROVEEDORES MAYORES A Gs.500.000."
                    End If
                    If baseimpo < 500000 Then
                        drw.Item("Numero5") = 1
                        drw.Item("campo6") = "TOTAL DE PROVEEDORES MENORES A Gs.500.000."
                    Else
                        drw.Item("Numero5") = 0
                        drw.Item("campo6") = "TOTAL DE PROVEEDORES MAYORES A Gs.500.000."
                    End If

                    _dataSet.Tables("Detalle").Rows.Add(drw)
                    cant = cant + 1

                End While

                ' One header row is written after the loop, taking the company RUC from the last
                ' supplier row read.
                drw = _dataSet.Tables("Cabecera").NewRow()
                drw.Item("Campo1") = EmpDescripcion
                drw.Item("Campo2") = str_RucEmpresa
                drw.Item("Campo6") = mes
                drw.Item("Campo7") = anho
                _dataSet.Tables("Cabecera").Rows.Add(drw)

            Catch ex As Exception
                ' Rows already added before a failure stay in the dataset.
                MsgBox(ex.ToString)
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' This closes the connection only if it is still open, as when ExecuteReader throws
            ' before the inner Try is reached.
            If _connection IsNot Nothing AndAlso _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try
        Return _dataSet
    End Function


End Class
