' Builds purchase-book accounting entries in two passes, saves them and returns the entry numbers
' created. A debit pass reads the book's debit rows and starts a new entry whenever an enabled
' grouping key changes. It totals exempt plus taxed amounts per purchase account into debit lines,
' and merges each linked voucher's IVA breakdown by IVA code into per-entry tax debit lines. A
' credit pass recounts the same entries from the credit rows and adds the credit lines per
' account. Each entry is then saved with its own currency and rates, its vouchers are linked to
' it, and a failed save undoes the entries already saved in the run.
Imports System.Data.SqlClient

Partial Public Class Generar
    Public Function GenerarAsientosLibroComprasMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, _
                                                     ByVal SucCodigo As Long, ByVal Fecha_Comprobante_Desde As String, _
                                                     ByVal Fecha_Comprobante_Hasta As String, _
                                                     ByVal Numero_Comprobante_Desde As Long, _
                                                     ByVal Numero_Comprobante_Hasta As Long, _
                                                     ByVal Codigo_Proveedor As Long, ByVal Fecha_Asiento As String, _
                                                     ByVal Comentario_Asiento As String, _
                                                     ByVal Codigo_Centro_De_Costos As Long, _
                                                     ByVal Codigo_De_Moneda As Long, _
                                                     ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, _
                                                     ByVal Todos As Boolean, _
                                                     ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, _
                                                     ByVal agruparM As Boolean, _
                                                     ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, _
                                                     ByVal Codigo_De_Comprobante As Long, _
                                                     ByVal CanDecimal As Int32) As String()
        ' Comen1 counts book rows that did not start a new entry, and Seguimos becomes True once
        ' any row has started one. Together they let the first row open entry 1 when no grouping
        ' flag is on and the break test can never be true.
        Dim Comen1 As Integer = 0
        Dim Seguimos As Boolean = False

        ' Result array: slot k gets the number of saved entry k, slot 0 is never written, and slot
        ' 1 is set to "-1" when no entry was built.
        Dim MatrizFinal(999999) As String
        Dim Asiento As Long
        ' Currency code and the two rates for each entry, indexed by entry number from 1. Each
        ' debit row rewrites its entry's slots, so the values left by the last row of an entry are
        ' the ones used when it is saved.
        Dim CodMonedaMatriz(999) As String
        Dim CotizacionUSMatriz(999) As String
        Dim CotizacionRSMatriz(999) As String

        Dim sFechaComprobante As String = ""

        ' Three connections are opened. The transaction lives on cnn, and the voucher queries run
        ' on cnn2 while the book reader is still being read.
        cnn = New SqlConnection
        Dim clsD As New BD.ABD
        cnn = clsD.Abrir

        cnn2 = New SqlConnection
        clsD = New BD.ABD
        cnn2 = clsD.Abrir

        cnn3 = New SqlConnection
        clsD = New BD.ABD
        cnn3 = clsD.Abrir

        Dim cmd As SqlCommand
        cmd = cnn.CreateCommand

        Dim tran As SqlClient.SqlTransaction
        ' The transaction name given here is the one passed to Rollback on every failure path
        ' below.
        tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted, _
                                    "GenerarAsientosLibroCompras")

        cmd.Connection = cnn
        cmd.Transaction = tran

        Dim AsientoUno As Long
        Dim drLibro, dr2 As SqlDataReader

        Try
            Try
                MakeTable()

                ' Debit rows of the purchase book, filtered by the same ranges, supplier and
                ' grouping flags. Any change of a key starts a new entry, so rows of one group
                ' must arrive together to end up in a single entry.
                drLibro = LeerLibroComprasDebeMIvaMCuenta(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)

                Dim dt As DataTable
                Dim vT, vS, vH, Importe As Decimal
                Dim Importacionexenta, ImportaciongrabadaN, IvaD As Decimal

                Dim CCAnteriorDebe As String
                Dim TCAnteriorDebe As String
                Dim MAnteriorDebe As String
                Dim FCAnteriorDebe As String
                Dim FC2AnteriorDebe As String
                Dim CTAnteriorDebe As String
                Dim TAAnteriorDebe As String
                Dim CotizacionUSCD, CotizacionRSCD As String

                Dim Concepto As String
                Dim Comentario As String = Comentario_Asiento
                Dim ds As DataSet
                Try

                    dt = New DataTable

                    ' For the entry being built, dt holds one row per IVA code with the summed tax
                    ' and its accounts. Its columns Codigo, Impuesto, Importe, NumIVA,
                    ' Descripcion, CuentaDebe and CuentaHaber are filled below.
                    dt = sentFuncion.MakeTableMIVA(dt)


                    ds = New DataSet
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try


                ' A fresh detAsiento3 is created for each run before MakeTable3 prepares it, so
                ' voucher links from an earlier call are not reused.
                detAsiento3 = New DataTable
                MakeTable3()

                ' CanAsientos is the number of the entry currently being built, and every line and
                ' voucher link is tagged with it.
                CanAsientos = 0

                ' Each book row adds its amounts to the entry it falls in. A row that changes a
                ' group key first closes the previous entry.
                Do While drLibro.Read
                    'Controlo que cada Nuevo asiento cuente con su comentario
                    If generarUNO Then
                        ' With generarUNO, each entry takes its comment from the book row instead
                        ' of the caller's comment.
                        Comentario_Asiento = dr("COMENTARIO")
                    End If

                    ' And binds tighter than Or, so each key comparison counts only when its flag
                    ' is on; both rates are checked under agruparFC. With agruparCC alone, centres
                    ' 4, 4, 7 give entries 1, 1, 2. With no flag on, this test is never true and
                    ' every row falls to the Else branch.
                    If CCAnteriorDebe <> dr("CODCENTRO") And agruparCC Or _
                        TCAnteriorDebe <> dr("CODCOMPROBANTE") And agruparTC Or _
                         MAnteriorDebe <> dr("CODMONEDA") And agruparM Or _
                          FCAnteriorDebe <> dr("Cotizacion1") And agruparFC Or _
                           FC2AnteriorDebe <> dr("Cotizacion2") And agruparFC Then
                        Seguimos = True
                        ' The previous entry's totals are flushed before CanAsientos is
                        ' incremented, so they land on that entry. vS is the exempt plus taxed sum
                        ' for the current purchase account.
                        If vS <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", CStr(vS), "0", Comentario_Asiento, CTAnteriorDebe, 1)
                            CTAnteriorDebe = dr("CODPLANCUENTA")
                            vS = 0
                        End If
                        ' vT is only a non-zero test. The tax lines posted use the per-code totals
                        ' in dt, one debit line per IVA code to that code's CuentaDebe.
                        If vT <> 0 Then
                            Dim M As Decimal
                            M = dt.Rows.Count - 1
                            Dim Fila As Decimal
                            Fila = 0
                            While Fila <= M
                                MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", dt.Rows(CInt(Fila))("Impuesto"), "0", Comentario_Asiento, dt.Rows(CInt(Fila))("CuentaDebe"), 1)
                                Fila = Fila + 1
                            End While
                            vT = 0
                            ' A new dt is made so the next entry's IVA totals start empty.
                            dt = New DataTable
                            dt = sentFuncion.MakeTableMIVA(dt)
                        End If

                        ' The keys of the row that broke the group become the reference for the
                        ' rows that follow.
                        CCAnteriorDebe = dr("CODCENTRO")
                        TCAnteriorDebe = dr("CODCOMPROBANTE")
                        MAnteriorDebe = dr("CODMONEDA")
                        FCAnteriorDebe = dr("Cotizacion1")
                        FC2AnteriorDebe = dr("Cotizacion2")

                        CTAnteriorDebe = dr("CODPLANCUENTA")

                        ' COTI1 and COTI2 supply the rates used when grouping by currency without
                        ' grouping by rate.
                        CotizacionUSCD = dr("COTI1")
                        CotizacionRSCD = dr("COTI2")

                        CanAsientos = CanAsientos + 1


                        'configuracion multimoneda
                        If generarUNO = False And agruparM = False And agruparFC = False Then
                            CodMonedaMatriz(CanAsientos) = CStr(Codigo_De_Moneda)
                            CotizacionUSMatriz(CanAsientos) = CStr(Cotizacion1)
                            CotizacionRSMatriz(CanAsientos) = CStr(Cotizacion2)
                        ElseIf generarUNO = False And agruparM = True And agruparFC = False Then
                            CodMonedaMatriz(CanAsientos) = MAnteriorDebe
                            CotizacionUSMatriz(CanAsientos) = CotizacionUSCD
                            CotizacionRSMatriz(CanAsientos) = CotizacionRSCD

                        Else
                            CodMonedaMatriz(CanAsientos) = MAnteriorDebe
                            CotizacionUSMatriz(CanAsientos) = FCAnteriorDebe
                            CotizacionRSMatriz(CanAsientos) = FC2AnteriorDebe

                        End If

                        ' Collects the vouchers of this entry. They must have no linked entry
                        ' (CODASIENTO null), CODIVA null, ACCION = 0 and detail rows, and must
                        ' match the company and the keys of the enabled groupings.
                        sql = "SELECT C.CODCONCOMPRA, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, C.FECCOMPROBANTE " & _
                                    "FROM CONCOMPRAS C WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) AND C.ACCION = 0"
                        sql = sql & " and C.CODEMPRESA = " & EmpCodigo & " "
                        If agruparCC Then
                            sql = sql & " AND C.CODCENTRO = " & CCAnteriorDebe & " "
                        End If
                        If agruparTC Then
                            sql = sql & " AND C.CODCOMPROBANTE = " & TCAnteriorDebe & " "
                        End If
                        If agruparM Then
                            sql = sql & " AND C.CODMONEDA = " & MAnteriorDebe & " "
                        End If
                        If agruparFC Then
                            ' The rate keys are text and may carry a comma as decimal separator.
                            ' The comma is turned into a dot so the value reads as a SQL numeric
                            ' literal.
                            sql = sql & " AND C.COTIZACION1 = " & FCAnteriorDebe.Replace(",", ".") & " AND C.COTIZACION2 = " & FC2AnteriorDebe.Replace(",", ".") & " "
                        End If
                        ' Stored dates are read with SQL Server style 103 (dd/mm/yyyy). An empty
                        ' bound leaves that side open, and the bounds travel as parameters cast to
                        ' DATETIME.
                        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
                        ElseIf Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
                            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
                        ElseIf Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
                            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
                        End If


                        ' A voucher-number bound of 0 means no bound on that side. With both at 0,
                        ' no number filter is added.
                        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql = sql & " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & vbNullString
                        ElseIf Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
                            sql = sql & " AND C.NUMCOMPRA >=" & Numero_Comprobante_Desde
                        ElseIf Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
                            sql = sql & " AND C.NUMCOMPRA <=" & Numero_Comprobante_Hasta
                        End If


                        If Todos = False Then
                            sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
                        End If

                        ' Only the date parameters that the text uses are added, matching the
                        ' three date branches above.
                        cmd = New SqlCommand(sql, cnn2)
                        If Fecha_Comprobante_Desde <> "" Then cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                        If Fecha_Comprobante_Hasta <> "" Then cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
                        ' CommandTimeout is measured in seconds.
                        cmd.CommandTimeout = 300000
                        dr2 = cmd.ExecuteReader

                        Do While dr2.Read

                            ' The date of the last voucher read is kept. With generarUNO, it
                            ' becomes the entry date at save time.
                            sFechaComprobante = dr2("FECCOMPROBANTE")
                            'paso a generar el detalle del asiento
                            'config mm
                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                ' MakeDataSet3 records the voucher against entry CanAsientos with
                                ' the centre key. In the convert mode it is tagged with the
                                ' caller's currency and rates, otherwise with the voucher's own.
                                MakeDataSet3(dr2("CODCONCOMPRA"), CanAsientos, _
                                             Codigo_De_Moneda, _
                                             Cotizacion1, _
                                             Cotizacion2, CCAnteriorDebe)
                            Else
                                MakeDataSet3(dr2("CODCONCOMPRA"), CanAsientos, _
                                             dr2("CODMONEDA"), _
                                             dr2("COTIZACION1"), _
                                               dr2("COTIZACION2"), CCAnteriorDebe)
                            End If
                            ' The voucher's IVA breakdown comes back in ds.Tables("Table"), one
                            ' row per IVA item with codiva, Impuesto and the debit and credit
                            ' accounts.
                            ds = SentLibroCompra.DsRecorrerDescripcionMIVA(dr2("CODCONCOMPRA"), "")

                            Dim J As Decimal
                            Dim I As Decimal
                            Dim DtTotal, DtIndex As Decimal
                            I = 0
                            Importe = 0
                            DtIndex = 0
                            Dim ExisteIva As Boolean = False

                            ' Each IVA item is merged into dt by code. A linear search adds its
                            ' tax to a row with the same code, and a new row is appended only when
                            ' none matches. Two vouchers with code 5 and taxes 21 and 10.5 give
                            ' one row of 31.5.
                            J = ds.Tables("Table").Rows.Count - 1
                            I = 0
                            While I <= J
                                DtTotal = dt.Rows.Count - 1
                                DtIndex = 0
                                While DtIndex <= DtTotal
                                    If dt.Rows(CInt(DtIndex))("Codigo") = ds.Tables("Table").Rows(CInt(I))("codiva") Then
                                        ExisteIva = True
                                        'config mm
                                        If generarUNO = False And agruparM = False And agruparFC = False Then
                                            If dr2("CODMONEDA") <> Codigo_De_Moneda Then
                                                ' A voucher in another currency is brought to the
                                                ' caller's currency by its own rate over the
                                                ' caller's rate, rounded to CanDecimal. Tax 100 at
                                                ' voucher rate 20, with caller rate 4 and 2
                                                ' decimals, gives Round(100*20/4, 2) = 500.00.
                                                Importe = Math.Round((ds.Tables("Table").Rows(CInt(I))("Impuesto") * dr2("COTIZACION1")) / Cotizacion1, CanDecimal)

                                            Else
                                                Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                            End If
                                        Else
                                            Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")

                                        End If
                                        dt.Rows(CInt(DtIndex))("Impuesto") = dt.Rows(CInt(DtIndex))("Impuesto") + Importe
                                        ' Exit While leaves only the inner search, once the code
                                        ' is found.
                                        Exit While
                                    Else
                                        ' ExisteIva is cleared on each mismatch, so after a full
                                        ' scan with no match it is False and the item is appended
                                        ' below.
                                        ExisteIva = False
                                        DtIndex = DtIndex + 1
                                    End If
                                End While

                                If ExisteIva = False Then
                                    Dim rowActual As Decimal
                                    ' The row count before Add is the index the new row will take.
                                    rowActual = dt.Rows.Count
                                    Dim row As DataRow
                                    row = dt.NewRow()
                                    dt.Rows.Add(row)
                                    Dim s1 As String = ds.Tables("Table").Rows(CInt(I))("Importe")
                                    Dim s2 As String = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                    Dim s3 As String = ds.Tables("Table").Rows(CInt(I))("codiva")
                                    Dim s4 As String = ds.Tables("Table").Rows(CInt(I))("NumIVA")
                                    Dim s5 As String = ds.Tables("Table").Rows(CInt(I))("DesIVA")
                                    Dim s6 As String = ds.Tables("Table").Rows(CInt(I))("CuentaDebe")
                                    Dim s7 As String = ds.Tables("Table").Rows(CInt(I))("CuentaHaber")
                                    Importe = 0
                                    'config mm
                                    If generarUNO = False And agruparM = False And agruparFC = False Then
                                        If dr2("CODMONEDA") <> Codigo_De_Moneda Then
                                            Importe = Math.Round((ds.Tables("Table").Rows(CInt(I))("Impuesto") * dr2("COTIZACION1")) / Cotizacion1, CanDecimal)
                                        Else
                                            Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                        End If
                                    Else
                                        Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                    End If
                                    dt.Rows(CInt(rowActual))("Importe") = ds.Tables("Table").Rows(CInt(I))("Importe")
                                    dt.Rows(CInt(rowActual))("Impuesto") = Importe
                                    dt.Rows(CInt(rowActual))("Codigo") = ds.Tables("Table").Rows(CInt(I))("codiva")
                                    dt.Rows(CInt(rowActual))("NumIVA") = ds.Tables("Table").Rows(CInt(I))("NumIVA")
                                    dt.Rows(CInt(rowActual))("Descripcion") = ds.Tables("Table").Rows(CInt(I))("DesIVA")
                                    dt.Rows(CInt(rowActual))("CuentaDebe") = ds.Tables("Table").Rows(CInt(I))("CuentaDebe")
                                    dt.Rows(CInt(rowActual))("CuentaHaber") = ds.Tables("Table").Rows(CInt(I))("CuentaHaber")
                                End If
                                I = I + 1
                            End While


                        Loop
                        ' The reader must be closed before the next entry opens another one on
                        ' cnn2. A SqlConnection without multiple active result sets allows only
                        ' one open reader.
                        dr2.Close()
                    Else
                        Comen1 = Comen1 + 1
                        ' Only the very first non-breaking row, and only when no break has opened
                        ' an entry yet, sets the keys, opens entry 1 and gathers its vouchers as
                        ' the break branch does. Later rows of the same entry skip this.
                        If Comen1 = 1 And Seguimos = False Then
                            CTAnteriorDebe = dr("CODPLANCUENTA")
                            CCAnteriorDebe = dr("CODCENTRO")
                            TCAnteriorDebe = dr("CODCOMPROBANTE")
                            MAnteriorDebe = dr("CODMONEDA")
                            FCAnteriorDebe = dr("Cotizacion1")
                            FC2AnteriorDebe = dr("Cotizacion2")

                            CTAnteriorDebe = dr("CODPLANCUENTA")

                            CotizacionUSCD = dr("COTI1")
                            CotizacionRSCD = dr("COTI2")

                            CanAsientos = CanAsientos + 1


                            'configuracion multimoneda
                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                CodMonedaMatriz(CanAsientos) = CStr(Codigo_De_Moneda)
                                CotizacionUSMatriz(CanAsientos) = CStr(Cotizacion1)
                                CotizacionRSMatriz(CanAsientos) = CStr(Cotizacion2)
                            ElseIf generarUNO = False And agruparM = True And agruparFC = False Then
                                CodMonedaMatriz(CanAsientos) = MAnteriorDebe
                                CotizacionUSMatriz(CanAsientos) = CotizacionUSCD
                                CotizacionRSMatriz(CanAsientos) = CotizacionRSCD

                            Else
                                CodMonedaMatriz(CanAsientos) = MAnteriorDebe
                                CotizacionUSMatriz(CanAsientos) = FCAnteriorDebe
                                CotizacionRSMatriz(CanAsientos) = FC2AnteriorDebe

                            End If

                            ' Same voucher collection as in the break branch, built from the keys
                            ' just set.
                            sql = "SELECT C.CODCONCOMPRA, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, C.FECCOMPROBANTE " & _
                                        "FROM CONCOMPRAS C WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) AND C.ACCION = 0"
                            sql = sql & " and C.CODEMPRESA = " & EmpCodigo & " "
                            If agruparCC Then
                                sql = sql & " AND C.CODCENTRO = " & CCAnteriorDebe & " "
                            End If
                            If agruparTC Then
                                sql = sql & " AND C.CODCOMPROBANTE = " & TCAnteriorDebe & " "
                            End If
                            If agruparM Then
                                sql = sql & " AND C.CODMONEDA = " & MAnteriorDebe & " "
                            End If
                            If agruparFC Then
                                sql = sql & " AND C.COTIZACION1 = " & FCAnteriorDebe.Replace(",", ".") & " AND C.COTIZACION2 = " & FC2AnteriorDebe.Replace(",", ".") & " "
                            End If
                            If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
                            ElseIf Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then
                                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
                            ElseIf Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then
                                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
                            End If


                            If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
                                sql = sql & " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & vbNullString
                            ElseIf Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then
                                sql = sql & " AND C.NUMCOMPRA >=" & Numero_Comprobante_Desde
                            ElseIf Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then
                                sql = sql & " AND C.NUMCOMPRA <=" & Numero_Comprobante_Hasta
                            End If


                            If Todos = False Then
                                sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
                            End If

                            cmd = New SqlCommand(sql, cnn2)
                            If Fecha_Comprobante_Desde <> "" Then cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                            If Fecha_Comprobante_Hasta <> "" Then cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
                            ' This reader runs with SqlCommand's default timeout.
                            dr2 = cmd.ExecuteReader

                            Do While dr2.Read

                                sFechaComprobante = dr2("FECCOMPROBANTE")
                                'paso a generar el detalle del asiento
                                'config mm
                                If generarUNO = False And agruparM = False And agruparFC = False Then
                                    MakeDataSet3(dr2("CODCONCOMPRA"), CanAsientos, _
                                                 Codigo_De_Moneda, _
                                                 Cotizacion1, _
                                                 Cotizacion2, CCAnteriorDebe)
                                Else
                                    MakeDataSet3(dr2("CODCONCOMPRA"), CanAsientos, _
                                                 dr2("CODMONEDA"), _
                                                 dr2("COTIZACION1"), _
                                                   dr2("COTIZACION2"), CCAnteriorDebe)
                                End If
                                ds = SentLibroCompra.DsRecorrerDescripcionMIVA(dr2("CODCONCOMPRA"), "")

                                Dim J As Decimal
                                Dim I As Decimal
                                Dim DtTotal, DtIndex As Decimal
                                I = 0
                                Importe = 0
                                DtIndex = 0
                                Dim ExisteIva As Boolean = False

                                J = ds.Tables("Table").Rows.Count - 1
                                I = 0
                                While I <= J
                                    DtTotal = dt.Rows.Count - 1
                                    DtIndex = 0
                                    While DtIndex <= DtTotal
                                        If dt.Rows(CInt(DtIndex))("Codigo") = ds.Tables("Table").Rows(CInt(I))("codiva") Then
                                            ExisteIva = True
                                            'config mm
                                            If generarUNO = False And agruparM = False And agruparFC = False Then
                                                If dr2("CODMONEDA") <> Codigo_De_Moneda Then
                                                    Importe = Math.Round((ds.Tables("Table").Rows(CInt(I))("Impuesto") * dr2("COTIZACION1")) / Cotizacion1, CanDecimal)

                                                Else
                                                    Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                                End If
                                            Else
                                                Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")

                                            End If
                                            dt.Rows(CInt(DtIndex))("Impuesto") = dt.Rows(CInt(DtIndex))("Impuesto") + Importe
                                            Exit While
                                        Else
                                            ExisteIva = False
                                            DtIndex = DtIndex + 1
                                        End If
                                    End While

                                    If ExisteIva = False Then
                                        Dim rowActual As Decimal
                                        rowActual = dt.Rows.Count
                                        Dim row As DataRow
                                        row = dt.NewRow()
                                        dt.Rows.Add(row)
                                        Dim s1 As String = ds.Tables("Table").Rows(CInt(I))("Importe")
                                        Dim s2 As String = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                        Dim s3 As String = ds.Tables("Table").Rows(CInt(I))("codiva")
                                        Dim s4 As String = ds.Tables("Table").Rows(CInt(I))("NumIVA")
                                        Dim s5 As String = ds.Tables("Table").Rows(CInt(I))("DesIVA")
                                        Dim s6 As String = ds.Tables("Table").Rows(CInt(I))("CuentaDebe")
                                        Dim s7 As String = ds.Tables("Table").Rows(CInt(I))("CuentaHaber")
                                        Importe = 0
                                        'config mm
                                        If generarUNO = False And agruparM = False And agruparFC = False Then
                                            If dr2("CODMONEDA") <> Codigo_De_Moneda Then
                                                Importe = Math.Round((ds.Tables("Table").Rows(CInt(I))("Impuesto") * dr2("COTIZACION1")) / Cotizacion1, CanDecimal)
                                            Else
                                                Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                            End If
                                        Else
                                            Importe = ds.Tables("Table").Rows(CInt(I))("Impuesto")
                                        End If
                                        dt.Rows(CInt(rowActual))("Importe") = ds.Tables("Table").Rows(CInt(I))("Importe")
                                        dt.Rows(CInt(rowActual))("Impuesto") = Importe
                                        dt.Rows(CInt(rowActual))("Codigo") = ds.Tables("Table").Rows(CInt(I))("codiva")
                                        dt.Rows(CInt(rowActual))("NumIVA") = ds.Tables("Table").Rows(CInt(I))("NumIVA")
                                        dt.Rows(CInt(rowActual))("Descripcion") = ds.Tables("Table").Rows(CInt(I))("DesIVA")
                                        dt.Rows(CInt(rowActual))("CuentaDebe") = ds.Tables("Table").Rows(CInt(I))("CuentaDebe")
                                        dt.Rows(CInt(rowActual))("CuentaHaber") = ds.Tables("Table").Rows(CInt(I))("CuentaHaber")
                                    End If
                                    I = I + 1
                                End While


                            Loop
                            dr2.Close()
                        End If

                        ' A change of purchase account inside an entry flushes the running exempt
                        ' plus taxed total as its own debit line, so each account gets a separate
                        ' line. Concepto still holds the previous row's comment here, because it
                        ' is set after this step.
                        If CTAnteriorDebe <> dr("CODPLANCUENTA") And vS <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", CStr(vS), "0", Concepto, CTAnteriorDebe, 1)
                            CTAnteriorDebe = dr("CODPLANCUENTA")
                            vS = 0
                        End If
                    End If


                    Concepto = Comentario_Asiento

                    'cotizacion con decimales
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        ' In the convert mode, a row in another currency has its exempt and taxed
                        ' amounts converted with the same rate ratio and rounding used for its IVA
                        ' items.
                        If Codigo_De_Moneda <> dr("CODMONEDA") Then 'cotizacion con decimales
                            Importacionexenta = Math.Round((dr("IMPORTEEXENTA") * dr("COTIZACION1")) / Cotizacion1, CanDecimal)
                            ImportaciongrabadaN = Math.Round((dr("IMPORTEGRABADA") * dr("COTIZACION1")) / Cotizacion1, CanDecimal)
                        Else
                            Importacionexenta = dr("IMPORTEEXENTA")
                            ImportaciongrabadaN = dr("IMPORTEGRABADA")

                        End If
                    Else
                        Importacionexenta = dr("IMPORTEEXENTA")
                        ImportaciongrabadaN = dr("IMPORTEGRABADA")
                    End If

                    ' vT takes the raw IMPORTEIVA only to know that the entry has tax to post.
                    vT = vT + dr("IMPORTEIVA")

                    ' vS keeps running across rows with the same account until a key or account
                    ' change flushes it.
                    vS = vS + Importacionexenta + ImportaciongrabadaN

                    ' The entry's currency slots are rewritten for each row. In the last mode, the
                    ' row's own currency and rates are stored.
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        CodMonedaMatriz(CanAsientos) = CStr(Codigo_De_Moneda)
                        CotizacionUSMatriz(CanAsientos) = CStr(Cotizacion1)
                        CotizacionRSMatriz(CanAsientos) = CStr(Cotizacion2)
                    ElseIf generarUNO = False And agruparM = True And agruparFC = False Then

                        CodMonedaMatriz(CanAsientos) = MAnteriorDebe
                        CotizacionUSMatriz(CanAsientos) = CotizacionUSCD
                        CotizacionRSMatriz(CanAsientos) = CotizacionRSCD
                    Else

                        Dim CodMonedaCD As String = dr("CODMONEDA")
                        Dim CotizacionUSFila As String = dr("COTIZACION1")
                        Dim CotizacionRSFila As String = dr("COTIZACION2")

                        CodMonedaMatriz(CanAsientos) = dr("CODMONEDA")
                        CotizacionUSMatriz(CanAsientos) = dr("COTIZACION1")
                        CotizacionRSMatriz(CanAsientos) = dr("COTIZACION2")

                    End If
                Loop

                ' No break reaches the last entry, so its totals are flushed here. The base line
                ' is written even when vS is 0.
                MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", CStr(vS), "0", Comentario_Asiento, CTAnteriorDebe, 1)
                If vT <> 0 Then
                    Dim H As Decimal
                    H = 0

                    Dim HCA As Decimal
                    HCA = dt.Rows.Count - 1

                    While H <= HCA
                        MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", dt.Rows(CInt(H))("Impuesto"), "0", Comentario_Asiento, dt.Rows(CInt(H))("CuentaDebe"), 1)

                        H = H + 1
                    End While
                End If
                ' The break markers are reset so the credit pass opens its first entry the same
                ' way the debit pass did.
                Comen1 = 0
                Seguimos = False

                ' Credit rows of the same selection, with entries recounted from 1. A credit line
                ' lands on the right entry only if this reader yields the groups in the same order
                ' and number as the debit reader.
                drLibro = LeerLibroComprasHaberMIvaMCuenta(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)


                ' The keys are reset to "0" rather than left empty. If a first row's keys all read
                ' "0", the Else branch still opens entry 1, because Comen1 is back at 0.
                CCAnteriorDebe = 0
                TCAnteriorDebe = 0
                MAnteriorDebe = 0
                FCAnteriorDebe = 0
                FC2AnteriorDebe = 0
                CTAnteriorDebe = 0
                TAAnteriorDebe = 0
                Importacionexenta = 0
                ImportaciongrabadaN = 0
                ' Zeroed so credit lines are numbered from entry 1, like the debit lines.
                CanAsientos = 0

                Do While drLibro.Read
                    'Controlo que cada Nuevo asiento cuente con su comentario
                    If generarUNO Then
                        Comentario_Asiento = dr("COMENTARIO")
                    End If

                    ' Same break test as in the debit pass, so the credit rows split into entries
                    ' at the same key changes.
                    If CCAnteriorDebe <> dr("CODCENTRO") And agruparCC Or _
                        TCAnteriorDebe <> dr("CODCOMPROBANTE") And agruparTC Or _
                         MAnteriorDebe <> dr("CODMONEDA") And agruparM Or _
                          FCAnteriorDebe <> dr("Cotizacion1") And agruparFC Or _
                           FC2AnteriorDebe <> dr("Cotizacion2") And agruparFC Then
                        Seguimos = True
                        If vH <> 0 Then
                            ' Credit lines carry "0" as debit and the account total as credit. The
                            ' previous entry's total is written before CanAsientos moves on.
                            MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", "0", CStr(vH), Comentario_Asiento, CTAnteriorDebe, 1)
                            vH = 0
                            CTAnteriorDebe = dr("CODPLANCUENTA")
                            TAAnteriorDebe = dr("CODCONCOMPRA")
                            IvaD = 0
                        End If

                        CCAnteriorDebe = dr("CODCENTRO")
                        TCAnteriorDebe = dr("CODCOMPROBANTE")
                        MAnteriorDebe = dr("CODMONEDA")
                        FCAnteriorDebe = dr("Cotizacion1")
                        FC2AnteriorDebe = dr("Cotizacion2")


                        CTAnteriorDebe = dr("CODPLANCUENTA")
                        TAAnteriorDebe = dr("CODCONCOMPRA")

                        CanAsientos = CanAsientos + 1
                    Else
                        Comen1 = Comen1 + 1
                        ' The first non-breaking row opens entry 1 when no break has done so.
                        If Comen1 = 1 And Seguimos = False Then
                            CCAnteriorDebe = dr("CODCENTRO")
                            TCAnteriorDebe = dr("CODCOMPROBANTE")
                            MAnteriorDebe = dr("CODMONEDA")
                            FCAnteriorDebe = dr("Cotizacion1")
                            FC2AnteriorDebe = dr("Cotizacion2")

                            CTAnteriorDebe = dr("CODPLANCUENTA")
                            TAAnteriorDebe = dr("CODCONCOMPRA")
                            IvaD = dr("IMPORTEIVA")

                            CanAsientos = CanAsientos + 1
                        End If
                        ' A change of purchase account inside an entry posts the running credit
                        ' total for the previous account.
                        If CTAnteriorDebe <> dr("CODPLANCUENTA") And vH <> 0 Then
                            MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", "0", CStr(vH), Concepto, CTAnteriorDebe, 1)
                            CTAnteriorDebe = dr("CODPLANCUENTA")
                            vH = 0
                            IvaD = 0
                        End If

                        If TAAnteriorDebe <> dr("CODCONCOMPRA") And vH <> 0 Then
                            TAAnteriorDebe = dr("CODCONCOMPRA")
                            IvaD = dr("IMPORTEIVA")
                        End If

                    End If

                    'cotizacion con decimales
                    Concepto = Comentario_Asiento
                    ' Same conversion as in the debit pass, so both sides of a converted entry are
                    ' rounded alike.
                    If generarUNO = False And agruparM = False And agruparFC = False Then
                        If Codigo_De_Moneda <> dr("CODMONEDA") Then
                            Importacionexenta = Math.Round((dr("IMPORTEEXENTA") * dr("COTIZACION1")) / Cotizacion1, CanDecimal)
                            ImportaciongrabadaN = Math.Round((dr("IMPORTEGRABADA") * dr("COTIZACION1")) / Cotizacion1, CanDecimal)
                            IvaD = Math.Round((dr("IMPORTEIVA") * dr("COTIZACION1")) / Cotizacion1, CanDecimal)
                        Else
                            Importacionexenta = dr("IMPORTEEXENTA")
                            ImportaciongrabadaN = dr("IMPORTEGRABADA")
                            IvaD = dr("IMPORTEIVA")
                        End If
                    Else
                        Importacionexenta = dr("IMPORTEEXENTA")
                        ImportaciongrabadaN = dr("IMPORTEGRABADA")
                        IvaD = dr("IMPORTEIVA")
                    End If

                    ' vH builds the credit total per account from the exempt plus taxed amounts.
                    vH = vH + Importacionexenta + ImportaciongrabadaN

                Loop
                ' Flushes the last credit total, which no break reaches.
                MakeDataSet(CanAsientos, "1010101001", "EMPRESA MODELO", "0", CStr(vH), Comentario_Asiento, CTAnteriorDebe, 1)

                drLibro.Close()
            Catch ex3 As Exception
                ' A failure while building shows its message, and the run goes on to save whatever
                ' entries were built.
                MsgBox(ex3.Message)
            End Try

            AsientoUno = 1

            ' With no entry built, slot 1 holds "-1" and the save loop does not run, so the
            ' transaction is committed with nothing saved.
            If CanAsientos = 0 Then
                MatrizFinal(AsientoUno) = CStr(-1)
            End If

            If generarUNO = True Then
                ' With generarUNO, every entry takes the date of the last voucher read during the
                ' debit pass.
                Fecha_Asiento = sFechaComprobante
            End If
            ' Codes of the entries saved so far, by entry number.
            Dim Guardados(CanAsientos) As Long

            ' Entries are saved one by one in number order, from 1 to CanAsientos.
            Do Until AsientoUno > CanAsientos
                Dim CodigoNuevo As Long
                Dim CotizacionUS As String
                Try
                    ' Any error from disposing the previous entry's table is ignored, so the first
                    ' pass goes on as well.
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try

                ' detAsiento2 is rebuilt for each entry before CrearDataTable is given the entry
                ' number, so lines of one entry cannot carry into the next.
                detAsiento2 = New DataTable
                MakeTable2()
                CrearDataTable(AsientoUno)

                ' A fresh entry code is requested for each entry and passed to GrabarAsiento.
                CodigoNuevo = sentAsientos.NuevoAsiento(EmpCodigo)
                CotizacionUS = CotizacionUSMatriz(AsientoUno)
                CotizacionUS.Replace(".", "")
                CotizacionUS.Replace(",", ".")
                Dim CotizacionRS As String
                CotizacionRS = CotizacionRSMatriz(AsientoUno)
                CotizacionRS.Replace(".", "")
                CotizacionRS.Replace(",", ".")

                ' Element 0 of the returned array is used as the saved entry's code. A value of 0
                ' means the save did not succeed. detAsiento3 holds one row per voucher, so the
                ' entry's centre comes from the first voucher linked to entry AsientoUno.
                Asiento = sentAsientos.GrabarAsiento(CodMonedaMatriz(AsientoUno), UsuCodigo, detAsiento3.Select("Actual = " & AsientoUno)(0)("Centro"), SucCodigo, _
                            CodigoNuevo, EmpCodigo, Fecha_Asiento, _
                            CotizacionUS, CotizacionRS, _
                            0, 1, 0, _
                            detAsiento2)(0)

                ' A single failed save undoes every entry of this run. GrabarAsiento and
                ' UpdateBoletas commit on their own connections, so tran cannot undo the entries
                ' saved before this one: they are reverted as the reversal does (vouchers unlinked,
                ' entry deleted) and not returned.
                If Asiento = 0 Then
                    ' Only entries before the current one are undone, since the failed save
                    ' produced no entry. Their result slots are cleared so the caller does not see
                    ' numbers of removed entries.
                    For k As Long = 1 To AsientoUno - 1
                        UpdateBoletas(k, "NULL", 0, 0)
                        sentAsientos.EliminarAsiento(Guardados(k), UsuCodigo, EmpCodigo, 3)
                        MatrizFinal(k) = Nothing
                    Next
                    tran.Rollback("GenerarAsientosLibroCompras")
                    GenerarAsientosLibroComprasMIvaMCuenta = MatrizFinal
                    Exit Function
                Else
                    'acutalizo el campo ASIENTO_ comprobantes
                    UpdateBoletas(AsientoUno, Asiento, 0, 0)
                    Guardados(AsientoUno) = Asiento
                End If
                ' The returned slot holds the entry number read back from ASIENTOS for the saved
                ' code, not the internal code.
                MatrizFinal(AsientoUno) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", Asiento, EmpCodigo)
                AsientoUno = AsientoUno + 1
            Loop

            ' Reached only when every entry was saved.
            tran.Commit()
            GenerarAsientosLibroComprasMIvaMCuenta = MatrizFinal

        Catch ex As Exception
            ' A SqlException from the rollback is absorbed, and the array built so far is returned
            ' either way. Any other exception type from Rollback leaves the function after the
            ' Finally block.
            Try
                tran.Rollback("GenerarAsientosLibroCompras")
            Catch ex3 As SqlException
                If tran.Connection IsNot Nothing Then
                    GenerarAsientosLibroComprasMIvaMCuenta = MatrizFinal

                    Exit Function
                End If
            End Try
            GenerarAsientosLibroComprasMIvaMCuenta = MatrizFinal
            Exit Function
        Finally
            ' Runs on every exit, including the early Exit Function paths, and closes cnn.
            cnn.Close()
        End Try

    End Function

End Class
