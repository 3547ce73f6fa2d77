' Builds the data for an IVA sales book report. It loads a layout DataSet from an XML file, reads
' the company's sales vouchers for a date range from CONVENTAS joined to CLIENTES, and adds one
' Detalle row per voucher. It then adds one Cabecera row with company data. Each voucher's amounts
' are split into taxed base, 10% IVA, 5% IVA, exempt and total. They come either from the voucher
' header or, when CODIVA is null, from a per-line breakdown fetched through LibroVentasMC. The
' branch taken depends on the voucher's ACCION, on whether a FactorCambio was given, and on how
' CODMONEDA compares with MonInforme and MonSecundaria. That branch decides whether amounts stay
' as stored or take their COTIZACION1-converted form, and whether they are then divided by
' FactorCambio or by the voucher's own rate. The method overwrites the class members ds, ser, cnn,
' cmd, dar, sql, aux, aux1 and aux2 on every call, and it returns ds.
Option Strict Off
Option Explicit On
Imports sentAdecuacion.SentAdecuacion
Imports SentLibroVentas
Imports Funcion.Funcion
Imports System.Drawing.Printing

Partial Public Class Informes

    ''' <summary>
    ''' LIBROS MANUALES DE CONTABILIDAD DE IVA 
    ''' </summary>
    ''' <param name="FactorCambio">FACTOR DE CAMBIO INGRESADO EN EL REPORTE</param>
    ''' <param name="MonInforme">USANDO ESTE PARAMETRO CONTROLAMOS LA MONEDA DEL LIBRO DE VENTA</param>
    ''' <param name="MonPrincipal">PARA CONTROLAR LA MONEDA PRINCIPAL DE LA EMPRESA</param>
    ''' <param name="MonSecundaria">PARA CONTROLAR LA MONEDA SECUNDARIA DE LA EMPRESA</param>
    Public Function InfLibroVentasMIVA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
      ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Fecha_Desde As String, ByVal Fecha_Hasta As String, ByVal Nulo As Integer,
      ByVal MostrarCabecera As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean,
      ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long,
      ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, Tamano_Titulo As String, ByVal candecimales As Integer, Optional ByVal FactorCambio As Integer = 0,
      Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' p supplies the per-line tax breakdown of a voucher whose CODIVA is null.
        ' DsRecorrerDescripcionCMIVA is called only in the ACCION 2 branches that have a
        ' FactorCambio, and DsRecorrerDescripcionMIVAMC in every other branch. Both results are
        ' read the same way, from a table named Table with PORCENTAJEIVA, IMPORTE and COHEFICIENTE
        ' columns.
        Dim p As New SentLibroVentasMultiCuentas.LibroVentasMC
        Dim f As New Funcion.Funcion
        Dim CodMoneda As Long
        ' dato holds the breakdown of the voucher being processed. Each lookup replaces it, so
        ' nothing from one voucher's breakdown is read while handling the next voucher.
        Dim dato As DataSet
        'Cargamos los datos pertenecientes al layout
        Try

            dato = New DataSet

        Catch ex As Exception

        End Try
        ' ds is a class member and is also the return value. The previous report's DataSet is
        ' disposed, and a fresh one is filled from the XML layout at Direccion. The layout must
        ' define the Detalle and Cabecera tables with every Campo and Numero column written below,
        ' because each row is created from those tables. ReadXml runs before the Try, so a bad
        ' path or unreadable file propagates to the caller instead of reaching the message box at
        ' the end.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        'Instanciamos los objetos de base de datos
        ser = New BD.ABD
        ' cnn stays open for both queries. It is closed at the end of the Try, or in the Catch if
        ' something fails first.
        cnn = ser.Abrir
        ' monto_letras accumulates the taxed base of the current voucher. monto_iva holds the base
        ' of the current breakdown line, and monto_ivaDetalle holds that line's IMPORTE before
        ' conversion.
        Dim monto_letras, monto_iva, monto_ivaDetalle As Decimal
        monto_letras = 0
        monto_iva = 0
        monto_ivaDetalle = 0
        ' The three aux objects get the report's decimal count before any amount passes through
        ' their Text and TextoSQL members. The same candecimales is the digits argument of every
        ' Math.Round below, so it must lie in the range Math.Round accepts: 0 to 15 for a Double,
        ' 0 to 28 for a Decimal. A value outside that range throws on the first voucher, and the
        ' Catch ends the report.
        aux.TxtMonedaDecimales = CStr(candecimales)
        aux1.TxtMonedaDecimales = CStr(candecimales)
        aux2.TxtMonedaDecimales = CStr(candecimales)

        ' monto_iva_gs10 and monto_iva_gs5 accumulate the voucher's 10% and 5% IVA. Each of the
        ' twelve amount branches below resets both to 0 before it starts, and each one also sets
        ' monto_letras afresh, so no voucher inherits another voucher's totals. cohef and pori are
        ' the current breakdown line's COHEFICIENTE and PORCENTAJEIVA.
        Dim monto_iva_gs10, monto_iva_gs5, cohef, pori As Decimal
        ' tempCotizacion2 is only filled when FactorCambio is 0. In that case it is the divisor
        ' that takes converted amounts of a foreign-currency voucher back to report units.
        Dim tempCotizacion2 As Decimal

        Try

            ' COTIZACION3 comes from the subquery near the end of the select list. It is the
            ' average COTIZACION2 over every voucher of the company in the date range, regardless
            ' of the Nulo, ACCION, cost centre or branch filters added below. AVG skips nulls, and
            ' ISNULL gives 0 when no value is found. For example, COTIZACION2 values of 7000, 7200
            ' and null average to 7100. The join on CODCLIENTE leaves out any voucher whose client
            ' is not in CLIENTES.
            sql = ""
            ' Amounts come back in two forms. GRAVADAS, IMPUESTOS and EXENTAS are as stored, and
            ' the *INF columns are multiplied by COTIZACION1 and returned as text by STR. STR pads
            ' to 15 characters, always writes a period as the decimal separator, and returns
            ' asterisks when a value does not fit. EXENTASINF keeps no decimals, so 1234.6 becomes
            ' 1235. A null COTIZACION1 reads as 1 in its own column but makes the *INF columns 0.
            sql = " SELECT COM.NUMCOMPROBANTE, ISNULL(COM.COTIZACION1,1) AS COTIZACION1, " &
            " ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " & _
                            " ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " & _
                            " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                            "COM.CODCONVENTAS," & _
                            "COM.CODIVA, " & _
                            "COM.NUMVENTA, " & _
                            " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS CLIENTE," & _
                            " PRO.RUC, " & _
                            " COM.IMPORTEBASEIMPO AS GRAVADAS, COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEEXENTA  AS EXENTAS, " & _
                            " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, COM.ACCION , " & _
                            " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF," & _
                            "ISNULL(STR((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " & _
                            " ISNULL (STR ((((COM.COTIZACION1 * COM.IMPORTEBASEIMPO) + (COM.COTIZACION1 * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * COM.COTIZACION1))),15,3),0) AS TOTALINF, " & _
                            " ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF, " & _
                            " ISNULL ((SELECT AVG (COM.COTIZACION2) " & _
                            " FROM CONVENTAS COM, CLIENTES PRO " & _
                            " WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODCLIENTE = COM.CODCLIENTE " & _
                            " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                            " (CAST(@FechaDesde AS DATETIME)) AND " & _
                            " (CAST(@FechaHasta AS DATETIME))" & _
                            "),0) AS COTIZACION3 " & _
                            " FROM CONVENTAS COM, CLIENTES PRO " & _
                            " WHERE COM.CODEMPRESA = " & EmpCodigo & " " & _
                            " AND PRO.CODCLIENTE = COM.CODCLIENTE "

            ' A Nulo of 1 keeps only vouchers that have a CODASIENTO, and 2 keeps only those
            ' without one. Any other value adds no condition.
            Select Case Nulo
                Case 1
                    sql &= " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql &= " AND COM.CODASIENTO IS NULL "
            End Select

            ' A Filtro_No_Generar of 2 keeps vouchers whose ACCION is 1 or 2, and 3 keeps those
            ' with ACCION 0. Any other value adds no condition. The same ACCION values decide the
            ' asterisk mark written after the amounts.
            Select Case Filtro_No_Generar
                Case 2
                    'YA SE ENVIO SET
                    sql &= " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3
                    'NUNCA SE ENVIO SET
                    sql &= " AND COM.ACCION = 0 "
            End Select

            ' Each range applies only when both bounds are non-zero, so a 0 in either bound lists
            ' all cost centres. BETWEEN includes both ends, and a lower bound above the upper one
            ' matches no voucher.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql &= " AND COM.CODCENTRO between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If
            ' The branch range on CODSUCURSAL follows the same rule: both bounds must be non-zero
            ' for it to apply.
            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql &= " AND COM.CODSUCURSAL between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            ' The same @FechaDesde and @FechaHasta parameters bound both this range and the
            ' COTIZACION3 subquery. Rows come back ordered by voucher date and then by voucher
            ' number, which is the order of the Detalle rows.
            sql &= " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " & _
                            "(CAST(@FechaDesde AS DATETIME)) AND " & _
                            "(CAST(@FechaHasta AS DATETIME)) " & _
                            " ORDER BY CONVERT(DATETIME, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "

            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' A Nothing date is sent as an empty string rather than as a null parameter. The
            ' server turns the text into a date with CAST AS DATETIME, so how it reads day and
            ' month follows the server's date settings.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            ' dar is read forward once, and each row it returns becomes one Detalle row.
            dar = cmd.ExecuteReader
            monto_iva_gs10 = 0
            monto_iva_gs5 = 0
            Dim dr As DataRow
            Dim acción As Integer

            ' Each voucher adds its row only at the end of the loop body. An exception on any
            ' voucher stops the whole loop, and the rows already added stay in the returned ds.
            Do While dar.Read = True
                dr = ds.Tables("Detalle").NewRow
                'esto es para que muestre en el layout
                ' Cargamos la tabla detalle del layout
                dr("Campo1") = dar("NUMVENTA")
                ' Campo1 to Campo5 carry the sale number, voucher number, date text, client name
                ' and RUC unchanged from the query.
                dr("Campo2") = dar("NUMCOMPROBANTE")
                dr("Campo3") = dar("FECCOMPROBANTE")
                ' FECCOMPROBANTE arrives as dd/mm/yyyy text, and the implicit conversion to Date
                ' parses it with the current culture. The month and year below therefore depend on
                ' that culture reading the day first.
                Dim FechaComp As Date = dar("FECCOMPROBANTE")
                dr("Campo4") = dar("CLIENTE")
                dr("Campo5") = dar("RUC")
                ' Campo6 gets the month name and Campo7 the four-digit year, both formatted with
                ' the current culture. Numero5 later gets the month number.
                dr("Campo6") = Format(FechaComp, "MMMM")
                dr("Campo7") = Format(FechaComp, "yyyy")
                ' ACCION chooses between two blocks: 2 uses the first block and any other value
                ' uses the second. In the first block the taxed base goes to Numero6 and Numero1
                ' is 0. In the second block the base goes to Numero1 and Numero6 is 0. Inside each
                ' block the case depends first on FactorCambio and then on how CODMONEDA compares
                ' with MonInforme and MonSecundaria.
                acción = Val(dar("ACCION"))
                If acción = 2 Then
                    ' With a FactorCambio, the voucher's converted *INF amounts are divided by the
                    ' factor. The one exception is a voucher in the report currency when that
                    ' currency is not the secondary one; its amounts stay as stored.
                    If FactorCambio <> 0 Then
                        ' CODMONEDA comes back as 0 when null, so a voucher without a currency
                        ' matches the report currency only when MonInforme is 0. The comparison of
                        ' an Integer with the reader value is numeric under Option Strict Off.
                        If MonInforme = dar("CODMONEDA") Then
                            ' In this case the voucher is in the report currency and that currency
                            ' is also the secondary one. Its base is taken from GRAVADASINF and
                            ' divided by FactorCambio. For example, GRAVADAS 100 at COTIZACION1
                            ' 7000 gives 700000.000, and dividing by a FactorCambio of 7000 gives
                            ' back 100.
                            If MonSecundaria = dar("CODMONEDA") Then
                                aux.Text = 0
                                aux.Text = dar("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                ' Numero6 takes the header's base, not the sum of the breakdown
                                ' lines. Math.Round on a Double rounds a tie to the even digit, so
                                ' 2.5 at 0 decimals gives 2. CDbl reads aux.Text with the current
                                ' culture.
                                dr("Numero6") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                dr("Numero1") = 0
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                ' A null CODIVA means the voucher's tax is split into breakdown
                                ' lines by rate. With a CODIVA, the header IMPUESTOS is taken as a
                                ' whole and reported in the 10% column, Numero2.
                                If IsDBNull(dar("CODIVA")) Then

                                    ' The breakdown is fetched by CODCONVENTAS and company code.
                                    ' If it has no rows, nrof2 is -1 and the loop body never runs.
                                    ' In that case Numero2 and Numero7 keep the row's defaults and
                                    ' monto_letras stays 0.
                                    dato = p.DsRecorrerDescripcionCMIVA(dar("CODCONVENTAS"), EmpCodigo)

                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    ' fila and nrof2 are Decimal. Under Option Strict Off, fila is
                                    ' converted to an integer row index each time it is used.
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1

                                        monto_ivaDetalle = 0
                                        monto_iva = 0
                                        ' porcentajeiva is a String. Under Option Strict Off the
                                        ' comparison with 10 or 5 is numeric, so "10.00" matches.
                                        ' A line with any other rate writes neither Numero2 nor
                                        ' Numero7, and adds no base to monto_letras.
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        ' IMPORTE, COHEFICIENTE and PORCENTAJEIVA must be non-null
                                        ' for these implicit conversions. COHEFICIENTE is a
                                        ' divisor in the formulas below, so it must not be 0.
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            ' For each line, base = IMPORTE × COTIZACION1 /
                                            ' COHEFICIENTE and IVA = base × rate / 100, each
                                            ' rounded to candecimales. For example, IMPORTE 1100,
                                            ' COTIZACION1 1, COHEFICIENTE 1.1 and rate 10 give a
                                            ' base of 1000 and IVA of 100. Because each line's IVA
                                            ' is rounded before it is added, the voucher total can
                                            ' differ slightly from rounding the sum once.
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            ' Numero2 is overwritten on every 10% line with the
                                            ' running total, so after the loop it holds the
                                            ' voucher's whole 10% IVA. The null check gives
                                            ' Numero7 a 0 only if no 5% line has set it yet, and a
                                            ' later 5% line still replaces it.
                                            dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            ' The 5% case works the same way with its own running
                                            ' total. For example, IMPORTE 1050, COHEFICIENTE 1.05
                                            ' and COTIZACION1 1 give a base of 1000 and IVA of 50.
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero7") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        ' monto_letras ends as the voucher's base in
                                        ' COTIZACION1-converted units, before any FactorCambio
                                        ' division. The total below uses it.
                                        monto_letras = monto_letras + monto_iva
                                    Next

                                Else
                                    ' With a CODIVA, the header's converted tax is divided by
                                    ' FactorCambio and reported entirely as 10% IVA.
                                    aux.Text = dar("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                    ' monto_letras takes the converted amount here, so the total
                                    ' below is built from converted amounts before the factor
                                    ' division.
                                    monto_letras = Val(dar("GRAVADASINF"))
                                    ' All header tax goes into monto_iva_gs10 so the total counts
                                    ' it once, and monto_iva_gs5 stays at 0. Val skips STR's
                                    ' leading spaces and reads the period as the decimal point.
                                    ' The asterisks STR returns on overflow read as 0.
                                    monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                    dr("Numero7") = 0
                                End If
                                ' EXENTASINF carries no decimals, so the exempt amount is rounded
                                ' to a whole converted value before it is divided by FactorCambio.
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)

                                ' The total is built as text: the IVA sum goes into aux, the base
                                ' into aux1 and the exempt amount into aux2. Each is read back
                                ' with Val, summed and then divided. Val accepts only a period as
                                ' the decimal point and stops at the first character it cannot
                                ' read, so the sum depends on these texts using a period. For
                                ' example, IVA 100, exempt 0 and base 1000 give 1100, which a
                                ' FactorCambio of 10 turns into 110.
                                aux.Text = monto_iva_gs5 + monto_iva_gs10
                                aux1.Text = monto_letras
                                aux2.Text = dar("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                dr("Numero4") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                            Else
                                ' In this case the stored amounts are kept, and Numero6 and
                                ' Numero3 are header values with no conversion. The breakdown loop
                                ' below still multiplies by COTIZACION1, so Numero2, Numero7 and
                                ' the base inside Numero4 are in converted units. The two agree
                                ' when COTIZACION1 is 1.
                                dr("Numero6") = dar("GRAVADAS")
                                dr("Numero1") = 0
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0

                                If IsDBNull(dar("CODIVA")) Then
                                    ' The same per-line breakdown lookup is used as in the
                                    ' previous case, by CODCONVENTAS and company code.
                                    dato = p.DsRecorrerDescripcionCMIVA(dar("CODCONVENTAS"), EmpCodigo)
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String
                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            ' No division happens here: Numero2 and Numero7 are
                                            ' the rounded running totals themselves.
                                            dr("Numero2") = Math.Round(monto_iva_gs10, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            dr("Numero7") = Math.Round(monto_iva_gs5, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next
                                Else
                                    ' With a CODIVA, header tax and base are used exactly as
                                    ' stored. All of the tax goes to Numero2.
                                    dr("Numero2") = dar("IMPUESTOS")
                                    monto_letras = dar("GRAVADAS")
                                    monto_iva_gs10 = dar("IMPUESTOS")
                                    dr("Numero7") = 0
                                End If
                                dr("Numero3") = dar("EXENTAS")
                                ' Numero4 = 5% IVA + 10% IVA + exempt + base. For example, 0 + 100
                                ' + 50 + 1000 gives 1150.
                                dr("Numero4") = (monto_iva_gs5 + monto_iva_gs10) + dar("EXENTAS") + monto_letras
                            End If
                        Else
                            ' Here the voucher is not in the report currency. Every amount takes
                            ' its COTIZACION1-converted form and is divided by FactorCambio, with
                            ' the same arithmetic as the secondary-currency case above.
                            aux.Text = 0
                            aux.Text = dar("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero6") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                            dr("Numero1") = 0
                            monto_iva_gs5 = 0
                            monto_iva_gs10 = 0
                            If IsDBNull(dar("CODIVA")) Then

                                ' The breakdown lookup is the same as in the other FactorCambio
                                ' cases under ACCION 2.
                                dato = p.DsRecorrerDescripcionCMIVA(dar("CODCONVENTAS"), EmpCodigo)
                                Dim fila As Decimal = 0
                                Dim ultimo_valor As Decimal = 0
                                Dim ultimo_porcentaje As Decimal = 0
                                monto_ivaDetalle = 0
                                monto_letras = 0
                                monto_iva = 0
                                Dim existeIvaIncluido As Boolean = False
                                Dim nrof2 As Decimal
                                nrof2 = dato.Tables("Table").Rows.Count - 1
                                Dim porcentajeiva As String

                                For fila = 0 To (nrof2) Step 1
                                    monto_iva = 0
                                    porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                    monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                    cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                    pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                    If porcentajeiva = 10 Then
                                        monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                        aux.TextoSQL(aux.Text)
                                        dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero7")) Then
                                            dr("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeiva = 5 Then
                                        monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                        aux.TextoSQL(aux.Text)
                                        dr("Numero7") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero2")) Then
                                            dr("Numero2") = 0
                                        End If
                                    End If
                                    monto_letras = monto_letras + monto_iva
                                Next

                            Else
                                aux.Text = dar("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                ' The header's converted tax is divided by FactorCambio and placed
                                ' entirely in the 10% column.
                                dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                monto_letras = Val(dar("GRAVADASINF"))
                                monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                dr("Numero7") = 0
                            End If
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero3") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)

                            aux.Text = monto_iva_gs5 + monto_iva_gs10
                            aux1.Text = monto_letras
                            aux2.Text = dar("EXENTASINF")
                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                            dr("Numero4") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                        End If

                    Else
                        ' Without a factor the voucher's own COTIZACION2 is the divisor, or the
                        ' period average COTIZACION3 when it is 0.
                        tempCotizacion2 = CDec(dar("COTIZACION2"))

                        ' The query turns a null COTIZACION2 into 0, so a null rate also falls
                        ' back to the period average. For example, COTIZACION2 of 0 and a period
                        ' average of 7100 make the divisor 7100.
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = CDec(dar("cotizacion3"))
                        End If
                        ' A voucher in the report currency keeps its stored header amounts with no
                        ' division. The breakdown lines are still multiplied by COTIZACION1.
                        If MonInforme = dar("CODMONEDA") Then
                            dr("Numero6") = dar("GRAVADAS")
                            dr("Numero1") = 0
                            monto_iva_gs5 = 0
                            monto_iva_gs10 = 0

                            If IsDBNull(dar("CODIVA")) Then

                                ' This lookup passes an empty first argument and the voucher's
                                ' CODCONVENTAS. The company code is not passed, unlike the lookup
                                ' used when a FactorCambio is given.
                                dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))

                                Dim fila As Decimal = 0
                                Dim ultimo_valor As Decimal = 0
                                Dim ultimo_porcentaje As Decimal = 0
                                monto_iva = 0
                                monto_letras = 0
                                monto_ivaDetalle = 0
                                Dim existeIvaIncluido As Boolean = False
                                Dim nrof2 As Decimal
                                nrof2 = dato.Tables("Table").Rows.Count - 1
                                Dim porcentajeiva As String
                                For fila = 0 To (nrof2) Step 1
                                    monto_iva = 0
                                    porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                    monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                    cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                    pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                    If porcentajeiva = 10 Then
                                        monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        dr("Numero2") = Math.Round(monto_iva_gs10, candecimales)
                                        If IsDBNull(dr("Numero7")) Then
                                            dr("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeiva = 5 Then
                                        monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        dr("Numero7") = Math.Round(monto_iva_gs5, candecimales)
                                        If IsDBNull(dr("Numero2")) Then
                                            dr("Numero2") = 0
                                        End If
                                    End If
                                    monto_letras = monto_letras + monto_iva
                                Next
                            Else
                                dr("Numero2") = dar("IMPUESTOS")
                                monto_letras = dar("GRAVADAS")
                                monto_iva_gs10 = dar("IMPUESTOS")
                                dr("Numero7") = 0
                            End If
                            ' The exempt amount and the total use the stored header values, with
                            ' the breakdown base and IVA added as computed in the loop.
                            dr("Numero3") = dar("EXENTAS")
                            dr("Numero4") = (monto_iva_gs5 + monto_iva_gs10) + dar("EXENTAS") + monto_letras
                        Else
                            ' A voucher in the secondary currency, when that is not the report
                            ' currency, has its amounts taken in converted *INF form and written
                            ' with no division.
                            If MonSecundaria = dar("CODMONEDA") Then
                                aux.Text = 0
                                aux.Text = dar("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                ' Here Numero6, and below Numero2, Numero7, Numero3 and Numero4,
                                ' receive the text of aux.Text. The DataRow converts that text to
                                ' each column's type when the value is set.
                                dr("Numero6") = aux.Text
                                dr("Numero1") = 0
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                If IsDBNull(dar("CODIVA")) Then

                                    dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_iva = 0
                                    monto_letras = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero2") = aux.Text
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero7") = aux.Text
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next

                                Else
                                    aux.Text = dar("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    dr("Numero2") = aux.Text
                                    monto_letras = Val(dar("GRAVADASINF"))
                                    monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                    dr("Numero7") = 0
                                End If
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = aux.Text

                                aux.Text = monto_iva_gs5 + monto_iva_gs10
                                aux1.Text = monto_letras
                                aux2.Text = dar("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                dr("Numero4") = aux.Text
                            Else
                                ' A voucher in any other currency has its converted *INF amounts
                                ' divided by tempCotizacion2. For example, GRAVADASINF 700000.000
                                ' with COTIZACION2 7000 gives a Numero6 of 100.
                                aux.Text = 0
                                aux.Text = dar("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero6") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                dr("Numero1") = 0
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                If IsDBNull(dar("CODIVA")) Then

                                    ' This is the same lookup as in the other no-factor cases,
                                    ' with no company code.
                                    dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero2") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero7") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next

                                Else
                                    aux.Text = dar("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    dr("Numero2") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                    monto_letras = Val(dar("GRAVADASINF"))
                                    monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                    dr("Numero7") = 0
                                End If
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                ' The exempt amount and the total are divided by the same
                                ' tempCotizacion2, so every column of this row uses one divisor.
                                dr("Numero3") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)

                                aux.Text = monto_iva_gs5 + monto_iva_gs10
                                aux1.Text = monto_letras
                                aux2.Text = dar("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                dr("Numero4") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                            End If
                        End If

                    End If

                Else
                    ' This second block handles ACCION other than 2. The taxed base goes to
                    ' Numero1 as monto_letras, taken from the breakdown sum or the header base,
                    ' and Numero6 is set to 0. With a FactorCambio, amounts are divided by it
                    ' unless the voucher is in the report currency and that currency is not the
                    ' secondary one.
                    If FactorCambio <> 0 Then
                        CodMoneda = dar("CODMONEDA")
                        If MonInforme = dar("CODMONEDA") Then
                            ' Inside this If, CODMONEDA already equals MonInforme. Comparing
                            ' MonSecundaria with MonInforme is therefore the same test as
                            ' comparing it with CODMONEDA in the ACCION 2 block.
                            If MonSecundaria = MonInforme Then
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                If IsDBNull(dar("CODIVA")) Then

                                    ' In this block every breakdown lookup uses
                                    ' DsRecorrerDescripcionMIVAMC, whether or not a FactorCambio
                                    ' is given.
                                    dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero7") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next
                                Else
                                    aux.Text = dar("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                    dr("Numero7") = 0
                                    monto_letras = Val(dar("GRAVADASINF"))
                                    monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                End If
                                ' Numero1 is the base divided by FactorCambio. In the breakdown
                                ' case monto_letras is already COTIZACION1-converted, and in the
                                ' header case it is Val of GRAVADASINF.
                                aux.Text = 0
                                aux.Text = monto_letras
                                aux.TextoSQL(aux.Text)
                                dr("Numero1") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                dr("Numero6") = 0
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)

                                aux.Text = monto_iva_gs5 + monto_iva_gs10
                                aux1.Text = monto_letras
                                aux2.Text = dar("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                dr("Numero4") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                            Else
                                ' A voucher in the report currency, when that is not the secondary
                                ' currency, keeps its stored amounts. Nothing is divided by
                                ' FactorCambio.
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                If IsDBNull(dar("CODIVA")) Then

                                    dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            dr("Numero2") = Math.Round(monto_iva_gs10, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            dr("Numero7") = Math.Round(monto_iva_gs5, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next
                                Else
                                    ' In this header case monto_iva_gs10 is not set, so it stays
                                    ' at the 0 from the reset above. The total below does not use
                                    ' it.
                                    dr("Numero2") = dar("IMPUESTOS")
                                    monto_letras = dar("GRAVADAS")
                                    dr("Numero7") = 0
                                End If
                                dr("Numero1") = monto_letras
                                dr("Numero6") = 0
                                dr("Numero3") = dar("EXENTAS")
                                ' This total adds the header IMPUESTOS instead of monto_iva_gs5 +
                                ' monto_iva_gs10. In the breakdown case its tax part is therefore
                                ' the stored header tax, while its base part is the converted
                                ' breakdown sum.
                                dr("Numero4") = dar("IMPUESTOS") + dar("EXENTAS") + monto_letras
                            End If
                        Else
                            ' A voucher not in the report currency has its converted amounts
                            ' divided by FactorCambio, with the same steps as the
                            ' secondary-currency case just above.
                            monto_iva_gs5 = 0
                            monto_iva_gs10 = 0
                            If IsDBNull(dar("CODIVA")) Then

                                dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                Dim fila As Decimal = 0
                                Dim ultimo_valor As Decimal = 0
                                Dim ultimo_porcentaje As Decimal = 0
                                monto_ivaDetalle = 0
                                monto_letras = 0
                                monto_iva = 0
                                Dim existeIvaIncluido As Boolean = False
                                Dim nrof2 As Decimal
                                nrof2 = dato.Tables("Table").Rows.Count - 1
                                Dim porcentajeiva As String

                                For fila = 0 To (nrof2) Step 1
                                    monto_iva = 0
                                    porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                    monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                    cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                    pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                    If porcentajeiva = 10 Then
                                        monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                        aux.TextoSQL(aux.Text)
                                        dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero7")) Then
                                            dr("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeiva = 5 Then
                                        monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                        aux.TextoSQL(aux.Text)
                                        dr("Numero7") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                        If IsDBNull(dr("Numero2")) Then
                                            dr("Numero2") = 0
                                        End If
                                    End If
                                    monto_letras = monto_letras + monto_iva
                                Next
                            Else
                                aux.Text = dar("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero2") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                                monto_letras = Val(dar("GRAVADASINF"))
                                monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                dr("Numero7") = 0
                            End If
                            aux.Text = 0
                            aux.Text = monto_letras
                            aux.TextoSQL(aux.Text)
                            dr("Numero1") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                            dr("Numero6") = 0
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero3") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)

                            aux.Text = monto_iva_gs5 + monto_iva_gs10
                            aux1.Text = monto_letras
                            aux2.Text = dar("EXENTASINF")
                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                            dr("Numero4") = Math.Round(CDbl(aux.Text) / FactorCambio, candecimales)
                        End If
                    Else
                        tempCODMONEDA = dar("CODMONEDA")
                        ' The divisor is chosen as in the ACCION 2 block: COTIZACION2, or the
                        ' period average COTIZACION3 when COTIZACION2 is 0.
                        tempCotizacion2 = CDec(dar("COTIZACION2"))
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = CDec(dar("cotizacion3"))
                        End If
                        ' A voucher in the report currency keeps its stored header amounts, with
                        ' the base in Numero1. Unlike the FactorCambio case, the total here adds
                        ' the loop's IVA sums rather than the header IMPUESTOS.
                        If MonInforme = dar("CODMONEDA") Then
                            monto_iva_gs5 = 0
                            monto_iva_gs10 = 0
                            If IsDBNull(dar("CODIVA")) Then

                                dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))

                                Dim fila As Decimal = 0
                                Dim ultimo_valor As Decimal = 0
                                Dim ultimo_porcentaje As Decimal = 0
                                monto_ivaDetalle = 0
                                monto_letras = 0
                                monto_iva = 0
                                Dim existeIvaIncluido As Boolean = False
                                Dim nrof2 As Decimal
                                nrof2 = dato.Tables("Table").Rows.Count - 1
                                Dim porcentajeiva As String

                                For fila = 0 To (nrof2) Step 1
                                    monto_iva = 0
                                    porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                    monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                    cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                    pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                    If porcentajeiva = 10 Then
                                        monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        dr("Numero2") = Math.Round(monto_iva_gs10, candecimales)
                                        If IsDBNull(dr("Numero7")) Then
                                            dr("Numero7") = 0
                                        End If
                                    End If
                                    If porcentajeiva = 5 Then
                                        monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                        monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                        dr("Numero7") = Math.Round(monto_iva_gs5, candecimales)
                                        If IsDBNull(dr("Numero2")) Then
                                            dr("Numero2") = 0
                                        End If
                                    End If
                                    monto_letras = monto_letras + monto_iva
                                Next
                            Else
                                dr("Numero2") = dar("IMPUESTOS")
                                monto_letras = dar("GRAVADAS")
                                monto_iva_gs10 = dar("IMPUESTOS")
                                dr("Numero7") = 0
                            End If
                            dr("Numero1") = monto_letras
                            dr("Numero6") = 0
                            dr("Numero3") = dar("EXENTAS")
                            dr("Numero4") = (monto_iva_gs5 + monto_iva_gs10) + dar("EXENTAS") + monto_letras

                        Else
                            ' A voucher in the secondary currency has its converted amounts
                            ' written without division. Unlike the matching ACCION 2 case, the
                            ' summed total also passes through TextoSQL before it is stored.
                            If MonSecundaria = dar("CODMONEDA") Then
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                If IsDBNull(dar("CODIVA")) Then

                                    dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero2") = aux.Text
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero7") = aux.Text
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next
                                Else
                                    aux.Text = dar("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    dr("Numero2") = aux.Text
                                    monto_letras = Val(dar("GRAVADASINF"))
                                    monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                    dr("Numero7") = 0
                                End If
                                aux.Text = 0
                                aux.Text = monto_letras
                                aux.TextoSQL(aux.Text)
                                dr("Numero1") = aux.Text
                                dr("Numero6") = 0
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = aux.Text

                                aux.Text = monto_iva_gs5 + monto_iva_gs10
                                aux1.Text = monto_letras
                                aux2.Text = dar("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                aux.TextoSQL(aux.Text)
                                dr("Numero4") = aux.Text
                            Else
                                ' A voucher in any other currency has all its converted amounts,
                                ' including the base in Numero1, divided by tempCotizacion2.
                                monto_iva_gs5 = 0
                                monto_iva_gs10 = 0
                                If IsDBNull(dar("CODIVA")) Then

                                    dato = p.DsRecorrerDescripcionMIVAMC("", dar("CODCONVENTAS"))
                                    Dim fila As Decimal = 0
                                    Dim ultimo_valor As Decimal = 0
                                    Dim ultimo_porcentaje As Decimal = 0
                                    monto_ivaDetalle = 0
                                    monto_letras = 0
                                    monto_iva = 0
                                    Dim existeIvaIncluido As Boolean = False
                                    Dim nrof2 As Decimal
                                    nrof2 = dato.Tables("Table").Rows.Count - 1
                                    Dim porcentajeiva As String

                                    For fila = 0 To (nrof2) Step 1
                                        monto_iva = 0
                                        porcentajeiva = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")
                                        monto_ivaDetalle = dato.Tables("Table").Rows(fila)("IMPORTE")
                                        cohef = dato.Tables("Table").Rows(fila)("COHEFICIENTE")
                                        pori = dato.Tables("Table").Rows(fila)("PORCENTAJEIVA")

                                        If porcentajeiva = 10 Then
                                            monto_iva_gs10 = monto_iva_gs10 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs10, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero2") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                            If IsDBNull(dr("Numero7")) Then
                                                dr("Numero7") = 0
                                            End If
                                        End If
                                        If porcentajeiva = 5 Then
                                            monto_iva_gs5 = monto_iva_gs5 + Math.Round(((((monto_ivaDetalle * dar("COTIZACION1")) / cohef) * pori) / 100), candecimales)
                                            monto_iva = Math.Round(((monto_ivaDetalle * dar("COTIZACION1")) / cohef), candecimales)
                                            aux.Text = Math.Round(monto_iva_gs5, candecimales)
                                            aux.TextoSQL(aux.Text)
                                            dr("Numero7") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                            If IsDBNull(dr("Numero2")) Then
                                                dr("Numero2") = 0
                                            End If
                                        End If
                                        monto_letras = monto_letras + monto_iva
                                    Next
                                Else
                                    aux.Text = dar("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    dr("Numero2") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                    monto_letras = Val(dar("GRAVADASINF"))
                                    monto_iva_gs10 = Val(dar("IMPUESTOSINF"))
                                    dr("Numero7") = 0
                                End If
                                aux.Text = 0
                                aux.Text = monto_letras
                                aux.TextoSQL(aux.Text)
                                dr("Numero1") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                                dr("Numero6") = 0
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)

                                aux.Text = monto_iva_gs5 + monto_iva_gs10
                                aux1.Text = monto_letras
                                aux2.Text = dar("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                aux.TextoSQL(aux.Text)
                                dr("Numero4") = Math.Round(CDbl(aux.Text) / tempCotizacion2, candecimales)
                            End If
                        End If
                    End If

                End If

                ' The asterisk in Campo15 marks vouchers with ACCION 1 or 2, but only when
                ' Mostrar_Marca_No_Generar is set. It does not depend on the Filtro_No_Generar
                ' filter.
                If acción = 1 Or acción = 2 Then
                    If Mostrar_Marca_No_Generar = True Then
                        dr("Campo15") = "*"
                    End If
                End If
                ' Numero5 gets the two-digit month text from Format, such as 03, converted to the
                ' column's type. Campo20 is 1 on every Detalle row.
                dr("Numero5") = Format(FechaComp, "MM")
                dr("Campo20") = 1

                ' The row joins Detalle only here, after all of its columns are set.
                ds.Tables("Detalle").Rows.Add(dr)
            Loop

            'esto es de la cabecera
            dr = ds.Tables("Cabecera").NewRow
            ' The Cabecera row is created before the reader is closed but filled only after the
            ' second query. dar must be closed before a new reader runs on the same SqlConnection,
            ' because it allows only one open reader unless MARS is enabled.
            dar.Close()

            sql = ""
            ' The header query joins empresa and conparametro for the company, and the tabs and
            ' spaces in the string are whitespace only. Of its columns, only NOMCONTRIBUYENTE and
            ' RUCCONTRIBUYENTE are copied into the row.
            sql = " SELECT " & _
              vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                                 " & _
              "RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & vbTab & "         " & _
              "RTRIM(isnull(e.nomcontribuyente,   '')) " & vbTab & vbTab & "AS NOMCONTRIBUYENTE," & vbTab & " " & _
              "RTRIM(isnull(e.ruccontribuyente,   '')) " & vbTab & vbTab & "AS RUCCONTRIBUYENTE, " & vbTab & " " & _
              "RTRIM(isnull(e.nomrepresentante,   '')) " & vbTab & vbTab & "AS NOMREPRESENTANTE, " & vbTab & " " & _
              "RTRIM(isnull(e.rucrepresentante,   ''))" & vbTab & vbTab & "AS RUCREPRESENTANTE, " & vbTab & " " & _
              "RTRIM(isnull(c.nomcontador,        '')) " & vbTab & vbTab & "AS NOMCONTADOR,    " & vbTab & "     " & _
              "RTRIM(isnull(c.ruccontador,        '')) " & vbTab & vbTab & "AS RUCONTADOR,     " & vbTab & "     " & _
              "RTRIM(isnull(c.formularionro,      '')) " & vbTab & vbTab & "AS FORMULARIONRO,   " & vbTab & " " & _
              "RTRIM(isnull(c.nroorden2,          ''))    " & vbTab & "AS NROORDEN," & vbTab & vbTab & "     " & _
              "RTRIM(isnull(c.inicio," & vbTab & vbTab & "     ''))" & vbTab & "    AS INICIO," & vbTab & vbTab & "         " & _
              "RTRIM(isnull(c.fin," & vbTab & vbTab & "         ''))       AS FIN   " & vbTab & vbTab & vbTab & "     " & _
              "FROM empresa e, conparametro c                      " & vbTab & vbTab & vbTab & "         " & _
              "WHERE e.codempresa =  c.codempresa               " & vbTab & vbTab & vbTab & vbTab & "         " & _
              "AND e.codempresa = " & EmpCodigo & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            "

            ' Any failure in the header query or in reading it is swallowed by the empty Catch
            ' blocks. The method then carries on, sets Numero10 and adds a Cabecera row without
            ' the company fields.
            Try
                cmd = New SqlClient.SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try
                    ' If the query returns several rows, the last one's values remain. If it
                    ' returns none, Campo1, Campo2 and Numero15 keep their defaults.
                    Do While dar.Read = True
                        dr("Campo1") = dar("NOMCONTRIBUYENTE")
                        dr("Campo2") = dar("RUCCONTRIBUYENTE")

                        ' Val reads leading digits, so a title size of "12pt" gives 12. An empty
                        ' or non-numeric size gives 0, and in that case 14 is written into the
                        ' string parameter, so later rows read it again as 14.
                        If Val(Tamano_Titulo) = 0 Then
                            Tamano_Titulo = 14
                        End If
                        dr("Numero15") = Val(Tamano_Titulo)
                    Loop
                    dar.Close()
                Catch
                End Try
            Catch ex As Exception
            End Try

            ' Numero10 is the inverse of MostrarCabecera: 1 when the header is not to be shown,
            ' and 0 when it is.
            If MostrarCabecera = False Then
                dr("Numero10") = 1
            Else
                dr("Numero10") = 0
            End If

            ' The connection is closed before the Cabecera row is added. If Rows.Add then throws,
            ' the Catch finds cnn already closed and its state check skips closing it again.
            cnn.Close()
            ser.Cerrar(cnn)
            ds.Tables("Cabecera").Rows.Add(dr)
        Catch ex2 As Exception

            ' The Catch closes whatever is still open, shows the full exception text in a message
            ' box and then falls through to the return. The caller gets ds with every Detalle row
            ' added before the failure. It also gets no Cabecera row when the failure came before
            ' the row was added.
            If dar IsNot Nothing AndAlso Not dar.IsClosed Then dar.Close()
            If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
            MsgBox(ex2.ToString)

        End Try
        ' The returned object is the class member ds, so the next call of this method disposes and
        ' replaces it.
        Return ds


    End Function


End Class
