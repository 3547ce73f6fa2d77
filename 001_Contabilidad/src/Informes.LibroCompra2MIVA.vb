' Builds the dataset for a purchase ledger report that splits tax into 10% and 5% columns. It
' loads the report's table layout from an XML file into the shared ds and opens three database
' connections. It then walks three nested readers: the year and month pairs in the date range, the
' expense-type codes used in each month, and the purchase documents of each type, adding one
' "Detalle" row per document. After each month's documents it appends summary rows grouped by
' expense group and type. A single "Cabecera" row closes the set. Each nesting level keeps its
' reader open while the next runs, so each level has its own connection.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports Funcion
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports BD


Partial Public Class Informes

    ''' <summary>
    ''' Nulo 1 keeps only documents with CODASIENTO set, Nulo 2 only those without it, and any other
    ''' value adds no condition. The cost-centre and branch ranges apply only when both of their
    ''' bounds are non-zero. Every amount written to a row is divided by FactorCambio. The dataset
    ''' is returned even after an error, holding whatever rows were added before it.
    ''' </summary>
    Function InfLibroCompra2MIVA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Fecha_Desde As String, ByVal Fecha_Hasta As String, ByVal Nulo As Integer, ByVal Libro As String, ByVal Folio As String, ByVal NumeroDePagina As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        ' Supplies DsRecorrerDescripcionMIVA, which gives the per-rate tax lines of documents that
        ' have no CODIVA.
        Dim CLibroCompra As New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
        Dim objFunciones As New Funcion.Funcion
        Dim DsMIVA As DataSet 'declaro un DataSet para el MIVA
        ' Running tax totals for the current document, already multiplied by its COTIZACION1; both
        ' are reset before each document.
        Dim MIVA5, MIVA10 As Decimal
        ' Holds the month number read from the outer reader, not a company code; it is
        ' concatenated into the inner queries.
        Dim Codempresa As Integer
        Dim Anio As Integer
        Dim Grupo As Integer
        Dim row As DataRow
        Try
            DsMIVA = New DataSet
        Catch Saw As Exception
        End Try
        MIVA5 = 0
        MIVA10 = 0
        ' With the value 1, the converted amounts pass through the divisions unchanged.
        If FactorCambio = 0 Then FactorCambio = 1
        ' ds is a class field, so the previous report's rows are dropped before the XML is read
        ' again. The file must define the "Detalle" and "Cabecera" tables used below; otherwise
        ' the first NewRow fails and the Catch reports it.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        ' Each ABD object opens one connection, and each connection is closed in the Finally
        ' block.
        ser = New BD.ABD
        ser2 = New BD.ABD
        ser3 = New BD.ABD
        cnn = ser.Abrir
        cnn2 = ser2.Abrir
        cnn3 = ser3.Abrir

        Dim Fecha As Date
        Try

            ' One section per month of each year, in calendar order.
            sql = " /*MESES*/  select distinct year(CONVERT(datetime, FECCOMPROBANTE, 103)) as Anios, month(CONVERT(datetime, FECCOMPROBANTE, 103)) as Meses from concompras where CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN (cast(@FechaDesde AS DATETIME)) AND (cast(@FechaHasta AS DATETIME)) AND  CODEMPRESA = " & EmpCodigo & " "
            ' This is the first of four places that add the same CODASIENTO condition; all of them
            ' must change together.
            Select Case Nulo
                Case 1
                    'SI
                    sql = sql & " AND CODASIENTO IS NOT NULL "
                Case 2
                    'NO
                    sql = sql & " AND CODASIENTO IS NULL "
            End Select
            ' Sorting by year then month makes the report sections follow the calendar.
            sql = sql & " ORDER BY Anios, Meses "
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' Both dates go to the server as text and are cast to DATETIME there. FECCOMPROBANTE
            ' is itself converted with style 103 (dd/mm/yyyy) before the comparison. A Nothing
            ' date is sent as an empty string.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
            dar = cmd.ExecuteReader()
            While dar.Read
                ' The month and year are kept so that the type query, the detail query and the
                ' summary query all filter on this same month.
                Codempresa = dar("Meses")
                Anio = dar("Anios")

                sql = ""
                ' Only the date, company and CODASIENTO conditions apply here, not the ACCION,
                ' cost-centre or branch filters. A type can therefore be listed and still give no
                ' detail rows.
                sql = " /*Tipos de comprobantes*/  select distinct(codtipogastodet) from concompras where CONVERT(datetime, FECCOMPROBANTE, 103) BETWEEN  (CAST(@FechaDesde AS DATETIME)) AND  (CAST(@FechaHasta AS DATETIME)) AND  (MONTH(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Codempresa & "  AND (YEAR(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio  AND CODEMPRESA = " & EmpCodigo & " "

                Select Case Nulo
                    Case 1
                        'SI
                        sql = sql & " AND CODASIENTO IS NOT NULL "
                    Case 2
                        'NO
                        sql = sql & " AND CODASIENTO IS NULL "
                End Select

                ' Runs on cnn2 because dar is still open on cnn.
                cmd2 = New SqlClient.SqlCommand(sql, cnn2)
                cmd2.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                cmd2.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                cmd2.Parameters.AddWithValue("@Anio", Anio)
                dar2 = cmd2.ExecuteReader()
                While dar2.Read
                    ' Grupo is concatenated into the detail query so that only this type's
                    ' documents are read.
                    Grupo = dar2("codtipogastodet")

                    ' COTIZACION3 is the average COTIZACION2 over the whole month and type,
                    ' without the CODASIENTO or ACCION filters, and it repeats on every row. The
                    ' three TIPOGASTODET lookups return an empty string when the type has no
                    ' match.
                    sql = ""
                    ' Each *INF column is the amount times COTIZACION1. For example, a base of
                    ' 1,000 with COTIZACION1 = 7 gives GRAVADASINF 7,000, and dividing by a
                    ' FactorCambio of 7 prints 1,000. A null COTIZACION1 counts as 0 in every *INF
                    ' column, as in the plain COTIZACION1 column.
                    sql = " /*Datos*/   SELECT COM.NUMCOMPROBANTE, " &
                          "CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " &
                          "COM.CODCONCOMPRA, " &
                          "COM.NUMCOMPRA, COM.CODIVA, " &
                          " (RTRIM(PRO.APELLIDO) + ' ' + " &
                          "RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " &
                          "PRO.RUC,  " &
                          "COM.IMPORTEBASEIMPO  AS GRAVADAS, " &
                          "(ISNULL(COM.COTIZACION1,0) * COM.IMPORTEBASEIMPO)  AS GRAVADASINF, " &
                          "COM.IMPORTEIVA  AS IMPUESTOS, " &
                          "(COM.IMPORTEIVA * ISNULL(COM.COTIZACION1,0)) AS IMPUESTOSINF, " &
                          "COM.IMPORTEEXENTA  AS EXENTAS, " &
                          "(COM.IMPORTEEXENTA * ISNULL(COM.COTIZACION1,0)) AS EXENTASINF, " &
                          "(COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL,  " &
                          "((COM.IMPORTEBASEIMPO * ISNULL(COM.COTIZACION1,0)) + (COM.IMPORTEIVA * ISNULL(COM.COTIZACION1,0)) + (COM.IMPORTEEXENTA * ISNULL(COM.COTIZACION1,0))) AS TOTALINF,  " &
                          "COM.ACCION,  " &
                          "ISNULL (COM.COTIZACION1,0) AS COTIZACION1," &
                          "ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " &
                          "ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " &
                          " ISNULL ((select AVG (com.cotizacion2)   " &
                          "FROM CONCOMPRAS COM, PROVEEDOR PRO   " &
                          "WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " &
                          " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN   (cast(@FechaDesde AS DATETIME)) AND    (cast(@FechaHasta AS DATETIME)) AND   (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Codempresa & " AND   (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND   COM.CODTIPOGASTODET = " & Grupo & "  ),0) AS COTIZACION3 , " &
                          " ISNULL(COM.CODTIPOGASTODET, 0) AS CODTIPOGASTODET, " &
                          " ISNULL((SELECT RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET " &
                          "FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,  " &
                          " ISNULL((SELECT RTRIM(TIG.DESTIPOGASTODET) AS DESTIPOGASTODET " &
                          "FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,  " &
                          " ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO " &
                          "FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO  " &
                          " FROM CONCOMPRAS COM, PROVEEDOR PRO " &
                          " WHERE COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " &
                          " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN   (cast(@FechaDesde AS DATETIME)) AND    (cast(@FechaHasta AS DATETIME)) AND   (month(CONVERT(datetime, FECCOMPROBANTE, 103))) = " & Codempresa & " AND   (year(CONVERT(datetime, FECCOMPROBANTE, 103))) = @Anio AND   COM.CODTIPOGASTODET = " & Grupo & " "
                    ' Same CODASIENTO rule as the month query, here applied to the aliased table.
                    Select Case Nulo
                        Case 1
                            'SI
                            sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                        Case 2
                            'NO
                            sql = sql & " AND COM.CODASIENTO IS NULL "
                    End Select

                    ' Any value other than 1, 2 or 3 adds no condition, just as 1 does.
                    Select Case Filtro_No_Generar
                        Case 1
                            'No hacemos nada, mostrarán todas las facturas
                        Case 2
                            ' Solo mostrar las de No Generar
                            sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )" 'ingresa tambien los que tiene marca anulado
                        Case 3
                            ' Todas las facturas menos No Generar
                            sql = sql & " AND COM.ACCION = 0 "
                    End Select

                    ' BETWEEN is inclusive at both ends; for example, 3 and 5 keep centres 3, 4
                    ' and 5. If either bound is 0, every centre is kept.
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If

                    ' Uses the same rule as the cost-centre range: inclusive, and skipped when
                    ' either bound is 0.
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If

                    ' Documents within a type are listed by date, using the same style 103
                    ' conversion as the filters.
                    sql = sql & " " &
                                "ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103)  "

                    ' Runs on cnn3 while dar and dar2 stay open on the other two connections.
                    cmd3 = New SqlClient.SqlCommand(sql, cnn3)
                    cmd3.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                    cmd3.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                    cmd3.Parameters.AddWithValue("@Anio", Anio)
                    dar3 = cmd3.ExecuteReader()

                    While dar3.Read

                        ' The "Detalle" columns are generic. The date text, number, supplier and
                        ' RUC go to Campo1 to Campo4, and the month name and year go to Campo6 and
                        ' Campo7.
                        row = ds.Tables("Detalle").NewRow
                        row("Campo1") = dar3("FECCOMPROBANTE")
                        ' CDate parses the dd/mm/yyyy text with the current culture. Fecha keeps
                        ' the last document's date after the loop, and the month summary title
                        ' reads it.
                        Fecha = CDate(dar3("FECCOMPROBANTE"))
                        row("Campo2") = dar3("NUMCOMPROBANTE")
                        row("Campo3") = dar3("PROVEEDOR")
                        row("Campo4") = dar3("RUC")
                        row("Campo6") = Format(Fecha, "MMMM")
                        row("Campo7") = Format(Fecha, "yyyy")
                        Dim Accionint As Integer
                        ' ACCION 2 puts the converted base in Numero6 and 0 in Numero1; every
                        ' other value does the reverse. Val turns the column into a number before
                        ' CInt.
                        Accionint = CInt(Val(dar3("ACCION")))
                        If Accionint = 2 Then
                            row("Numero1") = 0
                            aux.Text = 0
                            aux.Text = dar3("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            ' A FactorCambio of 0, the default, is taken as 1 above.
                            row("Numero6") = CDbl(aux.Text) / FactorCambio
                            MIVA5 = 0
                            MIVA10 = 0
                            ' When CODIVA is null, the tax is split by the rate of each line the
                            ' helper returns. When CODIVA is set, the whole IMPUESTOSINF goes to
                            ' the 10% column and 0 goes to the 5% column.
                            If IsDBNull(dar3("CODIVA")) Then
                                DsMIVA = CLibroCompra.DsRecorrerDescripcionMIVA(dar3("CODCONCOMPRA"), "") 'seteamos el DataSet con el MIVA de la compra (CODCONCOMPRA) y ademas "" para que traiga descripcion

                                ' The loop index runs from 0 to Count - 1. An empty table gives
                                ' ContadorDetalle = -1, so the loop is skipped and Numero2 and
                                ' Numero7 stay null.
                                Dim Contador As Decimal = 0, ContadorDetalle As Decimal = DsMIVA.Tables("Table").Rows.Count - 1
                                Dim Porcentaje As String

                                While Contador <= ContadorDetalle

                                    Porcentaje = DsMIVA.Tables("Table").Rows.Item(Contador).Item("PORCENTAJEIVA")   'cargamos el prcentaje para realiza el cálculo de miva
                                    ' Porcentaje is a String, so VB compares it as a number, and
                                    ' "10.00000" matches 10. Rates other than 10 and 5 are not
                                    ' shown. Lines with the same rate are added up.
                                    If Porcentaje = 10 Then
                                        ' Each line's tax is multiplied by the document's
                                        ' COTIZACION1, which is 0 when the column is null. The
                                        ' running sum is rewritten into Numero2 each time.
                                        ' Example: 10% lines of 30 and 20 with COTIZACION1 = 7
                                        ' give MIVA10 = 350, and Numero2 = 350 when FactorCambio
                                        ' is 1.
                                        MIVA10 = MIVA10 + DsMIVA.Tables("Table").Rows.Item(Contador).Item("Impuesto") * dar3("COTIZACION1")  'calculamos el miva parcial segun el porcentaje de iva
                                        aux.Text = MIVA10
                                        aux.TextoSQL(aux.Text)
                                        row("Numero2") = CDbl(aux.Text) / FactorCambio  'pasamos el MIVA del 10% al row correspondiente

                                        ' Gives the 5% column 0 instead of null when a document
                                        ' has only 10% lines.
                                        If IsDBNull((row("Numero7"))) Then
                                            row("Numero7") = 0
                                        End If
                                    End If

                                    If Porcentaje = 5 Then
                                        MIVA5 = MIVA5 + DsMIVA.Tables("Table").Rows.Item(Contador).Item("Impuesto") * dar3("COTIZACION1")
                                        aux.Text = MIVA5
                                        aux.TextoSQL(aux.Text)
                                        row("Numero7") = CDbl(aux.Text) / FactorCambio 'pasamos el MIVA del 5% al row correspondiente

                                        ' The mirror of the check above: the 10% column gets 0
                                        ' when only 5% lines exist.
                                        If IsDBNull((row("Numero2"))) Then
                                            row("Numero2") = 0
                                        End If
                                    End If
                                    Contador = Contador + 1

                                End While
                            Else
                                ' IMPUESTOSINF already carries the COTIZACION1 conversion, so only
                                ' FactorCambio is applied.
                                aux.Text = 0
                                aux.Text = dar3("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                row("Numero2") = CDbl(aux.Text) / FactorCambio
                                ' Loading MIVA10 here lets the ACCION 2 total below include this
                                ' document's tax.
                                MIVA10 = CDec(aux.Text)
                                row("Numero7") = 0
                            End If
                            aux.Text = 0
                            ' EXENTASINF already includes COTIZACION1; only FactorCambio is
                            ' applied here.
                            aux.Text = dar3("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            row("Numero3") = CDbl(aux.Text) / FactorCambio
                            aux.Text = 0
                            ' MIVA10 and MIVA5 are already converted by COTIZACION1 here. When
                            ' CODIVA is set, MIVA10 holds the whole IMPUESTOSINF and MIVA5 stays 0.
                            ' Example: exempt 100 and MIVA10 50 give 150 before the
                            ' FactorCambio division.
                            aux.Text = (MIVA10 + MIVA5 + dar3("EXENTASINF"))
                            aux.TextoSQL(aux.Text)
                            row("Numero4") = CDbl(aux.Text) / FactorCambio
                        Else
                            ' The branch for ACCION 0 and every other value except 2. The tax
                            ' split repeats the ACCION 2 branch, but the total comes from
                            ' TOTALINF.
                            row("Numero6") = 0
                            aux.Text = 0
                            aux.Text = dar3("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            row("Numero1") = CDbl(aux.Text) / FactorCambio

                            MIVA5 = 0
                            MIVA10 = 0
                            If IsDBNull(dar3("CODIVA")) Then
                                ' The same per-rate breakdown as in the ACCION 2 branch. Here
                                ' MIVA10 and MIVA5 feed only the tax columns, not the total.
                                DsMIVA = CLibroCompra.DsRecorrerDescripcionMIVA(dar3("CODCONCOMPRA"), "") 'seteamos el DataSet con el MIVA de la compra (CODCONCOMPRA) y ademas "" para que traiga descripcion

                                Dim Contador As Decimal = 0, ContadorDetalle As Decimal = DsMIVA.Tables("Table").Rows.Count - 1
                                Dim Porcentaje As String

                                While Contador <= ContadorDetalle

                                    Porcentaje = DsMIVA.Tables("Table").Rows.Item(Contador).Item("PORCENTAJEIVA")   'cargamos el prcentaje para realiza el cálculo de miva
                                    If Porcentaje = 10 Then
                                        ' Every line's Impuesto is converted with the same
                                        ' document-level COTIZACION1 as the other amounts.
                                        MIVA10 = MIVA10 + DsMIVA.Tables("Table").Rows.Item(Contador).Item("Impuesto") * dar3("COTIZACION1")  'calculamos el miva parcial segun el porcentaje de iva
                                        aux.Text = MIVA10
                                        aux.TextoSQL(aux.Text)
                                        row("Numero2") = CDbl(aux.Text) / FactorCambio  'pasamos el MIVA del 10% al row correspondiente

                                        If IsDBNull((row("Numero7"))) Then
                                            row("Numero7") = 0
                                        End If

                                    End If

                                    If Porcentaje = 5 Then
                                        MIVA5 = MIVA5 + DsMIVA.Tables("Table").Rows.Item(Contador).Item("Impuesto") * dar3("COTIZACION1")
                                        aux.Text = MIVA5
                                        aux.TextoSQL(aux.Text)
                                        row("Numero7") = CDbl(aux.Text) / FactorCambio 'pasamos el MIVA del 5% al row correspondiente

                                        If IsDBNull((row("Numero2"))) Then
                                            row("Numero2") = 0
                                        End If
                                    End If
                                    Contador = Contador + 1

                                End While
                            Else
                                ' With CODIVA set, the whole converted tax lands in the 10%
                                ' column.
                                aux.Text = 0
                                aux.Text = dar3("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                row("Numero2") = CDbl(aux.Text) / FactorCambio
                                row("Numero7") = 0
                            End If
                            aux.Text = 0
                            aux.Text = dar3("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            ' Exempt amounts are shown in this branch exactly as in the ACCION 2
                            ' branch.
                            row("Numero3") = CDbl(aux.Text) / FactorCambio
                            aux.Text = 0
                            Dim TotalFactura As Decimal
                            TotalFactura = dar3("TOTALINF")
                            ' TOTALINF is base plus tax plus exempt, each times COTIZACION1. The
                            ' per-rate split above does not change it, and a tax rate other than
                            ' 10 or 5 is still counted here.
                            aux.Text = dar3("TOTALINF")
                            aux.TextoSQL(aux.Text)
                            row("Numero4") = CDbl(aux.Text) / FactorCambio
                        End If

                        ' The "*" mark appears only when the caller asks for it, and only on
                        ' ACCION 1 and 2 documents.
                        If Accionint = 1 Or Accionint = 2 Then
                            If Mostrar_Marca_No_Generar = True Then
                                row("Campo15") = "*"
                            End If
                        End If
                        ' Numero10 receives the expense-type code here; the summary rows reuse the
                        ' same column for their own group number.
                        row("Campo10") = dar3("DESTIPOGASTODET")
                        row("Numero10") = dar3("CODTIPOGASTODET")
                        row("Numero11") = dar3("CODTIPOGASTO")
                        ' Format gives the month as two-digit text, for example "03", which is
                        ' stored in a numeric column.
                        row("Numero12") = Format(Fecha, "MM")
                        ds.Tables("Detalle").Rows.Add(row)

                    End While
                    ' Closing the reader frees cnn3 for the next type's detail reader.
                    dar3.Close()
                End While
                ' dar2 must be closed before cnn2 runs the summary query below.
                dar2.Close()

                '********************MOSTRAR RESUMEN********************
                sql = ""
                ' One summary row per type and CODIVA pair. MIVA10 and MIVA5 come only from
                ' MAGICIVA lines at exactly 10 and 5 percent, and the LEFT JOIN and ISNULL give 0
                ' where there are none. COTIZACION1 is not wrapped in ISNULL here, so a null rate
                ' makes that document's product null, and SUM skips it. DESTIPOGASTO is looked up
                ' in TIPOGASTO through the type's CODTIPOGASTO.
                sql = " /*Resumen de un mes*/   SELECT DISTINCT(COM.CODTIPOGASTODET), " &
                      " COM.CODIVA,    " &
                      "ISNULL((SELECT " &
                      "RTRIM(TIG.NUMTIPOGASTODET) AS NUMTIPOGASTODET " &
                      "FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS NUMTIPOGASTODET,  " &
                      "  ISNULL((SELECT " &
                      "RTRIM(TIG.DESTIPOGASTODET) " &
                      "AS DESTIPOGASTODET FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET),'') AS DESTIPOGASTODET,   " &
                      "ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') AS CODTIPOGASTO,   " &
                      "ISNULL((SELECT RTRIM(TIG.DESTIPOGASTO) " &
                      "AS DESTIPOGASTO FROM TIPOGASTO TIG WHERE  TIG.CODTIPOGASTO = ( " &
                      "  ISNULL((SELECT RTRIM(TIG.CODTIPOGASTO) AS CODTIPOGASTO " &
                      "FROM TIPOGASTODET TIG WHERE  COM.CODTIPOGASTODET = TIG.CODTIPOGASTODET), '') " &
                      "  )), '') AS DESTIPOGASTO,   " &
                      "SUM(COM.IMPORTEBASEIMPO) AS GRAVADAS,SUM(COM.IMPORTEBASEIMPO * COM.COTIZACION1) AS GRAVADASINF,  " &
                      "SUM(COM.IMPORTEIVA)  AS IMPUESTOS, SUM(COM.IMPORTEIVA * COM.COTIZACION1)  AS IMPUESTOSINF,  " &
                      "ISNULL(SUM(MI.MIVA10 * COM.COTIZACION1),0) AS MIVA10,  " &
                      "ISNULL(SUM(MI.MIVA5 * COM.COTIZACION1),0) AS MIVA5,  " &
                      "SUM(COM.IMPORTEEXENTA) AS EXENTAS, SUM(COM.IMPORTEEXENTA * COM.COTIZACION1) AS EXENTASINF,   " &
                      "SUM((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)) AS TOTAL,   " &
                      "SUM(((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.IMPORTEEXENTA * COM.COTIZACION1))) AS TOTALINF   " &
                      "FROM CONCOMPRAS COM   " &
                      "LEFT JOIN (SELECT M.CODCONCOMPRA, SUM(CASE WHEN I.PORCENTAJEIVA = 10.00000 THEN M.IMPUESTO ELSE 0 END) AS MIVA10, SUM(CASE WHEN I.PORCENTAJEIVA = 5.00000 THEN M.IMPUESTO ELSE 0 END) AS MIVA5 FROM MAGICIVA M, IVA I WHERE M.CODIVA = I.CODIVA GROUP BY M.CODCONCOMPRA) MI ON MI.CODCONCOMPRA = COM.CODCONCOMPRA   " &
                      "WHERE COM.CODEMPRESA = " & EmpCodigo & "  " &
                      " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN  (CAST(@FechaDesde AS DATETIME)) AND  (CAST(@FechaHasta AS DATETIME)) AND  (MONTH(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = " & Codempresa & " AND (YEAR(CONVERT(DATETIME, FECCOMPROBANTE, 103))) = @Anio "
                ' Applies the same CODASIENTO rule as the detail query, so the summary counts the
                ' same documents.
                Select Case Nulo
                    Case 1
                        'SI
                        sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                    Case 2
                        'NO
                        sql = sql & " AND COM.CODASIENTO IS NULL "
                End Select

                ' Uses the same ACCION filter as the detail query.
                Select Case Filtro_No_Generar
                    Case 1
                        'No hacemos nada, mostrarán todas las facturas
                    Case 2
                        ' Solo mostrar las de No Generar
                        sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )" 'ingresa tambien los que tiene marca anulado
                    Case 3
                        ' Todas las facturas menos No Generar
                        sql = sql & " AND COM.ACCION = 0 "
                End Select

                ' Uses the same cost-centre and branch ranges as the detail query.
                If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                    sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                End If

                If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                    sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                End If
                ' Ordering by CODTIPOGASTO brings the rows of each expense group together, which
                ' the group-break check below relies on.
                sql = sql & " " &
                            "GROUP BY CODTIPOGASTODET, CODIVA   " &
                            "ORDER BY CODTIPOGASTO, CODTIPOGASTODET "
                cmd2 = New SqlClient.SqlCommand(sql, cnn2)
                cmd2.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
                cmd2.Parameters.AddWithValue("@FechaHasta", If(Fecha_Hasta, ""))
                cmd2.Parameters.AddWithValue("@Anio", Anio)
                dar2 = cmd2.ExecuteReader()
                Dim GrupoAux As String = Nothing
                ' Declared inside the month loop, so both variables start over each month.
                ' numeroAux grows by one for each new group, and every row of that group carries
                ' that value in Numero10.
                Dim numeroAux As Long = 33434
                While dar2.Read
                    ' A new group begins whenever DESTIPOGASTO differs from the previous row's
                    ' value; this needs the ordering set above.
                    If GrupoAux <> dar2("DESTIPOGASTO") Then
                        numeroAux = numeroAux + 1
                        ' The title row is added only before the first group of each month. Its
                        ' month and year come from Fecha, the date of the last detail document
                        ' read.
                        If GrupoAux = Nothing Then
                            row = ds.Tables("Detalle").NewRow
                            row("Campo10") = "*** RESUMEN MES DE " & Format(Fecha, "MMMM").ToUpper & " " & Format(Fecha, "yyyy") & "***"
                            row("Numero10") = numeroAux
                            ds.Tables("Detalle").Rows.Add(row)

                        End If


                        ' The group header row holds only the group description in Campo3 and its
                        ' group number.
                        row = ds.Tables("Detalle").NewRow
                        row("Numero10") = numeroAux
                        GrupoAux = dar2("DESTIPOGASTO")
                        row("Campo3") = GrupoAux
                        ds.Tables("Detalle").Rows.Add(row)
                    End If

                    ' One row per type and CODIVA pair. All amounts come from the converted sums
                    ' and are divided by FactorCambio, and the ACCION 2 column Numero6 is always
                    ' 0.
                    row = ds.Tables("Detalle").NewRow
                    row("Numero10") = numeroAux
                    row("Campo3") = dar2("DESTIPOGASTODET")
                    row("Numero6") = 0
                    aux.Text = 0
                    aux.Text = dar2("GRAVADASINF")
                    aux.TextoSQL(aux.Text)
                    row("Numero1") = CDbl(aux.Text) / FactorCambio
                    Dim GravadasSUBTOTAL As Decimal = dar2("GRAVADASINF")
                    aux.Text = 0
                    aux.Text = dar2("MIVA10")
                    aux.TextoSQL(aux.Text)
                    row("Numero2") = CDbl(aux.Text) / FactorCambio
                    aux.Text = 0
                    aux.Text = dar2("MIVA5")
                    aux.TextoSQL(aux.Text)
                    row("Numero7") = CDbl(aux.Text) / FactorCambio
                    Dim TotalImpuestos As Decimal = CDec(dar2("MIVA10") + dar2("MIVA5"))
                    aux.Text = 0
                    aux.Text = dar2("EXENTASINF")
                    aux.TextoSQL(aux.Text)
                    row("Numero3") = CDbl(aux.Text) / FactorCambio
                    Dim Exentas As Decimal = dar2("EXENTASINF")
                    aux.Text = 0
                    aux.Text = dar2("TOTALINF")
                    aux.TextoSQL(aux.Text)
                    ' TOTALINF is the sum of converted base, IVA and exempt amounts, independent
                    ' of the MAGICIVA rates.
                    row("Numero4") = CDbl(aux.Text) / FactorCambio
                    Dim total As Decimal = dar2("TOTALINF")
                    ds.Tables("Detalle").Rows.Add(row)
                End While
                ' Closing the reader frees cnn2 for the next month's type query.
                dar2.Close()

            End While
            ' A single header row is written after all months, even when no month was found.
            dar.Close()

            ' The header holds the company description, title size, book and folio.
            Dim fila5 As DataRow = ds.Tables("Cabecera").NewRow

            fila5("Campo1") = EmpDescripcion
            ' Val gives 0 for text that does not start with a number, and Nothing equals 0, so
            ' "abc" or "0" become 14 while "12" stays 12.
            If Val(Tamano_Titulo) = Nothing Then
                Tamano_Titulo = 14
            End If
            fila5("Numero15") = Val(Tamano_Titulo)
            fila5("Campo2") = Libro
            fila5("Campo3") = Folio
            ' Numero10 is set to 1 only when page numbers are not wanted; otherwise it stays null.
            If Not (NumeroDePagina) Then
                fila5("Numero10") = 1
            End If
            ds.Tables("Cabecera").Rows.Add(fila5)

        Catch ex As Exception
            ' The error is shown and not rethrown, so the caller receives the partly filled
            ' dataset.
            MsgBox(ex.ToString)
        Finally
            ' All three connections are closed whether the report finished or failed.
            ser.Cerrar(cnn)
            ser2.Cerrar(cnn2)
            ser3.Cerrar(cnn3)
        End Try
        Return ds

    End Function

End Class
