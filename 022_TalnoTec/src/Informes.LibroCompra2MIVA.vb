' Builds the data for a two-currency purchase book report with VAT. It loads the report's table
' layout from an XML file, fills its Detalle table from one company's purchase vouchers in a date
' range, adds one Cabecera row and returns the data set. Work runs month by month: for each year
' and month that has vouchers, it writes the voucher lines grouped by expense detail type, then a
' month summary by expense type, then that month's income and VAT withholdings. Each amount is
' converted with the voucher's COTIZACION1 and then divided by FactorCambio. The method overwrites
' shared fields each run: _dataSet, three connections with their commands and readers, and three
' amount boxes.
Partial Public Class Informes

#Region "---------------------------------LIBRO COMPRA 2 MONEDA INFORME CON IVA-----------------------"


    ''' <summary>
    ''' Nulo 1 keeps only vouchers with a CODASIENTO, Nulo 2 keeps only those without one, and any
    ''' other value keeps all. Filtro_No_Generar 1 keeps all, 2 keeps ACCION 1 or 2, and 3 keeps
    ''' ACCION 0. The cost center and branch ranges apply only when both bounds are nonzero, and
    ''' BETWEEN makes them inclusive. candecimales sets the decimals of the three amount boxes and
    ''' the rounding of per-rate taxes. The method returns _dataSet even after a caught error,
    ''' holding whatever rows were added before it.
    ''' </summary>
    Function InfLibroCompra2MIVA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long,
                           ByVal SucDescripcion As String, ByVal Fecha_Desde As String,
                           ByVal Fecha_Hasta As String, ByVal Nulo As Integer, ByVal Libro As String, ByVal Folio As String, ByVal NumeroDePagina As Boolean,
                           ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean,
                           ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long,
                           ByVal Tamano_Titulo As String,
                           ByVal candecimales As Integer, Optional ByVal FactorCambio As Integer = 0,
                           Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0,
                           Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' consult supplies the per-rate VAT lines of vouchers without a single CODIVA, through
        ' DsRecorrerDescripcionMIVA.
        Dim consult As New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
        Dim func As New Funcion.Funcion
        Dim dsiva As DataSet
        Try
            dsiva = New DataSet
        Catch ex As Exception
        End Try


        Dim totaliva10 As Decimal = 0
        Dim totaliva5 As Decimal = 0
        Dim impuesto As Decimal
        Dim cohe As Decimal
        Dim poriva As Decimal
        ' A FactorCambio of 0 is treated as 1, so the divisions below leave amounts exactly as
        ' converted by COTIZACION1. With 5, a GRAVADASINF of 1,100,000 is shown as 220,000.
        If FactorCambio = 0 Then
            FactorCambio = 1
        End If

        ' Dispose is called on the previous data set, so _dataSet must already exist on entry. The
        ' new one, read from the file at Direccion, must define the Detalle and Cabecera tables
        ' filled below.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        ' Each reader gets its own connection. The month reader stays open while the type and
        ' summary readers run on the second connection, and the type reader stays open while the
        ' voucher reader runs on the third. A SqlConnection without multiple active result sets
        ' allows one open reader at a time.
        _connectionManager = New BD.ABD
        _detailAccess = New BD.ABD
        _accountAccess = New BD.ABD
        _connection = _connectionManager.Abrir
        _detailConnection = _detailAccess.Abrir
        _accountConnection = _accountAccess.Abrir
        Dim gravadainf As Decimal = 0
        Dim exentas As Decimal = 0
        Dim iva As Decimal = 0

        ' Every amount written below passes through these boxes, so their decimal count is set
        ' before any of them is used.
        _currencyBox.TxtMonedaDecimales = candecimales
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales

        Dim FECHA As Date

        Try
            ' Lists each distinct year and month with vouchers in the range, ordered by year and
            ' then month, so the report runs in date order. Style 103 in CONVERT reads
            ' FECCOMPROBANTE as dd/mm/yyyy.
            sql = " /*MESES*/  select distinct year(CONVERT(datetime, FECCOMPROBANTE, 103)) as Anios, month(CONVERT(datetime, FECCOMPROBANTE, 103)) as Meses from concompras where" &
                " CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN (cast(@FechaDesde AS DATETIME)) AND" &
                " (cast(@FechaHasta AS DATETIME)) AND " &
                " CODEMPRESA = " & EmpCodigo & " "

            Select Case Nulo
                Case 1 : sql = sql & " AND CODASIENTO IS NOT NULL "
                Case 2 : sql = sql & " AND CODASIENTO IS NULL "
            End Select

            sql = sql & " ORDER BY Anios, Meses "
            ' This reader on the first connection stays open for the whole month loop below.
            cmd = New SqlClient.SqlCommand(sql, _connection)
            ' If() replaces a Nothing date with an empty string before binding. The same two date
            ' parameters are bound on every command that follows.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            ' Outer loop, one pass per month of each year. Detail rows, the month summary and the
            ' withholdings are written in that order for each month.
            _reader = cmd.ExecuteReader

            While _reader.Read
                Dim Meses As Integer = _reader.Item("Meses")
                Dim Anios As Integer = _reader.Item("Anios")
                sql = ""
                ' Lists the expense detail types used in this month. Only the company and Nulo
                ' filters apply here; the ACCION, cost center and branch filters apply in the
                ' voucher query, so a type whose vouchers are all filtered out adds no rows.
                sql = " /*Tipos de comprobantes*/  select distinct(codtipogastodet) from concompras where" &
                      " CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN " &
                      " (CAST(@FechaDesde AS DATETIME)) AND " &
                      " (CAST(@FechaHasta AS DATETIME)) AND " &
                      " (MONTH(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Meses & " " &
                      " AND (YEAR(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio " &
                      " AND CODEMPRESA = " & EmpCodigo & " "

                Select Case Nulo
                    Case 1 : sql = sql & " AND CODASIENTO IS NOT NULL "
                    Case 2 : sql = sql & " AND CODASIENTO IS NULL "
                End Select

                _detailCommand = New SqlClient.SqlCommand(sql, _detailConnection)
                ' CommandTimeout is in seconds, and the same value is set on every command in the
                ' loop.
                _detailCommand.CommandTimeout = 300000
                _detailCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                _detailCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                ' @Anio pins the year; the month number is written into the SQL text as a literal.
                _detailCommand.Parameters.AddWithValue("@Anio", Anios)
                _detailReader = _detailCommand.ExecuteReader

                While _detailReader.Read
                    Dim TipoGastoDet As Integer = _detailReader.Item("codtipogastodet")

                    sql = ""

                    ' Voucher query for one type and month. Each INF column is the raw amount
                    ' times COTIZACION1, and TOTALINF is the sum of the three converted parts. For
                    ' a base of 1000, VAT of 100, exempt of 0 and COTIZACION1 of 7, GRAVADASINF is
                    ' 7000, IMPUESTOSINF is 700 and TOTALINF is 7700. COTIZACION3 is the average
                    ' COTIZACION2 over the company's vouchers of this type and month, or 0 when
                    ' there are none.
                    sql = " /*Datos*/   SELECT COM.NUMCOMPROBANTE, CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA, COM.CODIVA, " &
                          " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " &
                          " COM.IMPORTEBASEIMPO  AS GRAVADAS, (COM.COTIZACION1 * COM.IMPORTEBASEIMPO)  AS GRAVADASINF, COM.IMPORTEIVA  AS IMPUESTOS, " &
                          "(COM.IMPORTEIVA * COM.COTIZACION1) AS IMPUESTOSINF, COM.IMPORTEEXENTA  AS EXENTAS, " &
                          "(COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF, " &
                          "(COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " &
                          " ((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1)) AS TOTALINF, " &
                          " COM.ACCION, " &
                          " ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " &
                          " ISNULL ((select AVG (com.cotizacion2) " &
                          "  FROM CONCOMPRAS COM, PROVEEDOR PRO " &
                          "  WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR " &
                          "   AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " &
                          " (cast(@FechaDesde AS DATETIME)) AND  " &
                          "  (cast(@FechaHasta AS DATETIME)) AND  " &
                          " (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Meses & " AND  " &
                          " (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND  " &
                          " COM.CODTIPOGASTODET = " & TipoGastoDet & " " &
                          " ),0) AS COTIZACION3 , " &
                          " ISNULL(COM.CODTIPOGASTODET, 0) AS CODTIPOGASTODET, " &
                          " ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,  " &
                          " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,  " &
                          " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO  " &
                          " FROM CONCOMPRAS COM, PROVEEDOR PRO " &
                          " WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " &
                          " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN   " &
                          "(cast(@FechaDesde AS DATETIME)) AND   " &
                          " (cast(@FechaHasta AS DATETIME)) AND   " &
                          "(month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Meses & " AND   " &
                          "(year(CONVERT(datetime, COM.FECCOMPROBANTE, 103))) = @Anio AND   " &
                          "COM.CODTIPOGASTODET = " & TipoGastoDet & " "

                    Select Case Nulo
                        Case 1 : sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                        Case 2 : sql = sql & " AND COM.CODASIENTO IS NULL "
                    End Select

                    Select Case Filtro_No_Generar
                        Case 1 ' "Todos"
                        Case 2 : sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                        Case 3 : sql = sql & " AND COM.ACCION = 0 "
                    End Select

                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If

                    ' Vouchers of a type are listed by date, so the detail lines follow the
                    ' calendar within each type.
                    sql = sql & " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103)  "

                    _accountCommand = New SqlClient.SqlCommand(sql, _accountConnection)
                    _accountCommand.CommandTimeout = 300000
                    _accountCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                    _accountCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                    _accountCommand.Parameters.AddWithValue("@Anio", Anios)
                    ' Runs on the third connection while the type reader stays open on the second.
                    _accountReader = _accountCommand.ExecuteReader

                    While _accountReader.Read
                        Dim FilaD As DataRow = _dataSet.Tables("Detalle").NewRow
                        FilaD.Item("Campo1") = _accountReader.Item("FECCOMPROBANTE")
                        ' FECHA keeps the date of the last voucher read. The month summary title
                        ' below is built from it, so it names that voucher's month and year.
                        FECHA = _accountReader.Item("FECCOMPROBANTE")
                        FilaD.Item("Campo2") = _accountReader.Item("NUMCOMPROBANTE")
                        FilaD.Item("Campo3") = _accountReader.Item("PROVEEDOR")
                        FilaD.Item("Campo4") = _accountReader.Item("RUC")
                        FilaD.Item("Campo6") = Format(FECHA, "MMMM")
                        FilaD.Item("Campo7") = Format(FECHA, "yyyy")
                        ' Val turns ACCION into a number. ACCION 2 puts the taxed amount in
                        ' Numero6 and zeroes Numero1; any other value does the reverse. Both
                        ' branches fill the VAT columns the same way.
                        Dim Accion As Integer = Val(_accountReader.Item("ACCION"))


                        If Accion = 2 Then
                            '... CUANDO NO GENERAN, SE DETALLA EL VALOR SIN IVA EN TODO        
                            FilaD.Item("Numero1") = 0     'IMPORTE 10%
                            _currencyBox.Text = 0    'IMPORTE 10%
                            ' Here the converted taxed amount goes to Numero6, the column the
                            ' other branch sets to 0.
                            _currencyBox.Text = _accountReader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaD.Item("Numero6") = _currencyBox.Text / FactorCambio
                            Dim impuesto5 As Decimal = 0
                            Dim impuesto10 As Decimal = 0
                            Dim iva10 As Decimal = 0
                            ' A null CODIVA marks a voucher whose VAT is split across rates: its
                            ' lines come from DsRecorrerDescripcionMIVA and are summed per rate. A
                            ' non-null CODIVA sends the whole converted VAT to Numero2, with
                            ' Numero7 at 0.
                            If IsDBNull(_accountReader.Item("CODIVA")) Then
                                '... RECORRER EL DETALLE PARA LUEGO CALCULAR LOS TOTALES DEL COMPROBANTE
                                dsiva = consult.DsRecorrerDescripcionMIVA(_accountReader.Item("CODCONCOMPRA"), "")
                                ' .. RECORREMOS EL DATASET PARA PODER CALCULAR Y DETERMINAR LOS VALORES TOTALES
                                ' ... DE ACUERDO A SUS TOTALES, TIPO DE IVA, COHEFICIENTE E IMPORTE

                                For x As Decimal = 0 To dsiva.Tables("Table").Rows.Count - 1 Step 1
                                    Dim poriva1 As String

                                    totaliva10 = 0
                                    totaliva5 = 0
                                    impuesto = 0
                                    cohe = 0
                                    poriva = 0
                                    iva = 0
                                    gravadainf = 0
                                    exentas = 0

                                    poriva1 = dsiva.Tables("Table").Rows(CInt(x)).Item("PORCENTAJEIVA")
                                    exentas = dsiva.Tables("Table").Rows(CInt(x)).Item("IMPORTE")
                                    cohe = dsiva.Tables("Table").Rows(CInt(x)).Item("COHEFICIENTE")
                                    poriva = dsiva.Tables("Table").Rows(CInt(x)).Item("PORCENTAJEIVA")


                                    ' poriva1 is a String, so comparing it with 10 converts it to
                                    ' a number, and text such as 10.00 still matches. impuesto10
                                    ' grows across the voucher's lines and Numero2 is rewritten
                                    ' each time, so it ends with the full sum. For example, 10%
                                    ' taxes of 100 and 50 at COTIZACION1 7 and FactorCambio 1 give
                                    ' 1050.
                                    If poriva1 = 10 Then
                                        impuesto10 = impuesto10 + dsiva.Tables("Table").Rows(CInt(x)).Item("Impuesto") * _accountReader.Item("COTIZACION1")
                                        _currencyBox.Text = Math.Round(impuesto10, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        FilaD.Item("Numero2") = _currencyBox.Text / FactorCambio
                                        ' Whichever rate column is written first sets the other to
                                        ' 0 if it is still empty. A voucher with only 10% lines
                                        ' shows 0 in Numero7, while one with no 10% or 5% lines
                                        ' leaves both columns empty.
                                        If IsDBNull(FilaD.Item("Numero7")) Then
                                            FilaD.Item("Numero7") = 0
                                        End If
                                    End If
                                    If poriva1 = 5 Then
                                        impuesto5 = impuesto5 + dsiva.Tables("Table").Rows(CInt(x)).Item("Impuesto") * _accountReader.Item("COTIZACION1")
                                        _currencyBox.Text = impuesto5
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        FilaD.Item("Numero7") = _currencyBox.Text / FactorCambio
                                        If IsDBNull(FilaD.Item("Numero2")) Then
                                            FilaD.Item("Numero2") = 0
                                        End If
                                    End If
                                    totaliva10 = totaliva10 + totaliva5
                                Next
                            Else
                                _currencyBox.Text = 0
                                _currencyBox.Text = _accountReader.Item("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaD.Item("Numero2") = _currencyBox.Text / FactorCambio
                                iva10 = _accountReader.Item("GRAVADASINF")
                                FilaD.Item("Numero7") = 0
                            End If

                            '... CUANDO NO GENERAN, SE DETALLA EL VALOR SIN IVA EN TODO        
                            _currencyBox.Text = 0

                            _currencyBox.Text = _accountReader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaD.Item("Numero3") = _currencyBox.Text / FactorCambio

                            _currencyBox.Text = _accountReader.Item("IMPUESTOSINF")
                            _exemptAmountBox.Text = _accountReader.Item("EXENTASINF")
                            _taxedAmountBox.Text = _accountReader.Item("GRAVADASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            ' Numero4 comes straight from TOTALINF, not from the sum left in
                            ' _currencyBox just above.
                            FilaD.Item("Numero4") = _accountReader.Item("TOTALINF") / FactorCambio
                        Else
                            '... CUANDO GENERA, SE DETALLA EL IVA10 EN LAS COLUMNAS CORRESPONDIENTES
                            Dim impuesto5 As Decimal = 0
                            Dim impuesto10 As Decimal = 0
                            Dim iva10 As Decimal = 0
                            ' Same per-rate sum as the ACCION 2 branch, except that here the 5%
                            ' sum is also rounded to candecimales before it is shown.
                            If IsDBNull(_accountReader.Item("CODIVA")) Then
                                '... RECORRER EL DETALLE PARA LUEGO CALCULAR LOS TOTALES DEL COMPROBANTE
                                dsiva = consult.DsRecorrerDescripcionMIVA(_accountReader.Item("CODCONCOMPRA"), "")
                                ' .. RECORREMOS EL DATASET PARA PODER CALCULAR Y DETERMINAR LOS VALORES TOTALES
                                ' ... DE ACUERDO A SUS TOTALES, TIPO DE IVA, COHEFICIENTE E IMPORTE
                                Dim va As Decimal
                                va = 0
                                For x As Decimal = 0 To dsiva.Tables("Table").Rows.Count - 1 Step 1
                                    Dim poriva1 As String
                                    poriva1 = dsiva.Tables("Table").Rows(CInt(x)).Item("PORCENTAJEIVA")
                                    exentas = dsiva.Tables("Table").Rows(CInt(x)).Item("IMPORTE")
                                    cohe = dsiva.Tables("Table").Rows(CInt(x)).Item("COHEFICIENTE")
                                    poriva = dsiva.Tables("Table").Rows(CInt(x)).Item("PORCENTAJEIVA")
                                    If poriva1 = 10 Then
                                        impuesto10 = impuesto10 + dsiva.Tables("Table").Rows(CInt(x)).Item("Impuesto") * _accountReader.Item("COTIZACION1")
                                        _currencyBox.Text = Math.Round(impuesto10, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        FilaD.Item("Numero2") = _currencyBox.Text / FactorCambio
                                        If IsDBNull(FilaD.Item("Numero7")) Then
                                            FilaD.Item("Numero7") = 0
                                        End If
                                    End If
                                    If poriva1 = 5 Then
                                        impuesto5 = impuesto5 + dsiva.Tables("Table").Rows(CInt(x)).Item("Impuesto") * _accountReader.Item("COTIZACION1")
                                        _currencyBox.Text = Math.Round(impuesto5, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        FilaD.Item("Numero7") = _currencyBox.Text / FactorCambio
                                        If IsDBNull(FilaD.Item("Numero2")) Then
                                            FilaD.Item("Numero2") = 0
                                        End If
                                    End If
                                    totaliva10 = totaliva10 + totaliva5
                                Next
                            Else
                                _currencyBox.Text = 0
                                _currencyBox.Text = _accountReader.Item("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaD.Item("Numero2") = _currencyBox.Text / FactorCambio
                                FilaD.Item("Numero7") = 0
                                iva10 = _accountReader.Item("GRAVADASINF")
                            End If
                            _currencyBox.Text = 0

                            ' In this branch the converted taxed amount goes to Numero1, and
                            ' Numero6 is 0.
                            _currencyBox.Text = _accountReader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaD.Item("Numero1") = _currencyBox.Text / FactorCambio
                            FilaD.Item("Numero6") = 0

                            _currencyBox.Text = 0

                            _currencyBox.Text = _accountReader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaD.Item("Numero3") = _currencyBox.Text / FactorCambio

                            _currencyBox.Text = _accountReader.Item("IMPUESTOSINF")
                            _taxedAmountBox.Text = _accountReader.Item("GRAVADASINF")
                            _exemptAmountBox.Text = _accountReader.Item("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                            FilaD.Item("Numero4") = _accountReader.Item("TOTALINF") / FactorCambio
                        End If

                        ' The marker is set for ACCION 1 and 2 only when Mostrar_Marca_No_Generar
                        ' is true. ACCION 0 vouchers never get it.
                        If Accion = 1 Or Accion = 2 Then
                            If Mostrar_Marca_No_Generar = True Then
                                FilaD.Item("Campo15") = "*"
                            End If
                        End If

                        ' Each voucher line also carries the type description, the detail type
                        ' code, the expense type code and the two-digit month from FECHA.
                        FilaD.Item("Campo10") = _accountReader.Item("DESTIPOGASTODET")
                        FilaD.Item("Numero10") = _accountReader.Item("CODTIPOGASTODET")
                        FilaD.Item("Numero11") = _accountReader.Item("CODTIPOGASTO")
                        FilaD.Item("Numero12") = Format(FECHA, "MM")

                        _dataSet.Tables("Detalle").Rows.Add(FilaD)
                    End While
                    ' Closing here frees the third connection for the next type's voucher query.
                    _accountReader.Close()
                End While
                ' The type reader must be closed before the summary and withholding queries, which
                ' reuse the second connection.
                _detailReader.Close()

                '-------------------------------------------RESUMEN POR UNA CATEGORIA XX MES  ---------------------------------------------

                sql = ""
                ' Summary per expense detail type and CODIVA for the month. Because of that
                ' grouping a detail type can give two lines, one per CODIVA. MIVA10 and MIVA5 add up
                ' the 10% and 5% VAT lines of the line's vouchers, and GRAVADAINFRECALCULADO the
                ' per-rate lines of the type's month, converted by COTIZACION1.
                sql = " /*Resumen de un mes*/   SELECT DISTINCT(COM.CODTIPOGASTODET),  COM.CODIVA, " &
                      "  ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,   " &
                      " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,  " &
                      " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO,  " &
                      " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTO) AS DESTIPOGASTO FROM TIPOGASTO TIG WHERE  TIG.CODTIPOGASTO = (  " &
                      " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '')  " &
                      " )), '') AS DESTIPOGASTO,  " &
                      " SUM(COM.IMPORTEBASEIMPO) AS GRAVADAS,SUM(COM.IMPORTEBASEIMPO * COM.COTIZACION1) AS GRAVADASINF, " &
                      " SUM(COM.IMPORTEIVA)  AS IMPUESTOS, SUM(COM.IMPORTEIVA * COM.COTIZACION1)  AS IMPUESTOSINF, " &
                      " ISNULL(SUM(MI.MIVA10 * COM.COTIZACION1),0) AS MIVA10, " &
                      " ISNULL((SELECT SUM(M.IMPORTE*C.COTIZACION1/I.COHEFICIENTE) FROM MAGICIVA M, IVA I,CONCOMPRAS C WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND (I.PORCENTAJEIVA = 10.00000) " &
                      " AND M.CODCONCOMPRA IN (SELECT CO.CODCONCOMPRA FROM CONCOMPRAS CO WHERE CO.CODTIPOGASTODET = COM.CODTIPOGASTODET " &
                      " AND CONVERT(DATETIME, CO.FECCOMPROBANTE, 103) BETWEEN  (CAST(@FechaDesde AS DATETIME)) AND  (CAST(@FechaHasta AS DATETIME)) AND " &
                      " (MONTH(CONVERT(DATETIME, CO.FECCOMPROBANTE, 103))) = " & Meses & " AND (YEAR(CONVERT(DATETIME, CO.FECCOMPROBANTE, 103))) = @Anio )),0) AS GRAVADAINFRECALCULADO10, " &
                      " ISNULL(SUM(MI.MIVA5 * COM.COTIZACION1),0) AS MIVA5, " &
                      " ISNULL((SELECT SUM(M.IMPORTE*C.COTIZACION1/I.COHEFICIENTE) FROM MAGICIVA M, IVA I, CONCOMPRAS C WHERE C.CODCONCOMPRA=M.CODCONCOMPRA AND M.CODIVA = I.CODIVA AND (I.PORCENTAJEIVA = 5.00000) " &
                      " AND M.CODCONCOMPRA IN (SELECT CO.CODCONCOMPRA FROM CONCOMPRAS CO WHERE CO.CODTIPOGASTODET = COM.CODTIPOGASTODET AND CONVERT(DATETIME, CO.FECCOMPROBANTE, 103) BETWEEN " &
                      " (CAST(@FechaDesde AS DATETIME)) AND  (CAST(@FechaHasta AS DATETIME)) AND  (MONTH(CONVERT(DATETIME, CO.FECCOMPROBANTE, 103))) = " & Meses & " AND (YEAR(CONVERT(DATETIME, CO.FECCOMPROBANTE, 103))) = @Anio)),0) AS GRAVADAINFRECALCULADO5, " &
                      " SUM(COM.IMPORTEEXENTA) AS EXENTAS, SUM(COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF,  " &
                      " SUM((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)) AS TOTAL,  " &
                      " SUM(((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1))) AS TOTALINF  " &
                      " FROM CONCOMPRAS COM  " &
                      " LEFT JOIN (SELECT M.CODCONCOMPRA, SUM(CASE WHEN I.PORCENTAJEIVA = 10.00000 THEN M.IMPUESTO ELSE 0 END) AS MIVA10, SUM(CASE WHEN I.PORCENTAJEIVA = 5.00000 THEN M.IMPUESTO ELSE 0 END) AS MIVA5 FROM MAGICIVA M, IVA I WHERE M.CODIVA = I.CODIVA GROUP BY M.CODCONCOMPRA) MI ON MI.CODCONCOMPRA = COM.CODCONCOMPRA  " &
                      " WHERE COM.CODEMPRESA = " & EmpCodigo & "  " &
                     " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN  (CAST(@FechaDesde AS DATETIME)) AND  (CAST(@FechaHasta AS DATETIME)) AND " &
                      " (MONTH(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = " & Meses & " AND (YEAR(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = @Anio "


                Select Case Nulo
                    Case 1 : sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                    Case 2 : sql = sql & " AND COM.CODASIENTO IS NULL "
                End Select

                Select Case Filtro_No_Generar
                    Case 1 ' "Todos"
                    Case 2 : sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                    Case 3 : sql = sql & " AND COM.ACCION = 0 "
                End Select

                If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                    sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                End If
                If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                    sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                End If

                ' ORDER BY CODTIPOGASTO keeps the rows of one expense type next to each other, and
                ' the group-change test in the loop below relies on that.
                sql = sql & " GROUP BY CODTIPOGASTODET, CODIVA  " &
                               " ORDER BY CODTIPOGASTO, CODTIPOGASTODET "

                _detailCommand = New SqlClient.SqlCommand(sql, _detailConnection)
                _detailCommand.CommandTimeout = 300000
                _detailCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                _detailCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                _detailCommand.Parameters.AddWithValue("@Anio", Anios)
                _detailReader = _detailCommand.ExecuteReader

                ' cuenta holds the last expense type description written. conta starts from a
                ' fixed seed and rises by one each time the type changes; the month title, each
                ' type header and its lines carry that value in Numero10.
                Dim cuenta As String = Nothing
                Dim conta As Long = 33434

                While _detailReader.Read
                    ' A header row with the expense type description is added whenever it differs
                    ' from the previous row's, so each type heads one run of adjacent rows.
                    If cuenta <> _detailReader.Item("DESTIPOGASTO") Then
                        conta = conta + 1
                        ' The month title is added only before the first header, using FECHA, the
                        ' date of the last voucher read for this month.
                        If cuenta = Nothing Then
                            Dim FilaTitulo As DataRow = _dataSet.Tables("Detalle").NewRow
                            FilaTitulo.Item("Campo10") = "*** RESUMEN MES DE " & Format(FECHA, "MMMM").ToUpper & " " & Format(FECHA, "yyyy") & "***"
                            FilaTitulo.Item("Numero10") = conta
                            _dataSet.Tables("Detalle").Rows.Add(FilaTitulo)
                        End If

                        Dim FilaD1 As DataRow = _dataSet.Tables("Detalle").NewRow
                        FilaD1.Item("Numero10") = conta
                        cuenta = _detailReader.Item("DESTIPOGASTO")
                        FilaD1.Item("Campo3") = cuenta

                        _dataSet.Tables("Detalle").Rows.Add(FilaD1)
                    End If
                    Dim FilaD As DataRow = _dataSet.Tables("Detalle").NewRow

                    FilaD.Item("Numero10") = conta
                    FilaD.Item("Campo3") = _detailReader.Item("DESTIPOGASTODET")
                    ' Summary lines keep Numero6 at 0 and show the converted taxed total in
                    ' Numero1, whatever the ACCION of their vouchers.
                    FilaD.Item("Numero6") = 0
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader.Item("GRAVADASINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD.Item("Numero1") = _currencyBox.Text / FactorCambio
                    gravadainf = _detailReader.Item("GRAVADASINF")
                    _currencyBox.Text = 0
                    ' MIVA10 sums each voucher's 10% MAGICIVA taxes times COTIZACION1. A voucher
                    ' with 10% taxes of 100 and 20 at COTIZACION1 7 adds 840. Vouchers without
                    ' MAGICIVA rows add nothing through the LEFT JOIN, and ISNULL turns an
                    ' all-empty sum into 0.
                    _currencyBox.Text = _detailReader.Item("MIVA10")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD.Item("Numero2") = _currencyBox.Text / FactorCambio
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader.Item("MIVA5")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD.Item("Numero7") = _currencyBox.Text / FactorCambio
                    ' The VAT columns of the summary come from MIVA10 and MIVA5, not from
                    ' IMPUESTOSINF.
                    iva = _detailReader.Item("IMPUESTOSINF")


                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader.Item("EXENTASINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD.Item("Numero3") = _currencyBox.Text / FactorCambio
                    exentas = _detailReader.Item("EXENTASINF")

                    _currencyBox.Text = 0

                    _currencyBox.Text = _detailReader.Item("TOTALINF")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD.Item("Numero4") = _currencyBox.Text / FactorCambio
                    totaliva5 = _detailReader.Item("TOTALINF")

                    _dataSet.Tables("Detalle").Rows.Add(FilaD)
                End While
                _detailReader.Close()

                '---------------------------------------------- RETENCIONES EN LA ULTIMA PAGINA--------------------------

                sql = ""
                ' Without GROUP BY, this aggregate returns one row even when no voucher matches,
                ' and ISNULL turns the empty sums into 0. Each month therefore ends with a blank
                ' row and both withholding lines.
                sql = "SELECT isnull(SUM(COM.IMPORTERETENCION* COM.COTIZACION1),0) AS IMPORTERETENCION, " &
                      "ISNULL(SUM(COM.IMPORTERETENCIONRENTA * COM.COTIZACION1),0) AS IMPORTERETENCIONRENTA " &
                      "FROM CONCOMPRAS COM " &
                      "WHERE COM.CODEMPRESA = " & EmpCodigo & "  AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME)) AND (MONTH(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = " & Meses & " AND (YEAR(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = @Anio "

                Select Case Nulo
                    Case 1 : sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                    Case 2 : sql = sql & " AND COM.CODASIENTO IS NULL "
                End Select

                Select Case Filtro_No_Generar
                    Case 1 ' "Todos"
                    Case 2 : sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                    Case 3 : sql = sql & " AND COM.ACCION = 0 "
                End Select

                If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                    sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                End If
                If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                    sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                End If

                _detailCommand = New SqlClient.SqlCommand(sql, _detailConnection)
                _detailCommand.CommandTimeout = 300000
                _detailCommand.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                _detailCommand.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                _detailCommand.Parameters.AddWithValue("@Anio", Anios)
                _detailReader = _detailCommand.ExecuteReader

                Dim Contador1 As Integer = 0
                While _detailReader.Read
                    Contador1 = Contador1 + 1
                    ' Contador1 limits the blank separator row to the first result row.
                    If Contador1 = 1 Then
                        Dim FilaBlanco As DataRow = _dataSet.Tables("Detalle").NewRow
                        _dataSet.Tables("Detalle").Rows.Add(FilaBlanco)
                    End If
                    Dim FilaD1 As DataRow = _dataSet.Tables("Detalle").NewRow
                    ' The income withholding goes in Numero3 with Numero2 at 0, and the VAT
                    ' withholding goes the other way round, so each lands in its own column.
                    FilaD1.Item("Campo3") = "IMPORTE RETENCION RENTA"
                    FilaD1.Item("Numero2") = 0
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader.Item("IMPORTERETENCIONRENTA")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD1.Item("Numero3") = _currencyBox.Text / FactorCambio
                    _dataSet.Tables("Detalle").Rows.Add(FilaD1)

                    Dim FilaD As DataRow = _dataSet.Tables("Detalle").NewRow
                    FilaD.Item("Campo3") = "IMPORTE RETENCION IVA"
                    _currencyBox.Text = 0
                    _currencyBox.Text = _detailReader.Item("IMPORTERETENCION")
                    _currencyBox.TextoSQL(_currencyBox.Text)
                    FilaD.Item("Numero2") = _currencyBox.Text / FactorCambio
                    FilaD.Item("Numero3") = 0
                    _dataSet.Tables("Detalle").Rows.Add(FilaD)
                End While
                _detailReader.Close()
            End While
            _reader.Close()

            ' Reached only when no error occurred; on error, the catch block closes the
            ' connections directly.
            _connectionManager.Cerrar(_connection)
            _detailAccess.Cerrar(_detailConnection)
            _accountAccess.Cerrar(_accountConnection)

            Dim fila As DataRow
            ' One Cabecera row holds the company name, the title size, the book and the folio.
            fila = _dataSet.Tables("Cabecera").NewRow
            fila.Item("Campo1") = EmpDescripcion

            ' Val gives 0 for empty or non-numeric text, so such a title size becomes 14.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            fila.Item("Numero15") = Val(Tamano_Titulo)
            fila.Item("Campo2") = Libro
            fila.Item("Campo3") = Folio
            ' Numero10 is set to 1 only when page numbers are not requested; otherwise it stays
            ' empty.
            If NumeroDePagina = False Then
                fila.Item("Numero10") = 1
            End If
            _dataSet.Tables("Cabecera").Rows.Add(fila)

        Catch ex As Exception
            ' Shows the full exception text, then closes any reader still open and all three
            ' connections. The Cabecera row is missing if the error came before it, and execution
            ' continues to the return.
            MsgBox(ex.ToString)
            If _reader IsNot Nothing AndAlso Not _reader.IsClosed Then _reader.Close()
            If _detailReader IsNot Nothing AndAlso Not _detailReader.IsClosed Then _detailReader.Close()
            If _accountReader IsNot Nothing AndAlso Not _accountReader.IsClosed Then _accountReader.Close()
            _connection.Close()
            _detailConnection.Close()
            _accountConnection.Close()
        End Try

        ' Returns the shared _dataSet itself, which the next call disposes and replaces.
        Return _dataSet
    End Function
#End Region

End Class
