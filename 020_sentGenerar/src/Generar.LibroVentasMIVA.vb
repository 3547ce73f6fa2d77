' Turns unposted sales records in CONVENTAS into accounting entries and returns the saved entry
' numbers. GenerarAsientosLibroVentasMIVA reads grouped debit totals and then grouped credit
' totals, and MakeDataSet adds their lines under an entry number held in the CanAsientos field.
' Alongside, MakeDataSet3 records each sales record of an entry in the detAsiento3 field. Each
' entry is then built into detAsiento2 and saved through sentAsientos, and UpdateVentas writes the
' new CODASIENTO onto that entry's records by reading detAsiento3. MakeTable3 must therefore run
' before the read passes, and detAsiento3 must stay intact until every entry is saved.
Imports System.Data.SqlClient
Imports BD
Imports SentLibroVentas

Partial Public Class Generar

    ''' <summary>
    ''' Returns an array indexed by entry number: each slot from 1 to CanAsientos holds the number
    ''' of the saved entry. Slot 1 holds "-1" when no entry was built, and the array comes back
    ''' without saved numbers after a read error or a failed save. The centre and rate arguments are
    ''' overwritten for each entry from its linked records, while the currency argument is used for
    ''' every entry.
    ''' </summary>
    Public Function GenerarAsientosLibroVentasMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Cliente As Long, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean) As String()

        Dim Actual As Long
        Dim ID_ASIENTO As Long
        ' Index 0 is never written; entry n goes to index n.
        Dim resultado(999999) As String

        ' The cnn connection carries the transaction. cnn2 runs the per-group record queries while
        ' the grouped reader dr2 is still open.
        cnn = New SqlConnection
        Dim oBD As New BD.ABD
        cnn = oBD.Abrir
        ' Holds the connection opened here, so Finally closes it even if the cnn field is replaced
        ' meanwhile, as LeerLibroVentasDebe does.
        Dim cnnAsiento As SqlConnection = cnn

        cnn2 = New SqlConnection
        oBD = New BD.ABD
        cnn2 = oBD.Abrir

        Dim MCmd = cnn.CreateCommand
        ' The transaction is named so that both Rollback calls below can refer to it by the same
        ' name.
        Dim MiTransaccion As SqlClient.SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroVentas")
        MCmd.Connection = cnn
        MCmd.Transaction = MiTransaccion

        Dim dr3 As SqlDataReader
        Dim dr2 As SqlDataReader

        Dim dr2ImporteDebe As Decimal = 0
        Dim TotalIVA As Decimal
        Dim codcentro2 As String
        Dim codcomprobante2 As String
        Dim codmoneda2 As String
        Dim Cotizacion12 As String
        Dim Cotizacion22 As String
        Dim Cuentad As String

        Try

            Try

                MakeTable()

                dr2 = LeerLibroVentasDebeMIVA(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC)

                Dim Libros As New DataTable
                Dim ds As New DataSet
                Try
                    ' Libros collects the tax amounts of the current group, one row per tax code,
                    ' and feeds the tax credit lines. Any failure while building its columns is
                    ' ignored.
                    Libros = sentFuncion.MakeTableMIVA(Libros)
                Catch ex As Exception
                End Try

                Try
                    ' detAsiento3 is Nothing on the first run, and the resulting exception is
                    ' swallowed. Rebuilding it drops the links left by an earlier run, which
                    ' UpdateVentas would otherwise also stamp.
                    detAsiento3.Dispose()
                Catch ex As Exception
                End Try

                detAsiento3 = New DataTable

                MakeTable3()
                ' CanAsientos is a field, so it still holds the previous run's count when the
                ' form runs this again; the first row must open entry 1.
                CanAsientos = 0

                While dr2.Read()

                    ' A new entry starts on the first row and when any grouping key that is
                    ' switched on differs from the previous row, so with all four flags off every
                    ' row goes into a single entry.
                    If (CanAsientos = 0 Or (codcentro2 <> dr2("CODCENTRO") And agruparCC) Or
                        (codcomprobante2 <> dr2("CODCOMPROBANTE") And agruparTC) Or
                        (codmoneda2 <> dr2("CODMONEDA") And agruparM) Or
                        (Cotizacion12 <> dr2("Cotizacion1") And agruparFC) Or
                        (Cotizacion22 <> dr2("Cotizacion2") And agruparFC)) Then

                        ' Flushes the debit total of the finished group before the new group's
                        ' amounts start to accumulate. On the first row the total is still 0, so
                        ' nothing is written.
                        If dr2ImporteDebe <> 0 Then

                            MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", CStr(dr2ImporteDebe), "0", Comentario_Asiento, Cuentad, 1)

                            dr2ImporteDebe = 0
                            Cuentad = CStr(dr2("CUENTAD"))

                        End If

                        ' Writes one credit line per tax code of the finished group, each on that
                        ' code's CuentaHaber. The table is then replaced by an empty one so the
                        ' new group starts from zero. An empty table gives a limit of -1, and the
                        ' loop body never runs.
                        If TotalIVA <> 0 Then
                            Dim x As Decimal
                            x = Nothing
                            Dim Limite As Decimal = (Libros.Rows.Count - 1)
                            For x = 0 To Limite Step 1
                                MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", CStr(Libros.Rows(x)("Impuesto")), Comentario_Asiento, (Libros.Rows(x)("CuentaHaber")), 1)
                            Next
                            TotalIVA = 0

                            Libros = New DataTable
                            Libros = sentFuncion.MakeTableMIVA(Libros)

                        End If

                        ' The keys are kept as strings and compared against the next row's fields
                        ' in the test above. CanAsientos then becomes the number of the entry
                        ' being built.
                        codcentro2 = CStr(dr2("CODCENTRO"))
                        codcomprobante2 = CStr(dr2("CODCOMPROBANTE"))
                        codmoneda2 = CStr(dr2("CODMONEDA"))
                        Cotizacion12 = CStr(dr2("Cotizacion1"))
                        Cotizacion22 = CStr(dr2("Cotizacion2"))
                        Cuentad = dr2("CUENTAD")
                        CanAsientos += 1

                        ' Picks the individual records of the new group, with the filters of the
                        ' reader above, so only sales whose amounts are in this entry are linked to
                        ' it through MakeDataSet3 and stamped by UpdateVentas.
                        Sql = "SELECT CV.CODCONVENTAS FROM CONVENTAS CV  WHERE CV.ACCION <> 2 AND CV.ACCION <> 1 AND CV.CODIVA IS NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAD IS NOT NULL and CV.CODEMPRESA = " & EmpCodigo & " "

                        If agruparCC Then
                            Sql = Sql & " AND CV.CODCENTRO = " & codcentro2 & " "
                        End If
                        If agruparTC Then
                            Sql = Sql & " AND CV.CODCOMPROBANTE = " & codcomprobante2 & " "
                        End If
                        If agruparM Then
                            Sql = Sql & " AND CV.CODMONEDA = " & codmoneda2 & " "
                        End If
                        If agruparFC Then
                            ' CStr may use a comma as the decimal separator, for example a rate of
                            ' 1,25, while the SQL literal needs 1.25.
                            Sql = Sql & " AND CV.COTIZACION1 = " & Cotizacion12.Replace(",", ".") & " AND CV.COTIZACION2 = " & Cotizacion22.Replace(",", ".") & " "
                        End If
                        ' The date filter applies only when both bounds are given. The parameters
                        ' below are added either way, and they stretch the range from the start of
                        ' the first day to the last second of the last day.
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            Sql = Sql & " AND CV.feccomprobante between @FDesde AND @FHasta "
                        End If
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                            Sql += " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        End If

                        If Todos <> True Then
                            Sql = Sql & " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
                        End If

                        MCmd = New SqlCommand(Sql, cnn2)
                        MCmd.Parameters.AddWithValue("@FDesde", Fecha_Comprobante_Desde & " 00:00:00.000")
                        MCmd.Parameters.AddWithValue("@FHasta", Fecha_Comprobante_Hasta & " 23:59:59.000")

                        dr3 = MCmd.ExecuteReader()

                        ' Each record is linked to the current entry with its currency, rates and
                        ' centre, which are read back later when the entry is saved. Its tax
                        ' breakdown is then merged into Libros.
                        While dr3.Read()
                            MakeDataSet3(dr3("CODCONVENTAS"), CanAsientos, codmoneda2, Cotizacion12, Cotizacion22, codcentro2)

                            ds = SentLibroVenta.DsRecorrerDescripcionMIVA("", dr3("CODCONVENTAS"))

                            Dim Z As Decimal
                            Z = Nothing

                            Dim dsCount As Decimal
                            dsCount = Nothing

                            Dim F As Decimal
                            F = Nothing

                            Dim c As Boolean = False

                            ' Merges the record's tax rows by tax code. For example, if Libros
                            ' holds code 5 with Impuesto 21 and the record brings code 5 with
                            ' 10.5, the row becomes 31.5. A code not yet present, such as 7, is
                            ' appended as a new row carrying all its fields.
                            Dim Limite As Decimal = (ds.Tables("Table").Rows.Count - 1)
                            ' The Decimal loop counters act as row indexes through implicit
                            ' conversion.
                            For Z = 0 To Limite Step 1

                                Dim Limite2 As Decimal = Libros.Rows.Count - 1
                                For F = 0 To Limite2 Step 1

                                    If Libros.Rows(F)("Codigo") = ds.Tables("Table").Rows(Z)("codiva") Then
                                        c = True
                                        Libros.Rows(F)("Impuesto") = Libros.Rows(F)("Impuesto") + ds.Tables("Table").Rows(Z)("Impuesto")

                                        Exit For
                                    Else
                                        c = False
                                    End If

                                Next
                                ' c stays False when no Libros row matched. That includes an empty
                                ' Libros, because c starts False for each record.
                                If c = False Then

                                    ' The row count before the add is the index of the row about
                                    ' to be appended.
                                    dsCount = Libros.Rows.Count

                                    Dim infilalibros As DataRow = Libros.NewRow()
                                    Libros.Rows.Add(infilalibros)

                                    Dim Importe As String = ds.Tables("Table").Rows(Z)("Importe")
                                    Dim Impuesto As String = ds.Tables("Table").Rows(Z)("Impuesto")
                                    Dim Codigo As String = ds.Tables("Table").Rows(Z)("codiva")
                                    Dim Numiva As String = ds.Tables("Table").Rows(Z)("NumIVA")
                                    Dim Descripcion As String = ds.Tables("Table").Rows(Z)("DesIVA")
                                    Dim CuentaDebe As String = ds.Tables("Table").Rows(Z)("CuentaDebe")
                                    Dim CuentaHaber As String = ds.Tables("Table").Rows(Z)("CuentaHaber")

                                    Libros.Rows(dsCount)("Importe") = ds.Tables("Table").Rows(Z)("Importe")
                                    Libros.Rows(dsCount)("Impuesto") = ds.Tables("Table").Rows(Z)("Impuesto")
                                    Libros.Rows(dsCount)("Codigo") = ds.Tables("Table").Rows(Z)("codiva")
                                    Libros.Rows(dsCount)("NumIVA") = ds.Tables("Table").Rows(Z)("NumIVA")
                                    Libros.Rows(dsCount)("Descripcion") = ds.Tables("Table").Rows(Z)("DesIVA")
                                    Libros.Rows(dsCount)("CuentaDebe") = ds.Tables("Table").Rows(Z)("CuentaDebe")
                                    Libros.Rows(dsCount)("CuentaHaber") = ds.Tables("Table").Rows(Z)("CuentaHaber")

                                End If

                            Next

                        End While

                        dr3.Close()

                    Else

                        ' Within the same group, rows come ordered by debit account, so a change
                        ' of account closes the running total. Example: account A with 100 and
                        ' then account B with 50 gives a debit of 100 on A, and the 50 keeps
                        ' accumulating for B.
                        If Cuentad <> dr2("CUENTAD") And dr2ImporteDebe <> 0 Then

                            MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", CStr(dr2ImporteDebe), "0", Comentario_Asiento, Cuentad, 1)

                            dr2ImporteDebe = 0
                            Cuentad = CStr(dr2("CUENTAD"))

                        End If

                    End If

                    ' The debit side carries the whole amount, exempt plus taxable base plus tax.
                    ' For example, 10 + 100 + 21 gives a debit of 131. The tax is credited
                    ' separately through Libros.
                    TotalIVA = TotalIVA + dr2("IMPORTEIVA")
                    dr2ImporteDebe = dr2ImporteDebe + dr2("IMPORTEEXENTA") + dr2("IMPORTEBASEIMPO") + dr2("IMPORTEIVA")

                End While

                ' Flushes the last group's debit total and its tax lines, which no later group
                ' change would write.
                MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", CStr(dr2ImporteDebe), "0", Comentario_Asiento, Cuentad, 1)

                If TotalIVA <> 0 Then

                    Dim y As Decimal
                    y = Nothing
                    Dim Limite As Decimal = (Libros.Rows.Count - 1)
                    For y = 0 To Limite Step 1
                        MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", CStr(Libros.Rows(y)("Impuesto")), Comentario_Asiento, (Libros.Rows(y)("CuentaHaber")), 1)
                    Next

                End If

                dr2.Close()

                ' Resetting the counter restarts numbering at 1, so the n-th credit group adds its
                ' lines to entry n. The numbers match the debit pass when both readers yield the
                ' same groups in the same order. The "0" key values never decide anything, because
                ' CanAsientos = 0 already forces a new group on the first row.
                codcentro2 = CStr(0)
                codcomprobante2 = CStr(0)
                codmoneda2 = CStr(0)
                Cotizacion12 = CStr(0)
                Cotizacion22 = CStr(0)
                Cuentad = CStr(0)
                CanAsientos = 0

                Dim dr2ImporteHaber As Decimal = 0

                dr2 = LeerLibroVentasHaberMIVA(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC)

                While dr2.Read()

                    If (CanAsientos = 0 Or (codcentro2 <> dr2("CODCENTRO") And agruparCC) Or
                             (codcomprobante2 <> dr2("CODCOMPROBANTE") And agruparTC) Or
                             (codmoneda2 <> dr2("CODMONEDA") And agruparM) Or
                             (Cotizacion12 <> dr2("Cotizacion1") And agruparFC) Or
                             (Cotizacion22 <> dr2("Cotizacion2") And agruparFC)) Then

                        ' Closes the previous group's credit total, which is posted on the account
                        ' remembered in Cuentad.
                        If dr2ImporteHaber <> 0 Then

                            MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", CStr(dr2ImporteHaber), Comentario_Asiento, Cuentad, 1)
                            dr2ImporteHaber = 0
                            Cuentad = CStr(dr2("CUENTAH"))

                        End If

                        codcentro2 = CStr(dr2("CODCENTRO"))
                        codcomprobante2 = CStr(dr2("CODCOMPROBANTE"))
                        codmoneda2 = CStr(dr2("CODMONEDA"))
                        Cotizacion12 = CStr(dr2("Cotizacion1"))
                        Cotizacion22 = CStr(dr2("Cotizacion2"))
                        Cuentad = CStr(dr2("CUENTAH"))
                        CanAsientos += 1

                    Else

                        ' Same account-change flush as the debit pass, applied to CUENTAH.
                        If Cuentad <> dr2("CUENTAH") And dr2ImporteHaber <> 0 Then

                            MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", CStr(dr2ImporteHaber), Comentario_Asiento, Cuentad, 1)
                            dr2ImporteHaber = 0
                            Cuentad = CStr(dr2("CUENTAH"))

                        End If

                    End If

                    ' The credit excludes the tax, which the debit pass already credited per tax
                    ' code. In the example above this is 10 + 100 = 110, and 110 plus the 21 of
                    ' tax balances the 131 debit.
                    dr2ImporteHaber = dr2ImporteHaber + dr2("IMPORTEEXENTA") + dr2("IMPORTEBASEIMPO")

                End While

                ' Flushes the final group's credit total.
                MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", CStr(dr2ImporteHaber), Comentario_Asiento, Cuentad, 1)

                dr2.Close()

            Catch ex As Exception
                ' Errors while reading are shown to the user, and no entries are saved.
                MsgBox(ex.Message)
                MiTransaccion.Rollback("GenerarAsientosLibroVentas")
                Return resultado
            End Try

            ' Actual now walks the entry numbers and saves one entry per number, from 1 to
            ' CanAsientos.
            Actual = 1
            If CanAsientos = 0 Then
                resultado(Actual) = CStr(-1)
            End If
            ' Ids of the entries saved so far, by entry number.
            Dim Guardados(CanAsientos) As Long

            While Actual <= CanAsientos

                Try
                    ' detAsiento2 is recreated for each entry so no rows of the previous entry
                    ' carry over.
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try

                detAsiento2 = New DataTable
                MakeTable2()
                CrearDataTable(Actual)

                Dim CodAsientoProceso As Long
                ' A fresh entry code from NuevoAsiento is passed to GrabarAsiento as
                ' CodAsientoProceso.
                CodAsientoProceso = sentAsientos.NuevoAsiento(EmpCodigo)

                ' Needs at least one linked record for entry Actual. The first such record
                ' supplies the centre and rates of the whole entry.
                Dim filaAsiento As DataRow = detAsiento3.Select("Actual = " & Actual)(0)
                Codigo_Centro_De_Costos = CStr(filaAsiento("Centro"))
                Cotizacion1 = CStr(filaAsiento("Cotizacion1"))
                Cotizacion2 = CStr(filaAsiento("Cotizacion2"))

                ' The first element of GrabarAsiento's result is the saved entry's id, and 0 means
                ' the save did not happen.
                ID_ASIENTO = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, CodAsientoProceso, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0)

                If ID_ASIENTO = 0 Then
                    ' GrabarAsiento and UpdateVentas commit on their own connections, so the
                    ' rollback cannot undo the entries saved before this one: they are reverted
                    ' as the reversal does (sales unlinked, entry deleted) and not returned.
                    For k As Long = 1 To Actual - 1
                        UpdateVentas(k, "NULL", 0)
                        sentAsientos.EliminarAsiento(Guardados(k), UsuCodigo, EmpCodigo, 3)
                        resultado(k) = Nothing
                    Next
                    MiTransaccion.Rollback("GenerarAsientosLibroVentas")
                    Return resultado
                End If

                ' Stamps the new id on every sales record linked to this entry, so the readers'
                ' CODASIENTO IS NULL filter excludes them from later runs.
                UpdateVentas(Actual, ID_ASIENTO, 0)
                Guardados(Actual) = ID_ASIENTO

                ' The returned value is the entry's NUMASIENTO, fetched by its id, and not the id
                ' itself.
                resultado(Actual) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", ID_ASIENTO, EmpCodigo)
                Actual = Actual + 1

            End While

            ' Commits the transaction opened on cnn at the start.
            MiTransaccion.Commit()
            Return resultado

        Finally
            ' cnnAsiento and cnn may be the same object, and each is closed here whatever path the
            ' method took.
            cnn.Close()
            cnnAsiento.Close()
            cnn2.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reads unposted debit totals: CODASIENTO is NULL, a tax code is set, ACCION is neither 1 nor
    ''' 2, and a debit account is set. Totals are grouped per centre, voucher type, currency, rates
    ''' and debit account. Replaces the cnn field, and the returned reader stays open on it;
    ''' closing it closes the connection.
    ''' </summary>
    Public Function LeerLibroVentasDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Cliente As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean) As SqlDataReader

        Dim oBD As New BD.ABD
        cnn = oBD.Abrir

        Sql = ""

        ' Only unposted records pass the filter: CODASIENTO IS NULL, ACCION neither 1 nor 2, a tax
        ' code set and a debit account set. The company code is concatenated into the text.
        Sql = " SELECT CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAD,   SUM(CV.IMPORTEEXENTA)   AS IMPORTEEXENTA,  SUM(CV.IMPORTEGRABADA)  AS IMPORTEGRABADA,  SUM(CV.IMPORTEIVA)      AS IMPORTEIVA,   SUM(CV.IMPORTERETENCION)AS IMPORTERETENCION,   SUM(CV.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO  FROM CONVENTAS CV   where CV.ACCION <> 2 AND CV.ACCION <> 1  AND CV.CODIVA IS NOT NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAD IS NOT NULL AND CV.CODEMPRESA = " & EmpCodigo & " "

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            ' Extends the bounds to cover the whole first and last day. The parameters take these
            ' extended values.
            Fecha_Comprobante_Desde = Fecha_Comprobante_Desde & " 00:00:00.000"
            Fecha_Comprobante_Hasta = Fecha_Comprobante_Hasta & " 23:59:59.000"

            Sql = Sql & " AND CV.feccomprobante between @FDesde AND @FHasta "

        End If
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            Sql += " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If

        If todos <> True Then
            Sql = Sql & " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
        End If
        ' Grouping always uses all six columns, whatever the flags. The agrupar flags only decide
        ' the ORDER BY, so rows sharing the enabled keys arrive together and a caller can start a
        ' new group when any of them changes.
        Sql = Sql & " GROUP BY CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAD "

        ' Each enabled key adds a trailing comma that CUENTAD always closes. With agruparCC and
        ' agruparM set, this gives ORDER BY CODCENTRO, CODMONEDA, CUENTAD; with no flags set, it
        ' gives ORDER BY CUENTAD.
        Sql = Sql & " ORDER BY "
        If agruparCC Then
            Sql = Sql & " CODCENTRO, "
        End If
        If agruparTC Then
            Sql = Sql & " CODCOMPROBANTE, "
        End If
        If agruparM Then
            Sql = Sql & " CODMONEDA, "
        End If
        If agruparFC Then
            Sql = Sql & " COTIZACION1, COTIZACION2, "
        End If
        Sql = Sql & " CUENTAD "
        Try

            cmd = New SqlCommand(Sql, cnn)
            ' If() turns Nothing into "". Both parameters are sent even when the date filter is
            ' not in the text.
            cmd.Parameters.AddWithValue("@FDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FHasta", If(Fecha_Comprobante_Hasta, ""))
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Finally

        End Try

        ' The reader is returned through the dr field, and its caller must close it to release
        ' cnn.
        Return dr

    End Function

    ''' <summary>
    ''' Mirrors LeerLibroVentasDebe but reads credit totals: it requires CUENTAH instead of CUENTAD
    ''' and groups and orders by CUENTAH. It also replaces the cnn field, and closing the returned
    ''' reader closes that connection.
    ''' </summary>
    Public Function LeerLibroVentasHaber(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Cliente As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean) As SqlDataReader

        Dim oBD As New BD.ABD
        cnn = oBD.Abrir

        Sql = ""

        Sql = " SELECT CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAH,   SUM(CV.IMPORTEEXENTA)   AS IMPORTEEXENTA,  SUM(CV.IMPORTEGRABADA)  AS IMPORTEGRABADA,  SUM(CV.IMPORTEIVA)      AS IMPORTEIVA,   SUM(CV.IMPORTERETENCION)AS IMPORTERETENCION,   SUM(CV.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO  FROM CONVENTAS CV   where CV.ACCION <> 2 AND CV.ACCION <> 1  AND CV.CODIVA IS NOT NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAH IS NOT NULL  AND CV.CODEMPRESA = " & EmpCodigo & " "

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            Fecha_Comprobante_Desde = Fecha_Comprobante_Desde & " 00:00:00.000"
            Fecha_Comprobante_Hasta = Fecha_Comprobante_Hasta & " 23:59:59.000"

            Sql = Sql & " AND CV.feccomprobante between @FDesde AND @FHasta "

        End If
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            Sql += " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If todos <> True Then
            Sql = Sql & " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
        End If

        ' All six columns are always grouped, and the flags affect only the order, as in the debit
        ' reader.
        Sql = Sql & " GROUP BY CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAH  "

        Sql = Sql & " ORDER BY "
        If agruparCC Then
            Sql = Sql & " CODCENTRO, "
        End If
        If agruparTC Then
            Sql = Sql & " CODCOMPROBANTE, "
        End If
        If agruparM Then
            Sql = Sql & " CODMONEDA, "
        End If
        If agruparFC Then
            Sql = Sql & " COTIZACION1, COTIZACION2, "
        End If
        Sql = Sql & " CUENTAH "
        Try

            cmd = New SqlCommand(Sql, cnn)
            cmd.Parameters.AddWithValue("@FDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FHasta", If(Fecha_Comprobante_Hasta, ""))
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Finally

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Sets CODASIENTO to asiento on the sales records linked to entry number actual; "NULL"
    ''' clears the link. With Quien = 0, each linked record is updated by its own key. With Quien =
    ''' 1, every record already carrying CodAsiento is updated.
    ''' </summary>
    Public Sub UpdateVentas(ByVal actual As Long, ByVal asiento As String, CodAsiento As Long, Optional ByVal Quien As Integer = 0)

        Dim max As Integer
        Dim x As Integer
        ' This local cnn2 hides the field of the same name. Each call opens its own connection
        ' outside the caller's transaction, so every update is written at once and is not undone
        ' by a rollback.
        Dim cnn2 As SqlConnection = New SqlConnection
        Dim oBD As New BD.ABD
        cnn2 = oBD.Abrir

        max = detAsiento3.Rows.Count

        ' Scans every row of detAsiento3 from 1 to max, using x - 1 as the zero-based row index.
        ' Only rows whose Actual matches the given entry number run an update.
        For x = 1 To max
            If detAsiento3.Rows(x - 1)("Actual") = actual Then

                If Quien = 0 Then
                    ' The Boletas column holds the sales record key stored by MakeDataSet3.
                    Sql = "UPDATE CONVENTAS SET CODASIENTO = @Asiento WHERE CODCONVENTAS = " & detAsiento3.Rows(x - 1)("Boletas") & ""
                End If
                If Quien = 1 Then
                    Sql = "UPDATE CONVENTAS SET CODASIENTO = @Asiento WHERE CODASIENTO = " & CodAsiento & ""
                End If
                cmd = New SqlCommand(Sql, cnn2)
                ' The text "NULL" becomes DBNull, so the link is cleared in the column itself.
                ' Nothing becomes an empty string.
                cmd.Parameters.AddWithValue("@Asiento", If(asiento = "NULL", DBNull.Value, CObj(If(asiento, ""))))
                cmd.ExecuteNonQuery()

            End If
        Next

        ' Closes the connection this call opened, after all updates have run.
        cnn2.Close()

    End Sub

End Class
