' Builds a sales book report as a DataSet. InfLibroVentasMIMC loads the report's table layout from
' an XML file into the shared _dataSet. It then reads one company's sales and customers for a date
' range and writes one Detalle row per sale, followed by a single Cabecera row with the company
' name, tax number and title settings. Each sale's amounts are put into the report currency chosen
' by MonInforme, converted either by one FactorCambio for all sales or by the sale's own rate, and
' split into 10 and 5 percent VAT from the sale's VAT lines when it has them. The method works
' through the class-level _dataSet, _connection, _connectionManager, _reader, cmd and sql fields
' and three currency text boxes, so two calls on one instance must not overlap.
Partial Public Class Informes


    ''' <summary>
    ''' Direccion is the XML file whose Detalle and Cabecera tables receive the rows. EmpCodigo
    ''' limits both queries to one company, and Fecha_Desde and Fecha_Hasta bound the sale dates.
    ''' Nulo, Filtro_No_Generar and the cost-center and branch ranges add optional filters, while
    ''' MostrarCabecera and Tamano_Titulo only set fields of the header row. A FactorCambio of 0
    ''' means each sale uses its own COTIZACION2. MonInforme and MonSecundaria are currency codes
    ''' compared with the sale's CODMONEDA, and candecimales is the rounding precision used for the
    ''' converted amounts.
    ''' </summary>
    Function InfLibroVentasMIMC(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Fecha_Desde As String, ByVal Fecha_Hasta As String, _
                                    ByVal Nulo As Integer, ByVal MostrarCabecera As Boolean, ByVal Filtro_No_Generar As Integer, _
                                    ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, _
                                    ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, _
                                    ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, candecimales As Integer, _
                                    Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' Libro_Venta supplies the VAT-line breakdown of a sale through
        ' DsRecorrerDescripcionMIVAMC, whose table "Table" is read for PORCENTAJEIVA, IMPORTE and
        ' COHEFICIENTE. dsRecorrerImpuesto is replaced by that call for each sale without a
        ' CODIVA, so its contents do not carry over from one sale to the next.
        Dim Libro_Venta As New SentLibroVentasMultiCuentas.LibroVentasMC
        Dim funcion As New Funcion.Funcion
        Dim dsRecorrerImpuesto As DataSet
        Try
            dsRecorrerImpuesto = New DataSet
        Catch ex As Exception

        End Try


        Dim i As Long


        ' These steps run before the Try, so an unreadable Direccion file or a failed Abrir is
        ' thrown to the caller instead of being shown in a message box. Dispose is called on the
        ' DataSet left by the previous call, which is the same object that call returned. ReadXml
        ' must yield tables named Detalle and Cabecera with the Campo and Numero columns used
        ' below.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        _connectionManager = New BD.ABD
        _connection = _connectionManager.Abrir()

        ' These per-sale working totals are declared outside the loop. Each VAT-line path resets
        ' them to 0 before summing, and the path without lines assigns TotalGravadas directly, so
        ' no value passes from one sale to the next through them. TotalGravadas ends as the taxed
        ' base that feeds Numero1 or Numero4.
        Dim TotalGravadas As Decimal = 0
        Dim TotalInsertado As Decimal = 0
        Dim TotalInsertadoImpuesto As Decimal = 0

        ' The three boxes act as conversion helpers for every sale, so their decimal count is set
        ' once here from candecimales, before any amount passes through them.
        _currencyBox.TxtMonedaDecimales = candecimales
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales

        Dim dr As DataRow

        Try


            sql = ""
            ' COTIZACION1 falls back to 1, so the *INF columns equal the stored amounts when a
            ' sale has no rate. The *INF columns come back as text from STR in 15-character
            ' fields. They carry three decimals, except EXENTASINF, which is rounded to whole
            ' units. A value wider than 15 characters comes back as asterisks. Example:
            ' IMPORTEBASEIMPO 100.5 with COTIZACION1 7000 gives GRAVADASINF "     703500.000".
            ' COTIZACION3 is the average COTIZACION2 of all the company's sales in
            ' the date range. It ignores the Nulo, ACCION, cost center and branch filters added
            ' below. AVG skips nulls, and ISNULL turns an empty set into 0.
            ' A sale with VAT lines (MAGICIVA), as every sales book writes them, is read by its lines
            ' as one without CODIVA; CODIVA is kept only for a sale without lines.
            sql = " SELECT COM.NUMCOMPROBANTE, ISNULL(COM.COTIZACION1,1) AS COTIZACION1, " & _
                   " ISNULL (COM.COTIZACION2,0) AS COTIZACION2, COM.ANULADO, " & _
                   " ISNULL (COM.CODMONEDA,0) AS CODMONEDA, CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONVENTAS, " & _
                   " CASE WHEN EXISTS (SELECT 1 FROM MAGICIVA M WHERE M.CODCONVENTAS = COM.CODCONVENTAS) THEN NULL ELSE COM.CODIVA END AS CODIVA, COM.NUMVENTA, " & _
                   " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS CLIENTE, PRO.RUC, " & _
                   " COM.IMPORTEBASEIMPO AS GRAVADAS, COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEEXENTA  AS EXENTAS, " & _
                   " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, COM.ACCION , " & _
                   " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF, " & _
                   " ISNULL(STR((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " & _
                   " ISNULL (STR ((((COM.COTIZACION1 * COM.IMPORTEBASEIMPO) + (COM.COTIZACION1 * COM.IMPORTEIVA) + " & _
                   "(COM.IMPORTEEXENTA * COM.COTIZACION1))),15,3),0) AS TOTALINF, " & _
                   " ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0) " & _
                   " AS EXENTASINF, " & _
                   " ISNULL ((SELECT AVG (COM.COTIZACION2) " & _
                   " FROM CONVENTAS COM, CLIENTES PRO " & _
                   " WHERE COM.CODEMPRESA = " & EmpCodigo & " " & _
                   " AND PRO.CODCLIENTE = COM.CODCLIENTE " & _
                   " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                   " (CAST(@FechaDesde AS DATETIME)) AND " & _
                   " (CAST(@FechaHasta AS DATETIME))),0) AS COTIZACION3 " & _
                   " FROM CONVENTAS COM, CLIENTES PRO " & _
                   " WHERE COM.CODEMPRESA = " & EmpCodigo & " " & _
                   " AND PRO.CODCLIENTE = COM.CODCLIENTE "

            ' A Nulo of 1 keeps only sales that have a CODASIENTO and 2 keeps only those without
            ' one. Any other value leaves CODASIENTO unfiltered.
            Select Case Nulo
                Case Is = 1
                    sql = sql + " AND COM.CODASIENTO IS NOT NULL "
                Case Is = 2
                    sql = sql + " AND COM.CODASIENTO IS NULL "
            End Select

            '' Filtro NO_GENERAR_LIBRO_VENTAS 3: Mostrar Solo los NO_GENERAR 
            '' 2: No mostrar los NO_GENERAR 
            Select Case Filtro_No_Generar
                ' Values other than 2 and 3 leave ACCION unfiltered. The ACCION kept here also
                ' decides, row by row, which branch fills the amounts and whether Campo15 gets its
                ' marker.
                Case Is = 2
                    sql = sql + " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case Is = 3
                    sql = sql + " AND COM.ACCION = 0 "
            End Select
            ' The range applies only when both bounds are nonzero, so a 0 in either one, such as 5
            ' to 0, drops the cost-center filter entirely. BETWEEN includes both ends, so 5 to 8
            ' keeps centers 5, 6, 7 and 8.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & " AND COM.CODCENTRO between " & _
                Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If
            ' The branch range follows the same rule as the cost-center range: both bounds must be
            ' nonzero, and both ends are included.
            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & " AND COM.CODSUCURSAL between " & _
                Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If


            ' The date filter and ORDER BY must stay last because ORDER BY closes the statement,
            ' so any new filter has to be appended before this line. Rows come back by date and
            ' then by NUMCOMPROBANTE, and the Detalle rows are added in that order.
            sql = sql & " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                   "(CAST(@FechaDesde AS DATETIME)) AND " & _
                   "(CAST(@FechaHasta AS DATETIME)) " & _
                   " ORDER BY CONVERT(DATETIME, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "

            ' @FechaDesde and @FechaHasta each appear twice in the text, once in the COTIZACION3
            ' subquery and once in the outer filter. The one pair of parameters added below serves
            ' both places.
            cmd = New SqlClient.SqlCommand(sql, _connection)
            ' A Nothing date is sent as an empty string rather than as a null. The values are
            ' strings that the server casts to DATETIME, so how they are read follows the
            ' session's date settings unless they use an unambiguous form such as yyyymmdd.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            ' CommandTimeout is in seconds, so 60000 lets the query run for more than sixteen
            ' hours before the client stops waiting.
            cmd.CommandTimeout = 60000
            _reader = cmd.ExecuteReader

            Dim acu_iva10 As Decimal = 0
            Dim acu_iva05 As Decimal = 0

            ' Each sale becomes one Detalle row. Campo1 to Campo7 hold the sale number, document
            ' number, date text, customer, RUC, month name and year. Numero1 or Numero6 hold the
            ' taxed base and Numero2 the 10 percent tax, or the whole header tax when the sale has
            ' no VAT lines. Numero7 holds the 5 percent tax, Numero3 the exempt amount and Numero4
            ' the total.
            While _reader.Read

                dr = _dataSet.Tables("Detalle").NewRow
                dr("Campo1") = _reader("NUMVENTA")
                dr("Campo2") = _reader("NUMCOMPROBANTE")
                dr("Campo3") = _reader("FECCOMPROBANTE")

                Dim fecha As DateTime
                ' FECCOMPROBANTE arrives as dd/mm/yyyy text from CONVERT style 103, and CDate
                ' parses it with the current culture's date order. The month name in Campo6 is
                ' also written in the current culture's language.
                fecha = CDate(_reader("FECCOMPROBANTE"))
                dr("Campo4") = _reader("CLIENTE")
                dr("Campo5") = _reader("RUC")
                dr("Campo6") = Format(fecha, "MMMM")
                dr("Campo7") = Format(fecha, "yyyy")

                Dim accion As Integer
                ' Val turns ACCION into a number. An ACCION of 2 takes the first branch, which
                ' reports the taxed base in Numero6 and leaves Numero1 at 0. Every other value
                ' takes the Else branch, which reports the base in Numero1 and leaves Numero6 at
                ' 0. Inside each branch, the currency case decides whether amounts are divided by
                ' FactorCambio, divided by the sale's rate, or copied unchanged.
                accion = Val(_reader("ACCION"))
                If accion = 2 Then
                    ' A nonzero FactorCambio is one rate that divides the converted amounts of
                    ' every sale in the report. With 0, each sale is converted by its own rate in
                    ' the Else part of this test.
                    If FactorCambio <> 0 Then
                        ' The first currency test asks whether the sale's CODMONEDA equals
                        ' MonInforme, the report currency.
                        If MonInforme = _reader("CODMONEDA") Then
                            ' Here the sale is already in the report currency, and that currency
                            ' is MonSecundaria. Its amounts come from the *INF columns, which are
                            ' the stored amounts times COTIZACION1, and are divided by
                            ' FactorCambio.
                            If MonSecundaria = _reader("CODMONEDA") Then
                                'Origen en Moneda Secundaria y Destino en Moneda Secundaria
                                'Mostrar solo la cabecera y los Detalles
                                _currencyBox.Text = 0
                                ' GRAVADASINF is STR text with leading spaces. It goes through the
                                ' box and TextoSQL, and CDbl reads it back. For example, "
                                ' 703500.000" with a FactorCambio of 7000 gives a Numero6 of
                                ' 100.5. Unlike the other columns in this branch, Numero6 is not
                                ' rounded to candecimales.
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero6") = (CDbl(_currencyBox.Text) / FactorCambio)
                                dr("Numero1") = 0
                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                ' A null CODIVA sends the sale through its VAT lines; the query
                                ' forces that null when the sale has MAGICIVA lines. Otherwise the
                                ' header amounts are used. The same test and the same resets recur
                                ' in every branch below.
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False

                                    ' A sale for which no lines come back gets 0 in both tax
                                    ' columns and keeps TotalGravadas at 0.
                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            imp_ing_grav = 0
                                            Dim porcentaje_texto As String
                                            ' PORCENTAJEIVA is read both as text and as a Decimal.
                                            ' The text is compared as a number, so 10 and 10.00
                                            ' both match. Only rows at exactly 10 or 5 fill a tax
                                            ' column.
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                ' The line's base is its IMPORTE times COTIZACION1,
                                                ' divided by COHEFICIENTE, and the tax is that base
                                                ' times the percentage. For example, an IMPORTE of
                                                ' 110 with COTIZACION1 1 and COHEFICIENTE 1.1 gives
                                                ' a base of 100 and a grav10 of 10. Math.Round uses
                                                ' banker's rounding by default, so 2.5 rounds to 2
                                                ' at zero decimals. grav10 holds the figure from the
                                                ' most recent 10 percent line.
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav10, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                                ' Numero7 is set to 0 only if no 5 percent line has
                                                ' filled it yet. A sale with a single rate therefore
                                                ' shows 0 in the other column, and a later 5 percent
                                                ' line still overwrites that 0. The 5 percent case
                                                ' mirrors this for Numero2.
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If
                                            End If
                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav05, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If
                                            End If
                                            ' Each line's base is added into TotalGravadas after
                                            ' both rate checks. For example, lines with bases 100
                                            ' and 40 leave TotalGravadas at 140.
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto
                                        Next k
                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    ' Without VAT lines, the whole header tax divided by
                                    ' FactorCambio goes into Numero2 and Numero7 is 0.
                                    ' TotalGravadas takes the STR text of GRAVADASINF through
                                    ' implicit conversion to Decimal, so it holds the converted
                                    ' base before any division.
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                    TotalGravadas = _reader("GRAVADASINF")
                                    dr("Numero7") = 0
                                End If

                                'TOTAL IVA
                                _currencyBox.Text = _reader("EXENTASINF")
                                ' Numero3 is EXENTASINF divided by FactorCambio. For example, an
                                ' EXENTASINF of 350000 with a FactorCambio of 7000 gives 50.
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                ' The total is built as text: the tax, base and exempt amounts go
                                ' into the three boxes, and Val adds them back up. Val reads a
                                ' period as the decimal point whatever the culture, and it ignores
                                ' leading spaces. For example, a grav10 of 10, TotalGravadas of
                                ' 100 and EXENTASINF of 50 give 160 before the division by
                                ' FactorCambio.
                                _currencyBox.Text = (grav05 + grav10)
                                _taxedAmountBox.Text = TotalGravadas
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            Else


                                ' The sale is in the report currency but not in MonSecundaria. Its
                                ' header amounts are copied as stored with no division, while the
                                ' VAT-line figures below are computed from IMPORTE times
                                ' COTIZACION1.
                                dr("Numero6") = _reader("GRAVADAS")
                                dr("Numero1") = 0
                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False


                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                ' In this branch the tax goes into Numero2 as
                                                ' computed, with no division by FactorCambio.
                                                dr("Numero2") = Math.Round(grav10, candecimales)
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If

                                            End If


                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                dr("Numero7") = Math.Round(grav05, candecimales)
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If

                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                        Next k

                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    ' The header amounts are copied unchanged: all the tax goes
                                    ' into Numero2 and the stored base into TotalGravadas.
                                    dr("Numero2") = _reader("IMPUESTOS")
                                    TotalGravadas = _reader("GRAVADAS")
                                    dr("Numero7") = 0
                                End If

                                'TOTAL IVA
                                dr("Numero3") = _reader("EXENTAS")
                                ' The total is summed directly as numbers in the stored currency,
                                ' without going through the text boxes.
                                dr("Numero4") = (grav05 + grav10) + _reader("EXENTAS") + TotalGravadas
                            End If
                        Else

                            'Mostrar solo la cabecera y los Detalles
                            _currencyBox.Text = 0
                            ' The sale's currency differs from MonInforme. Its *INF amounts are
                            ' divided by FactorCambio as in the MonSecundaria case above, but here
                            ' Numero6 is rounded. For example, a GRAVADASINF of 703500 with a
                            ' FactorCambio of 7000 gives 100.5.
                            _currencyBox.Text = _reader("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero6") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            dr("Numero1") = 0
                            Dim grav10 As Decimal = 0
                            Dim grav05 As Decimal = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim i_grav As Decimal = 0
                                Dim Impuesto As Decimal = 0
                                Dim porcentaje_iva As Decimal = 0
                                Dim imp_ing_grav As Decimal = 0
                                TotalGravadas = 0
                                TotalInsertado = 0
                                TotalInsertadoImpuesto = 0
                                Dim Desglose As Boolean = False

                                If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                    For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                        Dim porcentaje_texto As String
                                        porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                        Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                        porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        If CDbl(porcentaje_texto) = 10 Then
                                            grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                            _currencyBox.Text = Math.Round(grav10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If CDbl(porcentaje_texto) = 5 Then
                                            grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                            _currencyBox.Text = Math.Round(grav05, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        TotalGravadas = TotalGravadas + TotalInsertadoImpuesto
                                    Next k
                                Else
                                    dr("Numero2") = 0
                                    dr("Numero7") = 0
                                End If

                            Else
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                TotalGravadas = _reader("GRAVADASINF")
                                dr("Numero7") = 0

                            End If

                            'TOTAL IVA
                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            _currencyBox.Text = (grav05 + grav10)
                            _taxedAmountBox.Text = TotalGravadas
                            _exemptAmountBox.Text = _reader("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)


                        End If

                    Else

                        ' With no FactorCambio, each sale is converted by its own COTIZACION2. A
                        ' sale with 0 falls back to COTIZACION3, the period average.
                        Dim tempCotizacion2 As Decimal
                        tempCotizacion2 = _reader("COTIZACION2")


                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If

                        ' The sale is already in the report currency, so no amount is divided by a
                        ' rate. The header amounts are copied as stored, while the VAT-line tax
                        ' still comes from IMPORTE times COTIZACION1.
                        If MonInforme = _reader("CODMONEDA") Then
                            ''Mostrar solo la cabecera y los Detalles
                            ''NO SE DIVIDE POR LA COTIZACION
                            dr("Numero6") = _reader("GRAVADAS")
                            dr("Numero1") = 0
                            Dim grav10 As Decimal = 0
                            Dim grav05 As Decimal = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim i_grav As Decimal = 0
                                Dim Impuesto As Decimal = 0
                                Dim porcentaje_iva As Decimal = 0
                                Dim imp_ing_grav As Decimal = 0
                                TotalGravadas = 0
                                TotalInsertado = 0
                                TotalInsertadoImpuesto = 0
                                Dim Desglose As Boolean = False

                                If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                    For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                        Dim porcentaje_texto As String
                                        porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                        Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                        porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        If CDbl(porcentaje_texto) = 10 Then
                                            grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)

                                            dr("Numero2") = Math.Round(grav10, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If

                                        End If


                                        If CDbl(porcentaje_texto) = 5 Then
                                            grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                            dr("Numero7") = Math.Round(grav05, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If

                                        End If
                                        TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                    Next k

                                Else
                                    dr("Numero2") = 0
                                    dr("Numero7") = 0
                                End If

                            Else
                                dr("Numero2") = _reader("IMPUESTOS")
                                TotalGravadas = _reader("GRAVADAS")
                                dr("Numero7") = 0
                            End If

                            'TOTAL IVA
                            dr("Numero3") = _reader("EXENTAS")
                            dr("Numero4") = (grav05 + grav10) + _reader("EXENTAS") + TotalGravadas
                        Else

                            ' The sale is in MonSecundaria while the report uses another currency,
                            ' and there is no FactorCambio. The *INF amounts, which are the stored
                            ' amounts times COTIZACION1, are written as they are, with no
                            ' division, so a GRAVADASINF of 703500.000 goes into Numero6
                            ' unchanged.
                            If MonSecundaria = _reader("CODMONEDA") Then
                                '' Origen Moneda Secundaria sin Cotizacion
                                '' Mostrar solo la cabecera y los Detalles sin Cotizacion
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero6") = _currencyBox.Text
                                dr("Numero1") = 0
                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False

                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav10, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero2") = _currencyBox.Text
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If
                                            End If
                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav05, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero7") = _currencyBox.Text
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If
                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto
                                        Next k
                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = _currencyBox.Text
                                    TotalGravadas = _reader("GRAVADASINF")
                                    dr("Numero7") = 0

                                End If

                                'TOTAL IVA
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = _currencyBox.Text
                                _currencyBox.Text = (grav05 + grav10)
                                _taxedAmountBox.Text = TotalGravadas
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = _currencyBox.Text
                            Else

                                '' Mostrar solo la cabecera y los Detalles Cotizacion
                                _currencyBox.Text = 0
                                ' Any other currency is converted by dividing the *INF amounts by
                                ' tempCotizacion2. For example, a GRAVADASINF of 703500 with a
                                ' tempCotizacion2 of 7000 gives a Numero6 of 100.5. The division
                                ' needs tempCotizacion2 to be nonzero, and it is 0 only when both
                                ' the sale's COTIZACION2 and the period average are 0.
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero6") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                dr("Numero1") = 0

                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False
                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav10, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If

                                            End If

                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav05, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If
                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                        Next k
                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                    TotalGravadas = _reader("GRAVADASINF")
                                    dr("Numero7") = 0
                                End If

                                'TOTAL IVA
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                _currencyBox.Text = (grav05 + grav10)
                                _taxedAmountBox.Text = TotalGravadas
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)

                            End If

                        End If

                    End If


                Else


                    ' This branch handles every ACCION other than 2 and applies the same
                    ' FactorCambio split as the ACCION 2 branch: a nonzero value divides by
                    ' FactorCambio, and 0 uses each sale's own rate.
                    If FactorCambio <> 0 Then
                        'Multicuentas con cotizacion
                        '' Es el reporte de libro de Ventas

                        Dim cod_moneda As Long = _reader("CODMONEDA")
                        If MonInforme = _reader("CODMONEDA") Then

                            ' This test compares the two parameters rather than the sale. Since
                            ' CODMONEDA already equals MonInforme here, it is true exactly when
                            ' the sale is in MonSecundaria. In that case the amounts come from the
                            ' *INF columns divided by FactorCambio.
                            If MonSecundaria = MonInforme Then

                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False

                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav10, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If

                                            End If

                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav05, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If

                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                        Next k

                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                    dr("Numero7") = 0
                                    TotalGravadas = _reader("GRAVADASINF")
                                End If


                                ' Numero1 is the converted base divided by FactorCambio.
                                ' TotalGravadas already holds the base times COTIZACION1, either
                                ' summed from the lines or taken from GRAVADASINF. For example,
                                ' 703500 with a FactorCambio of 7000 gives 100.5.
                                _currencyBox.Text = 0
                                _currencyBox.Text = TotalGravadas
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero1") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                dr("Numero6") = 0
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                _currencyBox.Text = (grav05 + grav10)
                                _taxedAmountBox.Text = TotalGravadas
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            Else

                                ' The sale is in the report currency but not in MonSecundaria, so
                                ' its header amounts are copied without division, as in the
                                ' matching ACCION 2 branch.
                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False

                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                dr("Numero2") = Math.Round(grav10, candecimales)
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If

                                            End If

                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                dr("Numero7") = Math.Round(grav05, candecimales)
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If

                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                        Next k

                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    dr("Numero2") = _reader("IMPUESTOS")
                                    TotalGravadas = _reader("GRAVADAS")
                                    dr("Numero7") = 0
                                End If


                                ' Numero1 takes TotalGravadas unrounded. Numero4 adds the header
                                ' IMPUESTOS, the stored exempt amount and TotalGravadas, then
                                ' rounds to candecimales. It reads IMPUESTOS rather than grav05
                                ' and grav10.
                                dr("Numero1") = TotalGravadas
                                dr("Numero6") = 0
                                dr("Numero3") = _reader("EXENTAS")
                                dr("Numero4") = Math.Round(_reader("IMPUESTOS") + _reader("EXENTAS") + TotalGravadas, candecimales)
                            End If
                        Else
                            ' Mostrar solo la cabecera y los Detalles con Cotizacion
                            ' Grava 5% y 10% dividido por la cotizacion

                            Dim grav10 As Decimal = 0
                            Dim grav05 As Decimal = 0
                            ' The sale's currency differs from MonInforme, so every amount is the
                            ' *INF value divided by FactorCambio, as in the ACCION 2 branch for
                            ' this case.
                            If IsDBNull(_reader("CODIVA")) Then
                                dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim i_grav As Decimal = 0
                                Dim Impuesto As Decimal = 0
                                Dim porcentaje_iva As Decimal = 0
                                Dim imp_ing_grav As Decimal = 0
                                TotalGravadas = 0
                                TotalInsertado = 0
                                TotalInsertadoImpuesto = 0
                                Dim Desglose As Boolean = False
                                If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                    For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                        Dim porcentaje_texto As String
                                        porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                        Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                        porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        If CDbl(porcentaje_texto) = 10 Then
                                            grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                            _currencyBox.Text = Math.Round(grav10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If

                                        End If

                                        If CDbl(porcentaje_texto) = 5 Then
                                            grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                            _currencyBox.Text = Math.Round(grav05, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If

                                        End If
                                        TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                    Next k

                                Else
                                    dr("Numero2") = 0
                                    dr("Numero7") = 0
                                End If
                            Else
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                TotalGravadas = _reader("GRAVADASINF")
                                dr("Numero7") = 0
                            End If

                            ' The base conversion matches the one above: TotalGravadas is divided
                            ' by FactorCambio into Numero1.
                            _currencyBox.Text = 0
                            _currencyBox.Text = TotalGravadas
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero1") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            dr("Numero6") = 0
                            'TOTAL IVA
                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            _currencyBox.Text = (grav05 + grav10)
                            _taxedAmountBox.Text = TotalGravadas
                            _exemptAmountBox.Text = _reader("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)

                        End If

                    Else


                        Dim tempCODMONEDA As Integer, tempCotizacion2 As Decimal
                        tempCODMONEDA = _reader("CODMONEDA")
                        tempCotizacion2 = _reader("COTIZACION2")


                        ' This is the same COTIZACION2 fallback as in the ACCION 2 branch, using
                        ' the COTIZACION3 period average.
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If

                        ' The sale is in the report currency and there is no FactorCambio, so
                        ' nothing is converted. In this branch the VAT lines are not scaled by
                        ' COTIZACION1 either.
                        If MonInforme = _reader("CODMONEDA") Then
                            ''NO SE DIVIDE POR LA COTIZACION
                            Dim grav10 As Decimal = 0
                            Dim grav05 As Decimal = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim i_grav As Decimal = 0
                                Dim Impuesto As Decimal = 0
                                Dim porcentaje_iva As Decimal = 0
                                Dim imp_ing_grav As Decimal = 0
                                TotalGravadas = 0
                                TotalInsertado = 0
                                TotalInsertadoImpuesto = 0
                                Dim Desglose As Boolean = False

                                If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                    For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                        Dim porcentaje_texto As String
                                        porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                        Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                        porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                        If CDbl(porcentaje_texto) = 10 Then
                                            ' The base is IMPORTE over COHEFICIENTE, and the tax
                                            ' is that base times the percentage. For example, an
                                            ' IMPORTE of 220 with COHEFICIENTE 1.1 and
                                            ' PORCENTAJEIVA 10 gives a base of 200 and a grav10 of
                                            ' 20.
                                            grav10 = Math.Round((imp_ing_grav / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round(imp_ing_grav / Impuesto, candecimales)

                                            dr("Numero2") = Math.Round(grav10, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If

                                        End If


                                        If CDbl(porcentaje_texto) = 5 Then
                                            grav05 = Math.Round((imp_ing_grav / Impuesto) * porcentaje_iva / 100, candecimales)
                                            TotalInsertadoImpuesto = Math.Round(imp_ing_grav / Impuesto, candecimales)
                                            dr("Numero7") = Math.Round(grav05, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If

                                        End If
                                        TotalGravadas = TotalGravadas + TotalInsertadoImpuesto

                                    Next k

                                Else
                                    dr("Numero2") = 0
                                    dr("Numero7") = 0
                                End If

                            Else
                                dr("Numero2") = _reader("IMPUESTOS")
                                TotalGravadas = _reader("GRAVADAS")
                                dr("Numero7") = 0
                            End If


                            dr("Numero1") = TotalGravadas
                            dr("Numero6") = 0
                            dr("Numero3") = _reader("EXENTAS")
                            ' The total adds the tax from the lines, the stored exempt amount and
                            ' the base, all as plain numbers.
                            dr("Numero4") = (grav05 + grav10) + _reader("EXENTAS") + TotalGravadas
                        Else

                            ' The sale is in MonSecundaria and there is no FactorCambio. The *INF
                            ' amounts are written as they are, and the figures from the lines use
                            ' IMPORTE times COTIZACION1.
                            If MonSecundaria = _reader("CODMONEDA") Then
                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False

                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav10, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero2") = _currencyBox.Text
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If
                                            End If
                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round(((imp_ing_grav * _reader("COTIZACION1")) / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav * _reader("COTIZACION1")) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav05, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero7") = _currencyBox.Text
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If
                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto
                                        Next k
                                    Else
                                        dr("Numero2") = 0
                                        dr("Numero7") = 0
                                    End If

                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = _currencyBox.Text
                                    TotalGravadas = _reader("GRAVADASINF")
                                    dr("Numero7") = 0

                                End If

                                ' Numero1 takes the base through _currencyBox without any
                                ' division.
                                _currencyBox.Text = 0
                                _currencyBox.Text = TotalGravadas
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero1") = _currencyBox.Text
                                dr("Numero6") = 0
                                'TOTAL IVA
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = _currencyBox.Text
                                _currencyBox.Text = (grav05 + grav10)
                                _taxedAmountBox.Text = TotalGravadas
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                ' Val sums the tax, exempt and base amounts held in the boxes.
                                ' Here the sum passes through TextoSQL once more before it goes
                                ' into Numero4.
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero4") = _currencyBox.Text
                            Else

                                'Grava 5% y 10% dividido por la cotizacion
                                Dim grav10 As Decimal = 0
                                Dim grav05 As Decimal = 0
                                ' Any other currency with no FactorCambio is handled here: each
                                ' line's IMPORTE is divided by tempCotizacion2 instead of being
                                ' multiplied by COTIZACION1. For example, an IMPORTE of 770000
                                ' with a tempCotizacion2 of 7000 and COHEFICIENTE 1.1 gives a base
                                ' of 100 and a grav10 of 10.
                                If IsDBNull(_reader("CODIVA")) Then
                                    dsRecorrerImpuesto = Libro_Venta.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim i_grav As Decimal = 0
                                    Dim Impuesto As Decimal = 0
                                    Dim porcentaje_iva As Decimal = 0
                                    Dim imp_ing_grav As Decimal = 0
                                    TotalGravadas = 0
                                    TotalInsertado = 0
                                    TotalInsertadoImpuesto = 0
                                    Dim Desglose As Boolean = False
                                    If dsRecorrerImpuesto.Tables("Table").Rows.Count > 0 Then
                                        For k As Decimal = 0 To dsRecorrerImpuesto.Tables("Table").Rows.Count - 1
                                            Dim porcentaje_texto As String
                                            porcentaje_texto = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            imp_ing_grav = dsRecorrerImpuesto.Tables("Table").Rows(k)("IMPORTE")
                                            Impuesto = dsRecorrerImpuesto.Tables("Table").Rows(k)("COHEFICIENTE")
                                            porcentaje_iva = dsRecorrerImpuesto.Tables("Table").Rows(k)("PORCENTAJEIVA")
                                            If CDbl(porcentaje_texto) = 10 Then
                                                grav10 = Math.Round((imp_ing_grav / tempCotizacion2 / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav / tempCotizacion2) / Impuesto, candecimales)
                                                _currencyBox.Text = grav10
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero2") = _currencyBox.Text
                                                If IsDBNull(dr("Numero7")) Then
                                                    dr("Numero7") = 0
                                                End If
                                            End If
                                            If CDbl(porcentaje_texto) = 5 Then
                                                grav05 = Math.Round((imp_ing_grav / tempCotizacion2 / Impuesto) * porcentaje_iva / 100, candecimales)
                                                TotalInsertadoImpuesto = Math.Round((imp_ing_grav / tempCotizacion2) / Impuesto, candecimales)
                                                _currencyBox.Text = Math.Round(grav05, candecimales)
                                                _currencyBox.TextoSQL(_currencyBox.Text)
                                                dr("Numero7") = _currencyBox.Text
                                                If IsDBNull(dr("Numero2")) Then
                                                    dr("Numero2") = 0
                                                End If
                                            End If
                                            TotalGravadas = TotalGravadas + TotalInsertadoImpuesto
                                        Next k
                                    End If

                                Else
                                    ' Without lines, IMPUESTOSINF and GRAVADASINF are divided by
                                    ' tempCotizacion2, and Val skips the leading spaces of the STR
                                    ' text. For example, a GRAVADASINF of 703500.000 with a
                                    ' tempCotizacion2 of 7000 gives a TotalGravadas of 100.5.
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                    TotalGravadas = Math.Round(Val(_reader("GRAVADASINF")) / tempCotizacion2, candecimales)
                                    dr("Numero7") = 0
                                End If

                                ' From here on the values stay Decimal instead of going through
                                ' Val on the text boxes. Numero4 is the base plus the exempt
                                ' amount plus the tax from the lines.
                                Dim monto_gravadas As Decimal
                                Dim monto_exentas As Decimal
                                Dim monto_impuestos As Decimal
                                _taxedAmountBox.Text = 0
                                _taxedAmountBox.Text = TotalGravadas
                                monto_gravadas = TotalGravadas
                                dr("Numero1") = _taxedAmountBox.Text
                                dr("Numero6") = 0
                                'TOTAL IVA
                                monto_exentas = _reader("EXENTASINF")
                                ' EXENTASINF is converted to Decimal and divided by the rate. For
                                ' example, 350000 over 7000 gives 50.
                                monto_exentas = Math.Round(monto_exentas / tempCotizacion2, candecimales)
                                dr("Numero3") = monto_exentas
                                _currencyBox.Text = (grav05 + grav10)
                                monto_impuestos = grav05 + grav10
                                dr("Numero4") = (monto_gravadas + monto_exentas) + monto_impuestos
                            End If

                        End If

                    End If

                End If

                ' Rows with an ACCION of 1 or 2 get an asterisk in Campo15 when
                ' Mostrar_Marca_No_Generar is set. A row with ACCION 0 never gets one.
                If accion = 1 Or accion = 2 Then
                    If Mostrar_Marca_No_Generar = True Then
                        dr("Campo15") = "*"
                    End If
                End If
                'Campo Anulado
                If _reader("ANULADO") = 1 Then
                    ' A voided sale, with ANULADO 1, keeps its document data, but every amount
                    ' column is set to zero, overriding what the branches above wrote. Its
                    ' customer name gets the marker text appended.
                    dr("Campo4") = _reader("CLIENTE") & " (ANULADO)"
                    dr("Numero1") = 0
                    dr("Numero2") = 0
                    dr("Numero3") = 0
                    dr("Numero4") = 0
                    dr("Numero7") = 0
                    dr("Numero6") = 0

                End If


                ' Numero5 gets the two-digit month text, for example 03 for a March sale.
                dr("Numero5") = Format(fecha, "MM")

                'Necesito un campo para ordenar en el detalle 

                dr("Campo20") = 1

                ' The row is added only after every field is set, so the Detalle rows follow the
                ' query's date and number order.
                _dataSet.Tables("Detalle").Rows.Add(dr)
            End While

            ' The Cabecera row is created here but filled only after the sales reader is closed,
            ' and it is added near the end. An error before that point leaves the report with no
            ' header row.
            dr = _dataSet.Tables("Cabecera").NewRow 'Tabla Cabecera

            ' The reader must be closed before the header query runs, because a SqlConnection
            ' allows only one open data reader at a time unless multiple active result sets are
            ' enabled.
            _reader.Close()


            sql = ""

            ' This query reads the company's display data joined with conparametro for EmpCodigo,
            ' trimming each column and turning nulls into empty text. Only NOMCONTRIBUYENTE and
            ' RUCCONTRIBUYENTE are used below.
            sql = " SELECT 							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         RTRIM(isnull(c.fin,		         ''))       AS FIN   			     FROM empresa e, conparametro c                      			         WHERE e.codempresa =  c.codempresa               				         AND e.codempresa = " & EmpCodigo & "						            "

            ' These two Try blocks swallow any error in the header query, so the Cabecera row is
            ' still added, with only the flags set further down.
            Try
                cmd = New SqlClient.SqlCommand(sql, _connection)
                _reader = cmd.ExecuteReader
                Try

                    ' If the join returns several rows, the last one wins. If it returns none,
                    ' Campo1, Campo2 and Numero15 stay unset.
                    While _reader.Read
                        dr("Campo1") = _reader("NOMCONTRIBUYENTE")
                        dr("Campo2") = _reader("RUCCONTRIBUYENTE")
                        ' Val gives 0 for an empty, nonnumeric or zero Tamano_Titulo, and the
                        ' title size then defaults to 14. A value with a leading number, such as
                        ' 12pt, gives 12.
                        If (Val(Tamano_Titulo) = 0) Then
                            Tamano_Titulo = 14
                        End If
                        dr("Numero15") = Val(Tamano_Titulo)
                    End While
                    _reader.Close()

                Catch ex As Exception
                    ''' No entro en el registro
                End Try


            Catch ex As Exception
                ''Error al intentar realizar la consulta
            End Try

            ' Numero10 is the inverse of MostrarCabecera: it is 1 when the header is hidden and 0
            ' when it is shown.
            If Not MostrarCabecera Then
                dr("Numero10") = 1

            Else
                dr("Numero10") = 0
            End If

            ' On the normal path the connection is closed before the header row is added, and the
            ' Finally block repeats this only if the connection is still open.
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            _dataSet.Tables("Cabecera").Rows.Add(dr)

        Catch ex As Exception

            ' Any error inside the Try is shown in a message box and not rethrown. The method
            ' still returns _dataSet with whatever Detalle rows were added before the error.
            MsgBox(ex.ToString)

        Finally
            ' This closes a reader or connection that is still open, such as after an exception in
            ' the middle of the sales loop.
            If _reader IsNot Nothing AndAlso Not _reader.IsClosed Then
                _reader.Close()
            End If
            If _connection IsNot Nothing AndAlso _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try

        ' The returned object is the _dataSet field, which the next call disposes and replaces.
        Return _dataSet

    End Function


End Class
