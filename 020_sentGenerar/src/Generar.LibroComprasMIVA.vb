' Turns unposted purchase-book records into accounting entries, and also provides a sales-side
' reader of grouped credit totals. The generator reads grouped debit rows and then grouped credit
' rows. It numbers a group with the CanAsientos field and adds its lines through MakeDataSet, with
' VAT summed by tax code in dtIVA and purchase records tagged to the group's number in
' detAsiento3. A save loop then writes one entry per number, and UpdateBoletas stamps the new
' entry code on the tagged records, so detAsiento3 must be complete before that loop. The class
' fields sql, cmd, dr, cnn, detAsiento2, detAsiento3 and CanAsientos are shared by all these
' methods.
Imports BD
Imports Funcion
Imports SentAsientos
Imports SentLibroCompra
Imports SentLibroVentas
Imports System.Data.SqlClient

Partial Public Class Generar


#Region "Libro de Compras MIVA"
    ''' <summary>
    ''' Returns an open reader over one company's CONVENTAS rows that have no entry code, no VAT
    ''' code and a credit account, excluding ACCION 1 and 2. The rows are summed per centre, voucher
    ''' type, currency, both rates and credit account. The reader is opened with CloseConnection, so
    ''' the caller closes the connection by closing the reader.
    ''' </summary>
    Public Function LeerLibroVentasHaberMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Cliente As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean) As SqlDataReader
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir()
        sql = ""

        sql = " SELECT CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAH, " & _
        "  SUM(CV.IMPORTEEXENTA)   AS IMPORTEEXENTA, " & _
        " SUM(CV.IMPORTEGRABADA)  AS IMPORTEGRABADA, " & _
        " SUM(CV.IMPORTEIVA)      AS IMPORTEIVA, " & _
        "  SUM(CV.IMPORTERETENCION)AS IMPORTERETENCION, " & _
        "  SUM(CV.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " & _
        " FROM CONVENTAS CV  " & _
        " where CV.ACCION <> 2 AND CV.ACCION <> 1 " & _
        " AND CV.CODIVA IS NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAH IS NOT NULL " & _
        " AND CV.CODEMPRESA = " & EmpCodigo & " "


        ' The date filter is applied only when both bounds are given. Adding times makes the whole
        ' last day count: a day D becomes D 00:00:00.000 to D 23:59:59.000.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            Fecha_Comprobante_Desde = Fecha_Comprobante_Desde & " 00:00:00.000"
            Fecha_Comprobante_Hasta = Fecha_Comprobante_Hasta & " 23:59:59.000"
            sql = sql & " AND CV.feccomprobante between @FechaDesde AND @FechaHasta "
        End If

        ' A zero in either bound leaves the number range unfiltered.
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            sql = sql & " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If

        If Not (todos) Then
            sql = sql & " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
        End If

        sql = sql & " GROUP BY CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAH  "

        ' The chosen grouping columns come first and CUENTAH always closes the list, which also
        ' absorbs the trailing comma of the previous clause. For example, agruparCC plus agruparM
        ' gives "CODCENTRO, CODMONEDA, CUENTAH".
        sql = sql & " ORDER BY "
        If agruparCC Then sql = sql & " CODCENTRO, "
        If agruparTC Then sql = sql & " CODCOMPROBANTE, "
        If agruparM Then sql = sql & " CODMONEDA, "
        If agruparFC Then sql = sql & " COTIZACION1, COTIZACION2, "

        sql = sql & " CUENTAH "


        Try
            cmd = New SqlCommand(sql, cnn)
            ' The parameters are added under the same test that wrote the placeholders, so the
            ' command text and its parameters always match.
            If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Finally

        End Try
        Return dr

    End Function


    ''' <summary>
    ''' Builds one entry per group of purchase records. The debit pass writes the net amount and one
    ''' VAT line per tax code, and the credit pass writes the total. A failed save undoes the
    ''' entries saved before it, and the entry numbers are returned from index 1.
    ''' </summary>
    Public Function GenerarAsientosLibroComprasMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As String()
        Dim dtIVA As DataTable = Nothing
        Dim TotalIVA, TotalDebe, TotalHaber As Decimal
        Dim CentroAnt, ComprobanteAnt, MonedaAnt, Cotiz1Ant, Cotiz2Ant, CuentaAnt As String
        Dim dsDescripcion As DataSet
        ' Entry numbers start at 1, so index 0 is left empty, and every slot not filled stays
        ' Nothing in the returned array.
        Dim Resultado(999999) As String
        cnn = New SqlConnection
        Dim CodAsiento As Long
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir()
        ' cnnAsiento is the same connection as cnn, and the Finally block closes both of them.
        Dim cnnAsiento As SqlConnection = cnn
        cnn2 = New SqlConnection
        ABD = New BD.ABD
        cnn2 = ABD.Abrir()
        cnn3 = New SqlConnection
        ABD = New BD.ABD
        cnn3 = ABD.Abrir()
        Dim comando As SqlCommand = cnn.CreateCommand()
        ' The transaction is named so that both Rollback calls can refer to it by that name.
        Dim transaccion As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroCompras")
        comando.Connection = cnn
        comando.Transaction = transaccion
        Dim Actual As Long
        Dim drLibro, drCompras As SqlDataReader

        Try
            Try
                MakeTable()
                drLibro = LeerLibroComprasDebeMIVA(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)
                ' On the first run detAsiento3 may not exist yet, so the failure of Dispose is
                ' swallowed here. The table is then recreated and given its columns by MakeTable3.
                Try
                    dtIVA = New DataTable
                    dtIVA = sentFuncion.MakeTableMIVA(dtIVA)
                    dsDescripcion = New DataSet
                    detAsiento3.Dispose()
                Catch exTabla As Exception
                End Try
                detAsiento3 = New DataTable
                MakeTable3()
                ' CanAsientos is a field, so it still holds the previous run's count when the
                ' form runs this again; the first row must open entry 1.
                CanAsientos = 0

                ' Debit pass. A new group starts on the first row or when any column whose agrupar
                ' flag is set changes. With only agruparCC set, centres 1, 1, 2 produce entries 1,
                ' 1, 2.
                While drLibro.Read()
                    If CanAsientos = 0 Or (CentroAnt <> dr("CODCENTRO") And agruparCC) Or (ComprobanteAnt <> dr("CODCOMPROBANTE") And agruparTC) Or (MonedaAnt <> dr("CODMONEDA") And agruparM) Or (Cotiz1Ant <> dr("Cotizacion1") And agruparFC) Or (Cotiz2Ant <> dr("Cotizacion2") And agruparFC) Then
                        ' Before CanAsientos is incremented, the previous group's pending net
                        ' amount and VAT lines are written under the previous entry number.
                        If TotalDebe <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", CStr(TotalDebe), "0", Comentario_Asiento, CLng(CuentaAnt), 1)
                            TotalDebe = 0
                            CuentaAnt = dr("CUENTAD")
                        End If
                        If TotalIVA <> 0 Then
                            ' Each VAT code gets one debit line with its own debit account. dtIVA
                            ' is then rebuilt empty for the next group.
                            For filaTotal As Decimal = 0 To dtIVA.Rows.Count - 1
                                MakeDataSet(CanAsientos, "1010101001", "Juan Perez", CStr(dtIVA.Rows(filaTotal)("Impuesto")), "0", Comentario_Asiento, CLng(dtIVA.Rows(filaTotal)("CuentaDebe")), 1)
                            Next
                            TotalIVA = 0
                            dtIVA = New DataTable
                            dtIVA = sentFuncion.MakeTableMIVA(dtIVA)
                        End If
                        CentroAnt = dr("CODCENTRO")
                        ComprobanteAnt = dr("CODCOMPROBANTE")
                        MonedaAnt = dr("CODMONEDA")
                        Cotiz1Ant = dr("Cotizacion1")
                        Cotiz2Ant = dr("Cotizacion2")
                        CuentaAnt = dr("CUENTAD")
                        CanAsientos += 1

                        ' This query selects the purchase records of the new group, using the same
                        ' filters plus each active grouping column. Rates have commas replaced by
                        ' points so SQL reads them as decimals, so "1,5" becomes 1.5.
                        sql = "SELECT C.CODCONCOMPRA FROM CONCOMPRAS C WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CUENTAD IS NOT NULL AND C.ACCION = 0"
                        sql = sql & " and C.CODEMPRESA = " & EmpCodigo & " "
                        If agruparCC Then sql = sql & " AND C.CODCENTRO = " & CentroAnt & " "
                        If agruparTC Then sql = sql & " AND C.CODCOMPROBANTE = " & ComprobanteAnt & " "
                        If agruparM Then sql = sql & " AND C.CODMONEDA = " & MonedaAnt & " "
                        If agruparFC Then sql = sql & " AND C.COTIZACION1 = " & Cotiz1Ant.Replace(",", ".") & " AND C.COTIZACION2 = " & Cotiz2Ant.Replace(",", ".") & " "
                        ' CONVERT style 103 reads FECCOMPROBANTE as dd/mm/yyyy before it is
                        ' compared with the bounds.
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then sql = sql & " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        If Not Todos Then sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "

                        comando = New SqlCommand(sql, cnn2)
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            comando.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                            comando.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
                        End If
                        drCompras = comando.ExecuteReader()
                        While drCompras.Read()
                            ' Each purchase record is tagged with its entry number, together with
                            ' the currency, rates and centre of its group. The save loop reads
                            ' this tag back.
                            MakeDataSet3(CLng(drCompras("CODCONCOMPRA")), CanAsientos, CLng(MonedaAnt), CDec(Cotiz1Ant), CDec(Cotiz2Ant), CLng(CentroAnt))
                            dsDescripcion = Me.SentLibroCompra.DsRecorrerDescripcionMIVA(CStr(drCompras("CODCONCOMPRA")), "")
                            Dim filaDesc As Decimal
                            Dim filaNueva As Decimal
                            Dim filaIVA As Decimal
                            Dim encontrado As Boolean = False
                            ' The record's VAT lines are merged into dtIVA by tax code. A matching
                            ' code adds to its tax, and a new code copies the row in. For example,
                            ' lines A 10, A 5 and B 3 give A 15 and B 3. encontrado is reset after
                            ' each non-matching row, so it stays True only after the inner loop
                            ' exits on a match.
                            For filaDesc = 0 To dsDescripcion.Tables("Table").Rows.Count - 1
                                For filaIVA = 0 To dtIVA.Rows.Count - 1
                                    If dtIVA.Rows(filaIVA)("Codigo") = dsDescripcion.Tables("Table").Rows(filaDesc)("codiva") Then
                                        encontrado = True
                                        dtIVA.Rows(filaIVA)("Impuesto") = dtIVA.Rows(filaIVA)("Impuesto") + dsDescripcion.Tables("Table").Rows(filaDesc)("Impuesto")
                                        Exit For
                                    End If
                                    encontrado = False
                                Next
                                If Not encontrado Then
                                    filaNueva = dtIVA.Rows.Count
                                    Dim nuevaFila As DataRow = dtIVA.NewRow()
                                    dtIVA.Rows.Add(nuevaFila)
                                    Dim sImporte As String = dsDescripcion.Tables("Table").Rows(filaDesc)("Importe")
                                    Dim sImpuesto As String = dsDescripcion.Tables("Table").Rows(filaDesc)("Impuesto")
                                    Dim sCodIva As String = dsDescripcion.Tables("Table").Rows(filaDesc)("codiva")
                                    Dim sNumIVA As String = dsDescripcion.Tables("Table").Rows(filaDesc)("NumIVA")
                                    Dim sDesIVA As String = dsDescripcion.Tables("Table").Rows(filaDesc)("DesIVA")
                                    Dim sCuentaDebe As String = dsDescripcion.Tables("Table").Rows(filaDesc)("CuentaDebe")
                                    Dim sCuentaHaber As String = dsDescripcion.Tables("Table").Rows(filaDesc)("CuentaHaber")
                                    ' Note the column mapping: codiva goes to Codigo and DesIVA
                                    ' goes to Descripcion.
                                    dtIVA.Rows(filaNueva)("Importe") = dsDescripcion.Tables("Table").Rows(filaDesc)("Importe")
                                    dtIVA.Rows(filaNueva)("Impuesto") = dsDescripcion.Tables("Table").Rows(filaDesc)("Impuesto")
                                    dtIVA.Rows(filaNueva)("Codigo") = dsDescripcion.Tables("Table").Rows(filaDesc)("codiva")
                                    dtIVA.Rows(filaNueva)("NumIVA") = dsDescripcion.Tables("Table").Rows(filaDesc)("NumIVA")
                                    dtIVA.Rows(filaNueva)("Descripcion") = dsDescripcion.Tables("Table").Rows(filaDesc)("DesIVA")
                                    dtIVA.Rows(filaNueva)("CuentaDebe") = dsDescripcion.Tables("Table").Rows(filaDesc)("CuentaDebe")
                                    dtIVA.Rows(filaNueva)("CuentaHaber") = dsDescripcion.Tables("Table").Rows(filaDesc)("CuentaHaber")
                                End If
                            Next
                        End While
                        drCompras.Close()
                    Else
                        ' Inside a group, a change of debit account flushes the running net total
                        ' as its own line. This lets one entry hold several net lines.
                        If CuentaAnt <> dr("CUENTAD") And TotalDebe <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", CStr(TotalDebe), "0", Comentario_Asiento, CLng(CuentaAnt), 1)
                            TotalDebe = 0
                            CuentaAnt = dr("CUENTAD")
                        End If
                    End If
                    ' With generarUNO set, each flushed line carries the comment of the latest row
                    ' read.
                    If generarUNO Then Comentario_Asiento = dr("COMENTARIOD")
                    ' The net amount is the exempt amount plus the taxable base, and VAT is kept
                    ' apart. For example, 100 exempt, 200 base and 42 VAT give TotalDebe 300 and
                    ' TotalIVA 42.
                    TotalIVA = TotalIVA + dr("IMPORTEIVA")
                    TotalDebe = TotalDebe + dr("IMPORTEEXENTA") + dr("IMPORTEBASEIMPO")
                End While
                ' The last group is flushed after the loop, and its net line is written
                ' unconditionally.
                MakeDataSet(CanAsientos, "1010101001", "Juan Perez", CStr(TotalDebe), "0", Comentario_Asiento, CLng(CuentaAnt), 1)
                If TotalIVA <> 0 Then
                    For filaTotal As Decimal = 0 To dtIVA.Rows.Count - 1
                        MakeDataSet(CanAsientos, "1010101001", "Juan Perez", CStr(dtIVA.Rows(filaTotal)("Impuesto")), "0", Comentario_Asiento, CLng(dtIVA.Rows(filaTotal)("CuentaDebe")), 1)
                    Next
                End If

                ' Credit pass. The holders and the counter are reset, so groups are numbered from
                ' 1 again and their lines join the debit lines that carry the same entry number.
                drLibro = LeerLibroComprasHaberMIVA(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)
                CentroAnt = 0
                ComprobanteAnt = 0
                MonedaAnt = 0
                Cotiz1Ant = 0
                Cotiz2Ant = 0
                CuentaAnt = 0
                CanAsientos = 0
                While drLibro.Read()
                    If CanAsientos = 0 Or (CentroAnt <> dr("CODCENTRO") And agruparCC) Or (ComprobanteAnt <> dr("CODCOMPROBANTE") And agruparTC) Or (MonedaAnt <> dr("CODMONEDA") And agruparM) Or (Cotiz1Ant <> dr("Cotizacion1") And agruparFC) Or (Cotiz2Ant <> dr("Cotizacion2") And agruparFC) Then
                        If TotalHaber <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", "0", CStr(TotalHaber), Comentario_Asiento, CLng(CuentaAnt), 1)
                            TotalHaber = 0
                            CuentaAnt = dr("CUENTAH")
                        End If
                        CentroAnt = dr("CODCENTRO")
                        ComprobanteAnt = dr("CODCOMPROBANTE")
                        MonedaAnt = dr("CODMONEDA")
                        Cotiz1Ant = dr("Cotizacion1")
                        Cotiz2Ant = dr("Cotizacion2")
                        CuentaAnt = dr("CUENTAH")
                        CanAsientos += 1
                    Else
                        If CuentaAnt <> dr("CUENTAH") And TotalHaber <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "Juan Perez", "0", CStr(TotalHaber), Comentario_Asiento, CLng(CuentaAnt), 1)
                            TotalHaber = 0
                            CuentaAnt = dr("CUENTAH")
                        End If
                    End If
                    If generarUNO Then Comentario_Asiento = dr("COMENTARIOH")
                    ' The credit includes VAT: 100 + 200 + 42 = 342, which balances the 300 net
                    ' plus 42 VAT on the debit side.
                    TotalHaber = TotalHaber + dr("IMPORTEEXENTA") + dr("IMPORTEBASEIMPO") + dr("IMPORTEIVA")
                End While
                ' This writes the final credit line of the last group.
                MakeDataSet(CanAsientos, "1010101001", "Juan Perez", "0", CStr(TotalHaber), Comentario_Asiento, CLng(CuentaAnt), 1)
                drLibro.Close()
            Catch exGenerar As Exception
                ' The message is shown and none of the entries built so far is saved.
                MsgBox(exGenerar.Message, MsgBoxStyle.OkOnly)
                ' Rethrowing sends control to the outer Catch, which rolls back and returns.
                Throw
            End Try

            Actual = 1
            ' With no groups, slot 1 holds "-1" and the save loop does not run.
            If CanAsientos = 0 Then Resultado(CInt(Actual)) = CStr(-1)
            ' Codes of the entries saved so far, by entry number.
            Dim Guardados(CanAsientos) As Long
            Do Until Actual > CanAsientos
                Dim NumAsiento As Long
                Try
                    detAsiento2.Dispose()
                Catch exDispose As Exception
                End Try
                detAsiento2 = New DataTable
                MakeTable2()
                ' detAsiento2 is recreated empty, then MakeTable2 and CrearDataTable run for this
                ' entry number before GrabarAsiento receives the table.
                CrearDataTable(Actual)
                NumAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                ' The centre and rates come from this entry's first tagged purchase record. If no
                ' record is tagged, indexing the empty result throws and the outer Catch takes
                ' over.
                Dim filaGrupo As DataRow = detAsiento3.Select("Actual = " & Actual)(0)
                ' The currency passed here is the Codigo_De_Moneda parameter, not the group's own
                ' currency.
                CodAsiento = CLng(sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, CLng(filaGrupo("Centro")), SucCodigo, NumAsiento, EmpCodigo, CDate(Fecha_Asiento), CDec(filaGrupo("Cotizacion1")), CDec(filaGrupo("Cotizacion2")), 0, 1, 0, detAsiento2)(0))
                ' A zero code means the entry was not saved. GrabarAsiento and UpdateBoletas commit
                ' on their own connections, so the rollback cannot undo the entries saved before
                ' this one: they are reverted as the reversal does (purchases unlinked, entry
                ' deleted) and not returned.
                If CodAsiento = 0 Then
                    For k As Long = 1 To Actual - 1
                        UpdateBoletas(k, "NULL", 0, 0)
                        sentAsientos.EliminarAsiento(Guardados(k), UsuCodigo, EmpCodigo, 3)
                        Resultado(CInt(k)) = Nothing
                    Next
                    transaccion.Rollback("GenerarAsientosLibroCompras")
                    Return Resultado
                End If
                ' This links the purchase records to the entry and stores the entry's NUMASIENTO,
                ' looked up by its code, as the result for this number.
                UpdateBoletas(Actual, CStr(CodAsiento), 0, 0)
                Guardados(Actual) = CodAsiento
                Resultado(CInt(Actual)) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CStr(CodAsiento), EmpCodigo)
                Actual += 1
            Loop
            transaccion.Commit()
            Return Resultado
        Catch ex As Exception
            ' Any failure ends in a rollback attempt, and Resultado is returned instead of an
            ' exception. Slots filled for entries already saved stay in it.
            Try
                transaccion.Rollback("GenerarAsientosLibroCompras")
            Catch exSql As SqlException
                If transaccion.Connection IsNot Nothing Then
                    Return Resultado
                End If
            End Try
            Return Resultado
        Finally
            ' All connections opened at the start are closed here.
            cnn.Close()
            cnnAsiento.Close()
            cnn2.Close()
            cnn3.Close()
        End Try
    End Function


    ''' <summary>
    ''' Runs one UPDATE for each detAsiento3 row tagged with actual, on a new connection outside any
    ''' transaction. The asiento text is placed straight into the SQL, so "NULL" clears the link.
    ''' With Quien 0 the update targets that row's purchase record, and with Quien 1 it targets
    ''' records holding the CodAsiento code.
    ''' </summary>
    Sub UpdateBoletas(ByVal actual As Long, ByVal asiento As String, ByVal CodAsiento As Long, Optional ByVal Quien As Integer = 0)
        Dim i As Integer
        Dim ABD As New BD.ABD
        Dim cnn As New SqlConnection
        cnn = ABD.Abrir
        ' The counter i runs from 1, so each row is read at index i - 1.
        For i = 1 To detAsiento3.Rows.Count
            If detAsiento3.Rows(i - 1)("Actual") = actual Then
                If Quien = 0 Then sql = "UPDATE CONCOMPRAS SET CODASIENTO = " & asiento & " WHERE CODCONCOMPRA = " & detAsiento3.Rows(i - 1)("Boletas") & ""
                If Quien = 1 Then sql = "UPDATE CONCOMPRAS SET CODASIENTO = " & asiento & " WHERE CODASIENTO = " & CodAsiento & ""
                cmd = New SqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End If
        Next
        cnn.Close()
    End Sub

#End Region

End Class
