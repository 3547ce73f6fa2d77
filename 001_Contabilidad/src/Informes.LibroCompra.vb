' Builds the purchase ledger report data: it loads a DataSet layout from an XML file, queries the
' company's purchases and their suppliers for a date range, and fills one Detalle row per purchase
' plus one Cabecera row with the taxpayer name, tax number and title settings. Each purchase is
' routed by its ACCION value and currency to the Numero1 or the Numero6 column. Amounts are either
' copied or converted, using the query's rate-multiplied INF columns divided by a caller factor or
' by a per-document rate. The connection, command, reader, DataSet and aux text helpers are not
' declared in the function, so they are shared state that each call overwrites and calls must not
' overlap.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class Informes

    ''' <summary>
    ''' Direccion is the path of the XML file that defines the Detalle and Cabecera tables, and the
    ''' two date strings go to SQL Server as parameters. A zero bound in either range pair turns
    ''' that range filter off. FactorCambio 0 selects per-document rates, and the three currency
    ''' codes are compared with each row's CODMONEDA.
    ''' </summary>
    Public Function InfLibroCompra(ByVal Direccion As String, ByVal EmpCodigo As Long,
                                           ByVal EmpDescripcion As String, ByVal SucCodigo As Long,
                                           ByVal SucDescripcion As String, ByVal Fecha_Desde As String,
                                           ByVal Fecha_Hasta As String, ByVal Nulo As Integer,
                                           ByVal MostrarCabecera As Boolean, ByVal Filtro_No_Generar As Integer,
                                           ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long,
                                           ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String,
                               Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        ' Holds the rate used when FactorCambio is 0; for each such row it is set from
        ' COTIZACION2, or from COTIZACION3 when that is zero, before it is used.
        Dim tempCotizacion2 As Decimal


        ' Dispose is called on whatever DataSet ds held, including one an earlier call returned,
        ' before a fresh one replaces it. This step, the XML load and opening the connection run
        ' before the Try, so their failures reach the caller instead of the message box.
        ds.Dispose()
        ds = New DataSet
        ' ReadXml supplies the table layout, so Detalle and Cabecera must be defined in this file,
        ' and any rows it already holds stay ahead of the rows added below.
        ds.ReadXml(Direccion)
        ser = New BD.ABD
        cnn = ser.Abrir

        Try
            ' The COTIZACION3 subquery filters only by company, supplier join and date, so the
            ' Nulo, ACCION, cost-center and branch conditions added below do not change the
            ' average it falls back to. Only Long values are concatenated into the text; the dates
            ' travel as parameters.
            sql = ""
            ' The INF columns are each amount times COTIZACION1, returned as text by STR with 15
            ' characters and 3 decimals. EXENTASINF uses 0 decimals and so is rounded. For
            ' example, a base of 100 at a rate of 7000 gives "700000.000", padded on the left with
            ' spaces. If the product does not fit in 15 characters, STR returns asterisks.
            ' COTIZACION3 is the average COTIZACION2 over the date range and is only used as a
            ' fallback rate.
            sql = "  SELECT COM.NUMCOMPROBANTE,ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " _
                & "ISNULL (COM.CODMONEDA,0) AS CODMONEDA, CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA,  " _
                & "  (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " _
                & "  COM.IMPORTEBASEIMPO  AS GRAVADAS, COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEEXENTA  AS EXENTAS," _
                & "  (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, COM.ACCION ," _
                & "  ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF," _
                & "ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " _
                 & "  ISNULL (STR ((((COM.COTIZACION1 * COM.IMPORTEBASEIMPO) + (COM.COTIZACION1 * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * COM.COTIZACION1))),15,3),0) AS TOTALINF, " _
                & "   ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF, " _
                 & "ISNULL ((select AVG (com.cotizacion2)  FROM CONCOMPRAS COM, PROVEEDOR PRO  WHERE COM.CODEMPRESA = " & EmpCodigo & " " _
                & "And PRO.CODPROVEEDOR = COM.CODPROVEEDOR  AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN   (cast(@FechaDesde AS DATETIME)) AND  " _
                & " (cast(@FechaHasta AS DATETIME))),0) AS COTIZACION3 " _
                & " FROM CONCOMPRAS COM, PROVEEDOR PRO   " _
                & "  WHERE COM.CODEMPRESA = " & EmpCodigo & " " _
                & "And PRO.CODPROVEEDOR = COM.CODPROVEEDOR "

            ' Nulo 1 keeps only purchases with CODASIENTO set, 2 keeps only those without it, and
            ' any other value adds no condition.
            If Nulo = 1 Then
                sql = sql & " AND COM.CODASIENTO IS NOT NULL "
            ElseIf Nulo = 2 Then
                sql = sql & " AND COM.CODASIENTO IS NULL "
            End If

            ' Value 1 and any unlisted value add no condition; 2 keeps ACCION 1 or 2, and 3 keeps
            ' ACCION 0.
            Select Case Filtro_No_Generar
                Case 1
                    'Ver Todos
                Case 2
                    sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3
                    sql = sql & " AND COM.ACCION = 0 "
            End Select

            ' Both bounds must be non-zero for the filter to apply, so a range of 5 to 0 filters
            ' nothing; BETWEEN includes both ends.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql + " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql + " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            ' The date condition is appended last because the ORDER BY must close the statement;
            ' rows come sorted by date and then voucher number, which is also the order they are
            ' added to Detalle.
            sql = sql + " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN " _
            & "(cast(@FechaDesde AS DATETIME)) AND (cast(@FechaHasta AS DATETIME)) " _
            & " ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "
            cmd = New SqlCommand(sql, cnn)
            ' The parameters stay strings, so the CAST in the SQL reads them under the session's
            ' date format; the same two parameters also feed the COTIZACION3 subquery.
            cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Desde)
            cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Hasta)
            dar = cmd.ExecuteReader
            Dim dr As DataRow
            Dim FechaVenta As Date
            Dim Accion As Integer

            While dar.Read
                ' Each purchase becomes one Detalle row; every Campo and Numero name must exist in
                ' the XML layout, or the assignment throws and the outer handler ends the loop.
                dr = ds.Tables("Detalle").NewRow
                dr("Campo1") = dar("NUMCOMPRA")
                dr("Campo2") = dar("NUMCOMPROBANTE")
                dr("Campo3") = dar("FECCOMPROBANTE")
                ' FECCOMPROBANTE arrives as day/month/year text from CONVERT style 103, and CDate
                ' parses it with the current culture, which gives the intended date only where the
                ' day comes before the month.
                FechaVenta = CDate(dar("FECCOMPROBANTE"))
                dr("Campo4") = dar("PROVEEDOR")
                dr("Campo5") = dar("RUC")

                ' Campo6 holds the month name in the current culture and Campo7 the four-digit
                ' year, both taken from the parsed date.
                dr("Campo6") = Format(FechaVenta, "MMMM")
                dr("Campo7") = Format(FechaVenta, "yyyy")

                ' Val reads only the leading digits of ACCION, so a non-numeric value becomes 0
                ' and takes the non-2 path below.
                Accion = CInt(Val(dar("ACCION")))

                ' ACCION 2 rows put the taxed base in Numero6 and zero Numero1, while all other
                ' rows do the reverse; Numero2 to Numero4 are filled the same way in both.
                If Accion = 2 Then
                    ' With a non-zero FactorCambio, each converted amount is the INF value divided
                    ' by that factor; for example, a base of 100 at COTIZACION1 7000 with
                    ' FactorCambio 7000 gives 100 again.
                    If (FactorCambio <> 0) Then

                        ' Only a document in the report currency that is not the secondary
                        ' currency keeps its raw amounts; every other case in this branch is
                        ' converted.
                        If (MonInforme = dar("CODMONEDA")) Then
                            If (MonSecundaria = dar("codmoneda")) Then

                                ' Each INF value is passed through aux.TextoSQL, and CDbl then
                                ' converts the text aux holds afterwards using the current
                                ' culture.
                                aux.Text = "0"
                                aux.Text = dar("GRAVADASINF")
                                aux.TextoSQL(aux.Text)
                                'Convertir al mismo factor de cambio
                                dr("Numero6") = CDbl(aux.Text) / FactorCambio
                                dr("Numero1") = 0
                                aux.Text = dar("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero2") = CDbl(aux.Text) / FactorCambio
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = CDbl(aux.Text) / FactorCambio
                                ' The total is rebuilt from the three INF strings with Val, which
                                ' skips STR's leading spaces and always reads a period as the
                                ' decimal point. For example, 70000.000 + 35000 + 700000.000 =
                                ' 805000, and 805000 / 7000 = 115.
                                aux.Text = dar("IMPUESTOSINF")

                                aux1.Text = dar("GRAVADASINF")

                                aux2.Text = dar("EXENTASINF")

                                ' Assigning the Double sum to aux.Text formats it with the current
                                ' culture, and CDbl below parses it back the same way.
                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                dr("Numero4") = CDbl(aux.Text) / FactorCambio
                            Else
                                'Monto en la moneda secundaria
                                dr("Numero6") = dar("GRAVADAS")
                                'Monto en la moneda principal sera = 0
                                dr("Numero1") = 0
                                dr("Numero2") = dar("IMPUESTOS")
                                dr("Numero3") = dar("EXENTAS")

                                ' Under Option Strict Off the Object values are added late-bound,
                                ' giving the plain sum of tax, exempt and base in the document
                                ' currency.
                                dr("Numero4") = dar("IMPUESTOS") + dar("EXENTAS") + dar("GRAVADAS")
                            End If
                        Else
                            ' The document is not in the report currency, so it is divided by
                            ' FactorCambio whatever its currency.
                            aux.Text = "0"
                            aux.Text = dar("GRAVADASINF")

                            aux.TextoSQL(aux.Text)
                            'Convertir al mismo factor de cambio
                            dr("Numero6") = CDbl(aux.Text) / FactorCambio

                            'Monto en la moneda principal sera = 0
                            dr("Numero1") = 0
                            aux.Text = dar("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero2") = CDbl(aux.Text) / FactorCambio
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero3") = CDbl(aux.Text) / FactorCambio
                            aux.Text = dar("IMPUESTOSINF")

                            aux1.Text = dar("GRAVADASINF")

                            aux2.Text = dar("EXENTASINF")
                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                            dr("Numero4") = CDbl(aux.Text) / FactorCambio
                        End If
                    Else

                        'Si no, valida con la cotizacion del documento
                        tempCotizacion2 = CDec(dar("COTIZACION2"))
                        ' If the document has no rate, the range average from COTIZACION3 is used
                        ' instead.
                        If (tempCotizacion2 = 0) Then
                            tempCotizacion2 = CDec(dar("cotizacion3"))
                        End If

                        ' There are three cases: a document in the report currency keeps its raw
                        ' amounts, one in the secondary currency takes the INF values undivided,
                        ' and any other is divided by tempCotizacion2. If COTIZACION3 was also 0,
                        ' those are Double divisions and yield infinity or NaN rather than an
                        ' exception.
                        If (MonInforme = dar("CODMONEDA")) Then

                            'Monto en la moneda secundaria
                            dr("Numero6") = dar("GRAVADAS")
                            'Monto en la moneda principal sera = 0
                            dr("Numero1") = 0
                            dr("Numero2") = dar("IMPUESTOS")

                            dr("Numero3") = dar("EXENTAS")

                            dr("Numero4") = dar("IMPUESTOS") + dar("EXENTAS") + dar("GRAVADAS")
                        ElseIf (MonSecundaria = dar("CODMONEDA")) Then
                            aux.Text = "0"
                            aux.Text = dar("GRAVADASINF")

                            aux.TextoSQL(aux.Text)
                            ' The INF text is stored as it is, and the DataRow converts it to the
                            ' column's type. The amount stays in the rate-multiplied scale, for
                            ' example 700000 for a base of 100 at 7000.
                            dr("Numero6") = aux.Text
                            'Monto en la moneda principal sera = 0
                            dr("Numero1") = 0
                            aux.Text = dar("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero2") = aux.Text
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero3") = aux.Text

                            aux.Text = dar("IMPUESTOSINF")

                            aux1.Text = dar("GRAVADASINF")

                            aux2.Text = dar("EXENTASINF")

                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)

                            dr("Numero4") = aux.Text
                        Else
                            ' For example, GRAVADASINF 700000.000 with COTIZACION2 0 and
                            ' COTIZACION3 6800 gives about 102.94 in Numero6.
                            aux.Text = "0"
                            aux.Text = dar("GRAVADASINF")

                            aux.TextoSQL(aux.Text)
                            'Convertir al mismo factor de cambio
                            dr("Numero6") = CDbl(aux.Text) / tempCotizacion2
                            'Monto en la moneda principal sera = 0
                            dr("Numero1") = 0
                            aux.Text = dar("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero2") = CDbl(aux.Text) / tempCotizacion2
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero3") = CDbl(aux.Text) / tempCotizacion2

                            aux.Text = dar("IMPUESTOSINF")

                            aux1.Text = dar("GRAVADASINF")

                            aux2.Text = dar("EXENTASINF")

                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)

                            dr("Numero4") = CDbl(aux.Text) / tempCotizacion2
                        End If
                    End If
                Else

                    ' The routing matches the ACCION 2 branch, but the base goes to Numero1 and
                    ' Numero6 is set to zero.
                    If FactorCambio <> 0 Then
                        If MonInforme = dar("CODMONEDA") Then
                            ' CODMONEDA already equals MonInforme here, so this test is true
                            ' exactly when the document is in the secondary currency; then the
                            ' amounts are converted, otherwise they are copied.
                            If MonSecundaria = MonInforme Then

                                aux.Text = "0"
                                aux.Text = dar("GRAVADASINF")

                                aux.TextoSQL(aux.Text)
                                'Convertir al mismo factor de cambio
                                dr("Numero1") = CDbl(aux.Text) / FactorCambio
                                dr("Numero6") = 0

                                aux.Text = dar("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero2") = CDbl(aux.Text) / FactorCambio
                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = CDbl(aux.Text) / (FactorCambio)

                                aux.Text = dar("IMPUESTOSINF")

                                aux1.Text = dar("GRAVADASINF")

                                aux2.Text = dar("EXENTASINF")

                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                dr("Numero4") = CDbl(aux.Text) / (FactorCambio)
                            Else
                                dr("Numero1") = dar("GRAVADAS")
                                dr("Numero6") = 0
                                dr("Numero2") = dar("IMPUESTOS")

                                dr("Numero3") = dar("EXENTAS")
                                dr("Numero4") = dar("IMPUESTOS") + dar("EXENTAS") + dar("GRAVADAS")
                            End If
                        Else
                            ' A document outside the report currency is divided by FactorCambio
                            ' whatever its currency.
                            aux.Text = "0"
                            aux.Text = dar("GRAVADASINF")

                            aux.TextoSQL(aux.Text)
                            'Convertir al mismo factor de cambio
                            dr("Numero1") = CDbl(aux.Text) / FactorCambio
                            dr("Numero6") = 0
                            aux.Text = dar("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero2") = CDbl(aux.Text) / FactorCambio

                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            dr("Numero3") = CDbl(aux.Text) / FactorCambio

                            aux.Text = dar("IMPUESTOSINF")

                            aux1.Text = dar("GRAVADASINF")

                            aux2.Text = dar("EXENTASINF")

                            aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)

                            dr("Numero4") = CDbl(aux.Text) / (FactorCambio)
                        End If
                    Else

                        tempCODMONEDA = CInt(dar("CODMONEDA"))
                        tempCotizacion2 = CDec(dar("COTIZACION2"))

                        ' As in the ACCION 2 branch, the range average replaces a zero document
                        ' rate.
                        If (tempCotizacion2 = 0) Then
                            tempCotizacion2 = CDec(dar("cotizacion3"))
                        End If

                        If (MonInforme = dar("CODMONEDA")) Then

                            dr("Numero1") = dar("GRAVADAS")
                            dr("Numero6") = 0
                            dr("Numero2") = dar("IMPUESTOS")
                            dr("Numero3") = dar("EXENTAS")
                            dr("Numero4") = dar("IMPUESTOS") + dar("EXENTAS") + dar("GRAVADAS")
                        Else

                            If (MonSecundaria = dar("CODMONEDA")) Then

                                aux.Text = "0"
                                aux.Text = dar("GRAVADASINF")

                                aux.TextoSQL(aux.Text)
                                ' Numero1 gets the undivided INF text here, while the last case
                                ' divides by tempCotizacion2.
                                dr("Numero1") = aux.Text
                                dr("Numero6") = 0
                                aux.Text = dar("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero2") = aux.Text

                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = aux.Text

                                aux.Text = dar("IMPUESTOSINF")

                                aux1.Text = dar("GRAVADASINF")

                                aux2.Text = dar("EXENTASINF")

                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                ' Unlike the ACCION 2 branch, the summed total also goes through
                                ' aux.TextoSQL before it is stored.
                                aux.TextoSQL(aux.Text)

                                dr("Numero4") = aux.Text
                            Else

                                aux.Text = "0"
                                aux.Text = dar("GRAVADASINF")

                                aux.TextoSQL(aux.Text)
                                'Convertir al mismo factor de cambio
                                dr("Numero1") = CDbl(aux.Text) / tempCotizacion2
                                dr("Numero6") = 0

                                aux.Text = dar("IMPUESTOSINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero2") = CDbl(aux.Text) / tempCotizacion2

                                aux.Text = dar("EXENTASINF")
                                aux.TextoSQL(aux.Text)
                                dr("Numero3") = CDbl(aux.Text) / tempCotizacion2

                                aux.Text = dar("IMPUESTOSINF")

                                aux1.Text = dar("GRAVADASINF")

                                aux2.Text = dar("EXENTASINF")

                                aux.Text = Val(aux.Text) + Val(aux2.Text) + Val(aux1.Text)
                                aux.TextoSQL(aux.Text)

                                dr("Numero4") = CDbl(aux.Text) / tempCotizacion2
                            End If
                        End If
                    End If
                End If
                ' The asterisk in Campo15 marks ACCION 1 or 2 rows only when the caller asks for
                ' the mark; otherwise Campo15 is left unset.
                If Accion = 1 Or Accion = 2 Then
                    If Mostrar_Marca_No_Generar = True Then
                        dr("Campo15") = "*"
                    End If
                End If
                ' Numero5 gets the two-digit month text, for example "03", which the DataRow
                ' converts to the column type; Campo20 is always 1.
                dr("Numero5") = Format(FechaVenta, "MM")
                dr("Campo20") = 1
                ds.Tables("Detalle").Rows.Add(dr)
            End While
            ' The Cabecera row is created while the detail reader is still open, filled over the
            ' next steps, and added only at the end.
            dr = ds.Tables("Cabecera").NewRow
            dar.Close()

            sql = ""
            ' The header query joins empresa with conparametro for the same company, and only the
            ' taxpayer name and tax number from it are copied below.
            sql = " SELECT " _
                & "							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," _
                & "	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE," _
                & "	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, " _
                & "	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, " _
                & "	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, " _
                & "	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    " _
                & "	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     " _
                & "	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   " _
                & "	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		" _
                & "     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		" _
                & "         RTRIM(isnull(c.fin,		         ''))       AS FIN   			" _
                & "     FROM empresa e, conparametro c                      			" _
                & "         WHERE e.codempresa =  c.codempresa               				" _
                & "         AND e.codempresa = " & EmpCodigo & "						" _
                & "            "

            ' Both handlers here are empty, so a failing header query leaves Campo1, Campo2 and
            ' Numero15 unset and the header row is still added.
            Try
                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try
                    ' If several rows match, each one overwrites the previous values, so the last
                    ' row read wins.
                    While dar.Read
                        dr("Campo1") = dar("NOMCONTRIBUYENTE")
                        dr("Campo2") = dar("RUCCONTRIBUYENTE")
                        ' An empty or non-numeric title size makes Val return 0 and is replaced by
                        ' 14, which is stored in the String parameter as "14".
                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                        dr("Numero15") = Val(Tamano_Titulo)
                    End While
                    dar.Close()

                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try

            ' Numero10 is an inverse flag: 1 when the header is to be hidden and 0 when it is
            ' shown.
            If MostrarCabecera = False Then
                dr("Numero10") = 1
            Else
                dr("Numero10") = 0
            End If
            ' The connection is closed before the Cabecera row is added, since adding that row
            ' only touches the DataSet.
            cnn.Close()
            ser.Cerrar(cnn)

            ds.Tables("Cabecera").Rows.Add(dr)
        Catch ex As Exception
            ' On any error the reader and connection are closed, the full exception text is shown,
            ' and execution goes on to return ds with the rows added so far.
            If dar IsNot Nothing AndAlso Not dar.IsClosed Then dar.Close()
            If cnn IsNot Nothing Then cnn.Close()
            MsgBox(ex.ToString)
        End Try

        ' Callers receive the shared ds itself, so a later call disposes and replaces it.
        Return ds
    End Function

End Class
