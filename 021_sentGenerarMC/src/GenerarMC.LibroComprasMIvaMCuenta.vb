' Builds purchase-ledger accounting entries in two passes and saves them inside one SQL
' transaction. The debit pass reads purchase rows, splits them into numbered groups whenever a
' selected key (cost centre, voucher type, currency, exchange rates) changes, and emits debit
' lines per plan account plus a per-VAT-code breakdown gathered from the matching CONCOMPRAS
' purchases. The credit pass rereads the rows, renumbers the groups from 1 and emits credit lines
' per account. Each group is then saved as one entry. Class-level state shared with the helpers
' (connections, sql, CanAsientos, detAsiento2, detAsiento3) must be reset in the order shown,
' because the saving loop relies on it.
Imports System.Data.SqlClient

Imports Funcion.Funcion
Imports sentAsientos
Imports sentLibroVentas
Imports sentLibroCompra

Partial Public Class GenerarMC

#Region "FUNCION PUBLICA - GENERAR ASIENTOS LIBRO COMPRAS (Debe) [SIN IVA] [Ver Cuenta] "
    ''' <summary>
    ''' Returns a string array indexed by group number, each slot holding the visible number of the
    ''' entry saved for that group. Slot 1 holds "-1" when no group was formed, and slot 0 is never
    ''' written. When saving fails the array comes back as filled up to that point. Amounts are
    ''' rounded to CanDecimal places only when they are converted to the requested currency.
    ''' </summary>
    Public Function GenerarAsientosLibroComprasMIvaMCuenta(ByVal UsuCodigo As Long,
                                                           ByVal EmpCodigo As Long,
                                                           ByVal SucCodigo As Long,
                                                           ByVal Fecha_Comprobante_Desde As String,
                                                           ByVal Fecha_Comprobante_Hasta As String,
                                                           ByVal Numero_Comprobante_Desde As Long,
                                                           ByVal Numero_Comprobante_Hasta As Long,
                                                           ByVal Codigo_Proveedor As Long,
                                                           ByVal Fecha_Asiento As String,
                                                           ByVal Comentario_Asiento As String,
                                                           ByVal Codigo_Centro_De_Costos As Long,
                                                           ByVal Codigo_De_Moneda As Long,
                                                           ByVal Cotizacion1 As Decimal,
                                                           ByVal Cotizacion2 As Decimal,
                                                           ByVal Todos As Boolean,
                                                           ByVal agruparCC As Boolean,
                                                           ByVal agruparTC As Boolean,
                                                           ByVal agruparM As Boolean,
                                                           ByVal agruparFC As Boolean,
                                                           ByVal generarUNO As Boolean,
                                                           ByVal Codigo_De_Comprobante As Long,
                                                           ByVal CanDecimal As Integer) As String()

        ' The array is sized far beyond any reachable group count, so the index written after each
        ' save never runs past its end.
        Dim GenerarAsientosLibroComprasMIvaMCuenta_err(999999) As String
        ' Counts rows taken by the no-break branch. Only the value 1 matters: together with eligio
        ' it decides whether the first row must open group 1 itself, which is the case when no
        ' grouping flag caused a break.
        Dim Num_Comprobante As Integer = 0
        ' Set once any row has triggered a group break, so the first-row initialisation in the
        ' no-break branch runs only when grouping never split the rows.
        Dim eligio As Boolean = False

        ' These hold the currency and the two rates for each group, indexed by group number from
        ' 1. A group number above 999 raises an index error, which the outer handler turns into a
        ' rollback.
        Dim ArrayCodMoneda(999) As String
        Dim ArrayCotizacion1(999) As String
        Dim ArrayCotizacion2(999) As String

        ' Three separate connections are opened through BD.ABD.Abrir. cnn carries the transaction
        ' and cnn2 runs the per-group purchase lookups while the main reader is still open. All of
        ' them are closed in the Finally block.
        cnn = New SqlConnection
        Dim objBD As New BD.ABD
        cnn = objBD.Abrir

        cnn2 = New SqlConnection
        objBD = New BD.ABD
        cnn2 = objBD.Abrir

        cnn3 = New SqlConnection
        objBD = New BD.ABD
        cnn3 = objBD.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        Dim trans As SqlTransaction

        ' The transaction is started with ReadCommitted isolation under a named save point. The
        ' same name is passed to Rollback in the outer handler.
        trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroCompras")
        ' The readers below replace cnn with their own connections, so this one is kept apart.
        Dim cnnTrn As SqlConnection = cnn

        ' The first command is bound to the transaction connection. The lookups further down
        ' replace cmd with commands on cnn2.
        cmd.Connection = cnn
        cmd.Transaction = trans

        Dim Resultado As Long
        Dim dr As SqlDataReader
        Dim dtDescripcion As DataTable
        Dim dsDescripcion As DataSet
        Dim Codigo_Contable As String
        Dim ImporteEx, ImporteGr, ImporteIva2, ImporteIva3 As Decimal
        Dim drDescripcion As SqlDataReader
        Dim CodCentro, CodTComprobante, CodMoneda, Cotizacion1Desc, Cotizacion2Desc, COTI1, COTI2 As String
        Dim ImporteProductoTotal, filaNueva, ImporteIvaTotal As Decimal
        Dim ComentarioAux As String
        Dim CodCuenta_Aux As String
        Dim CodCompra As String

        Try

            Try

                ' The line table has to exist before the first MakeDataSet call, because every
                ' debit and credit line below is appended through that helper.
                MakeTable() 'Crea Tabla de asientos

                'Lee tabla Compras debe
                dr = LeerLibroComprasDebeMIvaMCuenta(UsuCodigo,
                                                       EmpCodigo,
                                                       Fecha_Comprobante_Desde,
                                                       Fecha_Comprobante_Hasta,
                                                       Numero_Comprobante_Desde,
                                                       Numero_Comprobante_Hasta,
                                                       Codigo_Proveedor,
                                                       Todos,
                                                       agruparCC,
                                                       agruparTC,
                                                       agruparM,
                                                       agruparFC,
                                                       generarUNO,
                                                       Codigo_De_Comprobante)

                ' Disposing detAsiento3 fails with an exception on a first call, when it is still
                ' Nothing. The empty Catch swallows that so the fresh tables can still be built.
                Try

                    dtDescripcion = New DataTable
                    ' dtDescripcion gathers, for the group currently open, one row per VAT code
                    ' with its summed Impuesto and its debit and credit accounts. It is rebuilt
                    ' empty each time a group's VAT lines are flushed.
                    dtDescripcion = MakeTableMIVA(dtDescripcion)
                    dsDescripcion = New DataSet
                    detAsiento3.Dispose()
                Catch ex As Exception

                End Try

                ' detAsiento3 receives one row per purchase linked to a group, through
                ' MakeDataSet3. The saving loop later reads the entry's centre and date from it.
                detAsiento3 = New DataTable
                MakeTable3()
                ' CanAsientos is a shared member and numbers the groups from 1, so it is zeroed
                ' before the first group is opened.
                CanAsientos = 0

                While dr.Read

                    ' With generarUNO each row carries its own comment, which then labels the
                    ' lines flushed after it.
                    If generarUNO Then Comentario_Asiento = dr.Item("COMENTARIO")

                    'Separo las cuentas de los distintos IVAs
                    If ((CodCentro <> dr.Item("CODCENTRO")) And agruparCC) Or
                       ((CodTComprobante <> dr.Item("CODCOMPROBANTE")) And agruparTC) Or
                       ((CodMoneda <> dr.Item("CODMONEDA")) And agruparM) Or
                       ((Cotizacion1Desc <> dr.Item("Cotizacion1")) And agruparFC) Or
                       ((Cotizacion2Desc <> dr.Item("Cotizacion2")) And agruparFC) Then

                        eligio = True

                        ' The closing group's product total is flushed before CanAsientos is
                        ' incremented further down, so the line lands in the group that is ending.
                        ' Moving the increment above this flush would attach the line to the new
                        ' group.
                        If ImporteProductoTotal <> 0 Then

                            MakeDataSet(CanAsientos,
                                        "1010101001",
                                        "EMPRESA MODELO S.A.",
                                        ImporteProductoTotal,
                                        0,
                                        ComentarioAux,
                                        CodCuenta_Aux,
                                        0,
                                        1)

                            ImporteProductoTotal = 0
                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")

                        End If

                        ' ImporteIva3 only signals that the closing group had VAT. The amounts
                        ' written come from the per-code rows in dtDescripcion, each booked as a
                        ' debit on its CuentaDebe account.
                        If ImporteIva3 <> 0 Then

                            For i As Decimal = 0 To dtDescripcion.Rows.Count - 1

                                MakeDataSet(CanAsientos,
                                            "1010101001",
                                            "EMPRESA MODELO S.A.",
                                            dtDescripcion.Rows(i).Item("Impuesto"),
                                            0,
                                            ComentarioAux,
                                            dtDescripcion.Rows(i).Item("CuentaDebe"),
                                            0,
                                            1)

                            Next

                            ImporteIva3 = 0

                            ' The breakdown table starts empty for the next group, so VAT codes
                            ' are never summed across groups.
                            dtDescripcion = New DataTable
                            dtDescripcion = MakeTableMIVA(dtDescripcion)

                        End If

                        ' Stores the new group's keys. Later rows are compared against these, and
                        ' the lookup query below is filtered by them.
                        CodCentro = dr.Item("CODCENTRO")
                        CodTComprobante = dr.Item("CODCOMPROBANTE")
                        CodMoneda = dr.Item("CODMONEDA")
                        Cotizacion1Desc = dr.Item("Cotizacion1")
                        Cotizacion2Desc = dr.Item("Cotizacion2")
                        CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                        COTI1 = dr.Item("COTI1")
                        COTI2 = dr.Item("COTI2")

                        ' Opens the new group. Everything recorded from here on, including the
                        ' MakeDataSet3 rows and the array slots, uses this number.
                        CanAsientos = CanAsientos + 1

                        ' Picks the entry's currency and rates in one of three ways. Without
                        ' generarUNO, agruparM or agruparFC, the requested currency and the
                        ' Cotizacion1/Cotizacion2 arguments are used, and amounts are converted
                        ' into them. With only agruparM, the group currency and the row's
                        ' COTI1/COTI2 are used. In every other case the group's own currency and
                        ' Cotizacion values are used.
                        If generarUNO = False And agruparM = False And agruparFC = False Then
                            ArrayCodMoneda(CanAsientos) = Codigo_De_Moneda
                            ArrayCotizacion1(CanAsientos) = Cotizacion1
                            ArrayCotizacion2(CanAsientos) = Cotizacion2
                        Else
                            If generarUNO = False And agruparM = True And agruparFC = False Then
                                ArrayCodMoneda(CanAsientos) = CodMoneda
                                ArrayCotizacion1(CanAsientos) = COTI1
                                ArrayCotizacion2(CanAsientos) = COTI2

                            Else
                                ArrayCodMoneda(CanAsientos) = CodMoneda
                                ArrayCotizacion1(CanAsientos) = Cotizacion1Desc
                                ArrayCotizacion2(CanAsientos) = Cotizacion2Desc
                            End If
                        End If

                        ' Looks up the purchases that belong to this group: no entry yet
                        ' (CODASIENTO null), CODIVA null, at least one detail row, and ACCION 0.
                        ' It applies the same enabled group keys and the same date, number and
                        ' supplier filters as the main reader.
                        sql = "SELECT C.CODCONCOMPRA, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2 FROM CONCOMPRAS C WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) AND C.ACCION = 0"
                        sql += " and C.CODEMPRESA = " & EmpCodigo & " "

                        If agruparCC = True Then
                            sql += " AND C.CODCENTRO = @CodCentro "
                        End If

                        If agruparTC = True Then
                            sql += " AND C.CODCOMPROBANTE = @CodTComprobante "
                        End If

                        If agruparM = True Then
                            sql += " AND C.CODMONEDA = @CodMoneda "
                        End If

                        If agruparFC = True Then
                            sql += " AND C.COTIZACION1 = @Cotizacion1 AND C.COTIZACION2 = @Cotizacion2 "
                        End If

                        ' Dates are compared after converting FECCOMPROBANTE with SQL Server style
                        ' 103 (dd/mm/yyyy). Either bound may be empty, which leaves that side
                        ' open.
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
                        End If

                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
                        End If

                        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
                        End If

                        ' A number bound of 0 means no bound. For example, Desde 100 with Hasta 0
                        ' gives NUMCOMPRA >= 100, and both 0 adds no number filter at all.
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        End If

                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
                            sql += " AND C.NUMCOMPRA >=" & Numero_Comprobante_Desde
                        End If

                        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql += " AND C.NUMCOMPRA <=" & Numero_Comprobante_Hasta
                        End If

                        If Todos = False Then
                            sql += " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
                        End If

                        'Lee tabla Compras haber con IVA Cada documento
                        cmd = New SqlCommand(sql, cnn2)
                        ' Each parameter is added only when its clause was appended above, so the
                        ' SQL text and the parameter list must always change together.
                        If agruparCC = True Then cmd.Parameters.AddWithValue("@CodCentro", CodCentro)
                        If agruparTC = True Then cmd.Parameters.AddWithValue("@CodTComprobante", CodTComprobante)
                        If agruparM = True Then cmd.Parameters.AddWithValue("@CodMoneda", CodMoneda)
                        If agruparFC = True Then
                            ' The stored rate text is sent with a comma turned into a dot, so
                            ' "950,5" is passed as "950.5" for the comparison with the rate
                            ' columns.
                            cmd.Parameters.AddWithValue("@Cotizacion1", Cotizacion1Desc.Replace(",", "."))
                            cmd.Parameters.AddWithValue("@Cotizacion2", Cotizacion2Desc.Replace(",", "."))
                        End If
                        If Fecha_Comprobante_Desde <> "" Then cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                        If Fecha_Comprobante_Hasta <> "" Then cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
                        Dim dr2 As SqlDataReader
                        ' This reader runs on cnn2, because the main reader still holds its own
                        ' connection open.
                        dr2 = cmd.ExecuteReader

                        While dr2.Read

                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                ' Records the purchase under the current group number, with the
                                ' entry currency and rates chosen as above, the group's centre and
                                ' the entry date.
                                MakeDataSet3(dr2.Item("CODCONCOMPRA"), CanAsientos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, CodCentro, Fecha_Asiento)
                            Else
                                MakeDataSet3(dr2.Item("CODCONCOMPRA"), CanAsientos, dr2.Item("CODMONEDA"), dr2.Item("COTIZACION1"), dr2.Item("COTIZACION2"), CodCentro, Fecha_Asiento)
                            End If

                            'Agregado para descomponer IVA
                            dsDescripcion = Me.SentLibroCompra.DsRecorrerDescripcionMIVA(dr2.Item("CODCONCOMPRA"), "")

                            Dim c As Decimal = 0
                            Dim l As Decimal = 0
                            Dim cont As Decimal = 0
                            Dim ImporteRenglon As Decimal = 0
                            Dim Encontrado As Boolean = False
                            ' Merges the purchase's VAT lines into the group breakdown by VAT
                            ' code. If the group holds code 3 with Impuesto 21 and the purchase
                            ' brings code 3 with 10.5 and code 5 with 4, code 3 becomes 31.5 and a
                            ' new row for code 5 with 4 is added.
                            For c = 0 To dsDescripcion.Tables("Table").Rows.Count - 1
                                For l = 0 To dtDescripcion.Rows.Count - 1
                                    If dtDescripcion.Rows(l).Item("Codigo") = dsDescripcion.Tables("Table").Rows(c).Item("codiva") Then
                                        Encontrado = True
                                        If generarUNO = False And agruparM = False And agruparFC = False Then
                                            ' Only in the convert mode is a foreign-currency tax
                                            ' translated. For example, Impuesto 100 at a purchase
                                            ' rate of 40 with a target rate of 1000 gives 100 * 40
                                            ' / 1000 = 4.00 with CanDecimal 2.
                                            If dr2.Item("CODMONEDA") <> Codigo_De_Moneda Then
                                                ImporteRenglon = Math.Round(dsDescripcion.Tables("Table").Rows(c).Item("Impuesto") * dr2.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                                            Else
                                                ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                            End If

                                        Else
                                            ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                        End If
                                        dtDescripcion.Rows(l).Item("Impuesto") += ImporteRenglon
                                        Exit For
                                    Else
                                        Encontrado = False
                                    End If
                                Next

                                ' No row matched the VAT code, so a row is appended. Its index
                                ' equals the row count before the Add, which is the value kept in
                                ' filaNueva.
                                If Encontrado = False Then
                                    filaNueva = dtDescripcion.Rows.Count

                                    Dim fila As DataRow
                                    fila = dtDescripcion.NewRow
                                    dtDescripcion.Rows.Add(fila)

                                    Dim ImporteDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("Importe")
                                    Dim ImpuestoDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                    Dim CodIvaDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("codiva")
                                    Dim NumIvaDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("NumIVA")
                                    Dim DesIvaDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("DesIVA")
                                    Dim CuentaDebeAux As String = dsDescripcion.Tables("Table").Rows(c).Item("CuentaDebe")
                                    Dim CuentaHaberAux As String = dsDescripcion.Tables("Table").Rows(c).Item("CuentaHaber")

                                    ImporteRenglon = Nothing

                                    If generarUNO = False And agruparM = False And agruparFC = False Then
                                        If dr2.Item("CODMONEDA") <> Codigo_De_Moneda Then
                                            ImporteRenglon = Math.Round(dsDescripcion.Tables("Table").Rows(c).Item("Impuesto") * dr2.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                                        Else
                                            ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                        End If

                                    Else
                                        ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                    End If
                                    dtDescripcion.Rows(filaNueva).Item("Importe") = dsDescripcion.Tables("Table").Rows(c).Item("Importe")
                                    dtDescripcion.Rows(filaNueva).Item("Impuesto") = ImporteRenglon
                                    dtDescripcion.Rows(filaNueva).Item("Codigo") = dsDescripcion.Tables("Table").Rows(c).Item("codiva")
                                    dtDescripcion.Rows(filaNueva).Item("NumIVA") = dsDescripcion.Tables("Table").Rows(c).Item("NumIVA")
                                    dtDescripcion.Rows(filaNueva).Item("Descripcion") = dsDescripcion.Tables("Table").Rows(c).Item("DesIVA")
                                    dtDescripcion.Rows(filaNueva).Item("CuentaDebe") = dsDescripcion.Tables("Table").Rows(c).Item("CuentaDebe")
                                    dtDescripcion.Rows(filaNueva).Item("CuentaHaber") = dsDescripcion.Tables("Table").Rows(c).Item("CuentaHaber")
                                End If
                            Next

                        End While
                        'Termina Descompoisicion
                        dr2.Close()
                    Else

                        ' Same group as the previous row. The counter only tells the first row
                        ' apart from later ones.
                        Num_Comprobante = Num_Comprobante + 1

                        ' The first row, when grouping produced no break, opens group 1 here with
                        ' the same key setup and purchase lookup as the break branch.
                        If Num_Comprobante = 1 And eligio = False Then

                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                            CodCentro = dr.Item("CODCENTRO")
                            CodTComprobante = dr.Item("CODCOMPROBANTE")
                            CodMoneda = dr.Item("CODMONEDA")
                            Cotizacion1Desc = dr.Item("Cotizacion1")
                            Cotizacion2Desc = dr.Item("Cotizacion2")
                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                            COTI1 = dr.Item("COTI1")
                            COTI2 = dr.Item("COTI2")

                            CanAsientos = CanAsientos + 1

                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                ArrayCodMoneda(CanAsientos) = Codigo_De_Moneda
                                ArrayCotizacion1(CanAsientos) = Cotizacion1
                                ArrayCotizacion2(CanAsientos) = Cotizacion2
                            Else
                                If generarUNO = False And agruparM = True And agruparFC = False Then
                                    ArrayCodMoneda(CanAsientos) = CodMoneda
                                    ArrayCotizacion1(CanAsientos) = COTI1
                                    ArrayCotizacion2(CanAsientos) = COTI2
                                Else
                                    ArrayCodMoneda(CanAsientos) = CodMoneda
                                    ArrayCotizacion1(CanAsientos) = Cotizacion1Desc
                                    ArrayCotizacion2(CanAsientos) = Cotizacion2Desc
                                End If
                            End If

                            ' This duplicates the break branch's lookup and VAT merge. A change to
                            ' the filters or the merge has to be made in both places.
                            sql = "SELECT C.CODCONCOMPRA, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2 FROM CONCOMPRAS C WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) AND C.ACCION = 0"
                            sql += " and C.CODEMPRESA = " & EmpCodigo & " "

                            If agruparCC = True Then
                                sql += " AND C.CODCENTRO = @CodCentro "
                            End If

                            If agruparTC = True Then
                                sql += " AND C.CODCOMPROBANTE = @CodTComprobante "
                            End If

                            If agruparM = True Then
                                sql += " AND C.CODMONEDA = @CodMoneda "
                            End If

                            If agruparFC = True Then
                                sql += " AND C.COTIZACION1 = @Cotizacion1 AND C.COTIZACION2 = @Cotizacion2 "
                            End If

                            If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                                sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
                            End If

                            If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
                                sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
                            End If

                            If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
                                sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
                            End If

                            If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                                sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                            End If

                            If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
                                sql += " AND C.NUMCOMPRA >=" & Numero_Comprobante_Desde
                            End If

                            If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
                                sql += " AND C.NUMCOMPRA <=" & Numero_Comprobante_Hasta
                            End If

                            If Todos = False Then
                                sql += " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
                            End If

                            'Lee tabla Compras haber con IVA Cada documento
                            cmd = New SqlCommand(sql, cnn2)
                            If agruparCC = True Then cmd.Parameters.AddWithValue("@CodCentro", CodCentro)
                            If agruparTC = True Then cmd.Parameters.AddWithValue("@CodTComprobante", CodTComprobante)
                            If agruparM = True Then cmd.Parameters.AddWithValue("@CodMoneda", CodMoneda)
                            If agruparFC = True Then
                                cmd.Parameters.AddWithValue("@Cotizacion1", Cotizacion1Desc.Replace(",", "."))
                                cmd.Parameters.AddWithValue("@Cotizacion2", Cotizacion2Desc.Replace(",", "."))
                            End If
                            If Fecha_Comprobante_Desde <> "" Then cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                            If Fecha_Comprobante_Hasta <> "" Then cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
                            Dim dr2 As SqlDataReader
                            dr2 = cmd.ExecuteReader

                            While dr2.Read

                                If generarUNO = False And agruparM = False And agruparFC = False Then
                                    MakeDataSet3(dr2.Item("CODCONCOMPRA"), CanAsientos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, CodCentro, Fecha_Asiento)
                                Else
                                    MakeDataSet3(dr2.Item("CODCONCOMPRA"), CanAsientos, dr2.Item("CODMONEDA"), dr2.Item("COTIZACION1"), dr2.Item("COTIZACION2"), CodCentro, Fecha_Asiento)
                                End If

                                'Agregado para descomponer IVA
                                dsDescripcion = Me.SentLibroCompra.DsRecorrerDescripcionMIVA(dr2.Item("CODCONCOMPRA"), "")

                                Dim c As Decimal = 0
                                Dim l As Decimal = 0
                                Dim cont As Decimal = 0
                                Dim ImporteRenglon As Decimal = 0
                                Dim Encontrado As Boolean = False
                                For c = 0 To dsDescripcion.Tables("Table").Rows.Count - 1
                                    For l = 0 To dtDescripcion.Rows.Count - 1
                                        If dtDescripcion.Rows(l).Item("Codigo") = dsDescripcion.Tables("Table").Rows(c).Item("codiva") Then
                                            Encontrado = True
                                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                                If dr2.Item("CODMONEDA") <> Codigo_De_Moneda Then
                                                    ImporteRenglon = Math.Round(dsDescripcion.Tables("Table").Rows(c).Item("Impuesto") * dr2.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                                                Else
                                                    ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                                End If

                                            Else
                                                ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                            End If
                                            dtDescripcion.Rows(l).Item("Impuesto") += ImporteRenglon
                                            Exit For
                                        Else
                                            Encontrado = False
                                        End If
                                    Next

                                    If Encontrado = False Then
                                        filaNueva = dtDescripcion.Rows.Count

                                        Dim fila As DataRow
                                        fila = dtDescripcion.NewRow
                                        dtDescripcion.Rows.Add(fila)

                                        Dim ImporteDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("Importe")
                                        Dim ImpuestoDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                        Dim CodIvaDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("codiva")
                                        Dim NumIvaDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("NumIVA")
                                        Dim DesIvaDescAux As String = dsDescripcion.Tables("Table").Rows(c).Item("DesIVA")
                                        Dim CuentaDebeAux As String = dsDescripcion.Tables("Table").Rows(c).Item("CuentaDebe")
                                        Dim CuentaHaberAux As String = dsDescripcion.Tables("Table").Rows(c).Item("CuentaHaber")

                                        ImporteRenglon = Nothing

                                        If generarUNO = False And agruparM = False And agruparFC = False Then
                                            If dr2.Item("CODMONEDA") <> Codigo_De_Moneda Then
                                                ImporteRenglon = Math.Round(dsDescripcion.Tables("Table").Rows(c).Item("Impuesto") * dr2.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                                            Else
                                                ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                            End If

                                        Else
                                            ImporteRenglon = dsDescripcion.Tables("Table").Rows(c).Item("Impuesto")
                                        End If
                                        dtDescripcion.Rows(filaNueva).Item("Importe") = dsDescripcion.Tables("Table").Rows(c).Item("Importe")
                                        dtDescripcion.Rows(filaNueva).Item("Impuesto") = ImporteRenglon
                                        dtDescripcion.Rows(filaNueva).Item("Codigo") = dsDescripcion.Tables("Table").Rows(c).Item("codiva")
                                        dtDescripcion.Rows(filaNueva).Item("NumIVA") = dsDescripcion.Tables("Table").Rows(c).Item("NumIVA")
                                        dtDescripcion.Rows(filaNueva).Item("Descripcion") = dsDescripcion.Tables("Table").Rows(c).Item("DesIVA")
                                        dtDescripcion.Rows(filaNueva).Item("CuentaDebe") = dsDescripcion.Tables("Table").Rows(c).Item("CuentaDebe")
                                        dtDescripcion.Rows(filaNueva).Item("CuentaHaber") = dsDescripcion.Tables("Table").Rows(c).Item("CuentaHaber")
                                    End If
                                Next

                            End While
                            'Termina Descompoisicion
                            dr2.Close()

                        End If

                        ' Within a group, a change of plan account flushes the product total
                        ' gathered for the previous account. Each account therefore gets its own
                        ' debit line.
                        If CodCuenta_Aux <> dr.Item("CODPLANCUENTA") And ImporteProductoTotal <> 0 Then

                            MakeDataSet(CanAsientos,
                                                "1010101001",
                                                "EMPRESA MODELO S.A.",
                                                ImporteProductoTotal,
                                                0,
                                                ComentarioAux,
                                                CodCuenta_Aux,
                                                0,
                                                1)

                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                            ImporteProductoTotal = 0

                        End If

                    End If

                    ' ComentarioAux keeps the comment of the row just handled, so a flush
                    ' triggered by the next row is labelled with the comment of the rows being
                    ' flushed.
                    ComentarioAux = Comentario_Asiento

                    'Agregar IVA Cada documento
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        ' In the convert mode, exempt and taxed amounts of a foreign-currency row
                        ' are translated. For example, 200 at a row rate of 40 with a target rate
                        ' of 1000 gives 8.00. The VAT total below is not converted, because it
                        ' only decides whether VAT lines are written.
                        If dr.Item("CODMONEDA") <> Codigo_De_Moneda Then
                            ImporteEx = Math.Round(dr.Item("IMPORTEEXENTA") * dr.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                            ImporteGr = Math.Round(dr.Item("IMPORTEGRABADA") * dr.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                        Else
                            ImporteEx = dr.Item("IMPORTEEXENTA")
                            ImporteGr = dr.Item("IMPORTEGRABADA")

                        End If
                    Else

                        ImporteEx = dr.Item("IMPORTEEXENTA")
                        ImporteGr = dr.Item("IMPORTEGRABADA")

                    End If

                    ImporteIva3 += dr.Item("IMPORTEIVA")

                    ' The product total for the current account adds the exempt and taxed amounts
                    ' of each row.
                    ImporteProductoTotal = ImporteProductoTotal + ImporteEx + ImporteGr

                    ' The group's currency and rate slots are rewritten on every row. In the last
                    ' case the latest row of the group provides them.
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        ArrayCodMoneda(CanAsientos) = Codigo_De_Moneda
                        ArrayCotizacion1(CanAsientos) = Cotizacion1
                        ArrayCotizacion2(CanAsientos) = Cotizacion2
                    Else
                        If generarUNO = False And agruparM = True And agruparFC = False Then
                            ArrayCodMoneda(CanAsientos) = CodMoneda
                            ArrayCotizacion1(CanAsientos) = COTI1
                            ArrayCotizacion2(CanAsientos) = COTI2
                        Else
                            Dim aux1 As String = dr.Item("CODMONEDA")
                            Dim aux2 As String = dr.Item("COTIZACION1")
                            Dim aux3 As String = dr.Item("COTIZACION2")
                            ArrayCodMoneda(CanAsientos) = dr.Item("CODMONEDA")
                            ArrayCotizacion1(CanAsientos) = dr.Item("COTIZACION1")
                            ArrayCotizacion2(CanAsientos) = dr.Item("COTIZACION2")
                        End If
                    End If

                End While

                ' Flushes the last account of the last group. Unlike the flushes inside the loop,
                ' this one runs even when the total is zero.
                MakeDataSet(CanAsientos,
                            "1010101001",
                            "EMPRESA MODELO S.A.",
                            ImporteProductoTotal,
                            0,
                            Comentario_Asiento,
                            CodCuenta_Aux,
                            0,
                            1)

                ComentarioAux = ""

                ' With generarUNO the final group's VAT lines are written with an empty comment
                ' rather than the comment of the last row.
                If generarUNO = True Then Comentario_Asiento = ""


                '****************************************************
                '***************** Comprobantes Haber ***************
                '****************************************************

                If ImporteIva3 <> 0 Then

                    ' VAT lines for the last group, one debit line per VAT code gathered in
                    ' dtDescripcion.
                    For i As Decimal = 0 To dtDescripcion.Rows.Count - 1

                        MakeDataSet(CanAsientos,
                                    "1010101001",
                                    "EMPRESA MODELO S.A.",
                                    dtDescripcion.Rows(i).Item("Impuesto"),
                                    0,
                                    Comentario_Asiento,
                                    dtDescripcion.Rows(i).Item("CuentaDebe"),
                                    0,
                                    1)

                    Next

                End If

                ' These markers are reset so the credit pass can detect its own first row.
                Num_Comprobante = 0
                eligio = False

                dr.Close()
                cnn.Close()
                ' The credit reader gets the same filters and grouping flags, so it forms the same
                ' groups as the debit pass.
                dr = LeerLibroComprasHaberMIvaMCuenta(UsuCodigo,
                                                        EmpCodigo,
                                                        Fecha_Comprobante_Desde,
                                                        Fecha_Comprobante_Hasta,
                                                        Numero_Comprobante_Desde,
                                                        Numero_Comprobante_Hasta,
                                                        Codigo_Proveedor,
                                                        Todos,
                                                        agruparCC,
                                                        agruparTC,
                                                        agruparM,
                                                        agruparFC,
                                                        generarUNO,
                                                        Codigo_De_Comprobante)

                ' The previous-key markers start as "0" for the credit pass. CanAsientos restarts
                ' at 0, so the credit lines are numbered into the same entries as the debit lines.
                ' The numbers match only if both readers return the groups in the same order.
                CodCentro = 0
                CodTComprobante = 0
                CodMoneda = 0
                Cotizacion1Desc = 0
                Cotizacion2Desc = 0
                CodCuenta_Aux = 0
                CodCompra = 0
                ImporteEx = 0
                ImporteGr = 0
                CanAsientos = 0

                'Tabla Descripcion
                '*****************************************

                While dr.Read

                    If generarUNO Then Comentario_Asiento = dr.Item("COMENTARIO")

                    ' Same break rule as the debit pass. Credit lines for the closing group are
                    ' flushed before its number changes.
                    If ((CodCentro <> dr.Item("CODCENTRO")) And agruparCC) Or
                       ((CodTComprobante <> dr.Item("CODCOMPROBANTE")) And agruparTC) Or
                       ((CodMoneda <> dr.Item("CODMONEDA")) And agruparM) Or
                       ((Cotizacion1Desc <> dr.Item("Cotizacion1")) And agruparFC) Or
                       ((Cotizacion2Desc <> dr.Item("Cotizacion2")) And agruparFC) Then

                        eligio = True

                        If ImporteIvaTotal <> 0 Then

                            ' The VAT still held for the last purchase is added before the credit
                            ' line is written. The credit pass puts the amount in the fifth
                            ' argument, where the debit pass uses the fourth.
                            ImporteIvaTotal += ImporteIva2
                            MakeDataSet(CanAsientos,
                                        "1010101001",
                                        "EMPRESA MODELO S.A.",
                                        0,
                                        ImporteIvaTotal,
                                        ComentarioAux,
                                        CodCuenta_Aux,
                                        0,
                                        1)

                            ImporteIvaTotal = 0
                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")

                            CodCompra = dr.Item("CODCONCOMPRA")
                            'AGREGO
                            ImporteIva2 = 0
                        End If
                        CodCentro = dr.Item("CODCENTRO")
                        CodTComprobante = dr.Item("CODCOMPROBANTE")
                        CodMoneda = dr.Item("CODMONEDA")
                        Cotizacion1Desc = dr.Item("Cotizacion1")
                        Cotizacion2Desc = dr.Item("Cotizacion2")
                        CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                        CodCompra = dr.Item("CODCONCOMPRA")

                        ' Opens the next group for credit lines. Its number must match the group
                        ' the debit pass gave to the same rows.
                        CanAsientos = CanAsientos + 1

                    Else
                        Num_Comprobante = Num_Comprobante + 1

                        ' The first row, when no break has occurred, opens group 1 for the credit
                        ' pass.
                        If Num_Comprobante = 1 And eligio = False Then

                            CodCentro = dr.Item("CODCENTRO")
                            CodTComprobante = dr.Item("CODCOMPROBANTE")
                            CodMoneda = dr.Item("CODMONEDA")
                            Cotizacion1Desc = dr.Item("Cotizacion1")
                            Cotizacion2Desc = dr.Item("Cotizacion2")
                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                            CodCompra = dr.Item("CODCONCOMPRA")

                            ImporteIva2 = dr.Item("IMPORTEIVA")

                            CanAsientos = CanAsientos + 1

                        End If

                        ' A plan account change within a group writes a credit line for the
                        ' previous account, including the pending VAT of its last purchase.
                        If CodCuenta_Aux <> dr.Item("CODPLANCUENTA") And ImporteIvaTotal <> 0 Then

                            ImporteIvaTotal += ImporteIva2

                            MakeDataSet(CanAsientos,
                                        "1010101001",
                                        "EMPRESA MODELO S.A.",
                                        0,
                                        ImporteIvaTotal,
                                        ComentarioAux,
                                        CodCuenta_Aux,
                                        0,
                                        1)

                            CodCuenta_Aux = dr.Item("CODPLANCUENTA")
                            CodCompra = dr.Item("CODCONCOMPRA")

                            ImporteIvaTotal = 0
                            ImporteIva2 = 0
                        End If

                        'AGREGO
                        If CodCompra <> dr.Item("CODCONCOMPRA") And ImporteIvaTotal <> 0 Then
                            ImporteIvaTotal += ImporteIva2

                            CodCompra = dr.Item("CODCONCOMPRA")
                            ImporteIva2 = dr.Item("IMPORTEIVA")
                        End If

                    End If

                    ComentarioAux = Comentario_Asiento

                    'Agregar IVA Cada documento
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        ' Same conversion rule as the debit pass, here also applied to the VAT
                        ' amount. ImporteIva2 is overwritten on every row, so only the latest
                        ' row's VAT is pending.
                        If dr.Item("CODMONEDA") <> Codigo_De_Moneda Then
                            ImporteEx = Math.Round(dr.Item("IMPORTEEXENTA") * dr.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                            ImporteGr = Math.Round(dr.Item("IMPORTEGRABADA") * dr.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                            ImporteIva2 = Math.Round(dr.Item("IMPORTEIVA") * dr.Item("COTIZACION1") / Cotizacion1, CanDecimal)
                        Else
                            ImporteEx = dr.Item("IMPORTEEXENTA")
                            ImporteGr = dr.Item("IMPORTEGRABADA")
                            ImporteIva2 = dr.Item("IMPORTEIVA")
                        End If
                    Else
                        ImporteEx = dr.Item("IMPORTEEXENTA")
                        ImporteGr = dr.Item("IMPORTEGRABADA")
                        ImporteIva2 = dr.Item("IMPORTEIVA")
                    End If
                    ' The credit total gathers the exempt and taxed amounts. VAT joins it only at
                    ' purchase or account changes and at the end.
                    ImporteIvaTotal = ImporteIvaTotal + ImporteEx + ImporteGr

                End While

                ' Adds the VAT pending from the last purchase before the final credit line is
                ' written.
                ImporteIvaTotal += ImporteIva2

                MakeDataSet(CanAsientos,
                            "1010101001",
                            "EMPRESA MODELO S.A.",
                            0,
                            ImporteIvaTotal,
                            Comentario_Asiento,
                            CodCuenta_Aux,
                            0,
                            1)

                dr.Close()

            Catch ex As Exception
                ' A failure while building lines is shown and passed on, so no entry is saved.
                MsgBox(ex.Message)
                Throw
            End Try

            ' Each group number from 1 to CanAsientos becomes one saved entry.
            Dim c1 As Long = 1

            ' No groups formed, so slot 1 reports -1 and the loop below does not run.
            If CanAsientos = 0 Then GenerarAsientosLibroComprasMIvaMCuenta_err(c1) = -1

            While c1 <= CanAsientos

                Try
                    ' detAsiento2 is Nothing on the first save, and the empty Catch absorbs the
                    ' error raised by Dispose.
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try

                detAsiento2 = New DataTable
                MakeTable2()

                ' The entry detail table is rebuilt for group c1 before each save, so lines of
                ' different groups never mix.
                CrearDataTable(c1, False, 0, 0, 0, 0, 0)

                ' A new entry number is requested for the company before saving.
                Dim numNuevoAsiento As Long = sentAsientos.NuevoAsiento(EmpCodigo)

                ' These hold the entry's two rates; CDec parses them below
                ' with the current culture.
                Dim CotizacionAsiento1 As String = ArrayCotizacion1(c1)
                Dim CotizacionAsiento2 As String = ArrayCotizacion2(c1)

                CotizacionAsiento1.Replace(".", "")
                CotizacionAsiento1.Replace(",", ".")

                CotizacionAsiento2.Replace(".", "")
                CotizacionAsiento2.Replace(",", ".")

                'Funcion Para Generar Asientos
                ' detAsiento3 holds one row per purchase, so the entry's centre and date come from
                ' the first purchase linked to entry c1.
                Dim filaGrupo As DataRow = detAsiento3.Select("Actual = " & c1)(0)
                ' Element 0 of the result is the saved entry's code, and 0 means the save did not
                ' succeed. The currency comes from the group slot, and the centre and date from
                ' its first linked purchase. A group with no linked purchase makes the Select
                ' index fail, which leads to a rollback.
                Resultado = sentAsientos.GrabarAsiento(ArrayCodMoneda(c1),
                                             UsuCodigo,
                                             CLng(filaGrupo.Item("Centro")),
                                             SucCodigo,
                                             numNuevoAsiento,
                                             EmpCodigo,
                                             CDate(filaGrupo.Item("Fecha")),
                                             CDec(CotizacionAsiento1),
                                             CDec(CotizacionAsiento2),
                                             0,
                                             1,
                                             0,
                                             detAsiento2)(0)

                ' The first failed save rolls back the transaction and returns the array as filled
                ' so far. Groups after it are not attempted.
                If Resultado = 0 Then
                    trans.Rollback("GenerarAsientosLibroVentas")
                    Return GenerarAsientosLibroComprasMIvaMCuenta_err
                Else
                    ' The group number and the new entry code are handed to UpdateBoletas after
                    ' each successful save.
                    UpdateBoletas(c1, Resultado, 0, 0)
                End If

                ' Stores the entry's visible NUMASIENTO, looked up from its code, in the group's
                ' slot.
                GenerarAsientosLibroComprasMIvaMCuenta_err(c1) = Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", Resultado, EmpCodigo)

                c1 = c1 + 1

            End While

            ' A single commit after every group has been saved, so either all entries from this
            ' call persist or none do.
            trans.Commit()
            Return GenerarAsientosLibroComprasMIvaMCuenta_err

        Catch ex As Exception
            Try

                ' Any exception from either pass or the saving loop ends here. The caller receives
                ' the array, not the exception.
                trans.Rollback("GenerarAsientosLibroCompras")

            Catch ex2 As SqlException

                ' Only a SqlException from Rollback is absorbed. Both paths return the same array.
                If Not trans.Connection Is Nothing Then Return GenerarAsientosLibroComprasMIvaMCuenta_err

            End Try

            Return GenerarAsientosLibroComprasMIvaMCuenta_err

        Finally

            ' All four connection references are closed whether the call committed, rolled back or
            ' threw.
            cnn.Close()
            cnn2.Close()
            cnn3.Close()
            cnnTrn.Close()

        End Try

    End Function
#End Region
End Class
