' Builds a purchase-ledger report DataSet by loading a table layout from the XML file at
' Direccion, filling its Detalle table from purchase records, and adding one Cabecera row. Three
' nested readers drive the work: the first lists the year-month pairs in the date range, the
' second lists the expense-detail types present in each month, and the third returns that type's
' purchases for the month. After each month's types, a grouped query appends that month's summary
' rows. The detail and summary queries share the same filters, but the month and type lists use
' only the date, company and posting filters, so a listed type can produce no detail rows.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports BD


Imports MetroFramework

Partial Public Class Informes

    '*** inicio libro de compra 2
    ''' <summary>
    ''' Builds the purchase ledger. For each month it adds detail rows by expense type, then a
    ''' summary by category, and at the end one Cabecera row. Amounts are the INF columns, each
    ''' value times COTIZACION1, divided by FactorCambio.
    ''' </summary>
    Function InfLibroCompra2(ByVal Direccion As String, ByVal EmpCodigo As Long,
                   ByVal EmpDescripcion As String,
                   ByVal SucCodigo As Long,
                   ByVal SucDescripcion As String,
                   ByVal Fecha_Desde As String,
                   ByVal Fecha_Hasta As String,
                   ByVal Nulo As Integer,
                   ByVal Libro As String,
                   ByVal Folio As String,
                   ByVal NumeroDePagina As Boolean,
                   ByVal Filtro_No_Generar As Integer,
                   ByVal Mostrar_Marca_No_Generar As Boolean,
                   ByVal Desde_Centro_De_Costos As Long,
                   ByVal Hasta_Centro_De_Costos As Long,
                   ByVal Desde_Sucursal As Long,
                   ByVal Hasta_Sucursal As Long,
                   ByVal Tamano_Titulo As String,
                   Optional FactorCambio As Integer = 0,
                   Optional MonInforme As Integer = 1,
                   Optional MonPrincipal As Integer = 0,
                   Optional MonSecundaria As Integer = 0) As DataSet


        ' The shared ds is replaced rather than cleared, so rows from an earlier call do not carry
        ' over. The XML file must define the Detalle and Cabecera tables, because they are looked
        ' up by name below.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        ' Each ABD opens its own connection because a SqlDataReader keeps its connection busy
        ' until it is closed. The month reader on cnn, the type reader on cnn2 and the detail
        ' reader on cnn3 must all be open at the same time.
        ser = New ABD
        ser2 = New ABD
        ser3 = New ABD

        cnn = ser.Abrir
        cnn2 = ser2.Abrir
        cnn3 = ser3.Abrir

        Dim enlDetalle As DataRow
        Try


            Dim Cliente As String
            Dim MesDesc, AnnoDesc As String
            Dim Moneda As Long
            Dim mes As Integer
            Dim anio As Integer
            Dim tg As Integer
            Dim fecha As Date
            Dim accion As Integer


            'sacamos el mes de las fechas
            sql = " /*MESES*/  " _
                    & "select distinct year(CONVERT(datetime, FECCOMPROBANTE, 103)) as Anios, month(CONVERT(datetime, FECCOMPROBANTE, 103)) as Meses " _
                    & "from concompras " _
                    & "where CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN (cast(@FechaDesde AS DATETIME)) AND (cast(@FechaHasta AS DATETIME)) AND  " _
                    & "CODEMPRESA = " & EmpCodigo & " "

            ' Nulo chooses the posting state: 1 keeps only purchases with an accounting entry
            ' (CODASIENTO set), and 2 keeps only those without one. Any other value adds no
            ' condition. The same switch is repeated in every query so that all levels agree.
            Select Case Nulo
                Case 1
                    sql = sql & " AND CODASIENTO IS NOT NULL "
                Case 2
                    sql = sql & " AND CODASIENTO IS NULL "
            End Select

            sql = sql & " ORDER BY Anios, Meses "
            ' The date strings are converted by CAST using the server's date settings.
            ' FECCOMPROBANTE, by contrast, is parsed with style 103 (dd/mm/yyyy). A Nothing
            ' argument is sent as an empty string, so each parameter always has a value.
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            ' One pass per month of each year, in calendar order.
            dar = cmd.ExecuteReader()

            While dar.Read
                ' mes is concatenated into the inner queries, while anio travels as the @Anio
                ' parameter.
                mes = CType(dar("Meses"), Integer)
                anio = CType(dar("Anios"), Integer)
                sql = ""
                'sacamos los tipos de comprobantes
                sql = " /*Tipos de comprobantes*/  " _
                    & "select distinct(codtipogastodet) " _
                    & "from concompras " _
                    & "where CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN " _
                    & " (CAST(@FechaDesde AS DATETIME)) AND " _
                    & " (CAST(@FechaHasta AS DATETIME)) AND " _
                    & " (MONTH(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & mes & "  " _
                    & " AND (YEAR(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio  " _
                    & "AND CODEMPRESA = " & EmpCodigo & " "

                Select Case Nulo
                    Case 1
                        sql = sql & " AND CODASIENTO IS NOT NULL "
                    Case 2
                        sql = sql & " AND CODASIENTO IS NULL "
                End Select

                ' cnn2 is free here because the previous month's summary reader was closed before
                ' this point.
                cmd2 = New SqlClient.SqlCommand(sql, cnn2)
                cmd2.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                cmd2.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                cmd2.Parameters.AddWithValue("@Anio", anio)
                dar2 = cmd2.ExecuteReader()

                While dar2.Read
                    ' A NULL type code in the data would make this conversion throw, which ends
                    ' the report through the Catch block.
                    tg = CType(dar2("codtipogastodet"), Integer)

                    sql = ""

                    'detalamos los comprobantes segun los tipos obtenidos
                    sql = " /*Datos*/  " _
                        & " SELECT COM.NUMCOMPROBANTE, CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA, " _
                        & " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " _
                        & " COM.IMPORTEBASEIMPO  AS GRAVADAS, (COM.COTIZACION1 * COM.IMPORTEBASEIMPO)  AS GRAVADASINF, COM.IMPORTEIVA  AS IMPUESTOS,(COM.IMPORTEIVA * COM.COTIZACION1) AS IMPUESTOSINF, " _
                        & "COM.IMPORTEEXENTA  AS EXENTAS, (COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF, " _
                        & "(COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL,  " _
                        & "((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1)) AS TOTALINF,  " _
                        & " COM.ACCION,  ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " _
                        & "ISNULL (COM.CODMONEDA,0) AS CODMONEDA,   " _
                        & "ISNULL ((select AVG (com.cotizacion2) " _
                        & "   FROM CONCOMPRAS COM, PROVEEDOR PRO  " _
                        & " WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR  " _
                        & "  AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " _
                        & " (cast(@FechaDesde AS DATETIME)) AND  " _
                        & "  (cast(@FechaHasta AS DATETIME)) AND  " _
                        & " (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & mes & " AND  " _
                        & " (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND  " _
                        & " COM.CODTIPOGASTODET = " & tg & "  )," _
                        & "0) AS COTIZACION3 ,  " _
                        & " ISNULL(COM.CODTIPOGASTODET, 0) AS CODTIPOGASTODET, " _
                        & " ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,  " _
                        & " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,   " _
                        & " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO  " _
                        & " FROM CONCOMPRAS COM, PROVEEDOR PRO    " _
                        & "WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " _
                        & " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " _
                        & " (cast(@FechaDesde AS DATETIME)) AND   " _
                        & " (cast(@FechaHasta AS DATETIME)) AND  " _
                        & " (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & mes & " AND  " _
                        & " (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND  " _
                        & " COM.CODTIPOGASTODET = " & tg & "   "

                    Select Case Nulo
                        Case 1
                            sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                        Case 2
                            sql = sql & " AND COM.CODASIENTO IS NULL "
                    End Select
                    ' Filtro_No_Generar 2 keeps purchases with ACCION 1 or 2, and 3 keeps those
                    ' with ACCION 0. Value 1, and any value other than 2 or 3, adds no condition.
                    Select Case Filtro_No_Generar
                        Case 1
                        Case 2
                            sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                        Case 3
                            sql = sql & " AND COM.ACCION = 0 "
                    End Select
                    'por centro de costos
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If

                    'por sucursal
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If
                    ' Within one type, detail rows come out in voucher-date order.
                    sql = sql & " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103)  "

                    cmd3 = New SqlClient.SqlCommand(sql, cnn3)
                    cmd3.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                    cmd3.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                    cmd3.Parameters.AddWithValue("@Anio", anio)
                    dar3 = cmd3.ExecuteReader()

                    ' Each purchase becomes one Detalle row. Campo columns carry text and Numero
                    ' columns carry amounts and codes.
                    While dar3.Read
                        enlDetalle = ds.Tables("Detalle").NewRow()


                        enlDetalle("Campo1") = dar3("FECCOMPROBANTE")
                        ' Under Option Strict Off, the dd/mm/yyyy text is converted to Date using
                        ' the current culture. The summary heading below reads its month name from
                        ' this variable, so it reflects the last detail row read.
                        fecha = dar3("FECCOMPROBANTE")

                        enlDetalle("Campo2") = dar3("NUMCOMPROBANTE")
                        enlDetalle("Campo3") = dar3("PROVEEDOR")
                        enlDetalle("Campo4") = dar3("RUC")

                        ' The month name depends on the current culture. Campo7 holds the year,
                        ' and Numero12 holds the two-digit month.
                        enlDetalle("Campo6") = Format(fecha, "MMMM")
                        enlDetalle("Campo7") = Format(fecha, "yyyy")

                        ' For ACCION 2 the base amount goes to Numero6 and Numero1 is zero, while
                        ' the total counts only tax plus exempt. For example, with base 1000, VAT
                        ' 100, exempt 50, COTIZACION1 1 and FactorCambio 1, ACCION 2 gives Numero6
                        ' 1000 and Numero4 150. Any other ACCION gives Numero1 1000 and Numero4
                        ' 1150.
                        accion = Val(dar3("ACCION"))
                        If accion = 2 Then
                            'grabamos el importe principal que viene con el total y la cotizacion de factura
                            enlDetalle("Numero1") = 0 'BASICO
                            ' Each amount passes through aux.Text, and TextoSQL is called on it
                            ' before the division. Under Option Strict Off, Text converts to a
                            ' number, and dividing by the Integer FactorCambio yields a Double.
                            aux.Text = 0
                            aux.Text = dar3("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero6") = aux.Text / FactorCambio

                            aux.Text = 0
                            aux.Text = dar3("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero2") = aux.Text / FactorCambio


                            aux.Text = 0
                            aux.Text = dar3("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero3") = aux.Text / FactorCambio


                            aux.Text = 0
                            ' The object values are added late-bound, so the sum is numeric rather
                            ' than a string concatenation.
                            aux.Text = dar3("IMPUESTOSINF") + dar3("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero4") = aux.Text / FactorCambio 'TOTAL
                        Else


                            'grabamos el importe principal que viene con el total y la cotizacion de factura
                            enlDetalle("Numero6") = 0 'BASICO
                            ' In this branch the base amount is reported in Numero1 and the full
                            ' TOTALINF becomes the total.
                            aux.Text = 0
                            aux.Text = dar3("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero1") = aux.Text / FactorCambio


                            aux.Text = 0
                            aux.Text = dar3("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero2") = aux.Text / FactorCambio


                            aux.Text = 0
                            aux.Text = dar3("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero3") = aux.Text / FactorCambio


                            aux.Text = 0
                            aux.Text = dar3("TOTALINF")
                            aux.TextoSQL(aux.Text)
                            enlDetalle("Numero4") = aux.Text / FactorCambio 'TOTAL


                        End If
                        ' The marker is written only when both conditions hold. ACCION 0 rows, and
                        ' all rows when Mostrar_Marca_No_Generar is False, leave Campo15 unset.
                        If accion = 1 Or accion = 2 Then

                            If Mostrar_Marca_No_Generar = True Then
                                enlDetalle("Campo15") = "*"
                            End If
                        End If

                        enlDetalle("Campo10") = dar3("DESTIPOGASTODET")
                        ' Numero10 holds the detail type code here. Summary rows reuse the same
                        ' column for their group counter.
                        enlDetalle("Numero10") = dar3("CODTIPOGASTODET")
                        enlDetalle("Numero11") = dar3("CODTIPOGASTO")
                        enlDetalle("Numero12") = Format(fecha, "MM")


                        ds.Tables("Detalle").Rows.Add(enlDetalle)
                    End While
                    ' dar3 is closed before the next type so that cmd3 can run again on cnn3.
                    dar3.Close()


                End While
                ' Closing dar2 frees cnn2 for the summary query that follows.
                dar2.Close()
                sql = ""

                '--------------------------- AGRUPADO POR TIPO DE GASTO DET ------------------------------------------------------------
                sql = " /*Resumen de un mes*/  " _
                        & " SELECT DISTINCT(COM.CODTIPOGASTODET),  " _
                        & " ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,   " _
                        & " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,  " _
                        & " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO,  " _
                        & " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTO) AS DESTIPOGASTO FROM TIPOGASTO TIG WHERE  TIG.CODTIPOGASTO = ( " _
                        & "  ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '')  " _
                        & " )), '') AS DESTIPOGASTO,  " _
                        & " SUM(COM.IMPORTEBASEIMPO) AS GRAVADAS,SUM(COM.IMPORTEBASEIMPO * COM.COTIZACION1) AS GRAVADASINF, " _
                        & " SUM(COM.IMPORTEIVA)  AS IMPUESTOS, SUM(COM.IMPORTEIVA * COM.COTIZACION1)  AS IMPUESTOSINF, " _
                        & " SUM(COM.IMPORTEEXENTA) AS EXENTAS, SUM(COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF,  " _
                        & " SUM((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)) AS TOTAL,  " _
                        & " SUM(((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1))) AS TOTALINF  " _
                        & " FROM CONCOMPRAS COM  " _
                        & " WHERE COM.CODEMPRESA = " & EmpCodigo & "  " _
                        & " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN " _
                        & " (CAST(@FechaDesde AS DATETIME)) AND " _
                        & " (CAST(@FechaHasta AS DATETIME)) AND " _
                        & " (MONTH(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = " & mes & " " _
                        & " AND (YEAR(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = @Anio "

                Select Case Nulo
                    Case 1
                        sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                    Case 2
                        sql = sql & " AND COM.CODASIENTO IS NULL "
                End Select

                Select Case Filtro_No_Generar
                    Case 1
                    Case 2
                        sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                    Case 3
                        sql = sql & " AND COM.ACCION = 0 "
                End Select

                'por centro de costos
                If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                    sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                End If

                'por sucursal
                If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                    sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                End If

                sql = sql & " GROUP BY CODTIPOGASTODET  " _
                        & " ORDER BY CODTIPOGASTO, CODTIPOGASTODET "

                cmd2 = New SqlClient.SqlCommand(sql, cnn2)
                cmd2.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                cmd2.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                cmd2.Parameters.AddWithValue("@Anio", anio)
                dar2 = cmd2.ExecuteReader()

                ' Because these Dims have initializers inside the month loop, tgd and codtgd reset
                ' for every month. tgd holds the current category description, and codtgd starts
                ' from 33434 on each pass.
                Dim tgd As String = Nothing
                Dim g, i, e, s As Decimal
                Dim codtgd As Long = 33434

                While dar2.Read
                    ' A new category increments codtgd. For example, the first category of a month
                    ' gets 33435 and the second 33436. The heading row, the category row and that
                    ' category's type rows all share the number in Numero10.
                    If tgd <> dar2("DESTIPOGASTO") Then
                        codtgd += 1

                        'encabezado a los totales
                        If tgd = Nothing Then
                            enlDetalle = ds.Tables("Detalle").NewRow()
                            enlDetalle("Campo10") = "*** RESUMEN MES DE " & Format(fecha, "MMMM").ToUpper & " " & Format(fecha, "yyyy") & "***"
                            enlDetalle("Numero10") = codtgd
                            ds.Tables("Detalle").Rows.Add(enlDetalle)
                        End If

                        ' The category row carries only the description in Campo3 and the group
                        ' number. Its amount columns are left unset.
                        enlDetalle = ds.Tables("Detalle").NewRow()
                        enlDetalle("Numero10") = codtgd

                        tgd = dar2("DESTIPOGASTO")
                        enlDetalle("Campo3") = tgd
                        ds.Tables("Detalle").Rows.Add(enlDetalle)

                    End If


                    ' One row is written per detail type. Unlike the detail rows, the summary does
                    ' not split by ACCION, so Numero6 is always 0 and the base amounts of ACCION 2
                    ' purchases appear in Numero1 and in the total.
                    enlDetalle = ds.Tables("Detalle").NewRow()
                    enlDetalle("Numero10") = codtgd
                    enlDetalle("Campo3") = dar2("DESTIPOGASTODET")
                    enlDetalle("Numero6") = 0 'guarani

                    aux.Text = 0
                    aux.Text = dar2("GRAVADASINF")
                    aux.TextoSQL(aux.Text)
                    enlDetalle("Numero1") = aux.Text / FactorCambio 'dolares
                    g = CType(dar2("GRAVADASINF"), Decimal)

                    aux.Text = 0
                    aux.Text = dar2("IMPUESTOSINF")
                    aux.TextoSQL(aux.Text)
                    enlDetalle("Numero2") = aux.Text / FactorCambio 'dolares
                    i = CType(dar2("IMPUESTOS"), Decimal)

                    aux.Text = 0
                    aux.Text = dar2("EXENTASINF")
                    aux.TextoSQL(aux.Text)
                    enlDetalle("Numero3") = aux.Text / FactorCambio 'dolares
                    e = CType(dar2("EXENTASINF"), Decimal)

                    aux.Text = 0
                    aux.Text = dar2("TOTALINF")
                    aux.TextoSQL(aux.Text)
                    enlDetalle("Numero4") = aux.Text / FactorCambio 'dolares
                    s = CType(dar2("TOTALINF"), Decimal)

                    ds.Tables("Detalle").Rows.Add(enlDetalle)
                End While
                ' The summary reader is closed so that cnn2 can serve the next month's type query.
                dar2.Close()

            End While
            ' The month reader is closed once every month has been processed; the connections are
            ' closed next.
            dar.Close()


            '---------------------------------------------------------fin resumen del mes

            ser.Cerrar(cnn)
            ser2.Cerrar(cnn2)
            ser3.Cerrar(cnn3)

            ' Exactly one Cabecera row is added, and only when the loops finish without an
            ' exception.
            enlDetalle = ds.Tables("Cabecera").NewRow()
            enlDetalle("Campo1") = EmpDescripcion
            ' Val returns 0 for empty or non-numeric text, so "abc" becomes 14, while "16" stays
            ' 16.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            enlDetalle("Numero15") = Val(Tamano_Titulo)
            enlDetalle("Campo2") = Libro
            enlDetalle("Campo3") = Folio
            ' Numero10 is set to 1 only when NumeroDePagina is False. Otherwise the column is left
            ' unset.
            If NumeroDePagina = False Then
                enlDetalle("Numero10") = 1
            End If

            ds.Tables("Cabecera").Rows.Add(enlDetalle)

        Catch ex As Exception
            ' Errors are shown and not rethrown. The caller receives the rows added so far,
            ' possibly with no Cabecera row.
            ' Closing each connection also closes any reader still open on it.
            If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then ser.Cerrar(cnn)
            If cnn2 IsNot Nothing AndAlso cnn2.State <> ConnectionState.Closed Then ser2.Cerrar(cnn2)
            If cnn3 IsNot Nothing AndAlso cnn3.State <> ConnectionState.Closed Then ser3.Cerrar(cnn3)
            MsgBox(ex.ToString)
        End Try
        ' ds is returned whether or not an error occurred, so the caller gets whatever rows were
        ' added up to that point.
        Return (ds)
    End Function

    '*** final libro de compra 2

End Class
