' Builds a monthly purchase-book report inside a data set loaded from an XML file, using three
' open connections so that three readers can be active at once. The outer reader lists year/month
' pairs, a middle reader lists expense-detail types for that month and later the month summary,
' and an inner reader returns the vouchers. Each voucher becomes a "Detalle" row, and each month
' ends with a banner row, category rows and subtotal rows. A single "Cabecera" row comes last.
' Amounts pass through the shared _currencyBox and are divided by FactorCambio, and each call
' disposes and replaces the previous _dataSet.
Imports System.Data.SqlClient
Imports Funcion.Cls_Root
Imports Database


Partial Public Class Informes


    ''' <summary>
    ''' Fills the "Detalle" and "Cabecera" tables of the data set read from Direccion. For each
    ''' month in the range it lists vouchers by expense type, then a month summary grouped by
    ''' expense category, with amounts divided by FactorCambio (1 when none is given).
    ''' </summary>
    Function InfLibroCompra2(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String, Fecha_Desde As String, Fecha_Hasta As String, Nulo As Integer, Libro As String, Folio As String, NumeroDePagina As Boolean, Filtro_No_Generar As Int32, Mostrar_Marca_No_Generar As Boolean, Desde_Centro_De_Costos As Long, Hasta_Centro_De_Costos As Long, Desde_Sucursal As Long, Hasta_Sucursal As Long, Tamano_Titulo As String, Optional FactorCambio As Integer = 0, Optional MonInforme As Integer = 1, Optional MonPrincipal As Integer = 0, Optional MonSecundaria As Integer = 0) As DataSet

        ' A zero factor becomes 1 so that the later divisions never divide by zero. Any other
        ' value, negative ones included, is used as given, and it is an Integer divisor: with a
        ' factor of 5, an amount of 1000 is reported as 200.
        If FactorCambio = 0 Then FactorCambio = 1
        ' The previous data set, possibly returned by an earlier call, is disposed before a new
        ' one is built. The XML read next must define "Detalle" and "Cabecera", because
        ' Tables(name) is used without a check and a missing table makes NewRow fail inside the
        ' Try.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)

        ' Three separate managers and connections are needed because a SqlConnection normally
        ' allows only one open reader. The month reader stays open on _connection while the type
        ' and summary commands run on _detailConnection, and the type reader stays open while the
        ' voucher command runs on _accountConnection.
        _connectionManager = New BD.ABD
        _detailAccess = New BD.ABD
        _accountAccess = New BD.ABD
        _connection = _connectionManager.Abrir
        _detailConnection = _detailAccess.Abrir
        _accountConnection = _accountAccess.Abrir
        Dim FechaFactura As Date

        Try

            '++++++++++++++++++++++ MESES ++++++++++++++++++++++++++++++++++
            sql = " /*MESES*/  select distinct year(CONVERT(datetime, FECCOMPROBANTE, 103)) as Anios, month(CONVERT(datetime, FECCOMPROBANTE, 103)) as Meses from concompras " &
               "where CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN (cast(@FechaDesde AS DATETIME)) AND " &
               "(cast(@FechaHasta AS DATETIME)) AND  CODEMPRESA = " & EmpCodigo & " "

            '// NULO //
            Select Case Nulo
                ' For Nulo, 1 keeps only rows whose CODASIENTO is set and 2 keeps only rows where
                ' it is NULL. Any other value adds no condition. The same switch is repeated on
                ' every query in this method.
                Case 1
                    sql &= " AND CODASIENTO IS NOT NULL "
                Case 2
                    sql &= " AND CODASIENTO IS NULL "
            End Select

            ' Ordering by year and then month makes the report run chronologically across year
            ' boundaries. For example, 2/2023 comes after 12/2022.
            sql &= " ORDER BY Anios, Meses "
            cmd = New SqlCommand(sql, _connection)
            ' If(x, "") replaces Nothing before binding, so each date parameter always receives a
            ' string that SQL CAST turns into a datetime.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            _reader = cmd.ExecuteReader
            Dim Mes As Integer
            Dim Anio As Integer

            While _reader.Read = True
                Mes = _reader("Meses")
                Anio = _reader("Anios")

                '++++++++++++++++++++++ TIPOS DE COMPROBANTES ++++++++++++++++++++++++++++++++++
                sql = ""
                ' Lists the expense-detail types used in this month. Only the CODASIENTO filter is
                ' applied here, while the ACCION, cost-centre and branch filters are added only to
                ' the voucher query. A type listed here can therefore return no voucher rows.
                sql = " /*Tipos de comprobantes*/  " &
               "select distinct(codtipogastodet) from concompras " &
               "where CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN  (CAST(@FechaDesde AS DATETIME)) AND  (CAST(@FechaHasta AS DATETIME)) AND  (MONTH(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Mes & "  AND (YEAR(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio  AND CODEMPRESA = " & EmpCodigo & " "

                '// NULO //
                Select Case Nulo
                    Case 1
                        sql &= " AND CODASIENTO IS NOT NULL "
                    Case 2
                        sql &= " AND CODASIENTO IS NULL "
                End Select

                _detailCommand = New SqlCommand(sql, _detailConnection)
                _detailCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                _detailCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                _detailCommand.Parameters.AddWithValue("@Anio", Anio)
                ' CommandTimeout is measured in seconds, so these queries can run for a very long
                ' time before ADO.NET gives up.
                _detailCommand.CommandTimeout = 300000
                _detailReader = _detailCommand.ExecuteReader
                Dim TipoGastoDet As Integer

                While _detailReader.Read = True

                    TipoGastoDet = _detailReader("codtipogastodet")


                    '++++++++++++++++++++++ DATOS GENERAL ++++++++++++++++++++++++++++++++++
                    sql = ""
                    ' Returns one row per voucher of the current type and month. The *INF columns
                    ' multiply each amount by COTIZACION1, and TOTALINF is the sum of the three
                    ' converted amounts. COTIZACION3 is the average COTIZACION2 for the whole type
                    ' and month, repeated on every row, and the TIPOGASTODET lookups fall back to
                    ' '' when no match exists.
                    sql = " /*Datos*/   SELECT COM.NUMCOMPROBANTE, CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA, " & _
                    " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " & _
                    " COM.IMPORTEBASEIMPO  AS GRAVADAS, (COM.COTIZACION1 * COM.IMPORTEBASEIMPO)  AS GRAVADASINF, COM.IMPORTEIVA  AS IMPUESTOS," & _
                    "(COM.IMPORTEIVA * COM.COTIZACION1) AS IMPUESTOSINF, COM.IMPORTEEXENTA  AS EXENTAS, (COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF," & _
                    " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " & _
                    " ((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1)) AS TOTALINF,  " & _
                    " COM.ACCION, " & _
                    " ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " & _
                        "  ISNULL ((select AVG (com.cotizacion2)   " & _
                        " FROM CONCOMPRAS COM, PROVEEDOR PRO  " & _
                        " WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " & _
                        " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " & _
                        " (cast(@FechaDesde AS DATETIME)) AND   " & _
                        " (cast(@FechaHasta AS DATETIME)) AND  " & _
                        " (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Mes & " AND (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND  " & _
                        " COM.CODTIPOGASTODET = " & TipoGastoDet & "  ),0) AS COTIZACION3 ,  " & _
                      " ISNULL(COM.CODTIPOGASTODET, 0) AS CODTIPOGASTODET, " & _
                      " ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TIG WHERE " & _
                      " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,  " & _
                      " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE " & _
                      " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,   " & _
                       " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE " & _
                       " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO  " & _
                    " FROM CONCOMPRAS COM, PROVEEDOR PRO   " & _
                    " WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " & _
                    " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " & _
                    " (cast(@FechaDesde AS DATETIME)) AND   " & _
                    " (cast(@FechaHasta AS DATETIME)) AND  " & _
                    " (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Mes & " AND (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND  " & _
                    " COM.CODTIPOGASTODET = " & TipoGastoDet & "  " & _
                    " "

                    '// NULO //
                    Select Case Nulo
                        Case 1
                            sql &= " AND COM.CODASIENTO IS NOT NULL "
                        Case 2
                            sql &= " AND COM.CODASIENTO IS NULL "
                    End Select

                    ' For Filtro_No_Generar, 1 adds nothing, 2 keeps ACCION 1 or 2 and 3 keeps
                    ' ACCION 0. Any other value also adds nothing.
                    Select Case Filtro_No_Generar
                        Case 1
                            '// Nada
                        Case 2
                            sql += " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                        Case 3
                            sql += " AND COM.ACCION = 0 "
                    End Select

                    '// DESDE NUMERO DE CONTROL HASTA NUMERO DE CONTROL//
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If

                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If



                    ' The converted date is used for ordering so that rows sort by actual date
                    ' rather than by the day-first text.
                    sql &= " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103)  "

                    _accountCommand = New SqlCommand(sql, _accountConnection)
                    _accountCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                    _accountCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                    _accountCommand.Parameters.AddWithValue("@Anio", Anio)
                    _accountCommand.CommandTimeout = 300000
                    _accountReader = _accountCommand.ExecuteReader
                    Dim AccFecha As Integer

                    While _accountReader.Read = True

                        Dim row As DataRow = _dataSet.Tables("Detalle").NewRow()
                        row("Campo1") = _accountReader("FECCOMPROBANTE")
                        ' FECCOMPROBANTE arrives as dd/mm/yyyy text. It is converted to Date by
                        ' VB's current-culture rules, and that Date also feeds the month banner
                        ' written after the loop.
                        FechaFactura = _accountReader("FECCOMPROBANTE")
                        row("Campo2") = _accountReader("NUMCOMPROBANTE")
                        row("Campo3") = _accountReader("PROVEEDOR")
                        row("Campo4") = _accountReader("RUC")
                        ' Campo6 holds the month name in the current culture and Campo7 holds the
                        ' four-digit year.
                        row("Campo6") = Format(FechaFactura, "MMMM")
                        row("Campo7") = Format(FechaFactura, "yyyy")
                        ' Val parses ACCION as a number. The value then chooses the amount layout
                        ' and decides whether the "*" mark is shown.
                        AccFecha = Val(_accountReader("ACCION"))
                        ' With ACCION 2, the converted taxed base goes to Numero6 instead of
                        ' Numero1, and Numero4 holds only taxes plus exempt. For example, with
                        ' 1000 taxed, 100 tax, 50 exempt and a factor of 1, the row gets Numero6
                        ' 1000 and Numero4 150. Any other ACCION gives Numero1 1000 and Numero4
                        ' 1150.
                        If AccFecha = 2 Then
                            row("Numero1") = 0
                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("GRAVADASINF")
                            ' Each amount is placed in _currencyBox.Text and passed to TextoSQL.
                            ' The division that follows converts the box's text back into a number
                            ' before dividing by FactorCambio.
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero6") = _currencyBox.Text / FactorCambio

                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero2") = _currencyBox.Text / FactorCambio
                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero3") = _currencyBox.Text / FactorCambio
                            _currencyBox.Text = 0
                            ' The two reader values are added as numbers before being assigned to
                            ' Text, so this column never includes the taxed base.
                            _currencyBox.Text = _accountReader("IMPUESTOSINF") + _accountReader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero4") = _currencyBox.Text / FactorCambio
                        Else
                            row("Numero6") = 0
                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero1") = _currencyBox.Text / FactorCambio

                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero2") = _currencyBox.Text / FactorCambio
                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero3") = _currencyBox.Text / FactorCambio
                            _currencyBox.Text = 0
                            _currencyBox.Text = _accountReader("TOTALINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero4") = _currencyBox.Text / FactorCambio

                        End If

                        ' The "*" mark requires both ACCION 1 or 2 and Mostrar_Marca_No_Generar
                        ' set to True. Otherwise Campo15 is left unset.
                        If AccFecha = 1 Or AccFecha = 2 Then
                            If Mostrar_Marca_No_Generar = True Then
                                row("Campo15") = "*"
                            End If
                        End If
                        row("Campo10") = _accountReader("DESTIPOGASTODET")
                        ' Voucher rows store the detail-type code in Numero10 and the category
                        ' code in Numero11. The summary rows below reuse Numero10 for their own
                        ' group counter.
                        row("Numero10") = _accountReader("CODTIPOGASTODET")
                        row("Numero11") = _accountReader("CODTIPOGASTO")
                        ' The month is formatted as two digits, for example "03" for March, before
                        ' it is stored in Numero12.
                        row("Numero12") = Format(FechaFactura, "MM")
                        _dataSet.Tables("Detalle").Rows.Add(row)
                    End While
                    ' The voucher reader must close before the next type's command runs on
                    ' _accountConnection.
                    _accountReader.Close()

                End While

                ' The type reader is closed here because _detailConnection is reused next for the
                ' month summary.
                _detailReader.Close()

                '++++++++++++++++++++++ TOTAL DEL MES DEL RESUMEN DE LOS TIPOS DE GASTOS ++++++++++++++++++++++++++++++++++

                sql = ""
                ' Returns one row per detail type for the whole month, with converted amounts
                ' summed. DESTIPOGASTO is found by looking up the type's category code in
                ' TIPOGASTO. It uses the same date, CODASIENTO, ACCION, centre and branch filters
                ' as the voucher query, so its subtotals match the voucher rows above.
                sql = " /*Resumen de un mes*/   SELECT DISTINCT(COM.CODTIPOGASTODET),  " & _
                      " ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TIG WHERE " & _
                      " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,   " & _
                      " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE " & _
                      " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,  " & _
                       " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE " & _
                       " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO,  " & _
                        " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTO) AS DESTIPOGASTO FROM TIPOGASTO TIG WHERE " & _
                        " TIG.CODTIPOGASTO = ( " & _
                        "  ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE " & _
                        " COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '')   " & _
                        ")), '') AS DESTIPOGASTO,  " & _
                        " SUM(COM.IMPORTEBASEIMPO) AS GRAVADAS,SUM(COM.IMPORTEBASEIMPO * COM.COTIZACION1) AS GRAVADASINF, " & _
                        " SUM(COM.IMPORTEIVA)  AS IMPUESTOS, SUM(COM.IMPORTEIVA * COM.COTIZACION1)  AS IMPUESTOSINF, " & _
                        " SUM(COM.IMPORTEEXENTA) AS EXENTAS, SUM(COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF,  " & _
                        " SUM((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)) AS TOTAL,  " & _
                        " SUM(((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1))) AS TOTALINF  " & _
                        " FROM CONCOMPRAS COM  " & _
                        " WHERE COM.CODEMPRESA = " & EmpCodigo & "  " & _
                        " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                        " (CAST(@FechaDesde AS DATETIME)) AND " & _
                        " (CAST(@FechaHasta AS DATETIME)) AND " & _
                        " (MONTH(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = " & Mes & " AND (YEAR(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = @Anio "

                '// NULO //
                Select Case Nulo
                    Case 1
                        sql &= " AND COM.CODASIENTO IS NOT NULL "
                    Case 2
                        sql &= " AND COM.CODASIENTO IS NULL "

                End Select

                Select Case Filtro_No_Generar
                    Case 1
                        '// Nada
                    Case 2
                        sql += " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                    Case 3
                        sql += " AND COM.ACCION = 0 "
                End Select

                '// DESDE NUMERO DE CONTROL HASTA NUMERO DE CONTROL//
                If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                    sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                End If

                If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                    sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                End If


                ' Ordering by category and then detail type keeps the rows of each category
                ' together, and the header logic below relies on that.
                sql &= " GROUP BY CODTIPOGASTODET  " & _
                " ORDER BY CODTIPOGASTO, CODTIPOGASTODET "

                _detailCommand = New SqlCommand(sql, _detailConnection)
                _detailCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                _detailCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                _detailCommand.Parameters.AddWithValue("@Anio", Anio)
                _detailCommand.CommandTimeout = 300000
                _detailReader = _detailCommand.ExecuteReader

                ' These variables are declared inside the month loop with initializers, so the
                ' group counter restarts at 33434 and the last category restarts at Nothing for
                ' every month.
                Dim GravadaInf2 As Decimal, ImpuestosInf2 As Decimal, ExentasInf2 As Decimal, TotalInf2 As Decimal
                Dim DesGrupoTipoGasto As String = Nothing
                Dim NumGrupoTipoGasto As Long = 33434
                While _detailReader.Read = True
                    ' A new category header is written whenever DESTIPOGASTO changes from the
                    ' previous row. For categories A, A, B, the rows are the banner and header A
                    ' with counter 33435, two detail rows with 33435, then header B with 33436 and
                    ' its detail row.
                    If DesGrupoTipoGasto <> _detailReader.Item("DESTIPOGASTO") Then

                        NumGrupoTipoGasto = NumGrupoTipoGasto + 1
                        ' Only the first header of a month finds DesGrupoTipoGasto still at
                        ' Nothing, so the month banner is written once, just before that header.
                        ' The banner takes its month and year from the last voucher date read
                        ' above.
                        If DesGrupoTipoGasto = Nothing Then
                            Dim row As DataRow = _dataSet.Tables("Detalle").NewRow()
                            row("Campo10") = "*** RESUMEN MES DE " & Format(FechaFactura, "MMMM").ToUpper & " " & Format(FechaFactura, "yyyy") & "***"
                            row("Numero10") = NumGrupoTipoGasto
                            _dataSet.Tables("Detalle").Rows.Add(row)
                        End If

                        Dim row1 As DataRow = _dataSet.Tables("Detalle").NewRow()
                        row1("Numero10") = NumGrupoTipoGasto
                        DesGrupoTipoGasto = CStr(_detailReader("DESTIPOGASTO"))
                        row1("Campo3") = DesGrupoTipoGasto
                        _dataSet.Tables("Detalle").Rows.Add(row1)
                    End If
                    ' Each detail-type subtotal row carries the counter of its category. Numero6
                    ' is forced to 0 in this row.
                    Dim row2 As DataRow = _dataSet.Tables("Detalle").NewRow()
                    row2("Numero10") = NumGrupoTipoGasto
                    row2("Campo3") = _detailReader("DESTIPOGASTODET")
                    row2("Numero6") = 0

                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader("GRAVADASINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)

                    row2("Numero1") = _currencyBox.Text / FactorCambio

                    ' These locals are assigned on every row but are never read in the code shown
                    ' here.
                    GravadaInf2 = _detailReader("GRAVADASINF")
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader("IMPUESTOSINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    row2("Numero2") = _currencyBox.Text / FactorCambio
                    ImpuestosInf2 = _detailReader("IMPUESTOS")
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader("EXENTASINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    row2("Numero3") = _currencyBox.Text / FactorCambio
                    ExentasInf2 = _detailReader("EXENTASINF")
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader("TOTALINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    row2("Numero4") = _currencyBox.Text / FactorCambio
                    TotalInf2 = _detailReader("TOTALINF")
                    _dataSet.Tables("Detalle").Rows.Add(row2)
                End While
                ' The summary reader closes before the outer loop asks the month reader for the
                ' next month.
                _detailReader.Close()
            End While

            _reader.Close()


            ' The connections are closed inside Try once all months are done. The Catch closes
            ' them again when a query or row step fails partway through.
            _connectionManager.Cerrar(_connection)
            _detailAccess.Cerrar(_detailConnection)
            _accountAccess.Cerrar(_accountConnection)


            ' Exactly one header row is added on success. It is never reached if an exception
            ' occurs earlier.
            Dim row6 As DataRow = _dataSet.Tables("Cabecera").NewRow()
            row6("Campo1") = EmpDescripcion

            '// TAMAÑO DE TITULO //
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
            row6("Numero15") = Val(Tamano_Titulo)

            row6("Campo2") = Libro
            row6("Campo3") = Folio
            ' Numero10 is set to 1 only when page numbering is off. Otherwise the column is left
            ' unset.
            If NumeroDePagina = False Then
                row6("Numero10") = 1
            End If
            _dataSet.Tables("Cabecera").Rows.Add(row6)
        Catch ex As Exception
            ' Any failure shows the exception text and still returns the data set with the rows
            ' added before the error. Closing each connection also closes any reader still open
            ' on it.
            _connectionManager.Cerrar(_connection)
            _detailAccess.Cerrar(_detailConnection)
            _accountAccess.Cerrar(_accountConnection)
            MsgBox(ex.ToString)
        End Try
        ' The returned object is the shared _dataSet field. The next call to this method disposes
        ' it, so a caller must not keep using the returned set after calling again.
        Return _dataSet
    End Function

End Class
