' Builds the data for a sales ledger report. It loads the report's table layout from an XML file,
' reads one company's sales vouchers for a date range with optional filters, and adds one Detalle
' row per voucher, then one Cabecera row with the company's name and tax number. For each voucher,
' four things choose one of twelve branches: the action code, the FactorCambio argument, and how
' the voucher currency compares with MonInforme and MonSecundaria. Those branches keep amounts as
' stored, scale them by COTIZACION1, or divide them by FactorCambio or by COTIZACION2. Vouchers
' without CODIVA are split line by line into 10% and 5% tax through the LibroVentasMC lookup,
' while the rest use their stored totals. The method works through class members such as _dataSet,
' _connection, _reader, sql, cmd and three amount boxes, and it closes the voucher reader before
' the company query reuses the connection.
Imports System.Data.SqlClient
Partial Public Class Informes


    ''' <summary>
    ''' REPORTE DE LIBRO DE VENTA EN SET DE IMPUESTOS (Resolucion 58 Marangatu)
    ''' VERSION PARA MULTIMONEDA SEPARANDO EXENTA E IVA Y TOTALIZADO SIN MOSTRAR DETALLE, RESUMEN CON FILTROS
    ''' AÑADIDO CAMPO CODEMPRESA EN CONSULTA SQL
    ''' </summary>
    ''' <remarks>ESTE REPORTE FUE HECHO PARA ENTREGAR A FINES CONTABLES</remarks>
    Public Function InfLibroVentasMIVA(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, _
                                  SucCodigo As Long, SucDescripcion As String, _
                                  Fecha_Desde As String, Fecha_Hasta As String, Nulo As Integer, _
                                  MostrarCabecera As Boolean, Filtro_No_Generar As Int32, Mostrar_Marca_No_Generar As Boolean, _
                                  Desde_Centro_De_Costos As Long, Hasta_Centro_De_Costos As Long, _
                                  Desde_Sucursal As Long, Hasta_Sucursal As Long, _
                                  Tamano_Titulo As String, candecimales As Integer, _
                                  Optional FactorCambio As Integer = 0, Optional MonInforme As Integer = 1, _
                                  Optional MonPrincipal As Integer = 0, Optional MonSecundaria As Integer = 0) As Data.DataSet

        ' Every branch calls DsRecorrerDescripcionMIVAMC on this object with the voucher's
        ' CODCONVENTAS whenever CODIVA is null. The code then reads the rows of the returned
        ' dataset's "Table" table and expects PORCENTAJEIVA, IMPORTE and COHEFICIENTE columns in
        ' each row.
        Dim libro As New SentLibroVentasMultiCuentas.LibroVentasMC
        Dim funciones As New Funcion.Funcion
        ' dtsAuxiliar is replaced by each detail lookup and is read only inside the loop that
        ' follows that lookup, so a voucher with CODIVA set never touches the previous voucher's
        ' lines.
        Dim dtsAuxiliar As DataSet
        Dim dr As DataRow
        Try
            dtsAuxiliar = New DataSet
        Catch ex As Exception

        End Try
        ' _dataSet is a class member and is also the return value: whatever it held is disposed
        ' and a fresh dataset is filled here. This step and the connection opening run before the
        ' Try, so a bad XML path or a failed connection reaches the caller as an exception instead
        ' of a message box.
        _dataSet.Dispose()
        _dataSet = New DataSet
        ' ReadXml takes both structure and any rows from the file at Direccion. The file must
        ' define a Detalle and a Cabecera table with the Campo and Numero columns written below;
        ' otherwise the first row access fails inside the Try and ends in the message box.
        _dataSet.ReadXml(Direccion)
        ' Creamos objetos de conexiones
        _connectionManager = New BD.ABD
        ' This single connection serves both the voucher query and the company query and is closed
        ' either at the end of the Try or in its Catch.
        _connection = _connectionManager.Abrir
        ' BaseGravada accumulates a voucher's taxed base and is reset inside each branch before use.
        ' BaseLinea holds the base of the current detail line, 0 unless it is at 5% or 10%.
        Dim BaseGravada As Decimal = 0
        Dim BaseLinea As Decimal = 0
        ' Importeneto holds the IMPORTE of the detail line being processed and is set again for
        ' every line before use.
        Dim Importeneto As Decimal = 0
        ' tempCotizacion2 is set only when FactorCambio is 0. It takes the voucher's COTIZACION2
        ' or, when that is 0, the period average in COTIZACION3, and it is the divisor for
        ' vouchers in neither the report currency nor the secondary currency.
        Dim tempCotizacion2 As Decimal
        ' The three boxes are class members and get the report's decimal count before any amount
        ' passes through them. They keep their Text from one voucher to the next, and every branch
        ' writes a box before reading it back.
        _currencyBox.TxtMonedaDecimales = candecimales
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales

        Try
            ' COTIZACION3 is one inner query that averages COTIZACION2 over the company's vouchers
            ' in the same date range, without the Nulo, ACCION, cost center or branch filters, so
            ' every row gets the same value. AVG skips nulls: rates 7000, 7200 and null give 7100,
            ' and no rate at all gives 0 through ISNULL.
            sql = ""
            ' COTIZACION1 defaults to 1 when null, so for vouchers without a rate the *INF columns
            ' equal the raw amounts. Each *INF product becomes 0 when any of its factors is null;
            ' TOTAL has no ISNULL and stays null. FECCOMPROBANTE is returned as dd/mm/yyyy text.
            sql = " SELECT COM.NUMCOMPROBANTE, ISNULL(COM.COTIZACION1,1) AS COTIZACION1, " & _
                  " ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " & _
                  " ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " & _
                  " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                  " COM.CODCONVENTAS,COM.CODIVA, " & _
                  " COM.NUMVENTA, " & _
                  " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS CLIENTE, " & _
                  " PRO.RUC, " & _
                  " COM.IMPORTEBASEIMPO AS GRAVADAS, " & _
                  " COM.IMPORTEIVA  AS IMPUESTOS, " & _
                  " COM.IMPORTEEXENTA  AS EXENTAS, " & _
                  " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, COM.ACCION , " & _
                  " ISNULL (((COM.IMPORTEBASEIMPO * COM.COTIZACION1)),0) AS GRAVADASINF," & _
                  "ISNULL(((COM.IMPORTEIVA * COM.COTIZACION1)),0) AS IMPUESTOSINF, " & _
                  " ISNULL (((((COM.COTIZACION1 * COM.IMPORTEBASEIMPO) + (COM.COTIZACION1 * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * COM.COTIZACION1)))),0) AS TOTALINF, " & _
                  " ISNULL (((COM.IMPORTEEXENTA * COM.COTIZACION1)),0)  AS EXENTASINF, " & _
                  " ISNULL ((SELECT AVG (COM.COTIZACION2) " & _
                  " FROM CONVENTAS COM, CLIENTES PRO " & _
                  " WHERE COM.CODEMPRESA = " & EmpCodigo & _
                  " AND PRO.CODCLIENTE = COM.CODCLIENTE " & _
                  " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                  " (CAST(@FechaDesde AS DATETIME)) AND " & _
                  " (CAST(@FechaHasta AS DATETIME))),0) AS COTIZACION3 " & _
                  " FROM CONVENTAS COM, CLIENTES PRO " & _
                  " WHERE COM.CODEMPRESA = " & EmpCodigo & " " & _
                  " AND PRO.CODCLIENTE = COM.CODCLIENTE "
            ' Nulo 1 keeps only vouchers that have a CODASIENTO and 2 only those without one; any
            ' other value adds no condition.
            Select Case Nulo
                Case 1 : sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2 : sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select
            ' Filtro_No_Generar 2 keeps vouchers with ACCION 1 or 2, and 3 keeps ACCION 0; other
            ' values add no condition, so all action codes appear.
            Select Case Filtro_No_Generar
                Case 2 : sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3 : sql = sql & " AND COM.ACCION = 0 "
            End Select
            'AÑADIDO 23/03/2023
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then sql = sql + " AND COM.CODCENTRO between " + CStr(Desde_Centro_De_Costos) + " AND " + CStr(Hasta_Centro_De_Costos) + ""
            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then sql = sql + " AND COM.CODSUCURSAL between " + CStr(Desde_Sucursal) + " AND " + CStr(Hasta_Sucursal) + ""
            ' The two parameters are cast to DATETIME without a style, so the server session's
            ' date settings decide how those strings are read, while the column side is converted
            ' with style 103. The ORDER BY fixes the order in which Detalle rows are appended: by
            ' date, then by voucher number.
            sql = sql & " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME)) " & _
                " ORDER BY CONVERT(DATETIME, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "
            cmd = New SqlClient.SqlCommand(sql, _connection)
            ' A Nothing date argument is sent as an empty string rather than as a database null.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            ' _reader is a class member; it stays open on _connection for the whole voucher loop
            ' and is closed before the company query runs.
            _reader = cmd.ExecuteReader
            ' vIva10 and vIva5 live for the whole loop, but each of the twelve branches zeroes
            ' both before using them, so one voucher's tax sums never carry into the next voucher.
            Dim vIva10 As Decimal = 0
            Dim vIva5 As Decimal = 0
            ' For each detail line, the base is the line amount divided by vCoeficiente, and the
            ' tax is that base times vPorcentaje over 100; both factors come from the same detail
            ' row.
            Dim vCoeficiente As Decimal
            Dim vPorcentaje As Decimal
            ' vIvaOrigen is used only for vouchers in the secondary currency when Accion is not 2
            ' and FactorCambio is 0. There it holds one line's tax, rounded in the voucher's own
            ' currency, before conversion.
            Dim vIvaOrigen As Decimal = 0

            ' Each pass builds one Detalle row and appends it only at the end of the pass. An
            ' exception part way through a voucher therefore leaves that voucher out and sends
            ' control to the outer Catch, which skips all later vouchers.
            While _reader.Read
                ' NewRow does not attach the row to the table, so a half-filled row is never
                ' visible in Detalle.
                dr = _dataSet.Tables("Detalle").NewRow
                dr("Campo1") = _reader("NUMVENTA")
                dr("Campo2") = _reader("NUMCOMPROBANTE")
                ' Campo3 keeps the dd/mm/yyyy text from the query, while Fecha converts that text
                ' to a Date under the current culture. A culture that reads month first would swap
                ' day and month, or fail on days above 12, in Campo6, Campo7 and Numero5.
                dr("Campo3") = _reader("FECCOMPROBANTE")
                Dim Fecha As Date = _reader("FECCOMPROBANTE")
                dr("Campo4") = _reader("CLIENTE")
                dr("Campo5") = _reader("RUC")
                ' Campo6 gets the full month name in the current culture's language and Campo7 the
                ' four-digit year; Numero5 later gets the month number from the same Fecha.
                dr("Campo6") = Format(Fecha, "MMMM")
                dr("Campo7") = Format(Fecha, "yyyy")
                Dim Accion As Integer
                ' Val turns ACCION into a number. Only the value 2 takes the first group of
                ' branches; every other value, including 0 and 1, takes the second group.
                Accion = Val(_reader("ACCION"))
                ' For Accion 2 the taxed base goes into Numero6 and Numero1 is set to 0; the
                ' second group fills Numero1 and sets Numero6 to 0. In both groups Numero2 carries
                ' the 10% tax (or all tax when CODIVA is set), Numero7 the 5% tax, Numero3 the
                ' exempt amount and Numero4 the total.
                If Accion = 2 Then
                    ' A nonzero FactorCambio replaces each voucher's own second rate: amounts
                    ' already scaled by COTIZACION1 are divided by it, so GRAVADASINF 7,000,000
                    ' with FactorCambio 7000 gives 1000. The only Accion 2 case without this
                    ' division is a voucher in the report currency that is not also in the
                    ' secondary currency.
                    If FactorCambio <> 0 Then
                        ' CODMONEDA comes back as 0 when null, so a voucher without a currency
                        ' code matches MonInforme or MonSecundaria only when that argument is 0.
                        If MonInforme = _reader("CODMONEDA") Then
                            ' Here the voucher currency is both the report currency and the
                            ' secondary currency, and every amount goes through COTIZACION1 and
                            ' then through FactorCambio.
                            If MonSecundaria = _reader("CODMONEDA") Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                ' The value divided next is read back from the box's Text after
                                ' TextoSQL has been given that text. The same pattern of writing
                                ' the box, calling TextoSQL and reading it back repeats for every
                                ' box-based amount below.
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' Math.Round with candecimales rounds half to even, so with 0
                                ' decimals 2.5 becomes 2 and 3.5 becomes 4.
                                dr("Numero6") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)

                                dr("Numero1") = 0
                                vIva5 = 0
                                vIva10 = 0
                                ' A null CODIVA sends the voucher through its detail lines, which
                                ' splits the tax by percentage. A voucher with CODIVA set uses the
                                ' stored header totals and books all of its tax as 10%.
                                If IsDBNull(_reader("CODIVA")) Then
                                    ' The lookup result replaces dtsAuxiliar, and each row of its
                                    ' "Table" table is one pass of the loop below.
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    ' vTotalRegistros and cont are Decimal, and each Rows(cont)
                                    ' access converts cont to an integer index; three lines give
                                    ' indices 0, 1 and 2.
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    ' When the detail lookup returns no rows, the loop body never
                                    ' runs. BaseGravada and both tax variables stay 0, and Numero2 and
                                    ' Numero7 keep the new row's initial values.
                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        Importeneto = 0
                                        ' vTipoIVA holds the percentage as text for the
                                        ' comparisons, while vPorcentaje holds the same field as a
                                        ' number for the arithmetic.
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        ' vTipoIVA is a String, so this comparison converts it to
                                        ' a number. A detail row whose percentage is neither 10
                                        ' nor 5 sets neither tax variable, and its BaseLinea
                                        ' stays 0.
                                        If vTipoIVA = 10 Then
                                            ' Worked case with candecimales 0: IMPORTE 110000,
                                            ' COTIZACION1 1, COHEFICIENTE 1.1 and PORCENTAJEIVA 10
                                            ' give a base of 100000 and a tax of 10000. Each
                                            ' line's tax is rounded before it is added, so two
                                            ' lines of 0.4 tax each add up to 0, not 1.
                                            vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            ' Numero2 is rewritten after every 10% line with the
                                            ' running vIva10, so after the loop it holds the
                                            ' voucher's whole 10% tax divided by FactorCambio.
                                            ' Numero7 is written the same way for 5% lines.
                                            _currencyBox.Text = Math.Round(vIva10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            ' Numero7 is set to 0 only while it is still null, so
                                            ' an earlier 5% line's value is kept. The mirrored
                                            ' check in the 5% block protects Numero2 the same way,
                                            ' so a voucher with only 10% lines gets 0 rather than
                                            ' null in Numero7.
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0
                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva5, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0
                                        End If
                                        ' BaseGravada adds BaseLinea once per detail line
                                        ' and later becomes the voucher's taxed base.
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next

                                Else
                                    ' With CODIVA set, the whole IMPUESTOSINF is treated as 10%
                                    ' tax and Numero7 is forced to 0. The taxed base comes from
                                    ' GRAVADASINF instead of from detail lines.
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    vIva10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                    BaseGravada = Val(_reader("GRAVADASINF"))
                                    dr("Numero7") = 0
                                End If
                                ' Numero3 is the exempt amount converted the same way: EXENTASINF
                                ' divided by FactorCambio.
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                ' The total is built from the tax sums, the exempt amount and
                                ' BaseGravada rather than from the TOTALINF column. Taxes 10000,
                                ' exempt 5000 and base 100000 make 115000, which FactorCambio 7000
                                ' turns into 16.43 with 2 decimals.
                                _currencyBox.Text = vIva5 + vIva10
                                _taxedAmountBox.Text = BaseGravada
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                ' Val reads each box's text as a number, so the three parts are
                                ' added numerically here rather than joined as strings.
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            Else
                                ' In this case the voucher is in the report currency but not in
                                ' the secondary one. Numero6 takes the stored GRAVADAS unchanged
                                ' and nothing is divided by FactorCambio, although the detail-line
                                ' amounts are still multiplied by COTIZACION1.
                                dr("Numero6") = _reader("GRAVADAS")
                                dr("Numero1") = 0
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            ' Here the running tax goes straight into Numero2
                                            ' without passing through the box, and the 5% block
                                            ' does the same for Numero7.
                                            dr("Numero2") = Math.Round(vIva10, candecimales)

                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            dr("Numero7") = Math.Round(vIva5, candecimales)

                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    ' With CODIVA set, the stored IMPUESTOS is taken as 10% tax
                                    ' and GRAVADAS as the base, both in the voucher's own amounts.
                                    dr("Numero2") = _reader("IMPUESTOS")
                                    vIva10 = _reader("IMPUESTOS")
                                    BaseGravada = CDec(_reader("GRAVADAS"))
                                    dr("Numero7") = 0
                                End If
                                dr("Numero3") = _reader("EXENTAS")
                                ' The total is the plain sum of both tax sums, the stored EXENTAS
                                ' and BaseGravada, with no division and no final rounding.
                                dr("Numero4") = vIva5 + vIva10 + _reader("EXENTAS") + BaseGravada
                            End If
                        Else
                            ' A voucher outside the report currency is handled exactly like the
                            ' report-and-secondary case above: COTIZACION1 first, then division by
                            ' FactorCambio.
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero6") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)

                            dr("Numero1") = 0
                            vIva5 = 0
                            vIva10 = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim cont As Decimal
                                Dim vTipoIVA As String
                                Importeneto = 0
                                BaseGravada = 0
                                BaseLinea = 0

                                Dim vTotalRegistros As Decimal
                                vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                For cont = 0 To vTotalRegistros
                                    BaseLinea = 0
                                    vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                    Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                    vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                    vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                    If vTipoIVA = 10 Then
                                        vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                        _currencyBox.Text = Math.Round(vIva10, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0
                                    End If
                                    If vTipoIVA = 5 Then
                                        vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                        _currencyBox.Text = Math.Round(vIva5, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0
                                    End If
                                    BaseGravada = BaseGravada + BaseLinea
                                Next

                            Else
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                vIva10 = Val(_reader("IMPUESTOSINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                BaseGravada = Val(_reader("GRAVADASINF"))
                                dr("Numero7") = 0
                            End If
                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            _currencyBox.Text = vIva5 + vIva10
                            _taxedAmountBox.Text = BaseGravada
                            _exemptAmountBox.Text = _reader("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                        End If
                    Else
                        ' TRABAJA CON EL TIPO DE CAMBIO DEL COMPROBANTE
                        tempCotizacion2 = _reader("COTIZACION2")
                        ' ISNULL turns a missing COTIZACION2 into 0, so both a zero rate and a
                        ' null rate fall back to COTIZACION3, the period average computed by the
                        ' query.
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If

                        ' A voucher in the report currency keeps its stored header amounts, but
                        ' its detail-line amounts are multiplied by COTIZACION1 and not divided by
                        ' anything.
                        If MonInforme = _reader("CODMONEDA") Then
                            dr("Numero6") = _reader("GRAVADAS")
                            dr("Numero1") = 0
                            vIva5 = 0
                            vIva10 = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim cont As Decimal
                                Dim vTipoIVA As String
                                BaseLinea = 0
                                BaseGravada = 0
                                Importeneto = 0

                                Dim vTotalRegistros As Decimal
                                vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                For cont = 0 To vTotalRegistros
                                    BaseLinea = 0
                                    vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                    Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                    vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                    vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                    If vTipoIVA = 10 Then
                                        vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                        dr("Numero2") = Math.Round(vIva10, candecimales)
                                        If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                    End If
                                    If vTipoIVA = 5 Then
                                        vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                        dr("Numero7") = Math.Round(vIva5, candecimales)
                                        If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                    End If
                                    BaseGravada = BaseGravada + BaseLinea
                                Next
                            Else
                                dr("Numero2") = _reader("IMPUESTOS")
                                vIva10 = _reader("IMPUESTOS")
                                BaseGravada = CDec(_reader("GRAVADAS"))
                                dr("Numero7") = 0
                            End If
                            dr("Numero3") = _reader("EXENTAS")
                            dr("Numero4") = vIva5 + vIva10 + _reader("EXENTAS") + BaseGravada
                        Else
                            ' A voucher in the secondary currency gets the COTIZACION1-scaled INF
                            ' amounts as they are, with no division by tempCotizacion2.
                            If MonSecundaria = _reader("CODMONEDA") Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero6") = _currencyBox.Text

                                dr("Numero1") = 0
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseLinea = 0
                                    BaseGravada = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = _currencyBox.Text
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva5, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = _currencyBox.Text
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    vIva10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = _currencyBox.Text
                                    BaseGravada = Val(_reader("GRAVADASINF"))
                                    dr("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = _currencyBox.Text
                                ' The total adds the tax sums, the scaled EXENTASINF and
                                ' BaseGravada, each of which already carries COTIZACION1.
                                _currencyBox.Text = vIva5 + vIva10
                                _taxedAmountBox.Text = BaseGravada
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = _currencyBox.Text
                            Else
                                ' Any other currency is divided by the voucher's second rate:
                                ' GRAVADASINF 7,100,000 with tempCotizacion2 7100 gives 1000.
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero6") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)

                                dr("Numero1") = 0
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)

                                            _currencyBox.Text = Math.Round(vIva10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' The running 10% tax, already scaled by COTIZACION1,
                                            ' is divided by tempCotizacion2 each time it is
                                            ' rewritten, and the 5% block below does the same for
                                            ' Numero7.
                                            dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0
                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva5, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    vIva10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                    BaseGravada = Val(_reader("GRAVADASINF"))
                                    dr("Numero7") = 0
                                End If
                                _currencyBox.Text = _reader("EXENTASINF")

                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                _currencyBox.Text = vIva5 + vIva10
                                _taxedAmountBox.Text = BaseGravada
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                ' Numero4 divides the whole sum once, after adding, so it need not
                                ' equal the sum of the separately divided and rounded columns.
                                dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                            End If


                        End If
                    End If

                Else
                    ' For other action codes, a nonzero FactorCambio divides every
                    ' COTIZACION1-scaled amount by it. The exception is a voucher in the report
                    ' currency when the secondary currency is a different one.
                    If FactorCambio <> 0 Then ' si tenemos cotizaciones transformadas
                        Dim auxMONCOM As Int64
                        auxMONCOM = _reader("CODMONEDA")
                        If MonInforme = _reader("CODMONEDA") Then
                            ' This compares the two arguments, not the voucher. Because the
                            ' voucher already matches MonInforme, a true result means the voucher
                            ' is also in the secondary currency.
                            If MonSecundaria = MonInforme Then
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva5, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    vIva10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                    dr("Numero7") = 0
                                    BaseGravada = Val(_reader("GRAVADASINF"))
                                End If
                                ' Numero1 here is the detail or stored base divided by
                                ' FactorCambio, the counterpart of Numero6 in the Accion 2 group.
                                _currencyBox.Text = 0
                                _currencyBox.Text = BaseGravada
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero1") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                dr("Numero6") = 0
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                _currencyBox.Text = vIva5 + vIva10
                                _taxedAmountBox.Text = BaseGravada
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            Else
                                ' When the report currency differs from the secondary one, the
                                ' voucher keeps its own stored amounts and nothing is divided by
                                ' FactorCambio; only the detail-line amounts are scaled by
                                ' COTIZACION1.
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            dr("Numero2") = Math.Round(vIva10, candecimales)
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                            dr("Numero7") = Math.Round(vIva5, candecimales)
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    ' In this case vIva10 stays at 0, and the total below reads
                                    ' IMPUESTOS directly instead of the tax sums.
                                    dr("Numero2") = _reader("IMPUESTOS")
                                    BaseGravada = CDec(_reader("GRAVADAS"))
                                    dr("Numero7") = 0
                                End If
                                dr("Numero1") = BaseGravada
                                dr("Numero6") = 0
                                dr("Numero3") = _reader("EXENTAS")
                                ' The total here takes the voucher's stored IMPUESTOS rather than
                                ' vIva5 and vIva10, so for a voucher split by lines only the base
                                ' comes from the lines. IMPUESTOS 10000, EXENTAS 5000 and
                                ' BaseGravada 100000 give 115000, rounded to candecimales.
                                dr("Numero4") = Math.Round(_reader("IMPUESTOS") + _reader("EXENTAS") + BaseGravada, candecimales)
                            End If
                        Else
                            ' A voucher outside the report currency follows the same steps as the
                            ' report-and-secondary case: lines scaled by COTIZACION1, then every
                            ' column divided by FactorCambio.
                            vIva5 = 0
                            vIva10 = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim cont As Decimal
                                Dim vTipoIVA As String
                                Importeneto = 0
                                BaseGravada = 0
                                BaseLinea = 0

                                Dim vTotalRegistros As Decimal
                                vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                For cont = 0 To vTotalRegistros
                                    BaseLinea = 0
                                    vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                    Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                    vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                    vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                    If vTipoIVA = 10 Then
                                        vIva10 = vIva10 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                        _currencyBox.Text = Math.Round(vIva10, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                    End If
                                    If vTipoIVA = 5 Then
                                        vIva5 = vIva5 + Math.Round(((((Importeneto * _reader("COTIZACION1")) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round((Importeneto * _reader("COTIZACION1")) / vCoeficiente, candecimales)
                                        _currencyBox.Text = Math.Round(vIva5, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        dr("Numero7") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                    End If
                                    BaseGravada = BaseGravada + BaseLinea
                                Next
                            Else
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                vIva10 = Val(_reader("IMPUESTOSINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                                BaseGravada = Val(_reader("GRAVADASINF"))
                                dr("Numero7") = 0
                            End If
                            _currencyBox.Text = 0
                            _currencyBox.Text = BaseGravada
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero1") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            dr("Numero6") = 0
                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            dr("Numero3") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                            _currencyBox.Text = vIva5 + vIva10
                            _taxedAmountBox.Text = BaseGravada
                            _exemptAmountBox.Text = _reader("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            dr("Numero4") = Math.Round(CDbl(_currencyBox.Text) / FactorCambio, candecimales)
                        End If
                    Else
                        tempCODMONEDA = _reader("CODMONEDA")
                        tempCotizacion2 = _reader("COTIZACION2")
                        ' si la cotizacion 2 es 0 se usa la cotizacion promedio
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If
                        ' Unlike the matching Accion 2 case, a voucher in the report currency with
                        ' FactorCambio 0 stays in its own currency. The detail lines use IMPORTE
                        ' divided by the coefficient without COTIZACION1, so IMPORTE 110000 and
                        ' COHEFICIENTE 1.1 give base 100000 and 10% tax 10000.
                        If MonInforme = _reader("CODMONEDA") Then
                            vIva5 = 0
                            vIva10 = 0
                            If IsDBNull(_reader("CODIVA")) Then
                                dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                Dim cont As Decimal
                                Dim vTipoIVA As String
                                Importeneto = 0
                                BaseGravada = 0
                                BaseLinea = 0

                                Dim vTotalRegistros As Decimal
                                vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                For cont = 0 To vTotalRegistros
                                    BaseLinea = 0
                                    vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                    Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                    vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                    vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                    If vTipoIVA = 10 Then
                                        vIva10 = vIva10 + Math.Round((((Importeneto / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round(Importeneto / vCoeficiente, candecimales)
                                        dr("Numero2") = Math.Round(vIva10, candecimales)
                                        If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0

                                    End If
                                    If vTipoIVA = 5 Then
                                        vIva5 = vIva5 + Math.Round((((Importeneto / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                        BaseLinea = Math.Round(Importeneto / vCoeficiente, candecimales)
                                        dr("Numero7") = Math.Round(vIva5, candecimales)
                                        If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                    End If
                                    BaseGravada = BaseGravada + BaseLinea
                                Next

                            Else
                                dr("Numero2") = _reader("IMPUESTOS")
                                vIva10 = _reader("IMPUESTOS")
                                BaseGravada = CDec(_reader("GRAVADAS"))
                                dr("Numero7") = 0
                            End If
                            ' Numero1 takes BaseGravada unchanged, and Numero4 is the unrounded
                            ' sum of both tax sums, EXENTAS and BaseGravada.
                            dr("Numero1") = BaseGravada
                            dr("Numero6") = 0
                            dr("Numero3") = _reader("EXENTAS")
                            dr("Numero4") = vIva5 + vIva10 + _reader("EXENTAS") + BaseGravada
                        Else
                            ' For a voucher in the secondary currency, each line is computed in
                            ' the voucher's own currency at a fixed 2 decimals, whatever
                            ' candecimales is, and only then multiplied by COTIZACION1.
                            If MonSecundaria = _reader("CODMONEDA") Then
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            ' Worked case: IMPORTE 110, COHEFICIENTE 1.1 and 10%
                                            ' give base 100.00 and tax 10.00. With COTIZACION1
                                            ' 7000 these become 700000 and 70000, and vIva10 is
                                            ' not rounded again after the multiplication.
                                            vIvaOrigen = Math.Round((((Importeneto / vCoeficiente) * vPorcentaje) / 100), 2)
                                            BaseLinea = Math.Round(Importeneto / vCoeficiente, 2)
                                            vIva10 = vIva10 + vIvaOrigen * _reader("COTIZACION1")
                                            ' The rounded base is scaled by COTIZACION1 before it
                                            ' is added into BaseGravada, so BaseGravada ends up in the
                                            ' converted currency.
                                            BaseLinea = BaseLinea * _reader("COTIZACION1")
                                            _currencyBox.Text = vIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = _currencyBox.Text
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0
                                        End If
                                        If vTipoIVA = 5 Then
                                            vIvaOrigen = Math.Round((((Importeneto / vCoeficiente) * vPorcentaje) / 100), 2)
                                            BaseLinea = Math.Round(Importeneto / vCoeficiente, 2)
                                            vIva5 = vIva5 + vIvaOrigen * _reader("COTIZACION1")
                                            BaseLinea = BaseLinea * _reader("COTIZACION1")
                                            _currencyBox.Text = vIva5
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = _currencyBox.Text
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0
                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    ' With CODIVA set, the COTIZACION1-scaled IMPUESTOSINF and
                                    ' GRAVADASINF are used unchanged.
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    vIva10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = _currencyBox.Text
                                    BaseGravada = Val(_reader("GRAVADASINF"))
                                    dr("Numero7") = 0
                                End If
                                ' The converted base goes into Numero1 through the box, and the
                                ' exempt amount is EXENTASINF without any division.
                                _currencyBox.Text = 0
                                _currencyBox.Text = BaseGravada
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero1") = _currencyBox.Text
                                dr("Numero6") = 0
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero3") = _currencyBox.Text
                                _currencyBox.Text = vIva5 + vIva10
                                _taxedAmountBox.Text = BaseGravada
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                ' Here the total passes through TextoSQL once more before it is
                                ' stored, unlike the other box-built totals.
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                dr("Numero4") = _currencyBox.Text
                            Else
                                ' Any other currency is brought into the report's terms by
                                ' dividing each line amount by tempCotizacion2 before the
                                ' coefficient. IMPORTE 781000 with tempCotizacion2 7100 gives 110,
                                ' which at COHEFICIENTE 1.1 becomes base 100 and 10% tax 10.
                                vIva5 = 0
                                vIva10 = 0
                                If IsDBNull(_reader("CODIVA")) Then
                                    dtsAuxiliar = libro.DsRecorrerDescripcionMIVAMC("", _reader("CODCONVENTAS"))
                                    Dim cont As Decimal
                                    Dim vTipoIVA As String
                                    Importeneto = 0
                                    BaseGravada = 0
                                    BaseLinea = 0

                                    Dim vTotalRegistros As Decimal
                                    vTotalRegistros = dtsAuxiliar.Tables("Table").Rows.Count - 1

                                    For cont = 0 To vTotalRegistros
                                        BaseLinea = 0
                                        vTipoIVA = dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA")
                                        Importeneto = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("IMPORTE"))
                                        vCoeficiente = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("COHEFICIENTE"))
                                        vPorcentaje = CDec(dtsAuxiliar.Tables("Table").Rows(cont)("PORCENTAJEIVA"))
                                        If vTipoIVA = 10 Then
                                            ' In this line breakdown COTIZACION1 plays no part;
                                            ' the line is divided only by the voucher's second
                                            ' rate or by the period average.
                                            vIva10 = vIva10 + Math.Round(((((Importeneto / tempCotizacion2) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto / tempCotizacion2) / vCoeficiente, candecimales)
                                            _currencyBox.Text = vIva10
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero2") = _currencyBox.Text
                                            If IsDBNull(dr("Numero7")) Then dr("Numero7") = 0
                                        End If
                                        If vTipoIVA = 5 Then
                                            vIva5 = vIva5 + Math.Round(((((Importeneto / tempCotizacion2) / vCoeficiente) * vPorcentaje) / 100), candecimales)
                                            BaseLinea = Math.Round((Importeneto / tempCotizacion2) / vCoeficiente, candecimales)
                                            _currencyBox.Text = Math.Round(vIva5, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            dr("Numero7") = _currencyBox.Text
                                            If IsDBNull(dr("Numero2")) Then dr("Numero2") = 0

                                        End If
                                        BaseGravada = BaseGravada + BaseLinea
                                    Next
                                Else
                                    ' With CODIVA set, vIva10 and BaseGravada are the INF amounts
                                    ' divided by tempCotizacion2 and rounded, and Numero2 is the
                                    ' box's text divided the same way.
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    vIva10 = Math.Round(Val(_reader("IMPUESTOSINF")) / tempCotizacion2, candecimales)
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    dr("Numero2") = Math.Round(CDbl(_currencyBox.Text) / tempCotizacion2, candecimales)
                                    BaseGravada = Math.Round(Val(_reader("GRAVADASINF")) / tempCotizacion2, candecimales)
                                    dr("Numero7") = 0
                                End If
                                ' Here the amounts are kept in Decimal locals instead of the
                                ' boxes. Numero4 adds the already rounded base, exempt amount and
                                ' tax sums without rounding again: 100 + 20 + 10 = 130.
                                _taxedAmountBox.Text = 0
                                _taxedAmountBox.Text = BaseGravada
                                Dim vGravadasTotal As Decimal = BaseGravada
                                dr("Numero1") = _taxedAmountBox.Text
                                dr("Numero6") = 0
                                ' vExentas is the COTIZACION1-scaled EXENTASINF divided by
                                ' tempCotizacion2: 142000 with rate 7100 gives 20.
                                Dim vExentas As Decimal = _reader("EXENTASINF")
                                vExentas = Math.Round(vExentas / tempCotizacion2, candecimales)
                                dr("Numero3") = vExentas
                                _currencyBox.Text = vIva5 + vIva10
                                Dim vImpuestos As Decimal = vIva5 + vIva10
                                dr("Numero4") = vGravadasTotal + vExentas + vImpuestos
                            End If
                        End If
                    End If
                End If

                ' The condition holds only for ACCION 1 or 2. Those rows get an asterisk in
                ' Campo15 when Mostrar_Marca_No_Generar is on, and Campo15 is left untouched for
                ' other codes or when the flag is off.
                If Not (Accion <> 1 And Accion <> 2) Then
                    If Mostrar_Marca_No_Generar = True Then dr("Campo15") = "*"

                End If
                ' Numero5 gets the month number of Fecha, 1 to 12, from its two-digit text.
                dr("Numero5") = Format(Fecha, "MM")
                dr("Campo20") = 1
                ' The row joins Detalle only here, after every field for this voucher is set.
                _dataSet.Tables("Detalle").Rows.Add(dr)
            End While
            ' The same dr variable now holds the single Cabecera row. It is filled by the company
            ' query and the header flag, and it is added only after the connection is closed.
            dr = _dataSet.Tables("Cabecera").NewRow
            ' INFORMACION DEL CONTRIBUYENTE
            _reader.Close()
            sql = ""
            ' The company query joins empresa with conparametro on CODEMPRESA, turns null text
            ' into empty strings and trims it. Only the contributor name and tax number are copied
            ' into the header row.
            sql = " SELECT" & _
                                                     " 				RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & _
                                                     "         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE," & _
                                                     "	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, " & _
                                                     "	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, " & _
                                                     "	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, " & _
                                                     "	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " & _
                                                     "	 RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " & _
                                                     "	 RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " & _
                                                     "	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     " & _
                                                     "	 RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         " & _
                                                     "	 RTRIM(isnull(c.fin,		         ''))       AS FIN   			     " & _
                                                     "	 FROM empresa e, conparametro c                      			         " & _
                                                     "	 WHERE e.codempresa =  c.codempresa               			         " & _
                                                     "	 AND e.codempresa = " & EmpCodigo & "					            "

            ' Both Catch blocks are empty, so any failure in the company query is ignored. The
            ' Cabecera row is still added, without whichever of Campo1, Campo2 and Numero15 were
            ' not set yet.
            Try

                cmd = New SqlClient.SqlCommand(sql, _connection)
                _reader = cmd.ExecuteReader

                Try
                    ' If several conparametro rows match the company, each one overwrites the same
                    ' fields and the last one read wins; if none match, the loop never runs.
                    While _reader.Read
                        dr("Campo1") = _reader("NOMCONTRIBUYENTE")
                        dr("Campo2") = _reader("RUCCONTRIBUYENTE")
                        ' Val gives 0 for empty or non-numeric text, so "", "abc" and "0" all
                        ' become 14 while "16" stays 16. The default is applied only when at least
                        ' one company row is read.
                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                        dr("Numero15") = Val(Tamano_Titulo)
                    End While
                    _reader.Close()
                Catch
                End Try

            Catch
            End Try
            ' Numero10 is 1 when the header is to be hidden and 0 when it is shown, the reverse of
            ' MostrarCabecera.
            If MostrarCabecera = False Then
                dr("Numero10") = 1
            Else
                dr("Numero10") = 0
            End If
            ' The connection is closed here, before the Cabecera row is added as the very last
            ' step of the Try.
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            _dataSet.Tables("Cabecera").Rows.Add(dr)
        Catch ex As Exception
            ' Any error in the voucher query or loop is shown in a message box. The dataset is
            ' still returned, holding the Detalle rows added so far and no Cabecera row. The
            ' reader and the connection are closed here too.
            If _reader IsNot Nothing AndAlso Not _reader.IsClosed Then _reader.Close()
            _connection.Close()
            MsgBox(ex.ToString)
        End Try
        Return _dataSet

    End Function

End Class
