' Turns unposted sales vouchers into journal entries, grouped by centre, voucher type, currency
' and rates according to the agrupar flags. A credit pass over one reader writes each group's
' customer lines and its VAT lines, summed per VAT code in DT, through MakeDataSet, and links
' every sale to its entry number through MakeDataSet3 into detAsiento3. A debit pass over a second
' reader restarts numbering at 1 and writes the matching debit lines. A save loop then builds each
' numbered entry with CrearDataTable, saves it with GrabarAsiento and links its sales with
' UpdateBoletas. Both passes must produce the same groups in the same order, since entry numbers
' join their lines together.
Imports BD.ABD
Imports Funcion.Funcion
Imports SentAsientos.sentAsientos
Imports SentLibroCompra.sentLibroCompras
Imports SentLibroVentas.SentLibroVenta


Partial Public Class GenerarMC

    ''' <summary>
    ''' Builds journal entries from unposted VAT sales. A credit pass and a debit pass fill
    ''' lines per entry number, then each entry is saved; a failed save undoes the entries saved
    ''' before it. Returns entry numbers in slots 1 to CanAsientos. Slot 0 is never used.
    ''' </summary>
    Public Function GenerarAsientosLibroVentasMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Cliente As Long, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long, ByVal CanDecimal As Integer) As String()

        ' Sum of converted exempt plus taxed amounts for the current plan account in the credit
        ' pass; it becomes one credit line whenever the account or the group changes, and once
        ' more at the end.
        Dim ImporteTotal As Decimal = 0
        ' Debit-pass counterpart of ImporteTotal, flushed the same way but written in the debit
        ' position of MakeDataSet.
        Dim ImporteTotalDebe As Decimal = 0
        ' Becomes True once any row has opened an entry through the group-change test; from then
        ' on the first row reaching the other branch no longer opens a second entry.
        Dim estacargado As Boolean = False
        ' Counts rows that did not change group; only its first value, 1, can open an entry. With
        ' no agrupar flag set, every row lands there, so all sales form entry 1.
        Dim contadorCC As Integer = 0
        ' Returned to the caller with entry numbers in slots 1 to CanAsientos; slot 1 holds -1
        ' when nothing was grouped.
        Dim arAsientos(999999) As String
        Dim CodAsiento As Long
        Dim fecha_comprobante As String
        'Variables Para La Generacion 
        Dim mon_codigo(999) As String
        ' Currency and rates per entry number, read again in the save loop; entry numbers must
        ' stay below 1000 to fit these arrays.
        Dim arCotizacion1(999) As String
        Dim arCotizacion2(999) As String

        ' Three connections are opened from separate BD.ABD instances and all are closed in the
        ' Finally block, on both normal and early exits.
        cnn = New SqlClient.SqlConnection
        Dim objConexion As New BD.ABD
        cnn = objConexion.Abrir
        cnn2 = New SqlClient.SqlConnection
        objConexion = New BD.ABD
        cnn2 = objConexion.Abrir
        cnn3 = New SqlClient.SqlConnection
        objConexion = New BD.ABD
        cnn3 = objConexion.Abrir

        Dim cmd As SqlClient.SqlCommand = cnn.CreateCommand
        Dim trans As SqlClient.SqlTransaction
        ' The same transaction name is given to every Rollback below.
        trans = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroVentas")
        ' The readers below replace cnn with their own connections, so this one is kept apart.
        Dim cnnTrn As SqlClient.SqlConnection = cnn
        cmd.Connection = cnn
        cmd.Transaction = trans

        Dim Contador As Long
        Dim DRLibro As SqlClient.SqlDataReader
        Dim DR2 As SqlClient.SqlDataReader

        ' Any exception that reaches the outer Catch ends in a rollback attempt and the array
        ' being returned, so callers get no exception from this method.
        Try
            Try
                ' Runs once, before the first MakeDataSet call of either pass.
                MakeTable()
                ' Credit-pass reader; it gets every filter and grouping flag that the per-group
                ' sales query below repeats.
                DRLibro = LeerLibroVentasHaberMIvaMCuenta(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)

                Dim DT As DataTable
                Dim CodigoDeComprobante As String
                Dim CentroCosto As String
                Dim Comentario As String
                Dim DSR As DataSet
                Dim Impu As Decimal
                Dim IMPORTEEXENTA As Decimal
                Dim IMPORTEGRABADA As Decimal
                Dim ImporteIVA As Decimal
                Dim ImporteIVATotal As Decimal
                Dim Moneda2 As String
                Dim Cotizacion3 As String
                Dim Cotizacion4 As String

                'VARIABLES PARA LA GENERACION 
                Dim COTI1 As String
                Dim COTI2 As String

                'Detalle Final
                Dim PlanCuenta As String
                Dim CodigoDeVenta As String

                Try
                    ' DT sums VAT per code for the entry being built; it is rebuilt empty by
                    ' MakeTableMIVA each time an entry's VAT lines are written.
                    DT = New DataTable
                    DT = MakeTableMIVA(DT)
                    DSR = New DataSet
                    ' Any exception from this block is ignored, so a previous grid that cannot be
                    ' disposed does not stop the run.
                    detAsiento3.Dispose() 'Grilla
                Catch ex As Exception
                End Try

                ' Rebuilt on each call, so sale-to-entry links from an earlier run cannot mix with
                ' this one.
                detAsiento3 = New DataTable
                MakeTable3()

                ' Numbering starts at 0 and becomes 1 when the first group opens.
                CanAsientos = 0
                While DRLibro.Read()
                    '===============================================================================
                    '=================================   ENCABEZADO ================================
                    '===============================================================================
                    If generarUNO Then
                        ' With generarUNO, each row's COMENTARIO replaces the caller's comment for
                        ' the lines written after it.
                        Comentario_Asiento = DR("COMENTARIO")
                    End If

                    ' Each active flag compares the held key with the value read for this row; any
                    ' difference closes the open entry and opens the next. Example with only
                    ' agruparCC and centres 5, 5, 7: the first row opens entry 1 because the held
                    ' centre starts unset, the second joins it, the third opens entry 2.
                    If (CentroCosto <> DR("CODCENTRO") And agruparCC) Or (CodigoDeComprobante <> DR("CODCOMPROBANTE") And agruparTC) Or (Moneda2 <> DR("CODMONEDA") And agruparM) Or (Cotizacion3 <> DR("Cotizacion1") And agruparFC) Or (Cotizacion4 <> DR("Cotizacion2") And agruparFC) Then
                        ' Marks that grouping has already opened an entry, so the other branch
                        ' won't open one for its first row.
                        estacargado = True
                        'INSERTO EL DETALLE   '
                        If ImporteTotal <> 0 Then
                            'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                            MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", "0", ImporteTotal, Comentario_Asiento, PlanCuenta, 0, 1)
                            ' The pending amount was written under the old CanAsientos, the
                            ' closing entry, because the counter is raised only further below.
                            ImporteTotal = 0
                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            PlanCuenta = DR("CODPLANCUENTA")
                        End If


                        'BUSCO EL IVA EN EL DT
                        If ImporteIVATotal <> 0 Then
                            ' One line per VAT code collected in DT goes to the closing entry,
                            ' with the summed Impuesto in the credit position and CuentaDebe as
                            ' the account.
                            For i2 As Decimal = 0 To DT.Rows.Count - 1
                                'INSERTO EL DETALLE
                                MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", "0", DT.Rows(i2)("Impuesto"), Comentario_Asiento, DT.Rows(i2)("CuentaDebe"), 0, 1)
                            Next
                            ' Cleared after writing, so the next entry starts VAT sums from
                            ' nothing.
                            ImporteIVATotal = 0
                            DT = New DataTable
                            DT = MakeTableMIVA(DT)
                        End If

                        ' The held keys become this row's values, so later rows are compared with
                        ' the new group.
                        CentroCosto = DR("CODCENTRO")
                        CodigoDeComprobante = DR("CODCOMPROBANTE")
                        Moneda2 = DR("CODMONEDA")
                        Cotizacion3 = DR("Cotizacion1")
                        Cotizacion4 = DR("Cotizacion2")
                        'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                        PlanCuenta = DR("CODPLANCUENTA")
                        'ALMACENO LAS COTIZACIONES Y LAS MONEDAS
                        COTI1 = DR("COTI1")
                        ' COTI1 and COTI2 are kept apart from Cotizacion1/2 because the
                        ' agruparM-only mode saves the entry with them.
                        COTI2 = DR("COTI2")

                        ' The new entry's number, shared by MakeDataSet, MakeDataSet3 and the save
                        ' loop.
                        CanAsientos = CanAsientos + 1
                        ' Three modes choose the entry's currency: neither generarUNO nor agruparM
                        ' nor agruparFC gives the caller's currency and rates, with amounts
                        ' converted below; agruparM alone gives the row's currency with
                        ' COTI1/COTI2; every other mix gives the row's currency with its own
                        ' Cotizacion1/2.
                        If generarUNO = False And agruparM = False And agruparFC = False Then
                            mon_codigo(CanAsientos) = Codigo_De_Moneda
                            arCotizacion1(CanAsientos) = Cotizacion1
                            arCotizacion2(CanAsientos) = Cotizacion2
                        ElseIf generarUNO = False And agruparM = True And agruparFC = False Then
                            mon_codigo(CanAsientos) = Moneda2
                            arCotizacion1(CanAsientos) = COTI1
                            arCotizacion2(CanAsientos) = COTI2
                        Else
                            mon_codigo(CanAsientos) = Moneda2
                            arCotizacion1(CanAsientos) = Cotizacion3
                            arCotizacion2(CanAsientos) = Cotizacion4
                        End If

                        ' Selects the unposted, non-cancelled sales that have detail rows and the
                        ' same group keys, so every sale of the new group is linked to its entry
                        ' number.
                        sql = "SELECT C.CODCONVENTAS, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, C.FECCOMPROBANTE  " &
                          " FROM CONVENTAS C WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND  C.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE)" &
                          " AND C.ACCION = 0 AND C.ANULADO = 0"
                        'filtro
                        sql += " and C.CODEMPRESA = " & EmpCodigo & " "
                        ' Key values are concatenated into the text; only the dates go as
                        ' parameters.
                        If agruparCC = True Then
                            sql += " AND C.CODCENTRO = " & CentroCosto & " "
                        End If

                        If agruparTC = True Then
                            sql += " AND C.CODCOMPROBANTE = " & CodigoDeComprobante & " "
                        End If

                        If agruparM = True Then
                            sql += " AND C.CODMONEDA = " & Moneda2 & " "
                        End If

                        If agruparFC = True Then
                            ' Decimal commas become periods so SQL reads the rate as a number,
                            ' e.g. "1234,5" becomes 1234.5.
                            sql += " AND C.COTIZACION1 = " & Cotizacion3.Replace(",", ".") & " AND C.COTIZACION2 = " & Cotizacion4.Replace(",", ".") & " "
                        End If

                        ' FECCOMPROBANTE is converted with style 103, day/month/year; an empty
                        ' bound leaves that side open, and with both empty no date filter is
                        ' added.
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
                        End If
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
                        End If
                        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
                        End If
                        ' A zero bound means no limit on that side, e.g. Desde 100 and Hasta 0
                        ' gives NUMVENTA >= 100.
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql += " AND C.NUMVENTA   between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        End If
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
                            sql += " AND C.NUMVENTA  >=" & Numero_Comprobante_Desde
                        End If
                        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql += " AND C.NUMVENTA  <=" & Numero_Comprobante_Hasta
                        End If
                        If Todos = False Then
                            sql += " AND C.CODCLIENTE = " & Codigo_Cliente & " "
                        End If
                        '-------------------------------------------
                        cmd = New SqlClient.SqlCommand(sql, cnn2)
                        ' Both parameters are always added, even when the text does not use them;
                        ' If turns a Nothing bound into an empty string.
                        cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
                        cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
                        DR2 = cmd.ExecuteReader

                        ' The query runs on cnn2 while the outer reader is still open, and each
                        ' sale keeps the date of the last one read in fecha_comprobante.
                        While DR2.Read()
                            'GUARDO LA FECHA PARA LUEGO ASIGNARSELO AL ASIENTO 
                            fecha_comprobante = DR2("FECCOMPROBANTE")
                            'GRABO EL MOVIMIENTO
                            'Funcion Generica que actualiza la tabla de Saldos y Muestra las Cotizaciones del Asiento con la Moneda del Cliente
                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                ' The sale is linked to the current entry number with the caller's
                                ' currency and rates in the first mode, or its own currency and
                                ' rates otherwise.
                                MakeDataSet3(DR2("CODCONVENTAS"), CanAsientos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, CentroCosto, "01/01/9999")
                            Else
                                MakeDataSet3(DR2("CODCONVENTAS"), CanAsientos, DR2("CODMONEDA"), DR2("COTIZACION1"), DR2("COTIZACION2"), CentroCosto, "01/01/9999")
                            End If
                            'BUSCO EL DETALLE
                            DSR = SentLibroVenta.DsRecorrerDescripcionMIVAMC("", DR2("CODCONVENTAS"))
                            'INSERTO EL DETALLE 
                            Dim i As Decimal = 0
                            ' Each sale's VAT detail, from DsRecorrerDescripcionMIVAMC in table
                            ' "Table", is merged into DT by VAT code.
                            Dim j As Decimal = 0
                            Dim n As Decimal = 0
                            Impu = 0

                            'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                            Dim hay2 As Boolean = False
                            ' For each detail row, DT is searched for the same Codigo: a match
                            ' adds the converted Impuesto and stops the search; no match appends a
                            ' new row.
                            For i = 0 To DSR.Tables("Table").Rows.Count - 1
                                'RECORRO EL AUXILIAR EN BUSCA DE INSERTAR
                                For j = 0 To DT.Rows.Count - 1
                                    If DT.Rows(j)("Codigo") = DSR.Tables("Table").Rows(i)("codiva") Then
                                        hay2 = True
                                        'ACUMULO ESTE IVA AL AUXILIAR
                                        If generarUNO = False And agruparM = False And agruparFC = False Then
                                            'La MONEDA 1 Por definicion, ya que es multimoenda
                                            If DR2("CODMONEDA") <> Codigo_De_Moneda Then
                                                ' Converts into the caller's currency through the
                                                ' rates: Impuesto 100 with COTIZACION1 350 and
                                                ' Cotizacion1 700 gives 100 * 350 / 700 = 50,
                                                ' rounded to CanDecimal places.
                                                Impu = Math.Round(((DSR.Tables("Table").Rows(i)("Impuesto") * DR2("COTIZACION1")) / Cotizacion1), CanDecimal)
                                            Else
                                                Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                            End If
                                        Else
                                            Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                        End If
                                        ' Only Impuesto is summed; the matching row keeps the
                                        ' Importe of the first sale that created it.
                                        DT.Rows(j)("Impuesto") = DT.Rows(j)("Impuesto") + Impu
                                        Exit For
                                    Else
                                        hay2 = False
                                    End If
                                Next
                                'SI NO EXISTI EL CODIGO DE IVA, LO INSERTO
                                If hay2 = False Then
                                    'INSERTO LA CUENTA HABER EN EL AUXILIAR
                                    n = DT.Rows.Count
                                    ' The new row's index is the count taken before Add, so
                                    ' DT.Rows(n) is the row just added.
                                    Dim ROW As DataRow = DT.NewRow()
                                    DT.Rows.Add(ROW)

                                    Dim Importe As String = DSR.Tables("Table").Rows(i)("Importe")
                                    Dim Impuesto As String = DSR.Tables("Table").Rows(i)("Impuesto")
                                    Dim codiva As String = DSR.Tables("Table").Rows(i)("codiva")
                                    Dim NumIVA As String = DSR.Tables("Table").Rows(i)("NumIVA")
                                    Dim DesIVA As String = DSR.Tables("Table").Rows(i)("DesIVA")
                                    Dim CuentaDebe As String = DSR.Tables("Table").Rows(i)("CuentaDebe")
                                    Dim CuentaHaber As String = DSR.Tables("Table").Rows(i)("CuentaHaber")
                                    Impu = 0
                                    If generarUNO = False And agruparM = False And agruparFC = False Then
                                        If DR2("CODMONEDA") <> Codigo_De_Moneda Then
                                            Impu = Math.Round(((DSR.Tables("Table").Rows(i)("Impuesto") * DR2("COTIZACION1")) / Cotizacion1), CanDecimal)
                                        Else
                                            Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                        End If
                                    Else
                                        Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                    End If
                                    DT.Rows(n)("Importe") = DSR.Tables("Table").Rows(i)("Importe")
                                    ' Impuesto holds the converted value, while Importe keeps the
                                    ' raw amount from the detail.
                                    DT.Rows(n)("Impuesto") = Impu
                                    DT.Rows(n)("Codigo") = DSR.Tables("Table").Rows(i)("codiva")
                                    DT.Rows(n)("NumIVA") = DSR.Tables("Table").Rows(i)("NumIVA")
                                    DT.Rows(n)("Descripcion") = DSR.Tables("Table").Rows(i)("DesIVA")
                                    DT.Rows(n)("CuentaDebe") = DSR.Tables("Table").Rows(i)("CuentaDebe")

                                    DT.Rows(n)("CuentaHaber") = DSR.Tables("Table").Rows(i)("CuentaHaber")
                                End If
                            Next
                        End While
                        ' Closed before the next outer row, because cnn2 can hold only one open
                        ' reader.
                        DR2.Close()
                    Else 'SI YA ESTABA CARGADO
                        contadorCC = contadorCC + 1
                        ' Opens entry 1 for the first row when no grouping flag has changed
                        ' anything, repeating the opening steps of the other branch: keys,
                        ' currency mode and sale linking.
                        If contadorCC = 1 And estacargado = False Then
                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            PlanCuenta = DR("CODPLANCUENTA")
                            CentroCosto = DR("CODCENTRO")
                            CodigoDeComprobante = DR("CODCOMPROBANTE")
                            Moneda2 = DR("CODMONEDA")
                            Cotizacion3 = DR("Cotizacion1")
                            Cotizacion4 = DR("Cotizacion2")
                            PlanCuenta = DR("CODPLANCUENTA")

                            'ALMACENO LAS COTIZACIONES Y LAS MONEDAS
                            COTI1 = DR("COTI1")
                            COTI2 = DR("COTI2")

                            ' Same numbering and currency rules as when a group opens.
                            CanAsientos = CanAsientos + 1
                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                mon_codigo(CanAsientos) = Codigo_De_Moneda
                                arCotizacion1(CanAsientos) = Cotizacion1
                                arCotizacion2(CanAsientos) = Cotizacion2
                            ElseIf generarUNO = False And agruparM = True And agruparFC = False Then
                                mon_codigo(CanAsientos) = Moneda2
                                arCotizacion1(CanAsientos) = COTI1
                                arCotizacion2(CanAsientos) = COTI2
                            Else
                                mon_codigo(CanAsientos) = Moneda2
                                arCotizacion1(CanAsientos) = Cotizacion3
                                arCotizacion2(CanAsientos) = Cotizacion4
                            End If

                            sql = "SELECT C.CODCONVENTAS, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, C.FECCOMPROBANTE " &
                              "FROM  CONVENTAS C WHERE C.CODASIENTO IS NULL " &
                              " AND C.CODIVA IS NULL " &
                              " AND C.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE)  " &
                              " AND C.ACCION = 0 AND C.ANULADO = 0"
                            'filtro
                            sql += " and C.CODEMPRESA = " & EmpCodigo & " "
                            If agruparCC = True Then
                                sql += " AND C.CODCENTRO = " & CentroCosto & " "
                            End If

                            If agruparTC = True Then
                                sql += " AND C.CODCOMPROBANTE = " & CodigoDeComprobante & " "
                            End If

                            If agruparM = True Then
                                sql += " AND C.CODMONEDA = " & Moneda2 & " "
                            End If

                            If agruparFC = True Then
                                sql += " AND C.COTIZACION1 = " & Cotizacion3.Replace(",", ".") & " AND C.COTIZACION2 = " & Cotizacion4.Replace(",", ".") & " "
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
                                sql += " AND C.NUMVENTA  between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                            End If
                            If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
                                sql += " AND C.NUMVENTA >=" & Numero_Comprobante_Desde
                            End If
                            If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
                                sql += " AND C.NUMVENTA <=" & Numero_Comprobante_Hasta
                            End If
                            If Todos = False Then
                                sql += " AND C.CODCLIENTE = " & Codigo_Cliente & " "
                            End If
                            '-------------------------------------------

                            cmd = New SqlClient.SqlCommand(sql, cnn2)
                            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
                            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
                            DR2 = cmd.ExecuteReader

                            ' Same per-sale linking and VAT merge as in the other branch.
                            While DR2.Read()
                                'GUARDO LA FECHA PARA LUEGO ASIGNARSELO AL ASIENTO 
                                fecha_comprobante = DR2("FECCOMPROBANTE")
                                'GRABO EL MOVIMIENTO
                                'Funcion Generica que actualiza la tabla de Saldos y Muestra las Cotizaciones del Asiento con la Moneda del Cliente
                                If generarUNO = False And agruparM = False And agruparFC = False Then
                                    MakeDataSet3(DR2("CODCONVENTAS"), CanAsientos, Codigo_De_Moneda, Cotizacion1, Cotizacion2, CentroCosto, "01/01/9999")
                                Else
                                    MakeDataSet3(DR2("CODCONVENTAS"), CanAsientos, DR2("CODMONEDA"), DR2("COTIZACION1"), DR2("COTIZACION2"), CentroCosto, "01/01/9999")
                                End If
                                'BUSCO EL DETALLE
                                DSR = SentLibroVenta.DsRecorrerDescripcionMIVAMC("", DR2("CODCONVENTAS"))
                                'INSERTO EL DETALLE 
                                Dim i As Decimal = 0
                                Dim j As Decimal = 0
                                Dim n As Decimal = 0

                                'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                                Dim hay2 As Boolean = False
                                For i = 0 To DSR.Tables("Table").Rows.Count - 1
                                    'RECORRO EL AUXILIAR EN BUSCA DE INSERTAR
                                    For j = 0 To DT.Rows.Count - 1
                                        If DT.Rows(j)("Codigo") = DSR.Tables("Table").Rows(i)("codiva") Then
                                            hay2 = True
                                            'ACUMULO ESTE IVA AL AUXILIAR
                                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                                'La MONEDA 1 Por definicion, ya que es multimoenda
                                                If DR2("CODMONEDA") <> Codigo_De_Moneda Then
                                                    Impu = Math.Round(((DSR.Tables("Table").Rows(i)("Impuesto") * DR2("COTIZACION1")) / Cotizacion1), CanDecimal)
                                                Else
                                                    Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                                End If
                                            Else
                                                Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                            End If
                                            DT.Rows(j)("Impuesto") = DT.Rows(j)("Impuesto") + Impu
                                            Exit For
                                        Else
                                            hay2 = False
                                        End If
                                    Next
                                    'SI NO EXISTI EL CODIGO DE IVA, LO INSERTO
                                    If hay2 = False Then
                                        'INSERTO LA CUENTA HABER EN EL AUXILIAR
                                        n = DT.Rows.Count
                                        Dim ROW As DataRow = DT.NewRow()
                                        DT.Rows.Add(ROW)

                                        Dim Importe As String = DSR.Tables("Table").Rows(i)("Importe")
                                        Dim Impuesto As String = DSR.Tables("Table").Rows(i)("Impuesto")
                                        Dim codiva As String = DSR.Tables("Table").Rows(i)("codiva")
                                        Dim NumIVA As String = DSR.Tables("Table").Rows(i)("NumIVA")
                                        Dim DesIVA As String = DSR.Tables("Table").Rows(i)("DesIVA")
                                        Dim CuentaDebe As String = DSR.Tables("Table").Rows(i)("CuentaDebe")
                                        Dim CuentaHaber As String = DSR.Tables("Table").Rows(i)("CuentaHaber")

                                        Impu = 0
                                        If generarUNO = False And agruparM = False And agruparFC = False Then
                                            If DR2("CODMONEDA") <> Codigo_De_Moneda Then
                                                Impu = Math.Round(((DSR.Tables("Table").Rows(i)("Impuesto") * DR2("COTIZACION1")) / Cotizacion1), CanDecimal)
                                            Else
                                                Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                            End If
                                        Else
                                            Impu = DSR.Tables("Table").Rows(i)("Impuesto")
                                        End If
                                        DT.Rows(n)("Importe") = DSR.Tables("Table").Rows(i)("Importe")
                                        DT.Rows(n)("Impuesto") = Impu
                                        DT.Rows(n)("Codigo") = DSR.Tables("Table").Rows(i)("codiva")
                                        DT.Rows(n)("NumIVA") = DSR.Tables("Table").Rows(i)("NumIVA")
                                        DT.Rows(n)("Descripcion") = DSR.Tables("Table").Rows(i)("DesIVA")
                                        DT.Rows(n)("CuentaDebe") = DSR.Tables("Table").Rows(i)("CuentaDebe")

                                        DT.Rows(n)("CuentaHaber") = DSR.Tables("Table").Rows(i)("CuentaHaber")
                                    End If
                                Next
                            End While
                            DR2.Close()
                        End If

                        'ES EL PRIMER DETALLE DEL ASIENTO, EL DE LA CUENTA CLIENTE 
                        If PlanCuenta <> DR("CODPLANCUENTA") And ImporteTotal <> 0 Then
                            'MOVIMIENTO DE LA CUENTA CLIENTE
                            'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                            MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", "0", ImporteTotal, Comentario, PlanCuenta, 0, 1)
                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            PlanCuenta = DR("CODPLANCUENTA")
                            ' A change of CODPLANCUENTA inside one entry first writes the pending
                            ' sum as its own credit line, so an entry gets one customer line per
                            ' run of the same account. That line uses Comentario, which still
                            ' holds the previous row's comment.
                            ImporteTotal = 0
                        End If
                    End If

                    ' Set after the flush above, so Comentario always lags one row behind.
                    Comentario = Comentario_Asiento

                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        If Codigo_De_Moneda <> DR("CODMONEDA") Then
                            ' Converts the row's amounts in the first mode when its currency
                            ' differs, e.g. exempt 1000 with COTIZACION1 5 and Cotizacion1 2 gives
                            ' 2500.
                            IMPORTEEXENTA = Math.Round(((DR("IMPORTEEXENTA") * DR("COTIZACION1")) / Cotizacion1), CanDecimal)
                            IMPORTEGRABADA = Math.Round(((DR("IMPORTEGRABADA") * DR("COTIZACION1")) / Cotizacion1), CanDecimal)
                        Else
                            IMPORTEEXENTA = DR("IMPORTEEXENTA")
                            IMPORTEGRABADA = DR("IMPORTEGRABADA")
                        End If
                    Else
                        IMPORTEEXENTA = DR("IMPORTEEXENTA")
                        IMPORTEGRABADA = DR("IMPORTEGRABADA")
                    End If
                    ' Summed without conversion; it only decides whether an entry's VAT lines are
                    ' written.
                    ImporteIVATotal = ImporteIVATotal + DR("IMPORTEIVA")

                    ' The customer credit line is exempt plus taxed, without VAT, which goes on
                    ' its own lines.
                    ImporteTotal = ImporteTotal + IMPORTEEXENTA + IMPORTEGRABADA

                    ' The current entry's currency and rates are rewritten for every row, so in
                    ' the last mode the entry keeps the values of its last row.
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        mon_codigo(CanAsientos) = Codigo_De_Moneda
                        arCotizacion1(CanAsientos) = Cotizacion1
                        arCotizacion2(CanAsientos) = Cotizacion2
                    ElseIf generarUNO = False And agruparM = True And agruparFC = False Then
                        mon_codigo(CanAsientos) = Moneda2
                        arCotizacion1(CanAsientos) = COTI1
                        arCotizacion2(CanAsientos) = COTI2
                    Else
                        Dim Moneda5 As String = DR("CODMONEDA")
                        Dim Cotizacion5 As String = DR("COTIZACION1")
                        Dim Cotizacion6 As String = DR("COTIZACION2")


                        mon_codigo(CanAsientos) = DR("CODMONEDA")
                        arCotizacion1(CanAsientos) = DR("COTIZACION1")
                        arCotizacion2(CanAsientos) = DR("COTIZACION2")

                    End If
                End While
                'INSERTO EL DETALLE   '
                'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", "0", ImporteTotal, Comentario_Asiento, PlanCuenta, 0, 1)

                'BUSCO EL IVA EN EL DT
                If ImporteIVATotal <> 0 Then
                    ' After the loop the last entry gets its pending credit line and its VAT
                    ' lines. The credit line is written even when no row was read, with entry
                    ' number 0 and a zero amount.
                    For i2 As Decimal = 0 To DT.Rows.Count - 1
                        'INSERTO EL DETALLE
                        MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", "0", DT.Rows(i2)("Impuesto"), Comentario_Asiento, DT.Rows(i2)("CuentaDebe"), 0, 1)
                    Next
                End If


                '==========================================================================================
                '===============================         DATOS         ====================================================
                '==========================================================================================
                contadorCC = 0
                ' Counters, held keys and CanAsientos are reset so the debit pass numbers entries
                ' from 1, like the credit pass.
                estacargado = False
                DRLibro.Close()
                cnn.Close()
                ' Debit-pass reader with the same filters; entry k here is joined to entry k of
                ' the credit pass only if both readers give the same groups in the same order.
                DRLibro = LeerLibroVentasDebeMIvaMCuenta(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Cliente, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)
                ' The held keys restart as "0", so the first row opens an entry under every active
                ' flag unless its key is 0.
                CentroCosto = 0
                CodigoDeComprobante = 0
                Moneda2 = 0
                Cotizacion3 = 0
                Cotizacion4 = 0
                PlanCuenta = 0
                CodigoDeVenta = 0
                IMPORTEEXENTA = 0
                IMPORTEGRABADA = 0
                CanAsientos = 0

                ' Applies the same grouping as the credit pass but writes only debit customer
                ' lines: no VAT lines and no sale linking.
                While DRLibro.Read()
                    If generarUNO Then
                        Comentario_Asiento = DR("COMENTARIO")
                    End If
                    ' Same group-change test as in the credit pass.
                    If (CentroCosto <> DR("CODCENTRO") And agruparCC) Or (CodigoDeComprobante <> DR("CODCOMPROBANTE") And agruparTC) Or (Moneda2 <> DR("CODMONEDA") And agruparM) Or (Cotizacion3 <> DR("Cotizacion1") And agruparFC) Or (Cotizacion4 <> DR("Cotizacion2") And agruparFC) Then
                        estacargado = True
                        If ImporteTotalDebe <> 0 Then
                            ' The closing entry's pending debit sum, with the amount in the fourth
                            ' position and "0" in the fifth.
                            MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", ImporteTotalDebe, "0", Comentario_Asiento, PlanCuenta, 0, 1)
                            ImporteTotalDebe = 0

                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            PlanCuenta = DR("CODPLANCUENTA")
                            CodigoDeVenta = DR("CODCONVENTAS")
                            ImporteIVA = 0
                        End If
                        CentroCosto = DR("CODCENTRO")
                        CodigoDeComprobante = DR("CODCOMPROBANTE")
                        Moneda2 = DR("CODMONEDA")
                        Cotizacion3 = DR("Cotizacion1")
                        Cotizacion4 = DR("Cotizacion2")

                        'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                        PlanCuenta = DR("CODPLANCUENTA")
                        CodigoDeVenta = DR("CODCONVENTAS")
                        ' Raised after the flush, so the flushed line belongs to the previous
                        ' entry.
                        CanAsientos = CanAsientos + 1
                    Else
                        contadorCC = contadorCC + 1
                        ' With no grouping flag, the first row opens entry 1 and every later row
                        ' joins it.
                        If contadorCC = 1 And estacargado = False Then
                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            'AGREGUE ESTE IF PARA EL CONTADOR DE DETALLE
                            CentroCosto = DR("CODCENTRO")
                            CodigoDeComprobante = DR("CODCOMPROBANTE")
                            Moneda2 = DR("CODMONEDA")
                            Cotizacion3 = DR("Cotizacion1")
                            Cotizacion4 = DR("Cotizacion2")

                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            PlanCuenta = DR("CODPLANCUENTA")
                            CodigoDeVenta = DR("CODCONVENTAS")

                            ImporteIVA = DR("IMPORTEIVA")
                            CanAsientos = CanAsientos + 1
                        End If

                        ' A plan account change inside the entry writes the pending sum as a
                        ' separate debit line.
                        If PlanCuenta <> DR("CODPLANCUENTA") And ImporteTotalDebe <> 0 Then
                            'MOVIMIENTO DE LA CUENTA CLIENTE
                            'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                            MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", ImporteTotalDebe, "0", Comentario, PlanCuenta, 0, 1)
                            'TOMO  EL PRIMER DETALLE 'Cuenta de Cliente'
                            PlanCuenta = DR("CODPLANCUENTA")
                            ImporteTotalDebe = 0
                            ImporteIVA = 0
                        End If

                        If CodigoDeVenta <> DR("CODCONVENTAS") And ImporteTotalDebe <> 0 Then
                            CodigoDeVenta = DR("CODCONVENTAS")
                            ImporteIVA = DR("IMPORTEIVA")
                        End If
                    End If
                    'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                    Comentario = Comentario_Asiento

                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        If Codigo_De_Moneda <> DR("CODMONEDA") Then
                            ' Same conversion as in the credit pass, e.g. 1000 * 5 / 2 = 2500 when
                            ' the row's currency differs from the caller's.
                            IMPORTEEXENTA = Math.Round(((DR("IMPORTEEXENTA") * DR("COTIZACION1")) / Cotizacion1), CanDecimal)
                            IMPORTEGRABADA = Math.Round(((DR("IMPORTEGRABADA") * DR("COTIZACION1")) / Cotizacion1), CanDecimal)
                            ImporteIVA = Math.Round(((DR("IMPORTEIVA") * DR("COTIZACION1")) / Cotizacion1), CanDecimal)

                        Else
                            IMPORTEEXENTA = DR("IMPORTEEXENTA")
                            IMPORTEGRABADA = DR("IMPORTEGRABADA")
                            ImporteIVA = DR("IMPORTEIVA")
                        End If
                    Else
                        IMPORTEEXENTA = DR("IMPORTEEXENTA")
                        IMPORTEGRABADA = DR("IMPORTEGRABADA")
                        ImporteIVA = DR("IMPORTEIVA")
                    End If
                    ' The debit amount matches the credit customer line: exempt plus taxed,
                    ' without VAT.
                    ImporteTotalDebe = ImporteTotalDebe + IMPORTEEXENTA + IMPORTEGRABADA

                End While

                'DESCRIPCION DEL DETALLE POR VENTA I.V.A.)
                MakeDataSet(CanAsientos, "1010101001", "DALNOLIX & ASOCIADOS", ImporteTotalDebe, "0", Comentario_Asiento, PlanCuenta, 0, 1)

                ' The last entry's pending debit line is written just before this.
                DRLibro.Close()
            Catch ex As Exception
                ' An error while building lines is shown and passed on, so no entry is saved.
                MsgBox(ex.Message)
                ' The rethrow is caught by the outer Catch, which rolls back and returns the still
                ' empty array.
                Throw
            End Try

            Contador = 1
            ' AVISO QUE NO HAY ASIENTOS A GENERAR
            If CanAsientos = 0 Then
                ' With no entries the save loop does not run, and the caller sees -1 in slot 1.
                arAsientos(Contador) = -1
            End If

            ' With generarUNO every entry is dated with the last sale read in the credit pass.
            If generarUNO = True Then
                Fecha_Asiento = fecha_comprobante
            End If
            ' Codes of the entries saved so far, by entry number.
            Dim Guardados(CanAsientos) As Long
            ' Entries are saved one by one in number order; Guardados, sized CanAsientos + 1,
            ' keeps each saved code so the ones before a failure can be undone.
            While Contador <= CanAsientos
                Dim CodigoDeAsiento As Long
                Dim CotizacionAsiento1 As String
                Dim CotizacionAsiento2 As String

                ' Disposal errors are ignored before the table is rebuilt for this entry.
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try

                detAsiento2 = New DataTable
                MakeTable2()


                ' Called with the entry number before the save, and detAsiento2 is then passed to
                ' GrabarAsiento.
                CrearDataTable(Contador, False, 0, 0, 0, 0, 0)

                ' The new code goes to GrabarAsiento, whose first returned element is taken as the
                ' saved code, 0 meaning failure. The Select needs at least one detAsiento3 row for
                ' this entry, or the outer Catch takes over.
                CodigoDeAsiento = sentAsientos.NuevoAsiento(EmpCodigo)

                CotizacionAsiento1 = arCotizacion1(Contador)
                CotizacionAsiento2 = arCotizacion2(Contador)

                CotizacionAsiento1.Replace(".", "")
                CotizacionAsiento1.Replace(",", ".")

                CotizacionAsiento2.Replace(".", "")
                CotizacionAsiento2.Replace(",", ".")

                ' detAsiento3 holds one row per voucher, so the entry's centre comes from the first
                ' voucher linked to entry Contador.
                CodAsiento = sentAsientos.GrabarAsiento(mon_codigo(Contador), UsuCodigo, detAsiento3.Select("Actual = " & Contador)(0)("Centro"), SucCodigo, CodigoDeAsiento, EmpCodigo, Fecha_Asiento, CotizacionAsiento1, CotizacionAsiento2, 0, 1, 0, detAsiento2)(0)
                '---------------------------------------------------
                If CodAsiento = 0 Then 'si no se genero el registro OC
                    ' GrabarAsiento and UpdateBoletas commit on their own connections, so the
                    ' rollback cannot undo the entries saved before this one: they are reverted as
                    ' the reversal does (sales unlinked, entry deleted) and not returned.
                    For k As Long = 1 To Contador - 1
                        ' Undoes the earlier entries in order, from 1 up to the failed one's
                        ' predecessor; when entry 1 fails nothing is undone.
                        UpdateVentas(k, "NULL", 0)
                        sentAsientos.EliminarAsiento(Guardados(k), UsuCodigo, EmpCodigo, 3)
                        ' Cleared slots tell the caller those entries no longer exist.
                        arAsientos(k) = Nothing
                    Next
                    trans.Rollback("GenerarAsientosLibroVentas")
                    Return arAsientos  'yyy salgo
                End If
                '--------ACTUALIZO LA NUMERACION EN EL COMPROBANTE DE ORIGEN----------
                UpdateBoletas(Contador, CodAsiento, 0, 0)
                ' Stored only after UpdateBoletas has linked the entry's sales, so a later failure
                ' reverts both.
                Guardados(Contador) = CodAsiento
                '-----------------------------------------------------------

                arAsientos(Contador) = Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodAsiento, EmpCodigo)
                ' Slot Contador now holds the NUMASIENTO looked up for the saved code.
                Contador = Contador + 1
            End While
            ' Committed only after every entry was saved.
            trans.Commit()
            Return arAsientos

        Catch ex As Exception
            Try
                ' A failing rollback is handled below; the array is returned in every case that
                ' reaches here.
                trans.Rollback("GenerarAsientosLibroVentas")
            Catch ex1 As SqlClient.SqlException
                ' Only SqlException is caught; any other exception from Rollback leaves the
                ' method.
                If trans.Connection IsNot Nothing Then
                    Return arAsientos
                End If
            End Try
            Return arAsientos  'solo debe pasar en la primera transaccion fallida.
        Finally
            ' Runs on every exit, including the early return after a failed save.
            cnn.Close()
            cnn2.Close()
            cnn3.Close()
            cnnTrn.Close()
        End Try
    End Function


End Class
