' Builds and runs SQL Server queries over purchase vouchers (CONCOMPRAS headers joined to
' CONCOMPRASDETALLE lines) so that journal entries can be generated or removed. Two functions
' return open readers of per-voucher, per-account totals that have no entry yet: one for debit
' lines (TIPOMOVIMIENTO 0) and one for credit lines (TIPOMOVIMIENTO 1). Both apply the same
' optional date, number, supplier and voucher-type filters and the same sort rules. The third
' function finds vouchers that already have an entry, inside the company's period, and fills
' detAsiento3 with them. It records each entry number in the shared array a, then deletes those
' entries. All three share the class fields cnn, sql, cmd and dr, so calls must not overlap.
Imports System.Data.SqlClient
Imports sentAsientos.Asientos
Imports sentLibroCompra.LibroCompra
Imports sentLibroVentas.LibroVentas
Imports BD
Imports Funcion

Partial Public Class Generar


    ''' <summary>
    ''' Retorna total importe exenta, importe grabada inc., importe grabada exc., base impo. y importe iva a ""DEBE"" con manejo de IVA y manejo de cuentas que se repiten.
    ''' </summary>
    ''' <param name="UsuCodigo">Codigo de Usuario</param>
    ''' <param name="EmpCodigo">Codigo de Empresa</param>
    ''' <param name="Fecha_Comprobante_Desde">Fecha de Comprobante Desde</param>
    ''' <param name="Fecha_Comprobante_Hasta">Fecha de Comprobante Hasta</param>
    ''' <param name="Numero_Comprobante_Desde">Numero de Comprobante Desde</param>
    ''' <param name="Numero_Comprobante_Hasta">Numero de Comprobante Hasta</param>
    ''' <param name="Codigo_Proveedor">Codigo de Proveedor</param>
    ''' <param name="todos">Codigo si es todos</param>
    ''' <param name="agruparCC">Agrupacion por Codigo de Centro</param>
    ''' <param name="agruparTC">Agrupacion por Codigo de Tipo de Comprobante</param>
    ''' <param name="agruparM">Agrupacion por Codigo de Moneda</param>
    ''' <param name="agruparFC">Agrupacion por Fecha de Cotizacion</param>
    ''' <param name="generarUNO">Agrupados Todos los Comprobantes en un solo Asiento</param>
    ''' <param name="Codigo_De_Comprobante">Codigo de Tipo de Comprobante</param>
    ''' <returns>Retorna total importe exenta, importe grabada inc., importe grabada exc., base impo. y importe iva a ""DEBE"" con manejo de IVA y manejo de cuentas que se repiten.</returns>
    Public Function LeerLibroComprasDebeMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String,
                ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long,
                ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean,
                ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlDataReader

        ' The connection goes into the shared field cnn and is left open here, because the
        ' returned reader reads through it; the caller must finish reading and close both.
        Dim baseDatos As New ABD
        cnn = baseDatos.Abrir
        ' Each filter is built twice: with the C prefix for the main query, and with the CD prefix
        ' for the rate subqueries, where CD is the alias of CONCOMPRAS rather than of the detail
        ' table.
        Dim sCotizacion As String = ""
        Dim sCotizacionDetalle As String = ""
        sql = ""

        ' Dates are compared through style 103 (dd/mm/yyyy) against the string parameters. In VB a
        ' Nothing string equals "", so a missing bound is treated as empty and that side of the
        ' range stays open.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
            sCotizacionDetalle = sCotizacionDetalle & " AND CONVERT(DATETIME, CD.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
        End If

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
            sCotizacionDetalle = sCotizacion & " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
        End If

        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
            sCotizacionDetalle = sCotizacionDetalle & " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
        End If

        ' A number bound of 0 means no limit on that side. For example, Desde=100 and Hasta=0 adds
        ' " AND C.NUMCOMPRA >=100", and both 0 adds nothing.
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            sql = sql & " AND C.NUMCOMPRA between " & CStr(Numero_Comprobante_Desde) & " AND " & CStr(Numero_Comprobante_Hasta) & ""
            sCotizacionDetalle = sCotizacionDetalle & " AND CD.NUMCOMPRA between " & CStr(Numero_Comprobante_Desde) & " AND " & CStr(Numero_Comprobante_Hasta) & ""
        End If

        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
            sql = sql & " AND C.NUMCOMPRA >=" & CStr(Numero_Comprobante_Desde)
            sCotizacionDetalle = sCotizacionDetalle & " AND CD.NUMCOMPRA >=" & CStr(Numero_Comprobante_Desde)
        End If

        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
            sql = sql & " AND C.NUMCOMPRA <=" & CStr(Numero_Comprobante_Hasta)
            sCotizacionDetalle = sCotizacionDetalle & " AND CD.NUMCOMPRA <=" & CStr(Numero_Comprobante_Hasta)
        End If

        If todos = False Then
            sql = sql & " AND C.CODPROVEEDOR = " & CStr(Codigo_Proveedor) & " "
            sCotizacionDetalle = sCotizacionDetalle & " AND CD.CODPROVEEDOR = " & CStr(Codigo_Proveedor) & " "
        End If


        ' A voucher type of 0 means every type.
        If Codigo_De_Comprobante <> 0 Then
            sql = sql & " AND C.CODCOMPROBANTE = " & CStr(Codigo_De_Comprobante) & " "
            sCotizacionDetalle = sCotizacionDetalle & " AND CD.CODCOMPROBANTE = " & CStr(Codigo_De_Comprobante) & " "
        End If

        ' The finished C-prefixed filter is kept in sCotizacion so that sql can be reused for the
        ' full statement, which appends the filter after its fixed WHERE conditions.
        sCotizacion = sql
        sql = ""
        ' Only unposted vouchers (CODASIENTO null, CODIVA null, ACCION not 1 or 2) with debit
        ' lines are read. Line amounts are summed, while header amounts use MAX, because every
        ' joined row of one voucher repeats the same header value. COTI1 and COTI2 average the
        ' rates of all matching vouchers in the same currency, over joined rows. For example,
        ' rates 10 (two debit rows) and 13 (one row) give (10+10+13)/3 = 11. The result is 0 when
        ' no voucher matches.
        sql = " SELECT C.CODCONCOMPRA, C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(CD.COMENTARIO) AS COMENTARIO, CD.CODPLANCUENTA AS CODPLANCUENTA, " & _
              "  SUM(CD.IMPORTEEXENTO)   AS IMPORTEEXENTA, " & _
              " SUM(CD.IMPORTENETOGRAVADO)  AS IMPORTEGRABADA, " & _
              " MAX(C.IMPORTEIVA)      AS IMPORTEIVA, " & _
              "  MAX(C.IMPORTERETENCION)AS IMPORTERETENCION, " & _
              "  MAX(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO, " & _
            " ISNULL((SELECT AVG(CD.COTIZACION1) FROM CONCOMPRAS CD, CONCOMPRASDETALLE CDE WHERE CD.CODCONCOMPRA=CDE.CODCONCOMPRA AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" & CStr(EmpCodigo) & " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) " & sCotizacionDetalle & "),0) AS COTI1, " & _
            " ISNULL((SELECT AVG(CD.COTIZACION2) FROM CONCOMPRAS CD, CONCOMPRASDETALLE CDE WHERE CD.CODCONCOMPRA=CDE.CODCONCOMPRA AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" & CStr(EmpCodigo) & " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) " & sCotizacionDetalle & "),0) AS COTI2 " & _
             " FROM CONCOMPRAS C, CONCOMPRASDETALLE CD  " & _
              " WHERE C.CODCONCOMPRA=CD.CODCONCOMPRA AND CD.TIPOMOVIMIENTO=0 AND C.ACCION <> 2 AND C.ACCION <> 1  AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE)  AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " & CStr(EmpCodigo) & " "
        ' The filter must come after the WHERE base conditions and before GROUP BY, because every
        ' fragment starts with AND.
        sql = sql & sCotizacion
        ' Because CODCONCOMPRA and COMENTARIO are grouping keys, each row is one voucher per
        ' account and comment, not a total across vouchers.
        sql = sql & " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, CD.CODPLANCUENTA, C.CODCONCOMPRA, C.COTIZACION1, C.COTIZACION2, CD.COMENTARIO"

        ' Each chosen grouping key is added with a trailing comma, and the fixed keys close the
        ' list. For example, agruparCC and agruparM give "ORDER BY CODCENTRO, CODMONEDA,
        ' CD.CODPLANCUENTA, C.CODCONCOMPRA".
        sql = sql & " ORDER BY "
        If agruparCC Then
            sql = sql & " CODCENTRO, "
        End If
        If agruparTC Then
            sql = sql & " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql = sql & " CODMONEDA, "
        End If
        If agruparFC Then
            sql = sql & " COTIZACION1, COTIZACION2, "
        End If
        ' These two keys are always last, so rows that share the chosen groups still come out in a
        ' fixed account-then-voucher order.
        sql = sql & " CD.CODPLANCUENTA, C.CODCONCOMPRA "
        Try
            cmd = New SqlCommand(sql, cnn)
            ' Both date parameters are always added, with "" in place of Nothing, even when the
            ' text does not use them; SQL Server accepts parameters that the statement never
            ' references.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
            ' The reader is returned open and is left in the shared field dr, so a later call on
            ' this object replaces it.
            dr = cmd.ExecuteReader
        Finally
        End Try
        Return dr
    End Function


    ''' <summary>
    ''' Retorna total importe exenta, importe grabada inc., importe grabada exc., base impo. y importe iva a ""HABER"" con manejo de IVA y manejo de cuentas que se repiten.
    ''' </summary>
    ''' <param name="UsuCodigo">Codigo de Usuario</param>
    ''' <param name="EmpCodigo">Codigo de Empresa</param>
    ''' <param name="Fecha_Comprobante_Desde">Fecha de Comprobante Desde</param>
    ''' <param name="Fecha_Comprobante_Hasta">Fecha de Comprobante Hasta</param>
    ''' <param name="Numero_Comprobante_Desde">Numero de Comprobante Desde</param>
    ''' <param name="Numero_Comprobante_Hasta">Numero de Comprobante Hasta</param>
    ''' <param name="Codigo_Proveedor">Codigo de Proveedor</param>
    ''' <param name="todos">Codigo si es todos</param>
    ''' <param name="agruparCC">Agrupacion por Codigo de Centro</param>
    ''' <param name="agruparTC">Agrupacion por Codigo de Tipo de Comprobante</param>
    ''' <param name="agruparM">Agrupacion por Codigo de Moneda</param>
    ''' <param name="agruparFC">Agrupacion por Fecha de Cotizacion</param>
    ''' <param name="generarUNO">Agrupados Todos los Comprobantes en un solo Asiento</param>
    ''' <param name="Codigo_De_Comprobante">Codigo de Tipo de Comprobante</param>
    ''' <returns>Retorna total importe exenta, importe grabada inc., importe grabada exc., base impo. y importe iva a ""HABER"" con manejo de IVA y manejo de cuentas que se repiten.</returns>
    Public Function LeerLibroComprasHaberMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String,
                ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long,
                ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean,
                ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlDataReader

        ' The credit version follows the same steps as the debit one, but it appends the filters
        ' straight onto the statement and has no rate-average columns.
        Dim baseDatos As New ABD
        cnn = baseDatos.Abrir

        sql = ""
        ' Only credit lines (TIPOMOVIMIENTO = 1) of unposted vouchers are read, using the same
        ' SUM-for-lines and MAX-for-header rule as the debit query.
        sql = " SELECT C.CODCONCOMPRA, C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(CD.COMENTARIO) AS COMENTARIO, CD.CODPLANCUENTA, " & _
              "  SUM(CD.IMPORTEEXENTO)   AS IMPORTEEXENTA, " & _
              " SUM(CD.IMPORTENETOGRAVADO)  AS IMPORTEGRABADA, " & _
              " MAX(C.IMPORTEIVA)      AS IMPORTEIVA, " & _
              "  MAX(C.IMPORTERETENCION)AS IMPORTERETENCION, " & _
              "  MAX(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " & _
             " FROM CONCOMPRAS C, CONCOMPRASDETALLE CD  " & _
              " WHERE C.CODCONCOMPRA=CD.CODCONCOMPRA AND CD.TIPOMOVIMIENTO = 1 AND C.ACCION <> 2 AND C.ACCION <> 1  " & _
                " AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE)  AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " & CStr(EmpCodigo) & " "

        ' The filters match the debit query's C-prefixed ones case for case, so both sides select
        ' the same set of vouchers.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
        End If

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
        End If

        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
        End If

        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            sql = sql & " AND C.NUMCOMPRA between " & CStr(Numero_Comprobante_Desde) & " AND " & CStr(Numero_Comprobante_Hasta) & ""
        End If

        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
            sql = sql & " AND C.NUMCOMPRA >=" & CStr(Numero_Comprobante_Desde)
        End If

        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
            sql = sql & " AND C.NUMCOMPRA <=" & CStr(Numero_Comprobante_Hasta)
        End If

        If todos = False Then
            sql = sql & " AND C.CODPROVEEDOR = " & CStr(Codigo_Proveedor) & " "
        End If


        If Codigo_De_Comprobante <> 0 Then
            sql = sql & " AND C.CODCOMPROBANTE = " & CStr(Codigo_De_Comprobante) & " "
        End If

        ' Each grouping key here is also a key of the debit query, so debit and credit rows for
        ' one voucher and account can be paired.
        sql = sql & " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, CD.CODPLANCUENTA, C.CODCONCOMPRA, C.COTIZACION1, C.COTIZACION2, CD.COMENTARIO  "

        ' The sort rules are the same as the debit query's, so both readers can be walked in step.
        sql = sql & " ORDER BY "
        If agruparCC Then
            sql = sql & " CODCENTRO, "
        End If
        If agruparTC Then
            sql = sql & " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql = sql & " CODMONEDA, "
        End If
        If agruparFC Then
            sql = sql & " COTIZACION1, COTIZACION2, "
        End If
        sql = sql & " CD.CODPLANCUENTA, C.CODCONCOMPRA "
        Try
            cmd = New SqlCommand(sql, cnn)
            ' Both date parameters are supplied whether or not the statement references them.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
            ' As in the debit query, the returned reader depends on cnn staying open until the
            ' caller closes it.
            dr = cmd.ExecuteReader
        Finally
        End Try
        Return dr
    End Function


    Public Function RevertirLibroCompraMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String, ByVal Desde_N As Long, ByVal Hasta_N As Long, ByVal Desde_C As String, ByVal Hasta_C As String) As String()
        Dim baseDatos As New ABD
        cnn = baseDatos.Abrir
        ' The company's period start and end come from CONPARAMETRO as dd/mm/yyyy strings, and
        ' every voucher reverted must fall inside that period.
        Dim FechaDesdeI As String = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),INICIO,103)", "CONPARAMETRO", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo)
        Dim FechaHastaF As String = sentFuncion.Descripcion_Tabla("CONVERT(VARCHAR(10),FIN,103)", "CONPARAMETRO", "CODEMPRESA", CStr(EmpCodigo), EmpCodigo)
        sql = ""
        ' Vouchers that already have an entry (CODASIENTO not null) are selected, one row per
        ' detail line, with header and line values side by side.
        sql = "SELECT C.CODCONCOMPRA AS CODCONCOMPRA, C.NUMCOMPRA AS NUMCOMPRA, C.CODCOMPROBANTE AS CODCOMPROBANTE, " & _
         "C.CODSUCURSAL AS CODSUCURSAL, C.CODIVA AS CODIVA, C.CODCENTRO AS CODCENTRO, C.CODASIENTO AS CODASIENTO, C.CODMONEDA AS CODMONEDA, " & _
            "C.CODPROVEEDOR AS CODPROVEEDOR, CD.CODPLANCUENTA AS CODPLANCUENTA, RTRIM(CD.COMENTARIO) AS COMENTARIO, C.NUMCOMPROBANTE AS NUMCOMPROBANTE, " & _
            "CONVERT(CHAR(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, C.TIPOIVA AS TIPOIVA, C.IMPORTEEXENTA AS IMPORTEEXENTA, " & _
            "C.PORCENTAJEIVA AS PORCENTAJEIVA, C.COHEFICIENTE AS COHEFICIENTE, C.IMPORTERETENCION AS IMPORTERETENCION, " & _
            "C.IMPORTEGRABADA AS IMPORTEGRABADA, C.IMPORTEIVA AS IMPORTEIVA, C.IMPORTEBASEIMPO AS IMPORTEBASEIMPO, C.COTIZACION1 AS COTIZACION1, " & _
            "C.COTIZACION2 AS COTIZACION2, CD.IMPORTEEXENTO AS IMPORTEEXENTO, CD.IMPORTENETOGRAVADO AS IMPORTENETOGRAVADO, " & _
            "CD.TIPOMOVIMIENTO AS TIPOMOVIMIENTO, ISNULL(C.ACCION, 0) AS LIBRO" & _
            " FROM CONCOMPRAS C, CONCOMPRASDETALLE CD" & _
            " WHERE C.CODCONCOMPRA = CD.CODCONCOMPRA And C.CODEMPRESA =" & CStr(EmpCodigo) & " AND C.CODASIENTO IS NOT NULL AND C.CODIVA Is NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) "
        ' User date and voucher-number bounds follow the same open-ended rules as the reading
        ' functions: an empty date or a number of 0 leaves that side open.
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))   "
        End If
        If Desde_Fecha = "" And Hasta_Fecha <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) <= CAST(@HastaFecha  AS DATETIME)"
        End If
        If Desde_Fecha <> "" And Hasta_Fecha = "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) >= CAST(@DesdeFecha  AS DATETIME)"
        End If
        If Desde_N <> 0 And Hasta_N <> 0 Then
            sql = sql & " AND C.NUMCOMPRA between '" & CStr(Desde_N) & "' AND '" & CStr(Hasta_N) & "'"
        End If
        If Desde_N = 0 And Hasta_N <> 0 Then
            sql = sql & " AND C.NUMCOMPRA <='" & CStr(Hasta_N) & "'"
        End If
        If Desde_N <> 0 And Hasta_N = 0 Then
            sql = sql & " AND C.NUMCOMPRA >='" & CStr(Desde_N) & "'"
        End If
        ' The printed-number range (NUMCOMPROBANTE) is passed as parameters @DesdeC and @HastaC,
        ' with "" used when a value is Nothing.
        If Desde_C <> "" And Hasta_C <> "" Then
            sql = sql & " AND C.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC"
        End If
        If Desde_C = "" And Hasta_C <> "" Then
            sql = sql & " AND C.NUMCOMPROBANTE <=@HastaC"
        End If
        If Desde_C <> "" And Hasta_C = "" Then
            sql = sql & " AND C.NUMCOMPROBANTE >=@DesdeC"
        End If
        ' The period window and ACCION = 0 are always applied, whatever user bounds were given.
        sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesdeI  AS DATETIME)) AND (CAST(@FechaHastaF  AS DATETIME))   "
        sql = sql & " AND C.ACCION = 0 "
        Try
            ''***********asientos**************'
            Try
                ' The exception is swallowed so that the first call, with no earlier table to
                ' dispose, can carry on.
                detAsiento3.Dispose()
            Catch ex As Exception
            End Try
            detAsiento3 = New DataTable
            ' detAsiento3 is rebuilt from scratch on each call, so it holds only the rows found by
            ' this run.
            MakeTable3()
            ' All six parameters are always added, with "" in place of Nothing, because the
            ' statement may or may not reference each of them.
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            cmd.Parameters.AddWithValue("@DesdeC", If(Desde_C, ""))
            cmd.Parameters.AddWithValue("@HastaC", If(Hasta_C, ""))
            cmd.Parameters.AddWithValue("@FechaDesdeI", If(FechaDesdeI, ""))
            cmd.Parameters.AddWithValue("@FechaHastaF", If(FechaHastaF, ""))
            dr = cmd.ExecuteReader
            While dr.Read
                ' MakeDataSet3 is called once per joined detail row, so a voucher with three lines
                ' is passed three times.
                MakeDataSet3(CLng(dr.Item("CODCONCOMPRA")), 1, 1, 1, 1, 1)
            End While
            ' This reader must be closed before the next ExecuteReader, because one connection
            ' serves only one open reader at a time unless MARS is enabled.
            dr.Close()

            sql = ""
            ' Like the first one, this query selects only vouchers with ACCION 0 that match the
            ' ranges.
            sql = " SELECT DISTINCT(C.CODASIENTO) " & _
                 " FROM CONCOMPRAS C" & _
                 " WHERE C.CODEMPRESA = " & CStr(EmpCodigo) & " AND C.CODIVA IS NULL AND C.CODASIENTO IS NOT NULL " & _
                 " AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) "
            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))   "
            End If
            If Desde_Fecha = "" And Hasta_Fecha <> "" Then
                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) <= CAST(@HastaFecha  AS DATETIME)"
            End If
            If Desde_Fecha <> "" And Hasta_Fecha = "" Then
                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) >= CAST(@DesdeFecha  AS DATETIME)"
            End If
            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql = sql & " AND C.NUMCOMPRA between " & CStr(Desde_N) & " AND " & CStr(Hasta_N) & vbTab
            End If
            If Desde_N = 0 And Hasta_N <> 0 Then
                sql = sql & " AND C.NUMCOMPRA <='" & CStr(Hasta_N) & "'"
            End If
            If Desde_N <> 0 And Hasta_N = 0 Then
                sql = sql & " AND C.NUMCOMPRA >='" & CStr(Desde_N) & "'"
            End If
            If Desde_C <> "" And Hasta_C <> "" Then
                sql = sql & " AND C.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If
            If Desde_C = "" And Hasta_C <> "" Then
                sql = sql & " AND C.NUMCOMPROBANTE <=@HastaC"
            End If
            If Desde_C <> "" And Hasta_C = "" Then
                sql = sql & " AND C.NUMCOMPROBANTE >=@DesdeC"
            End If
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesdeI  AS DATETIME)) AND (CAST(@FechaHastaF  AS DATETIME))   "
            sql = sql & " AND C.ACCION = 0 "
            ' A new command needs its own parameter collection, so the same six values are added
            ' again.
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            cmd.Parameters.AddWithValue("@DesdeC", If(Desde_C, ""))
            cmd.Parameters.AddWithValue("@HastaC", If(Hasta_C, ""))
            cmd.Parameters.AddWithValue("@FechaDesdeI", If(FechaDesdeI, ""))
            cmd.Parameters.AddWithValue("@FechaHastaF", If(FechaHastaF, ""))
            dr = cmd.ExecuteReader
            ' a is filled from index 1, in the order the entry codes are read.
            Dim i As Long = 1
            While dr.Read
                ' The entry's NUMASIENTO is recorded before the entry is deleted, so the caller
                ' can still see which numbers were removed.
                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CStr(dr.Item("codasiento")), EmpCodigo)
                If dr.Item("codasiento") <> 0 Then
                    ' UpdateBoletas runs before EliminarAsiento for each non-zero entry code, so
                    ' the related vouchers are updated while the entry still exists.
                    UpdateBoletas(1, "NULL", dr.Item("codasiento"), 1)
                End If
                ' EliminarAsiento is called for every code read, including 0.
                sentAsientos.EliminarAsiento(dr.Item("codasiento"), UsuCodigo, EmpCodigo, 3)
                i = i + 1
            End While
            If detAsiento3.Rows.Count = 0 Then
                ' -1 in a(1) tells the caller that the first query put no rows into detAsiento3.
                a(1) = -1
            End If
        Finally
            ' The reader and connection are closed whether the loop ends normally or with an
            ' error; any exception still reaches the caller.
            If dr IsNot Nothing Then dr.Close()
            cnn.Close()
        End Try
        ' a is a shared field, so entries beyond the ones filled by this call keep whatever values
        ' they held before.
        Return a
    End Function

End Class
