' Fills a report DataSet for a purchase book with VAT split by rate. The table layout comes from
' an XML file. One Detalle row is then added for each purchase voucher read from CONCOMPRAS and
' PROVEEDOR, and one Cabecera row holds company data and display flags. InfLibroCompraMIVA does
' all of it in one pass over a data reader. For each voucher it picks the taxed column from
' ACCION, and picks the conversion from FactorCambio, the report and secondary currency codes and
' the voucher's own rates. Vouchers with no CODIVA get their VAT per rate from
' DsRecorrerDescripcionMIVA. The connection, command, reader, SQL text and result DataSet are not
' locals.
Imports System.Data.SqlClient
Imports BD


Partial Public Class Informes

    ''' <summary>
    ''' Returns ds after filling its Detalle and Cabecera tables. Nulo, Filtro_No_Generar and the
    ''' cost centre and branch ranges narrow the voucher query. Fecha_Desde and Fecha_Hasta bound
    ''' the voucher date. FactorCambio, MonInforme and MonSecundaria decide how each voucher's
    ''' amounts are converted; when FactorCambio is 0, the voucher's COTIZACION2 is used as the
    ''' divisor. Inside the main Try, an error shows a message box and stops the reading, but the
    ''' DataSet is still returned with the detail rows added before the failure.
    ''' </summary>
    Public Function InfLibroCompraMIVA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                               ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Fecha_Desde As String, _
                               ByVal Fecha_Hasta As String, ByVal Nulo As Integer, ByVal MostrarCabecera As Boolean, ByVal Filtro_No_Generar As Integer, _
                               ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, _
                               ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, _
                               Optional ByVal FactorCambio As Integer = 0, _
                               Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' Created once per call and reused by every voucher that has no CODIVA. Each of those
        ' vouchers triggers a separate DsRecorrerDescripcionMIVA call, so the number of extra
        ' lookups grows with the number of such vouchers.
        Dim LibroCompra As SentLibroComprasMultiCuentas.LibroComprasMultiCuentas = New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
        Dim Funcion As New Funcion.Funcion
        ' Holds only the per-rate rows of the voucher being processed. Each lookup replaces it, so
        ' nothing from one voucher's rates carries over to the next.
        Dim ds_Impuestos As DataSet
        Dim Fila_Datos As DataRow
        Try
            ds_Impuestos = New DataSet
        Catch ex As Exception

        End Try

        ' Dispose is called on the current ds before it is replaced, and this is outside any Try.
        ' So ds must refer to an object when the method is entered, or the call fails straight to
        ' the caller.
        ds.Dispose()
        ds = New DataSet

        ' The XML file must define the Detalle and Cabecera tables and the Campo and Numero
        ' columns written below; a name missing from it makes the row writes fail. Any rows the
        ' file already contains stay in the tables, and the new rows are appended after them.
        ds.ReadXml(Direccion)

        ' The connection is opened before the main Try. A failure to open therefore goes straight
        ' to the caller, without the message box and without a returned DataSet.
        ser = New ABD
        cnn = ser.Abrir()

        Try
            ' The query joins each voucher to its provider and keeps only the company EmpCodigo,
            ' which is written into the text as a number. The filters below are appended in order.
            ' The date range and the ORDER BY go last, so the ORDER BY stays at the end of the
            ' statement.
            sql = ""
            ' The *INF columns are the amounts multiplied by COTIZACION1, returned as text by STR.
            ' That text is space padded to 15 characters with three decimals. EXENTASINF is the
            ' exception: STR(...,15,0) rounds it to whole units. Example: GRAVADAS 1000 with
            ' COTIZACION1 7 gives GRAVADASINF "       7000.000". These expressions take a missing
            ' COTIZACION1 as 1, the same value the COTIZACION1 column itself reports.
            ' COTIZACION3 is the average COTIZACION2 over the same date range. It is only
            ' used as a fallback when a voucher's own COTIZACION2 is 0. FECCOMPROBANTE comes back
            ' as dd/mm/yyyy text (style 103).
            sql = "  SELECT COM.NUMCOMPROBANTE, ISNULL(COM.COTIZACION1,1) AS COTIZACION1, ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA, CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA,COM.CODIVA, COM.NUMCOMPRA, " & _
                    "   (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC,  COM.IMPORTEBASEIMPO AS GRAVADAS, COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEEXENTA  AS EXENTAS,  " & _
                    "(COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, COM.ACCION ," & _
                    " ISNULL (STR ((COM.IMPORTEBASEIMPO * ISNULL(COM.COTIZACION1,1)),15,3),0) AS GRAVADASINF," & _
                    "ISNULL(STR((COM.IMPORTEIVA * ISNULL(COM.COTIZACION1,1)),15,3),0) AS IMPUESTOSINF,   " & _
                    "ISNULL (STR ((((ISNULL(COM.COTIZACION1,1) * COM.IMPORTEBASEIMPO) + (ISNULL(COM.COTIZACION1,1) * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * ISNULL(COM.COTIZACION1,1)))),15,3),0) AS TOTALINF,   " & _
                    "ISNULL (STR ((COM.IMPORTEEXENTA * ISNULL(COM.COTIZACION1,1)),15,0),0)  AS EXENTASINF, " & _
                    "ISNULL ((select AVG (com.cotizacion2)  FROM CONCOMPRAS COM, PROVEEDOR PRO          " & _
                    " WHERE COM.CODEMPRESA = " & EmpCodigo & " And PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & _
                    " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " & _
                    " (cast(@Fecha_Desde AS DATETIME)) AND  " & _
                    " (cast(@Fecha_Hasta AS DATETIME))),0) AS COTIZACION3" & _
                    " FROM CONCOMPRAS COM, PROVEEDOR PRO  " & _
                    " WHERE COM.CODEMPRESA = " & EmpCodigo & _
                    " And PRO.CODPROVEEDOR = COM.CODPROVEEDOR "
            ' 1 keeps only vouchers that have an accounting entry (CODASIENTO set). 2 keeps only
            ' those without one. Any other value adds no condition.
            Select Case Nulo
                Case 1
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select
            ' Only 2 and 3 narrow the rows: 2 keeps ACCION 1 or 2, and 3 keeps ACCION 0. A value
            ' of 1, or any value not listed, returns every ACCION.
            Select Case Filtro_No_Generar
                Case 1
                    'Traer Todos con la opcion No Generar en libro
                Case 2
                    'Traer Todos Los registros que No se generaron en el libro pero que estan en aceptado pero que no tengan asientos genrados como dase asi no mas esta condicion
                    sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3
                    'Traer Todos Los Registro que No se generaron en el libro
                    sql = sql & " AND COM.ACCION = 0 "
            End Select

            ' The range applies only when both bounds are nonzero; if either is 0, no cost-centre
            ' condition is added at all. BETWEEN includes both ends, so 3 and 5 keep centres 3, 4
            ' and 5. A lower bound above the upper one matches nothing.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & "" & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If
            ' Same rule as the cost-centre range: both bounds must be nonzero, and both ends are
            ' included.
            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & "" & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If
            ' FECCOMPROBANTE is converted to datetime with style 103 both for the range test and
            ' for the sort. Rows are therefore ordered by real date and then by voucher number,
            ' not by the dd/mm/yyyy text the SELECT returns. The COTIZACION3 subquery reads the
            ' same two parameters.
            sql = sql & " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN (cast(@Fecha_Desde AS DATETIME)) AND (cast(@Fecha_Hasta AS DATETIME)) " & _
            " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "
            ' Only the two dates are sent as parameters, and both the outer query and the subquery
            ' use them. The server casts their text to DATETIME, so the text must be in a format
            ' the server's date settings accept. The If keeps a Nothing argument from reaching
            ' AddWithValue.
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Fecha_Desde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@Fecha_Hasta", If(Fecha_Hasta, ""))
            dar = cmd.ExecuteReader
            Dim Total_Gravadas, Total_Exentas As Decimal
            Total_Gravadas = 0
            Total_Exentas = 0
            ' Each reader row becomes exactly one Detalle row. The row is only added to the table
            ' at the end of the loop body, so an error while a voucher is being processed leaves
            ' that voucher out, along with every voucher after it.
            While dar.Read = True
                Fila_Datos = ds.Tables("Detalle").NewRow
                Fila_Datos.Item("Campo1") = dar.Item("NUMCOMPRA")
                Fila_Datos.Item("Campo2") = dar.Item("NUMCOMPROBANTE")
                Fila_Datos.Item("Campo3") = dar.Item("FECCOMPROBANTE")
                ' FECCOMPROBANTE comes back as dd/mm/yyyy text, and VB converts it to Date using
                ' the current culture. Under a culture that reads the month first, days and months
                ' are swapped. A day above 12 then fails to convert, and the outer Catch stops the
                ' report.
                Dim Fecha_Trabajo As Date
                Fecha_Trabajo = dar.Item("FECCOMPROBANTE")
                Fila_Datos.Item("Campo4") = dar.Item("PROVEEDOR")
                Fila_Datos.Item("Campo5") = dar.Item("RUC")
                ' Campo6 gets the full month name and Campo7 the four-digit year, both formatted
                ' in the current culture, so the month name follows the machine's language.
                Fila_Datos.Item("Campo6") = Format(Fecha_Trabajo, "MMMM")
                Fila_Datos.Item("Campo7") = Format(Fecha_Trabajo, "yyyy")
                ' ACCION decides two things: which taxed column gets the base amount, and whether
                ' the row gets the mark in Campo15.
                Dim Accion As Integer = Val(dar.Item("ACCION"))

                ' When ACCION is 2, the taxed base goes to Numero6 and Numero1 is set to 0. For
                ' any other ACCION, the two are swapped. Apart from that swap, both halves follow
                ' the same currency rules. Numero2 always takes the 10 rate VAT, Numero7 the 5
                ' rate VAT, Numero3 the exempt amount and Numero4 the total.
                If Accion = 2 Then
                    ' With a nonzero FactorCambio, converted amounts are the query's INF columns,
                    ' which are the stored amount times COTIZACION1, divided by FactorCambio.
                    ' COTIZACION2 and COTIZACION3 are not used on this path.
                    If FactorCambio <> 0 Then
                        ' Three outcomes follow. A voucher in MonInforme that is also
                        ' MonSecundaria is converted and divided. A voucher in MonInforme only
                        ' keeps its stored amounts. A voucher in any other currency is converted
                        ' and divided like the first. Example with MonInforme 1 and MonSecundaria
                        ' 0: CODMONEDA 1 keeps stored amounts, and CODMONEDA 2 is converted. A
                        ' voucher with no CODMONEDA comes back as 0 from the query.
                        If MonInforme = dar.Item("CODMONEDA") Then
                            If MonSecundaria = dar.Item("codmoneda") Then
                                ' aux is first cleared to 0 and then given the padded GRAVADASINF
                                ' text. TextoSQL runs on that text before the division reads it.
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                ' Example: GRAVADASINF 12000.000 with FactorCambio 4 puts 3000 in
                                ' Numero6. Numero1 is set to 0 so the row never shows the base in
                                ' both taxed columns.
                                Fila_Datos.Item("Numero6") = aux.Text / FactorCambio
                                Fila_Datos.Item("Numero1") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                ' A voucher without a CODIVA has its VAT broken down by rate from
                                ' DsRecorrerDescripcionMIVA, looked up by CODCONCOMPRA. A voucher
                                ' with a CODIVA takes its whole VAT from the voucher itself.
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    ' M is the last row index, so an empty table gives M = -1 and
                                    ' the loop never runs. In that case neither Numero2 nor
                                    ' Numero7 is written here. They keep the new row's initial
                                    ' values, which are DBNull unless the XML schema sets a
                                    ' default.
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        ' Porcentaje_Bus is a String, so comparing it with 10 and
                                        ' 5 converts it to a number, and a stored 10.00 still
                                        ' matches. Rows with any other rate are not placed in any
                                        ' column. Rows that share a rate are added up.
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            ' The running sum is divided again on every matching
                                            ' row, so the column ends up holding all 10 rate rows
                                            ' together. Example: two rows of 50 and 30 with
                                            ' COTIZACION1 7 give 560, and with FactorCambio 4
                                            ' Numero2 ends at 140.
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva1
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                            ' The other rate's column is set to 0 only while it is
                                            ' still DBNull. A voucher with only 10 rate rows shows
                                            ' 0 in Numero7. A value already written for the 5 rate
                                            ' is not overwritten.
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero7") = aux.Text / FactorCambio
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    ' With a CODIVA, the whole IMPUESTOSINF goes to the 10 rate
                                    ' column and Numero7 is 0. Control_Monto_Iva1 takes the same
                                    ' amount through Val, so the total below includes it.
                                    Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                                    aux.Text = dar.Item("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                    Fila_Datos.Item("Numero7") = 0
                                End If
                                ' EXENTASINF is already rounded to whole units by the query, so
                                ' Numero3 here is a whole converted amount divided by
                                ' FactorCambio.
                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero3") = aux.Text / FactorCambio

                                ' The total is rebuilt from converted parts: the VAT
                                ' plus GRAVADASINF plus EXENTASINF, then divided like the other
                                ' amounts. Example: 700 + 0 + 7000 = 7700, and 7700 / 5 = 1540.
                                ' Val takes '.' as the only decimal separator and skips leading
                                ' spaces, so the padded STR text from the query parses.
                                aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                                aux1.Text = dar.Item("GRAVADASINF")
                                aux2.Text = dar.Item("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                Fila_Datos.Item("Numero4") = aux.Text / FactorCambio

                            Else

                                ' Stored amounts are used here with no rate and no FactorCambio,
                                ' because the voucher is already in the report currency.
                                Fila_Datos.Item("Numero6") = dar.Item("GRAVADAS")
                                Fila_Datos.Item("Numero1") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                            Fila_Datos.Item("Numero2") = Control_Monto_Iva1
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                            Fila_Datos.Item("Numero7") = Control_Monto_Iva
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While

                                Else
                                    Fila_Datos.Item("Numero2") = dar.Item("IMPUESTOS")
                                    Control_Monto_Iva1 = dar.Item("IMPUESTOS")
                                    Fila_Datos.Item("Numero7") = 0
                                End If

                                Fila_Datos.Item("Numero3") = dar.Item("EXENTAS")
                                ' The total adds the per-rate VAT sums, or the voucher's IMPUESTOS
                                ' when it has a CODIVA, to EXENTAS and GRAVADAS. Example: 100 + 0
                                ' + 1000 = 1100.
                                Fila_Datos.Item("Numero4") = Control_Monto_Iva + Control_Monto_Iva1 + dar.Item("EXENTAS") + dar.Item("GRAVADAS")
                            End If

                        Else

                            ' The voucher's currency differs from MonInforme, so every amount is
                            ' the INF value divided by FactorCambio. This is the same arithmetic
                            ' as the first outcome.
                            aux.Text = 0
                            aux.Text = dar.Item("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            Fila_Datos.Item("Numero6") = aux.Text / FactorCambio
                            Fila_Datos.Item("Numero1") = 0
                            Dim Control_Monto_Iva As Decimal = 0
                            Dim Control_Monto_Iva1 As Decimal = 0
                            If IsDBNull(dar.Item("CODIVA")) Then
                                ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                Dim I As Decimal = 0
                                Dim T As Decimal = 0
                                Dim Porcentaje As Decimal = 0
                                Dim Campo_B_SN As Boolean = False
                                Dim Porcentaje_Bus As String
                                Dim M As Decimal
                                M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= M
                                    Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If Porcentaje_Bus = 10 Then
                                        Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                        aux.Text = Control_Monto_Iva1
                                        aux.TextoSQL(aux.Text)
                                        Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                        If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                            Fila_Datos.Item("Numero7") = 0
                                        End If
                                    End If

                                    If Porcentaje_Bus = 5 Then
                                        Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                        aux.Text = Control_Monto_Iva
                                        aux.TextoSQL(aux.Text)
                                        Fila_Datos.Item("Numero7") = aux.Text / FactorCambio
                                        If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                            Fila_Datos.Item("Numero2") = 0
                                        End If
                                    End If
                                    I = I + 1
                                End While

                            Else
                                aux.Text = dar.Item("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                Fila_Datos.Item("Numero7") = 0
                                Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                            End If
                            aux.Text = dar.Item("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            Fila_Datos.Item("Numero3") = aux.Text / FactorCambio

                            aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                            aux1.Text = dar.Item("GRAVADASINF")
                            aux2.Text = dar.Item("EXENTASINF")
                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                            Fila_Datos.Item("Numero4") = aux.Text / FactorCambio

                        End If
                    Else
                        ' The voucher's own second rate is used first. The period average in
                        ' COTIZACION3 replaces it only when it is 0.
                        Dim Cotizacion2 As Decimal
                        Cotizacion2 = dar.Item("COTIZACION2")
                        If Cotizacion2 = 0 Then
                            Cotizacion2 = dar.Item("cotizacion3")
                        End If
                        ' With FactorCambio 0 there are again three outcomes. MonInforme vouchers
                        ' keep their stored amounts. MonSecundaria vouchers take the INF values
                        ' undivided, which is the stored amount times COTIZACION1. Any other
                        ' currency takes the INF values divided by Cotizacion2. Example: GRAVADAS
                        ' 200, COTIZACION1 6000, COTIZACION2 0 and COTIZACION3 5000 give
                        ' GRAVADASINF 1200000 and Numero6 240.
                        If MonInforme = dar.Item("CODMONEDA") Then
                            Fila_Datos.Item("Numero6") = dar.Item("GRAVADAS")
                            Fila_Datos.Item("Numero1") = 0
                            Dim Control_Monto_Iva As Decimal = 0
                            Dim Control_Monto_Iva1 As Decimal = 0
                            If IsDBNull(dar.Item("CODIVA")) Then
                                ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                Dim I As Decimal = 0
                                Dim T As Decimal = 0
                                Dim Porcentaje As Decimal = 0
                                Dim Campo_B_SN As Boolean = False
                                Dim Porcentaje_Bus As String
                                Dim M As Decimal
                                M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= M
                                    Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If Porcentaje_Bus = 10 Then
                                        Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                        Fila_Datos.Item("Numero2") = Control_Monto_Iva1
                                        If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                            Fila_Datos.Item("Numero7") = 0
                                        End If
                                    End If

                                    If Porcentaje_Bus = 5 Then
                                        Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                        Fila_Datos.Item("Numero7") = Control_Monto_Iva
                                        If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                            Fila_Datos.Item("Numero2") = 0
                                        End If
                                    End If
                                    I = I + 1
                                End While
                            Else
                                Fila_Datos.Item("Numero2") = dar.Item("IMPUESTOS")
                                Control_Monto_Iva1 = dar.Item("IMPUESTOS")
                                Fila_Datos.Item("Numero7") = 0
                            End If
                            Fila_Datos.Item("Numero3") = dar.Item("EXENTAS")
                            Fila_Datos.Item("Numero4") = Control_Monto_Iva + Control_Monto_Iva1 + dar.Item("EXENTAS") + dar.Item("GRAVADAS")
                        Else
                            ' No divisor is applied here. The INF text, after TextoSQL, goes
                            ' straight into the columns, so these rows show the amounts scaled by
                            ' COTIZACION1 only.
                            If MonSecundaria = dar.Item("CODMONEDA") Then
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero6") = aux.Text
                                Fila_Datos.Item("Numero1") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva1
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero2") = aux.Text
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero7") = aux.Text
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While
                                Else
                                    aux.Text = dar.Item("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    Fila_Datos.Item("Numero2") = aux.Text
                                    Fila_Datos.Item("Numero7") = 0
                                    Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                                End If
                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero3") = aux.Text
                                aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                                aux1.Text = dar.Item("GRAVADASINF")
                                aux2.Text = dar.Item("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                Fila_Datos.Item("Numero4") = aux.Text
                            Else
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                ' Each amount here is INF / Cotizacion2. The per-rate VAT below is
                                ' scaled by COTIZACION1 and then divided by Cotizacion2, so both
                                ' rates end up in the same units as the base and the exempt
                                ' amount.
                                Fila_Datos.Item("Numero6") = aux.Text / Cotizacion2
                                Fila_Datos.Item("Numero1") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva1
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero2") = aux.Text / Cotizacion2
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero7") = aux.Text / Cotizacion2
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While
                                Else
                                    aux.Text = dar.Item("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    Fila_Datos.Item("Numero2") = aux.Text / Cotizacion2
                                    Fila_Datos.Item("Numero7") = 0
                                    Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                                End If
                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero3") = aux.Text / Cotizacion2
                                aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                                aux1.Text = dar.Item("GRAVADASINF")
                                aux2.Text = dar.Item("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                Fila_Datos.Item("Numero4") = aux.Text / Cotizacion2
                            End If
                        End If
                    End If
                Else
                    ' Same three-way currency logic as the ACCION 2 half, except the taxed base
                    ' goes to Numero1 and Numero6 is set to 0.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar.Item("CODMONEDA") Then
                            ' MonInforme already equals CODMONEDA at this point, so comparing
                            ' MonSecundaria with MonInforme here is the same test as comparing it
                            ' with the voucher's currency in the ACCION 2 half.
                            If MonSecundaria = MonInforme Then
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero1") = aux.Text / FactorCambio
                                Fila_Datos.Item("Numero6") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva1
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero7") = aux.Text / FactorCambio
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While
                                Else
                                    aux.Text = dar.Item("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                    Fila_Datos.Item("Numero7") = 0
                                    Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                                End If
                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero3") = aux.Text / FactorCambio
                                aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                                aux1.Text = dar.Item("GRAVADASINF")
                                aux2.Text = dar.Item("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                Fila_Datos.Item("Numero4") = aux.Text / FactorCambio
                            Else
                                ' Stored amounts are used as they are. In this branch
                                ' Control_Monto_Iva1 is only filled by the per-rate loop.
                                Fila_Datos.Item("Numero1") = dar.Item("GRAVADAS")
                                Fila_Datos.Item("Numero6") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                            Fila_Datos.Item("Numero2") = Control_Monto_Iva1
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                            Fila_Datos.Item("Numero7") = Control_Monto_Iva
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While
                                Else
                                    Fila_Datos.Item("Numero2") = dar.Item("IMPUESTOS")
                                    Fila_Datos.Item("Numero7") = 0
                                End If
                                Fila_Datos.Item("Numero3") = dar.Item("EXENTAS")
                                ' This total adds the voucher's IMPUESTOS column, not the per-rate
                                ' sums. For a voucher split by rate, Numero4 therefore holds its
                                ' whole stored VAT, while Numero2 and Numero7 show only the 10 and
                                ' 5 parts.
                                Fila_Datos.Item("Numero4") = dar.Item("IMPUESTOS") + dar.Item("EXENTAS") + dar.Item("GRAVADAS")
                            End If
                        Else
                            aux.Text = 0
                            aux.Text = dar.Item("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            ' The voucher's currency differs from MonInforme, so the taxed base is
                            ' GRAVADASINF divided by FactorCambio and goes into Numero1.
                            Fila_Datos.Item("Numero1") = aux.Text / FactorCambio
                            Fila_Datos.Item("Numero6") = 0
                            Dim Control_Monto_Iva As Decimal = 0
                            Dim Control_Monto_Iva1 As Decimal = 0
                            If IsDBNull(dar.Item("CODIVA")) Then
                                ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                Dim I As Decimal = 0
                                Dim T As Decimal = 0
                                Dim Porcentaje As Decimal = 0
                                Dim Campo_B_SN As Boolean = False
                                Dim Porcentaje_Bus As String
                                Dim M As Decimal
                                M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= M
                                    Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If Porcentaje_Bus = 10 Then
                                        Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                        aux.Text = Control_Monto_Iva1
                                        aux.TextoSQL(aux.Text)
                                        Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                        If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                            Fila_Datos.Item("Numero7") = 0
                                        End If
                                    End If

                                    If Porcentaje_Bus = 5 Then
                                        Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                        aux.Text = Control_Monto_Iva
                                        aux.TextoSQL(aux.Text)
                                        Fila_Datos.Item("Numero7") = aux.Text / FactorCambio
                                        If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                            Fila_Datos.Item("Numero2") = 0
                                        End If
                                    End If
                                    I = I + 1
                                End While
                            Else
                                aux.Text = dar.Item("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero2") = aux.Text / FactorCambio
                                Fila_Datos.Item("Numero7") = 0
                                Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                            End If
                            aux.Text = dar.Item("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            Fila_Datos.Item("Numero3") = aux.Text / FactorCambio
                            aux.Text = Control_Monto_Iva + Control_Monto_Iva1

                            aux1.Text = dar.Item("GRAVADASINF")
                            aux2.Text = dar.Item("EXENTASINF")

                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                            Fila_Datos.Item("Numero4") = aux.Text / FactorCambio
                        End If
                    Else
                        Dim CODMONEDA As Integer
                        CODMONEDA = dar.Item("CODMONEDA")
                        Dim Cotizacion2 As Decimal
                        Cotizacion2 = dar.Item("COTIZACION2")
                        If Cotizacion2 = 0 Then
                            Cotizacion2 = dar.Item("cotizacion3")
                        End If
                        ' Cotizacion2 is worked out before the currency test, but only the last of
                        ' the three outcomes divides by it.
                        If MonInforme = dar.Item("CODMONEDA") Then
                            Fila_Datos.Item("Numero1") = dar.Item("GRAVADAS")
                            Fila_Datos.Item("Numero6") = 0
                            Dim Control_Monto_Iva As Decimal = 0
                            Dim Control_Monto_Iva1 As Decimal = 0
                            If IsDBNull(dar.Item("CODIVA")) Then
                                ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                Dim I As Decimal = 0
                                Dim T As Decimal = 0
                                Dim Porcentaje As Decimal = 0
                                Dim Campo_B_SN As Boolean = False
                                Dim Porcentaje_Bus As String
                                Dim M As Decimal
                                M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= M
                                    Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                    If Porcentaje_Bus = 10 Then
                                        Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                        Fila_Datos.Item("Numero2") = Control_Monto_Iva1
                                        If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                            Fila_Datos.Item("Numero7") = 0
                                        End If
                                    End If

                                    If Porcentaje_Bus = 5 Then
                                        Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto")
                                        Fila_Datos.Item("Numero7") = Control_Monto_Iva
                                        If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                            Fila_Datos.Item("Numero2") = 0
                                        End If
                                    End If
                                    I = I + 1
                                End While
                            Else
                                Fila_Datos.Item("Numero2") = dar.Item("IMPUESTOS")
                                Control_Monto_Iva1 = dar.Item("IMPUESTOS")
                                Fila_Datos.Item("Numero7") = 0
                            End If
                            Fila_Datos.Item("Numero3") = dar.Item("EXENTAS")
                            Fila_Datos.Item("Numero4") = Control_Monto_Iva + Control_Monto_Iva1 + dar.Item("EXENTAS") + dar.Item("GRAVADAS")
                        Else
                            ' The voucher is in the secondary currency. Its INF amounts go in
                            ' undivided, and TextoSQL runs once more on the total text before it
                            ' is stored in Numero4.
                            If MonSecundaria = dar.Item("CODMONEDA") Then
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero1") = aux.Text
                                Fila_Datos.Item("Numero6") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva1
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero2") = aux.Text
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If


                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero7") = aux.Text
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While
                                Else
                                    aux.Text = dar.Item("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    Fila_Datos.Item("Numero2") = aux.Text
                                    Fila_Datos.Item("Numero7") = 0
                                    Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                                End If
                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero3") = aux.Text
                                aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                                aux1.Text = dar.Item("GRAVADASINF")
                                aux2.Text = dar.Item("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero4") = aux.Text
                            Else
                                aux.Text = 0
                                aux.Text = dar.Item("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                ' Any other currency: GRAVADASINF divided by the voucher's
                                ' COTIZACION2, or by the period average when that rate is 0.
                                Fila_Datos.Item("Numero1") = aux.Text / Cotizacion2
                                Fila_Datos.Item("Numero6") = 0
                                Dim Control_Monto_Iva As Decimal = 0
                                Dim Control_Monto_Iva1 As Decimal = 0
                                If IsDBNull(dar.Item("CODIVA")) Then
                                    ds_Impuestos = LibroCompra.DsRecorrerDescripcionMIVA(dar.Item("CODCONCOMPRA"), "")
                                    Dim I As Decimal = 0
                                    Dim T As Decimal = 0
                                    Dim Porcentaje As Decimal = 0
                                    Dim Campo_B_SN As Boolean = False
                                    Dim Porcentaje_Bus As String
                                    Dim M As Decimal
                                    M = ds_Impuestos.Tables("Table").Rows.Count - 1
                                    I = 0
                                    While I <= M
                                        Porcentaje_Bus = ds_Impuestos.Tables("Table").Rows(I).Item("PORCENTAJEIVA")
                                        If Porcentaje_Bus = 10 Then
                                            Control_Monto_Iva1 = Control_Monto_Iva1 + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva1
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero2") = aux.Text / Cotizacion2
                                            If IsDBNull(Fila_Datos.Item("Numero7")) Then
                                                Fila_Datos.Item("Numero7") = 0
                                            End If
                                        End If

                                        If Porcentaje_Bus = 5 Then
                                            Control_Monto_Iva = Control_Monto_Iva + ds_Impuestos.Tables("Table").Rows(I).Item("Impuesto") * dar.Item("COTIZACION1")
                                            aux.Text = Control_Monto_Iva
                                            aux.TextoSQL(aux.Text)
                                            Fila_Datos.Item("Numero7") = aux.Text / Cotizacion2
                                            If IsDBNull(Fila_Datos.Item("Numero2")) Then
                                                Fila_Datos.Item("Numero2") = 0
                                            End If
                                        End If
                                        I = I + 1
                                    End While
                                Else
                                    aux.Text = dar.Item("IMPUESTOSINF")
                                    aux.TextoSQL(aux.Text)
                                    Fila_Datos.Item("Numero2") = aux.Text / Cotizacion2
                                    Fila_Datos.Item("Numero7") = 0
                                    Control_Monto_Iva1 = Val(dar.Item("IMPUESTOSINF"))
                                End If
                                aux.Text = dar.Item("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero3") = aux.Text / Cotizacion2
                                aux.Text = Control_Monto_Iva + Control_Monto_Iva1
                                aux1.Text = dar.Item("GRAVADASINF")
                                aux2.Text = dar.Item("EXENTASINF")
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                aux.TextoSQL(aux.Text)
                                Fila_Datos.Item("Numero4") = aux.Text / Cotizacion2
                            End If
                        End If
                    End If
                End If

                ' The mark is written only when the caller asks for it, and only for ACCION 1 or
                ' 2. Every other row leaves Campo15 at its initial value.
                If Accion = 1 Or Accion = 2 Then
                    If Mostrar_Marca_No_Generar = True Then
                        Fila_Datos.Item("Campo15") = "*"
                    End If
                End If
                ' The month number is formatted as two digits, for example 03 for March, and
                ' stored in Numero5. The report can then group or sort by month without using the
                ' month-name text in Campo6.
                Fila_Datos.Item("Numero5") = Format(Fecha_Trabajo, "MM")
                ' Every detail row gets the same constant 1 in Campo20.
                Fila_Datos.Item("Campo20") = 1
                ds.Tables("Detalle").Rows.Add(Fila_Datos)
            End While

            'Cabecera inicio
            Fila_Datos = ds.Tables("Cabecera").NewRow
            ' The first reader has to be closed before the header query runs a new ExecuteReader
            ' on the same connection, because a SqlConnection normally allows only one open reader
            ' at a time.
            dar.Close()

            sql = ""

            ' Reads company data joined with conparametro for EmpCodigo. From the columns
            ' returned, only NOMCONTRIBUYENTE and RUCCONTRIBUYENTE are copied into the header row
            ' below.
            sql = " SELECT " & _
                  "							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR, " & _
                  "    	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO, " & _
                  "  	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         RTRIM(isnull(c.fin,		         ''))       AS FIN   			     FROM empresa e, conparametro c                      			         WHERE e.codempresa =  c.codempresa               				         AND e.codempresa = " & EmpCodigo & "						            "


            ' Errors in the header query are caught and dropped here. The outer Catch never sees
            ' them, and the Cabecera row is still added, just without the company name, RUC or
            ' title size.
            Try
                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try
                    ' If the join returns several rows, each one overwrites the previous, so the
                    ' last row wins. If it returns none, Campo1, Campo2 and Numero15 are never
                    ' set.
                    While dar.Read = True
                        Fila_Datos.Item("Campo1") = dar.Item("NOMCONTRIBUYENTE")
                        Fila_Datos.Item("Campo2") = dar.Item("RUCCONTRIBUYENTE")

                        ' A blank, non-numeric or zero Tamano_Titulo gives Val 0 and is replaced
                        ' by 14; for example, 12 stays 12. Because this runs inside the read loop,
                        ' the default is applied only when the company query returns a row.
                        If Val(Tamano_Titulo) = 0 Then
                            Tamano_Titulo = 14
                        End If
                        Fila_Datos.Item("Numero15") = Val(Tamano_Titulo)
                    End While
                    dar.Close()
                Catch
                End Try

            Catch

            End Try

            ' The flag is inverted: Numero10 is 1 when the header should not be shown, and 0 when
            ' it should.
            If MostrarCabecera = False Then
                Fila_Datos.Item("Numero10") = 1
            Else
                Fila_Datos.Item("Numero10") = 0
            End If
            ' The connection is closed before the header row is added. Adding the row only touches
            ' the DataSet in memory and needs no open connection.
            cnn.Close()
            ser.Cerrar(cnn)
            ' The Cabecera row is added last. An error anywhere before this point leaves the
            ' Cabecera table without the new header row.
            ds.Tables("Cabecera").Rows.Add(Fila_Datos)
            'Cabecera fin
        Catch ex As Exception
            ' The reader is closed only if one was opened; closing one that is already closed is
            ' harmless. The full exception text is shown to the user, and the method still returns
            ' ds with the detail rows added before the failure.
            If dar IsNot Nothing Then dar.Close()
            cnn.Close()
            ser.Cerrar(cnn)
            MsgBox(ex.ToString)
        End Try
        ' The DataSet returned is the same object held in ds, so a later call disposes it and
        ' builds a new one.
        Return ds
    End Function

End Class
