' Builds the detailed purchase-book report in a DataSet. It loads the report tables from an XML
' file, reads the company's purchase vouchers with their suppliers for a date range, and turns
' each voucher into one "Detalle" row. It then adds one "Cabecera" row holding the taxpayer's name
' and tax ID. Each amount is either shown as stored or multiplied by the voucher's COTIZACION1 and
' then divided by the caller's FactorCambio or by the voucher's own rate, depending on the
' voucher's currency and the report currencies passed in. Vouchers with no CODIVA get their 10%
' and 5% tax split from DsRecorrerDescripcionMIVA, and the others put all their tax in the 10%
' column. The method overwrites class-level state (_dataSet, _connection, _reader and the three
' amount boxes), so two calls must not run at the same time.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Database.ConnectionManager
Imports Funcion.Funcion
Imports sentAdecuacion
Imports System.Data.OleDb
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas


Partial Public Class Informes


    ''' <summary>
    ''' Direccion is the path of the XML file that must define the Detalle and Cabecera tables. Nulo
    ''' sets the reconciliation filter, and GeneranNo with Filtro_No_Generar set the ACCION filter.
    ''' Each range filter applies only when both of its bounds are non-zero. FactorCambio 0 makes
    ''' each voucher's own COTIZACION2 the divisor, and any other value is used as one fixed
    ''' divisor. MonInforme and MonSecundaria are compared with each voucher's CODMONEDA to choose
    ''' between stored and converted amounts.
    ''' </summary>
    Public Function InfLibroCompraMIVAUltimo(ByVal Direccion As String, _
                                  ByVal EmpCodigo As Long, _
                                   ByVal EmpDescripcion As String, _
                                   ByVal SucCodigo As Long, _
                                   ByVal SucDescripcion As String, _
                                   ByVal Fecha_Desde As String, _
                                   ByVal Fecha_Hasta As String, _
                                   ByVal Nulo As Integer, _
                                   ByVal MostrarCabecera As Boolean, _
                                   ByVal Filtro_No_Generar As Integer, _
                                   ByVal Mostrar_Marca_No_Generar As Boolean, _
                                   ByVal Desde_Centro_De_Costos As Long, _
                                   ByVal Hasta_Centro_De_Costos As Long, _
                                   ByVal Desde_Sucursal As Long, _
                                   ByVal Hasta_Sucursal As Long, _
                                   ByVal Tamano_Titulo As String, _
                                   ByVal candecimales As Integer, _
                                   ByVal GeneranNo As Integer, _
                                   Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, _
                                   Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) _
                                   As DataSet

        ' Supplies DsRecorrerDescripcionMIVA, which is called once for every voucher whose CODIVA
        ' is NULL to fetch that voucher's tax lines by rate.
        Dim cls As New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
        Dim fun As New Funcion.Funcion
        ' Receives the tax-line breakdown of the current voucher. Each call to
        ' DsRecorrerDescripcionMIVA replaces it, so one voucher's lines are never read for
        ' another.
        Dim ivaDataSet As DataSet
        Dim row As DataRow
        Try
            ivaDataSet = New DataSet
        Catch ex As Exception

        End Try

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Cargamos el contenido del archivo XSD en un DataSet'
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        _dataSet.Dispose()
        ' The class-level _dataSet must already hold an instance, because Dispose runs on it just
        ' before this line. The DataSet returned by the previous call is the one that gets
        ' disposed. The file read by ReadXml must yield tables named Detalle and Cabecera. Without
        ' them, the first NewRow on them fails inside the Try below and ends in its Catch.
        _dataSet = New DataSet
        'creamos una instancia del objeto DataSet
        _dataSet.ReadXml(Direccion)
        'llamamos al método lectura del archivo XSD
        'utilización de sentencias SQL: Database
        _connectionManager = New BD.ABD()
        ' Both queries use the connection opened here. It is closed only at the end of the Try or
        ' in its Catch. The same manager instance is kept so that Cerrar is called on the manager
        ' that opened the connection.
        _connection = _connectionManager.Abrir()

        ' The same decimal count goes to all three amount boxes before any amount passes through
        ' them, so every box carries the caller's setting for this report.
        _currencyBox.TxtMonedaDecimales = candecimales
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales

        'tomamos las cadenas, en la variable para
        'iniciar una nueva consulta.
        '***************************************************************************
        '******************LIBRO DE COMPRAS DETALLADO***********************************
        '***************************************************************************
        Dim FechaAse As DateTime
        ' Hold the 10% and 5% tax of the current voucher, converted or stored depending on the
        ' branch. They feed the row total Numero4 and are set back to zero at the start of every
        ' currency branch, so no voucher inherits another's tax.
        Dim skIva10, skIva5 As Decimal
        ' Divisor for the branches taken when FactorCambio is 0. It holds the voucher's
        ' COTIZACION2, or COTIZACION3 when that is 0.
        Dim tempCotizacion2 As Decimal

        Try

            ' The query returns FECCOMPROBANTE as dd/mm/yyyy text (style 103). That text is shown
            ' as is and parsed again below. The company code is concatenated into the text, and
            ' only the two dates are parameters. Each date parameter is used twice, once in the
            ' COTIZACION3 subquery and once in the main filter.
            sql = ""
            ' The *INF columns multiply by the raw COM.COTIZACION1 and wrap the result in
            ' ISNULL(...,0). So a voucher with a NULL rate reads 1 in the COTIZACION1 column but 0
            ' in every *INF column. COTIZACION3 averages COTIZACION2
            ' over all of the company's vouchers in the date range. It ignores the reconciliation,
            ' status, cost centre and branch filters, AVG skips NULLs, and the result is 0 when no
            ' voucher has a rate.
            sql = "  " & _
                  "SELECT COM.NUMCOMPROBANTE, " & _
            "ISNULL(COM.COTIZACION1,1) AS COTIZACION1, " & _
            "ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " & _
            "ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " & _
            "CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
            "COM.CODCONCOMPRA,COM.CODIVA, COM.NUMCOMPRA,    " & _
            "(RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, rtrim(PRO.RUC) as RUC,  COM.IMPORTEBASEIMPO AS GRAVADAS, " & _
            "COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEEXENTA  AS EXENTAS,  " & _
            "(COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " & _
            "COM.ACCION , " & _
            "ISNULL ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),0) AS GRAVADASINF," & _
            "ISNULL((COM.IMPORTEIVA * COM.COTIZACION1),0) AS IMPUESTOSINF,   " & _
            "ISNULL (((((COM.COTIZACION1 * COM.IMPORTEBASEIMPO) + (COM.COTIZACION1 * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * COM.COTIZACION1)))),0) AS TOTALINF,   " & _
            "ISNULL (((COM.IMPORTEEXENTA * COM.COTIZACION1)),0)  AS EXENTASINF, " & _
            "ISNULL ((select AVG (com.cotizacion2)  " & _
                  "FROM CONCOMPRAS COM, PROVEEDOR PRO           " & _
                  "WHERE COM.CODEMPRESA = " & EmpCodigo & " And PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & _
                  " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN   (cast(@FechaDesde AS DATETIME)) AND   (cast(@FechaHasta AS DATETIME))),0) AS COTIZACION3 " & _
                  "FROM CONCOMPRAS COM, PROVEEDOR PRO  " & _
                  " WHERE COM.CODEMPRESA = " & EmpCodigo & " And PRO.CODPROVEEDOR = COM.CODPROVEEDOR "

            ' Nulo 1 keeps only vouchers that have an accounting entry (CODASIENTO set), and 2
            ' keeps only those without one. Any other value, such as 0, adds no condition and
            ' keeps both kinds.
            Select Case Nulo
                Case 1 'Conciliados
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2 'Sin Conciliacion
                    sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select


            ' With GeneranNo 0, Filtro_No_Generar 2 keeps ACCION 1 or 2, 3 keeps ACCION 0, and any
            ' other value keeps every voucher. Any non-zero GeneranNo ignores Filtro_No_Generar
            ' and drops only ACCION 1, so ACCION 0, 2 and any other value remain.
            If GeneranNo = 0 Then
                Select Case Filtro_No_Generar
                    Case 2 'Mostrar generados
                        sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                    Case 3 'Mostrar No generados
                        sql = sql & " AND COM.ACCION = 0 "
                End Select
            Else
                sql = sql & " AND COM.ACCION <> 1 "
            End If

            ' The filter applies only when both bounds are non-zero; with either bound at 0, every
            ' cost centre is kept. BETWEEN is inclusive, so 5 and 5 keep centre 5 only, and a
            ' lower bound above the upper keeps nothing.
            If (Desde_Centro_De_Costos <> 0) And (Hasta_Centro_De_Costos <> 0) Then
                sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            ' Same rule as the cost-centre range: both branch bounds must be non-zero, and both
            ' ends are included.
            If (Desde_Sucursal <> 0) And (Hasta_Sucursal <> 0) Then
                sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            ' The date filter and ordering go last so they follow whatever optional conditions
            ' came before. The sort uses the converted datetime, not the dd/mm/yyyy text, because
            ' sorting the text would order by day before month. Vouchers on the same day are
            ' ordered by NUMCOMPROBANTE.
            sql = sql & " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN (cast(@FechaDesde AS DATETIME)) AND (cast(@FechaHasta AS DATETIME)) " & _
            " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "

            ' The command goes on the connection opened above. It must be built after every
            ' optional condition has been added to sql.
            cmd = New SqlClient.SqlCommand(sql, _connection)
            ' CommandTimeout counts seconds, so the query may run for up to 300000 seconds before
            ' the command gives up.
            cmd.CommandTimeout = 300000
            ' A Nothing date becomes an empty string so that the parameter always carries a value.
            ' The server casts the text to DATETIME, so the caller's date text must be in a format
            ' the server's date settings accept.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            ' _reader stays open for the whole loop. It is closed before the header query because
            ' both use the same connection.
            _reader = cmd.ExecuteReader
            skIva10 = 0
            skIva5 = 0
            ' Produces one Detalle row for each voucher returned, in the query's date order.
            While _reader.Read

                ' The row is filled completely and added to Detalle only at the end of the
                ' iteration. If an exception occurs partway through a voucher, that voucher is
                ' left out of the table.
                row = _dataSet.Tables("Detalle").NewRow

                ' Campo3 receives the date text exactly as the query formatted it, while the month
                ' and year columns come from the parsed value below.
                row.Item("Campo1") = _reader.Item("NUMCOMPRA")
                row.Item("Campo2") = _reader.Item("NUMCOMPROBANTE")
                row.Item("Campo3") = _reader.Item("FECCOMPROBANTE")


                ' FECCOMPROBANTE arrives as text, and Option Strict Off converts it to a date
                ' using the current culture. For the month and year columns to match the voucher,
                ' that culture must read dd/mm/yyyy.
                FechaAse = _reader.Item("FECCOMPROBANTE")
                row.Item("Campo4") = _reader.Item("PROVEEDOR")
                ' OrElse stops the string comparison from running on a DBNull value. Because the
                ' query trims RUC, a RUC made only of spaces also arrives empty and gets the
                ' placeholder.
                If IsDBNull(_reader.Item("RUC")) OrElse _reader.Item("RUC") = "" Then
                    row.Item("Campo5") = "XXXXX"
                Else
                    row.Item("Campo5") = _reader.Item("RUC")
                End If


                ' Campo6 gets the full month name in the current culture's language, and Campo7
                ' gets the four-digit year, both from the same parsed date.
                row.Item("Campo6") = Format(FechaAse, "MMMM")
                row.Item("Campo7") = Format(FechaAse, "yyyy")

                ' Both tax columns start at 0. A voucher whose breakdown has no 10% line, no 5%
                ' line, or no lines at all therefore still shows 0 in those columns instead of an
                ' empty value.
                row.Item("Numero2") = 0 'iva 10
                row.Item("Numero7") = 0 'iva 5

                Dim acc As Integer
                ' Val reads the leading number of ACCION. The same value chooses the column split
                ' below and decides the mark in Campo15.
                acc = Val(_reader.Item("ACCION"))
                row.Item("Numero8") = acc

                ' ACCION 2 puts the taxed base in Numero6 and sets Numero1 to 0; every other
                ' ACCION value does the reverse. Both halves then choose among the same currency
                ' cases to fill Numero2 (10% tax), Numero7 (5% tax), Numero3 (exempt) and Numero4
                ' (total).
                If acc = 2 Then

                    ' A non-zero FactorCambio is one fixed divisor for every converted amount, so
                    ' this half never divides by zero. When FactorCambio is 0, the Else part
                    ' divides by each voucher's own rate.
                    If FactorCambio <> 0 Then
                        ' CODMONEDA arrives as 0 when NULL, so a voucher with no currency matches
                        ' only a MonInforme of 0.
                        If MonInforme = _reader.Item("CODMONEDA") Then
                            ' This test is reached only when the voucher currency equals
                            ' MonInforme. It therefore passes only when MonSecundaria, MonInforme
                            ' and the voucher currency are all the same. In that case, amounts are
                            ' multiplied by COTIZACION1 and divided by FactorCambio; otherwise
                            ' they are shown as stored.
                            If MonSecundaria = _reader.Item("codmoneda") Then

                                ' The value divided below is the box's Text as it stands after
                                ' TextoSQL, so whatever TextoSQL leaves in Text is what the column
                                ' receives.
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                ' Example: GRAVADAS 500 at COTIZACION1 7000 gives GRAVADASINF
                                ' 3500000. With FactorCambio 7000, Numero6 then shows 500,
                                ' provided the box text still reads 3500000 after TextoSQL.
                                row.Item("Numero6") = _currencyBox.Text / FactorCambio
                                row.Item("Numero1") = 0
                                skIva5 = 0
                                skIva10 = 0
                                ' A NULL CODIVA means the tax is split by rate using the voucher's
                                ' own tax lines. A set CODIVA sends the whole tax to the 10%
                                ' column in the Else part.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ' Adds one lookup per voucher, keyed by CODCONCOMPRA, with an
                                    ' empty second argument. The loop below reads PORCENTAJEIVA
                                    ' and Impuesto from the returned "Table".
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ' ultimaFila is the last row index, so the loop runs Rows.Count
                                    ' times and not at all on an empty table. Only rates 10 and 5
                                    ' are taken and other rates are ignored. If two rows carry the
                                    ' same rate, the later one overwrites the earlier instead of
                                    ' adding to it.
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        ' porcentajeIva is a String compared with a number. Under Option
                                        ' Strict Off, "10" and "10.00" both match 10, and a
                                        ' non-numeric rate text throws.
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        ' These are two separate Ifs rather than ElseIf, but one
                                        ' rate value cannot equal both 10 and 5, so each tax line
                                        ' feeds at most one column.
                                        If porcentajeIva = 10 Then

                                            ' Each tax line is multiplied by COTIZACION1, like the
                                            ' *INF columns. Here, though, COTIZACION1 has already
                                            ' been turned into 1 when NULL. For a voucher without
                                            ' a rate, this keeps the stored line tax while the
                                            ' *INF base columns read 0.
                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")
                                            _currencyBox.Text = skIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            ' skIva10 keeps the product as computed before
                                            ' TextoSQL, and that value is what enters the total
                                            ' Numero4. The column itself gets the box text divided
                                            ' by FactorCambio.
                                            row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then

                                            ' Same as the 10% case: the line tax times COTIZACION1
                                            ' is kept in skIva5 for the total, and the column gets
                                            ' the box text divided by FactorCambio.
                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                            _currencyBox.Text = skIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero7") = _currencyBox.Text / FactorCambio

                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    ' With CODIVA set, the whole converted tax counts as 10%. It
                                    ' enters the total through skIva10, and the 5% column stays 0.
                                    skIva10 = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)

                                    row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                    row.Item("Numero7") = 0
                                End If

                                ' The exempt amount goes through the box and the same divisor, so
                                ' all four amount columns of the row share one scale.
                                _currencyBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero3") = _currencyBox.Text / FactorCambio

                                _currencyBox.Text = skIva5 + skIva10

                                _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                                _exemptAmountBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                ' The total adds the converted exempt amount, the converted taxed
                                ' base and the per-rate taxes. When CODIVA is NULL, only 10% and
                                ' 5% lines are counted, so tax at any other rate is left out.
                                ' Example: EXENTASINF 0, GRAVADASINF 7000000, skIva10 700000 and
                                ' FactorCambio 7000 give Numero4 = 1100.
                                _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")

                                row.Item("Numero4") = _currencyBox.Text / FactorCambio
                            Else

                                ' Here the report currency matches the voucher but the secondary
                                ' currency does not. Every amount is shown as stored, with no rate
                                ' and no divisor.
                                row.Item("Numero6") = _reader.Item("GRAVADAS")
                                row.Item("Numero1") = 0
                                skIva5 = 0
                                skIva10 = 0
                                ' The same per-rate split as above, but each line's Impuesto is
                                ' used as stored, matching the unconverted base in this branch.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then
                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")
                                            row.Item("Numero2") = skIva10
                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then
                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")
                                            row.Item("Numero7") = skIva5
                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    ' With CODIVA set, the stored tax counts whole as 10%, and
                                    ' skIva10 carries it into the total.
                                    skIva10 = _reader.Item("IMPUESTOS")
                                    row.Item("Numero2") = _reader.Item("IMPUESTOS")
                                    row.Item("Numero7") = 0
                                End If

                                row.Item("Numero3") = _reader.Item("EXENTAS")

                                ' The total is built from stored amounts. As in the converted
                                ' case, only 10% and 5% lines count when CODIVA is NULL.
                                row.Item("Numero4") = skIva5 + skIva10 + _reader.Item("EXENTAS") + _reader.Item("GRAVADAS")
                            End If

                        Else
                            ' The voucher currency differs from MonInforme. Amounts get the same
                            ' treatment as when all three currencies match: multiplied by
                            ' COTIZACION1 and divided by FactorCambio.
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)

                            row.Item("Numero6") = _currencyBox.Text / FactorCambio
                            row.Item("Numero1") = 0
                            skIva5 = 0
                            skIva10 = 0
                            ' Tax split for this branch: the same rate rules, with each line
                            ' converted by COTIZACION1 and divided by FactorCambio.
                            If IsDBNull(_reader("CODIVA")) Then
                                ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim I As Decimal
                                Dim U As Decimal
                                Dim ty As Decimal
                                Dim II As Boolean
                                Dim ultimaFila As Decimal
                                II = False
                                ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= ultimaFila
                                    Dim porcentajeIva As String
                                    porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If porcentajeIva = 10 Then

                                        skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")
                                        _currencyBox.Text = skIva10
                                        _currencyBox.TextoSQL(_currencyBox.Text)

                                        row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                        If IsDBNull(row.Item("Numero7")) Then
                                            row.Item("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeIva = 5 Then

                                        skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                        _currencyBox.Text = skIva5
                                        _currencyBox.TextoSQL(_currencyBox.Text)

                                        row.Item("Numero7") = _currencyBox.Text / FactorCambio

                                        If IsDBNull(row.Item("Numero2")) Then
                                            row.Item("Numero2") = 0
                                        End If

                                    End If
                                    I = I + 1
                                End While

                            Else
                                ' With CODIVA set, the converted tax goes whole to the 10% column
                                ' and enters the total through skIva10.
                                skIva10 = _reader.Item("IMPUESTOSINF")
                                _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                row.Item("Numero7") = 0
                            End If

                            _currencyBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)

                            row.Item("Numero3") = _currencyBox.Text / FactorCambio

                            _currencyBox.Text = skIva5 + skIva10

                            _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                            _exemptAmountBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                            ' The total for this branch comes from the converted parts and is
                            ' divided by FactorCambio, as in the matching-currency case.
                            _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")

                            row.Item("Numero4") = _currencyBox.Text / FactorCambio
                        End If
                    Else
                        ' There is no fixed factor here, so the divisor is the voucher's
                        ' COTIZACION2. The query turns a NULL COTIZACION2 into 0, and 0 falls back
                        ' to the range-wide average COTIZACION3. Example: a NULL COTIZACION2 with
                        ' an average of 6900 over the range makes 6900 the divisor.
                        tempCotizacion2 = _reader.Item("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader.Item("cotizacion3")
                        End If
                        ' The voucher is already in the report currency, so stored amounts are
                        ' used and no rate is applied.
                        If MonInforme = _reader.Item("CODMONEDA") Then
                            row.Item("Numero6") = _reader.Item("GRAVADAS")
                            row.Item("Numero1") = 0
                            skIva5 = 0
                            skIva10 = 0
                            ' The per-rate split uses stored line tax, with no conversion, like
                            ' the base amounts of this branch.
                            If IsDBNull(_reader("CODIVA")) Then
                                ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim I As Decimal
                                Dim U As Decimal
                                Dim ty As Decimal
                                Dim II As Boolean
                                Dim ultimaFila As Decimal
                                II = False
                                ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= ultimaFila
                                    Dim porcentajeIva As String
                                    porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If porcentajeIva = 10 Then
                                        skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")

                                        row.Item("Numero2") = skIva10
                                        If IsDBNull(row.Item("Numero7")) Then
                                            row.Item("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeIva = 5 Then
                                        skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")
                                        row.Item("Numero7") = skIva5
                                        If IsDBNull(row.Item("Numero2")) Then
                                            row.Item("Numero2") = 0
                                        End If

                                    End If
                                    I = I + 1
                                End While

                            Else
                                skIva10 = _reader.Item("IMPUESTOS")
                                row.Item("Numero2") = _reader.Item("IMPUESTOS")
                                row.Item("Numero7") = 0
                            End If

                            ' Exempt and total columns use stored amounts. The total counts only
                            ' the 10% and 5% taxes gathered above, plus exempt and base.
                            row.Item("Numero3") = _reader.Item("EXENTAS")

                            row.Item("Numero4") = skIva5 + skIva10 + _reader.Item("EXENTAS") + _reader.Item("GRAVADAS")
                        Else

                            ' The voucher is in the secondary currency. Amounts are multiplied by
                            ' COTIZACION1 and shown without any division. Example: GRAVADAS 100 at
                            ' COTIZACION1 7000 shows 700000, provided TextoSQL leaves the text as
                            ' that number.
                            If MonSecundaria = _reader.Item("CODMONEDA") Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero6") = _currencyBox.Text
                                row.Item("Numero1") = 0
                                skIva5 = 0
                                skIva10 = 0
                                ' Tax lines are multiplied by COTIZACION1 and written without
                                ' division, matching the base in this branch.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then
                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                            _currencyBox.Text = skIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero2") = _currencyBox.Text
                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then
                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")


                                            _currencyBox.Text = skIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero7") = _currencyBox.Text
                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    ' With CODIVA set, the converted tax goes whole to the 10%
                                    ' column, undivided.
                                    skIva10 = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)

                                    row.Item("Numero2") = _currencyBox.Text
                                    row.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero3") = _currencyBox.Text

                                _currencyBox.Text = skIva5 + skIva10

                                _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                                _exemptAmountBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                ' The total is the sum of the converted parts, stored without
                                ' division.
                                _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")

                                row.Item("Numero4") = _currencyBox.Text

                            Else

                                ' The voucher is in any other currency. Amounts are multiplied by
                                ' COTIZACION1 and then divided by tempCotizacion2. Example:
                                ' GRAVADAS 1000, COTIZACION1 7000 and COTIZACION2 7 give 7000000 /
                                ' 7 = 1000000 in Numero6.
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero6") = _currencyBox.Text / tempCotizacion2
                                row.Item("Numero1") = 0
                                skIva5 = 0
                                skIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    ' Each tax line is converted by COTIZACION1 and divided by the
                                    ' voucher's rate, the same divisor as the base.
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then

                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")
                                            _currencyBox.Text = skIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero2") = _currencyBox.Text / tempCotizacion2

                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then

                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                            _currencyBox.Text = skIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero7") = _currencyBox.Text / tempCotizacion2

                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    ' With CODIVA set, the converted tax goes whole to the 10%
                                    ' column, divided by the voucher's rate.
                                    skIva10 = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)

                                    row.Item("Numero2") = _currencyBox.Text / tempCotizacion2

                                    row.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero3") = _currencyBox.Text / tempCotizacion2

                                _currencyBox.Text = skIva5 + skIva10

                                _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                                _exemptAmountBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                ' The total follows the same rule as the other converted branches
                                ' but is divided by the voucher's rate instead of FactorCambio.
                                _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")

                                row.Item("Numero4") = _currencyBox.Text / tempCotizacion2
                            End If
                        End If
                    End If

                Else


                    ' Vouchers with any ACCION other than 2 follow the same currency cases, with
                    ' the taxed base in Numero1 instead of Numero6.
                    If FactorCambio <> 0 Then
                        If MonInforme = _reader.Item("CODMONEDA") Then
                            ' This compares the two parameters instead of the voucher. Because the
                            ' enclosing test already tied MonInforme to the voucher currency, it
                            ' selects the same vouchers as the MonSecundaria test in the ACCION 2
                            ' half.
                            If MonSecundaria = MonInforme Then

                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                ' Example: GRAVADASINF 3500000 with FactorCambio 7000 puts 3500 in
                                ' Numero1, and Numero6 stays 0 for this ACCION.
                                row.Item("Numero1") = _currencyBox.Text / FactorCambio
                                row.Item("Numero6") = 0
                                skIva5 = 0
                                skIva10 = 0
                                ' The same converted per-rate split as the ACCION 2 half, divided
                                ' by FactorCambio.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then

                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")
                                            _currencyBox.Text = skIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then

                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                            _currencyBox.Text = skIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero7") = _currencyBox.Text / FactorCambio

                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    skIva10 = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)

                                    row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                    row.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero3") = _currencyBox.Text / FactorCambio

                                _currencyBox.Text = skIva5 + skIva10

                                _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                                _exemptAmountBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                ' The total is the sum of the converted parts divided by
                                ' FactorCambio, counting only the 10% and 5% lines when CODIVA is
                                ' NULL.
                                _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")

                                row.Item("Numero4") = _currencyBox.Text / FactorCambio
                            Else

                                ' Stored amounts, as in the ACCION 2 counterpart of this case.
                                row.Item("Numero1") = _reader.Item("GRAVADAS")
                                row.Item("Numero6") = 0
                                skIva5 = 0
                                skIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then
                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")
                                            row.Item("Numero2") = skIva10
                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then
                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")
                                            row.Item("Numero7") = skIva5
                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    row.Item("Numero2") = _reader.Item("IMPUESTOS")
                                    row.Item("Numero7") = 0
                                End If

                                row.Item("Numero3") = _reader.Item("EXENTAS")

                                ' Unlike the ACCION 2 counterpart, this total takes IMPUESTOS
                                ' whole instead of the 10% and 5% sums. With CODIVA NULL, tax at
                                ' another rate is therefore still counted here.
                                row.Item("Numero4") = _reader.Item("IMPUESTOS") + _reader.Item("EXENTAS") + _reader.Item("GRAVADAS")

                            End If
                        Else
                            ' The voucher currency differs from MonInforme, so amounts are
                            ' converted and divided by FactorCambio.
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)

                            row.Item("Numero1") = _currencyBox.Text / FactorCambio
                            row.Item("Numero6") = 0
                            skIva5 = 0
                            skIva10 = 0
                            ' Same converted per-rate split, divided by FactorCambio.
                            If IsDBNull(_reader("CODIVA")) Then
                                ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim I As Decimal
                                Dim U As Decimal
                                Dim ty As Decimal
                                Dim II As Boolean
                                Dim ultimaFila As Decimal
                                II = False
                                ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= ultimaFila
                                    Dim porcentajeIva As String
                                    porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If porcentajeIva = 10 Then

                                        skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")
                                        _currencyBox.Text = skIva10
                                        _currencyBox.TextoSQL(_currencyBox.Text)

                                        row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                        If IsDBNull(row.Item("Numero7")) Then
                                            row.Item("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeIva = 5 Then

                                        skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                        _currencyBox.Text = skIva5
                                        _currencyBox.TextoSQL(_currencyBox.Text)

                                        row.Item("Numero7") = _currencyBox.Text / FactorCambio

                                        If IsDBNull(row.Item("Numero2")) Then
                                            row.Item("Numero2") = 0
                                        End If

                                    End If
                                    I = I + 1
                                End While

                            Else
                                skIva10 = _reader.Item("IMPUESTOSINF")
                                _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero2") = _currencyBox.Text / FactorCambio

                                row.Item("Numero7") = 0
                            End If

                            _currencyBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)

                            row.Item("Numero3") = _currencyBox.Text / FactorCambio

                            _currencyBox.Text = skIva5 + skIva10

                            _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                            _exemptAmountBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                            ' The total is built the same way as in the branch where all
                            ' currencies match.
                            _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")

                            row.Item("Numero4") = _currencyBox.Text / FactorCambio
                        End If
                    Else
                        tempCODMONEDA = _reader.Item("CODMONEDA")
                        ' The divisor is chosen as in the ACCION 2 half: COTIZACION2, or the range
                        ' average COTIZACION3 when COTIZACION2 is 0.
                        tempCotizacion2 = _reader.Item("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader.Item("cotizacion3")
                        End If
                        ' The voucher is in the report currency, so stored amounts are used
                        ' without conversion.
                        If MonInforme = _reader.Item("CODMONEDA") Then
                            row.Item("Numero1") = _reader.Item("GRAVADAS")
                            row.Item("Numero6") = 0
                            skIva5 = 0
                            skIva10 = 0
                            ' The per-rate split uses stored line tax, unconverted.
                            If IsDBNull(_reader("CODIVA")) Then
                                ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim I As Decimal
                                Dim U As Decimal
                                Dim ty As Decimal
                                Dim II As Boolean
                                Dim ultimaFila As Decimal
                                II = False
                                ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= ultimaFila
                                    Dim porcentajeIva As String
                                    porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If porcentajeIva = 10 Then

                                        skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")

                                        row.Item("Numero2") = skIva10
                                        If IsDBNull(row.Item("Numero7")) Then
                                            row.Item("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeIva = 5 Then
                                        skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto")
                                        row.Item("Numero7") = skIva5
                                        If IsDBNull(row.Item("Numero2")) Then
                                            row.Item("Numero2") = 0
                                        End If

                                    End If
                                    I = I + 1
                                End While

                            Else
                                skIva10 = _reader.Item("IMPUESTOS")
                                row.Item("Numero2") = _reader.Item("IMPUESTOS")
                                row.Item("Numero7") = 0
                            End If

                            row.Item("Numero3") = _reader.Item("EXENTAS")

                            ' The total is the sum of stored base, exempt and the 10% and 5% taxes
                            ' gathered above.
                            row.Item("Numero4") = skIva5 + skIva10 + _reader.Item("EXENTAS") + _reader.Item("GRAVADAS")
                        Else

                            ' The voucher is in the secondary currency. Amounts are multiplied by
                            ' COTIZACION1 and not divided.
                            If MonSecundaria = _reader.Item("CODMONEDA") Then

                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero1") = _currencyBox.Text
                                row.Item("Numero6") = 0
                                skIva5 = 0
                                skIva10 = 0
                                ' Tax lines are multiplied by COTIZACION1 and stored undivided.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then
                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                            _currencyBox.Text = skIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero2") = _currencyBox.Text
                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then
                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")


                                            _currencyBox.Text = skIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero7") = _currencyBox.Text
                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    skIva10 = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)

                                    row.Item("Numero2") = _currencyBox.Text
                                    row.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero3") = _currencyBox.Text

                                _currencyBox.Text = skIva5 + skIva10

                                _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                                _exemptAmountBox.Text = _reader.Item("EXENTASINF")

                                _taxedAmountBox.Text = Val(_taxedAmountBox.Text)
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                ' Here the total passes through TextoSQL before it is stored,
                                ' which the ACCION 2 counterpart does not do. Numero4 therefore
                                ' receives the box text as TextoSQL leaves it.
                                _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero4") = _currencyBox.Text

                            Else
                                ' The voucher is in any other currency. Amounts are multiplied by
                                ' COTIZACION1 and divided by the voucher's rate.
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader.Item("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero1") = _currencyBox.Text / tempCotizacion2
                                row.Item("Numero6") = 0
                                skIva5 = 0
                                skIva10 = 0
                                ' Tax lines are converted by COTIZACION1 and divided by
                                ' tempCotizacion2, like the base.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ivaDataSet = cls.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim I As Decimal
                                    Dim U As Decimal
                                    Dim ty As Decimal
                                    Dim II As Boolean
                                    Dim ultimaFila As Decimal
                                    II = False
                                    ultimaFila = ivaDataSet.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= ultimaFila
                                        Dim porcentajeIva As String
                                        porcentajeIva = ivaDataSet.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If porcentajeIva = 10 Then

                                            skIva10 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")
                                            _currencyBox.Text = skIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero2") = _currencyBox.Text / tempCotizacion2

                                            If IsDBNull(row.Item("Numero7")) Then
                                                row.Item("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeIva = 5 Then

                                            skIva5 = ivaDataSet.Tables("Table").Rows(I).Item("Impuesto") * _reader.Item("COTIZACION1")

                                            _currencyBox.Text = skIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)

                                            row.Item("Numero7") = _currencyBox.Text / tempCotizacion2

                                            If IsDBNull(row.Item("Numero2")) Then
                                                row.Item("Numero2") = 0
                                            End If

                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    ' With CODIVA set, the converted tax goes whole to the 10%
                                    ' column, divided by the voucher's rate.
                                    skIva10 = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)

                                    row.Item("Numero2") = _currencyBox.Text / tempCotizacion2

                                    row.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader.Item("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                row.Item("Numero3") = _currencyBox.Text / tempCotizacion2

                                _currencyBox.Text = skIva5 + skIva10

                                _taxedAmountBox.Text = _reader.Item("GRAVADASINF")
                                _exemptAmountBox.Text = _reader.Item("EXENTASINF")

                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                _currencyBox.Text = _reader.Item("EXENTASINF") + skIva5 + skIva10 + _reader.Item("GRAVADASINF")
                                ' This runs only in this branch. When neither rate produced an
                                ' amount, the 10% column ends at 0.
                                If (skIva5 + skIva10) = 0 Then row.Item("Numero2") = 0
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                ' The total is read from the box after TextoSQL and divided by the
                                ' same voucher rate as every other amount in this branch.
                                row.Item("Numero4") = _currencyBox.Text / tempCotizacion2
                            End If
                        End If
                    End If
                End If


                'Marcamos filas No generadas con un *
                If acc = 1 Or acc = 2 Then
                    ' Only ACCION 1 and 2 receive the mark, and only when the caller asks for it.
                    ' ACCION 0 and any other value never get it.
                    If Mostrar_Marca_No_Generar = True Then
                        row.Item("Campo15") = "*"
                    End If
                End If

                ' Two-digit month text of the voucher date, taken from the same culture-parsed
                ' date as Campo6 and Campo7.
                row.Item("Numero5") = Format(FechaAse, "MM")

                'siempre se muestra 1
                row.Item("Campo20") = 1

                ' The row is added only here, after every column has been set.
                _dataSet.Tables("Detalle").Rows.Add(row)
            End While

            'llenamos la tabla de cabecera
            'Preparamos la sentencia SQL para rellenar el DataSet
            'con los datos de la cabecera del informe
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            row = _dataSet.Tables("Cabecera").NewRow
            'Cerramos el DataReader
            _reader.Close()


            ' The detail reader was closed just above because a SqlClient connection allows only
            ' one open reader by default.
            sql = ""
            ' The join needs a conparametro row for the company. With none, the read loop never
            ' runs, and Campo1, Campo2 and Numero15 stay unset.
            sql = " " & _
                  " SELECT " & _
                  "						                                     RTRIM(isnull(e.nomfantasia, 	 '')) 	    AS NOMFANTASIA, " & _
                  "	         RTRIM(isnull(e.nomcontribuyente, 	 '')) 		AS NOMCONTRIBUYENTE, " & _
                  "	         RTRIM(isnull(e.ruccontribuyente,	 '')) 		AS RUCCONTRIBUYENTE, " & _
                  "	         RTRIM(isnull(e.nomrepresentante, 	 '')) 		AS NOMREPRESENTANTE, " & _
                  "	         RTRIM(isnull(e.rucrepresentante, 	 ''))		AS RUCREPRESENTANTE, " & _
                  "	         RTRIM(isnull(c.nomcontador, 	 '')) 		AS NOMCONTADOR,  " & _
                  "   	     RTRIM(isnull(c.ruccontador, 	 '')) 		AS RUCONTADOR,   " & _
                  "   	     RTRIM(isnull(c.formularionro, 	 '')) 		AS FORMULARIONRO, " & _
                  "	         RTRIM(isnull(c.nroorden2, 		 ''))   	AS NROORDEN," & _
                  "		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		     " & _
                  "	         RTRIM(isnull(c.fin,		     ''))    	AS FIN  			 " & _
                  "	         FROM empresa e, conparametro c                  	 			 " & _
                  "	         WHERE e.codempresa =  c.codempresa           	 			 " & _
                  "	         AND e.codempresa = " & EmpCodigo & "			" & _
                  "			"
            ' Errors in the header query are caught and dropped by these nested Try blocks. The
            ' report is then still returned, with a header row that carries Numero10.
            Try
                cmd = New SqlClient.SqlCommand(sql, _connection)
                cmd.CommandTimeout = 300000
                _reader = cmd.ExecuteReader
                Try
                    ' If the company has several conparametro rows, each pass overwrites the same
                    ' fields, so the last row wins.
                    While _reader.Read
                        row.Item("Campo1") = _reader("NOMCONTRIBUYENTE")
                        row.Item("Campo2") = _reader("RUCCONTRIBUYENTE")
                        ' Val reads only the leading number. An empty or non-numeric title size
                        ' therefore becomes 14, and "16pt" becomes 16.
                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                        row.Item("Numero15") = Val(Tamano_Titulo)
                    End While
                    _reader.Close()
                Catch
                End Try
            Catch
            End Try
            ' The flag is inverted: Numero10 is 1 when the header is to be hidden and 0 when it is
            ' shown.
            If MostrarCabecera = False Then
                row.Item("Numero10") = 1
            Else
                row.Item("Numero10") = 0
            End If

            ' The connection is closed before Cabecera gets its row, since adding a row to the
            ' DataSet needs no connection.
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            _dataSet.Tables("Cabecera").Rows.Add(row)

        Catch ex As Exception
            ' A message box shows the full exception, and then the reader and connection are
            ' closed if they are still open. Nothing is rethrown, so the method still returns
            ' _dataSet with whatever Detalle rows were added before the failure.
            MsgBox(ex.ToString)
            If _reader IsNot Nothing AndAlso Not _reader.IsClosed Then _reader.Close()
            If _connection IsNot Nothing AndAlso _connection.State <> System.Data.ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If

        End Try

        ' The returned object is the class-level field itself, which the next call disposes and
        ' replaces.
        Return _dataSet
    End Function


End Class
