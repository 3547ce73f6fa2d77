' Builds journal entries from unposted purchase-book records and posts them in one run, and also
' holds readers that return grouped purchase and sales totals. GenerarAsientosLibroCompras makes
' two passes over grouped rows. The debit pass splits rows into entries by the chosen grouping
' keys, adds a debit line per account and one VAT line per entry, and links each purchase record
' to its entry number. The credit pass numbers entries again from 1 and adds the matching credit
' lines. Lines, links and the entry count live in class fields (detAsiento3, CanAsientos, dr, cnn)
' shared with the Make* helpers, and each entry is then saved, its purchases updated and its
' number returned in an array.
Imports System.Data
Imports System.Data.SqlClient.SqlConnection
Imports System.Data.SqlClient
Imports Funcion.Funcion
Imports SentAsientos.Asientos
Imports SentLibroCompra.LibroCompras
Imports SentLibroVentas.LibroVentas

Partial Public Class Generar

    ''' <summary>
    ''' Returns a string array whose slot x holds the number of entry x, starting at slot 1. On a
    ''' failed save or any error, the array comes back with only the slots filled so far. The debit
    ''' and credit passes must yield the same groups in the same order, because credit lines are
    ''' attached to entries by their running number alone.
    ''' </summary>
    Public Function GenerarAsientosLibroCompras(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As String()
        ' The debit VAT account is a per-company parameter, and each entry's whole VAT goes to it
        ' in a single line.
        Dim Cuenta_IVA_DEBE As Long = sentFuncion.Descripcion_Tabla("CUENTAIVADEBE", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim Descripcion_Cuenta_IVA As String = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Cuenta_IVA_DEBE, EmpCodigo)
        ' Slot 0 is never written, because indexes follow entry numbers from 1.
        Dim ArregloRetorno(999999) As String
        cnn = New SqlConnection
        Dim CodigoAsiento As Long
        Dim DBD As New BD.ABD
        cnn = DBD.Abrir
        ' cnnAsiento keeps the first connection, which also owns tx. Reader methods such as the
        ' MIVA ones below replace the cnn field, and the Finally block still has to close this
        ' connection.
        Dim cnnAsiento As SqlConnection = cnn
        cnn2 = New SqlConnection
        DBD = New BD.ABD
        ' A separate connection for the per-group CONCOMPRAS lookups, which run while the book
        ' reader is still open.
        cnn2 = DBD.Abrir
        Dim cmd2 As SqlCommand = cnn.CreateCommand
        ' Both Rollback calls pass this same name, which rolls back the whole transaction rather
        ' than a savepoint.
        Dim tx As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientosLibroCompras")
        cmd2.Connection = cnn
        cmd2.Transaction = tx
        Try
            Dim x As Long
            Try
                Dim dr2 As SqlDataReader
                Call MakeTable()
                ' The loop advances drLibro but reads column values through the dr field. The MIVA
                ' readers below set dr to the same reader they return.
                Dim drLibro As SqlDataReader = LeerLibroComprasDebe(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)
                Dim CentroCostos As String
                Dim TipoComprobante As String
                Dim Moneda As String
                Dim CotizacionGrupo1 As String
                Dim CotizacionGrupo2 As String
                Dim Cuenta As String
                Dim Total1 As Decimal = 0
                Dim Total2 As Decimal = 0
                Dim ImpIVA As Decimal = 0
                Try
                    ' Drops the purchase-to-entry links of a previous run. When detAsiento3 is not
                    ' yet set, the failed Dispose is swallowed.
                    detAsiento3.Dispose()
                Catch ex As Exception
                End Try
                detAsiento3 = New DataTable
                Call MakeTable3()
                ' CanAsientos is a class field, and this pass needs it at 0 on entry so the first
                ' row opens entry 1. Only the credit pass resets it.
                Do While drLibro.Read
                    ' VB's And binds tighter than Or, so each key counts only when its agrupar
                    ' flag is set, and any one changed key starts a new entry. The first row always
                    ' starts one, so with no flag set every row goes into a single entry. Neither
                    ' operator short-circuits, so every field is read on every row.
                    If CanAsientos = 0 Or CentroCostos <> dr.Item("CODCENTRO") And agruparCC Or TipoComprobante <> dr.Item("CODCOMPROBANTE") And agruparTC Or Moneda <> dr.Item("CODMONEDA") And agruparM Or CotizacionGrupo1 <> dr.Item("Cotizacion1") And agruparFC Or CotizacionGrupo2 <> dr.Item("Cotizacion2") And agruparFC Then
                        ' Flushes the previous entry's last account total before the counter moves
                        ' on, so this line still carries the old entry number.
                        If Total1 <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", Total1, 0, Comentario_Asiento, Cuenta, 1)
                            Total1 = 0
                            Cuenta = dr.Item("CUENTAD")
                        End If
                        ' VAT is summed per entry, not per account, so it is written only when the
                        ' entry changes or after the loop.
                        If ImpIVA <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", ImpIVA, 0, Comentario_Asiento, Cuenta_IVA_DEBE, 1)
                            ImpIVA = 0
                        End If
                        CentroCostos = dr.Item("CODCENTRO")
                        TipoComprobante = dr.Item("CODCOMPROBANTE")
                        Moneda = dr.Item("CODMONEDA")
                        CotizacionGrupo1 = dr.Item("Cotizacion1")
                        CotizacionGrupo2 = dr.Item("Cotizacion2")
                        Cuenta = dr.Item("CUENTAD")
                        CanAsientos += 1
                        ' Finds the VAT-coded, unposted purchase records with ACCION 0 that share
                        ' the new group's keys, so they can later be marked with this entry's
                        ' code. A key whose flag is off is not filtered on.
                        sql = "SELECT C.CODCONCOMPRA FROM CONCOMPRAS C" & _
                        " WHERE C.CODASIENTO IS NULL AND C.CODIVA IS NOT NULL" & _
                        " AND C.ACCION = 0"
                        sql += " and C.CODEMPRESA = " & EmpCodigo & " "
                        If agruparCC Then
                            sql += " AND C.CODCENTRO = " & CentroCostos & " "
                        End If
                        If agruparTC Then
                            sql += " AND C.CODCOMPROBANTE = " & TipoComprobante & " "
                        End If
                        If agruparM Then
                            sql += " AND C.CODMONEDA = " & Moneda & " "
                        End If
                        If agruparFC Then
                            ' The rate strings come from Decimal conversion and may use a comma as
                            ' decimal separator, which a SQL literal can't take. For example, 1,25
                            ' becomes 1.25.
                            sql += " AND C.COTIZACION1 = " & CotizacionGrupo1.Replace(",", ".") & " AND C.COTIZACION2 = " & CotizacionGrupo2.Replace(",", ".") & " "
                        End If
                        ' The date filter and the number filter below each apply only when both of
                        ' their bounds are given, so a single bound is ignored.
                        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
                            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
                        End If
                        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
                            sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
                        End If
                        If Not Todos = True Then
                            sql += " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
                        End If
                        ' This replaces the cmd2 made at the start, so the lookup runs on cnn2 and
                        ' outside tx.
                        cmd2 = New SqlCommand(sql, cnn2)
                        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
                            cmd2.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                            cmd2.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
                        End If
                        dr2 = cmd2.ExecuteReader
                        Do While dr2.Read
                            ' Each purchase code is stored with entry number CanAsientos, which
                            ' the posting loop later looks up by entry.
                            Call MakeDataSet3(dr2.Item("CODCONCOMPRA"), CanAsientos, Moneda, CotizacionGrupo1, CotizacionGrupo2, CentroCostos)
                        Loop
                        dr2.Close()
                    Else
                        ' Same entry but a new account, so the running total is written under the
                        ' old account. When Total1 is 0, nothing is written and Cuenta is not
                        ' switched, so the next amounts add under the current account.
                        If Cuenta <> dr.Item("CUENTAD") And Total1 <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", Total1, 0, Comentario_Asiento, Cuenta, 1)
                            Total1 = 0
                            Cuenta = dr.Item("CUENTAD")
                        End If
                    End If

                    If generarUNO Then
                        ' Each flushed line carries the comment of the last row summed into it. On
                        ' the row that triggers a flush, the flush runs before this assignment.
                        Comentario_Asiento = dr.Item("COMENTARIOD")
                    End If
                    ImpIVA += dr.Item("IMPORTEIVA")
                    ' The debit line gets the exempt amount plus the taxable base, while the VAT
                    ' goes to the VAT account.
                    Total1 = Total1 + dr.Item("IMPORTEEXENTA") + dr.Item("IMPORTEBASEIMPO")
                Loop
                ' The final flush for the last entry runs even when Total1 is 0, and also when no
                ' row was read.
                Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", Total1, 0, Comentario_Asiento, Cuenta, 1)
                If ImpIVA <> 0 Then
                    Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", ImpIVA, 0, Comentario_Asiento, Cuenta_IVA_DEBE, 1)
                End If

                ' The credit pass numbers entries from 1 again and does no CONCOMPRAS lookup.
                ' Entry k's credit lines join entry k's debit lines only if this reader yields the
                ' same groups in the same order.
                drLibro = LeerLibroComprasHaber(UsuCodigo, EmpCodigo, Fecha_Comprobante_Desde, Fecha_Comprobante_Hasta, Numero_Comprobante_Desde, Numero_Comprobante_Hasta, Codigo_Proveedor, Todos, agruparCC, agruparTC, agruparM, agruparFC, generarUNO, Codigo_De_Comprobante)
                ' The keys become the string "0", but CanAsientos = 0 forces the first row to open
                ' entry 1 anyway.
                CentroCostos = 0
                TipoComprobante = 0
                Moneda = 0
                CotizacionGrupo1 = 0
                CotizacionGrupo2 = 0
                Cuenta = 0
                CanAsientos = 0
                Do While drLibro.Read
                    If CanAsientos = 0 Or CentroCostos <> dr.Item("CODCENTRO") And agruparCC Or TipoComprobante <> dr.Item("CODCOMPROBANTE") And agruparTC Or Moneda <> dr.Item("CODMONEDA") And agruparM Or CotizacionGrupo1 <> dr.Item("Cotizacion1") And agruparFC Or CotizacionGrupo2 <> dr.Item("Cotizacion2") And agruparFC Then
                        If Total2 <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", 0, Total2, Comentario_Asiento, Cuenta, 1)
                            Total2 = 0
                            Cuenta = dr.Item("CUENTAH")
                        End If
                        CentroCostos = dr.Item("CODCENTRO")
                        TipoComprobante = dr.Item("CODCOMPROBANTE")
                        Moneda = dr.Item("CODMONEDA")
                        CotizacionGrupo1 = dr.Item("Cotizacion1")
                        CotizacionGrupo2 = dr.Item("Cotizacion2")
                        Cuenta = dr.Item("CUENTAH")
                        CanAsientos += 1
                    Else
                        If Cuenta <> dr.Item("CUENTAH") And Total2 <> 0 Then
                            Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", 0, Total2, Comentario_Asiento, Cuenta, 1)
                            Total2 = 0
                            Cuenta = dr.Item("CUENTAH")
                        End If
                    End If

                    If generarUNO Then
                        Comentario_Asiento = dr.Item("COMENTARIOH")
                    End If
                    ' The credit total includes VAT, so each entry balances. For example, exempt
                    ' 100, base 1000 and VAT 210 give debits of 1100 and 210 and one credit of
                    ' 1310.
                    Total2 = Total2 + dr.Item("IMPORTEEXENTA") + dr.Item("IMPORTEBASEIMPO") + dr.Item("IMPORTEIVA")
                Loop
                Call MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", 0, Total2, Comentario_Asiento, Cuenta, 1)
                drLibro.Close()
            Catch ex As Exception
                ' Rethrown to the outer handler, which rolls back and returns the array.
                Throw
            End Try

            x = 1
            If CanAsientos = 0 Then
                ' Stored as the string "-1", which tells the caller that no entry was built.
                ArregloRetorno(x) = -1
            End If
            Do While Not x > CanAsientos
                Dim NuevoCodigo As Long
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New DataTable
                Call MakeTable2()
                ' detAsiento2 is recreated for every entry before CrearDataTable(x) runs, and it
                ' is then passed to GrabarAsiento as the detail of entry x.
                Call CrearDataTable(x)
                NuevoCodigo = sentAsientos.NuevoAsiento(EmpCodigo)
                ' detAsiento3 holds one row per purchase, so the entry's centre and rates come
                ' from the first purchase linked to entry x.
                Dim filaGrupo As DataRow = detAsiento3.Select("Actual = " & x)(0)
                ' GrabarAsiento returns an array whose first element is taken as the new entry
                ' code, and the code below treats 0 as a failed save.
                CodigoAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, filaGrupo("Centro"), SucCodigo, _
                                                            NuevoCodigo, EmpCodigo, Fecha_Asiento, filaGrupo("Cotizacion1"), _
                                                            filaGrupo("Cotizacion2"), 0, 1, 0, detAsiento2)(0)
                If CodigoAsiento = 0 Then
                    ' Entries saved before this one keep their numbers in the returned array even
                    ' though the transaction is rolled back.
                    tx.Rollback("GenerarAsientosLibroCompras")
                    Return ArregloRetorno
                End If
                UpdateBoletas(x, CodigoAsiento, 0, 0)
                ' The caller gets the NUMASIENTO value looked up from the code just saved, not the
                ' code itself.
                ArregloRetorno(x) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodigoAsiento, EmpCodigo)
                x = x + 1
            Loop
            tx.Commit()
            Return ArregloRetorno
        Catch ex As Exception
            Try
                tx.Rollback("GenerarAsientosLibroCompras")
            Catch ex2 As SqlException
                ' A SqlException from Rollback is absorbed as well, and both paths return the same
                ' array.
                If tx.Connection IsNot Nothing Then
                    Return ArregloRetorno
                End If
            End Try
            Return ArregloRetorno
        Finally
            ' By now cnn may be a reader's connection rather than the first one, which is why
            ' cnnAsiento is closed separately.
            cnn.Close()
            cnnAsiento.Close()
            cnn2.Close()
        End Try
    End Function


    ''' <summary>
    ''' Grouped debit totals of unposted purchase records with no VAT code, a debit account and ACCION
    ''' not 1 or 2.
    ''' Each call replaces the cnn and dr fields. The reader is returned open, and closing it
    ''' closes its connection.
    ''' </summary>
    Function LeerLibroComprasDebeMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlDataReader
        Dim DBD As New BD.ABD
        cnn = DBD.Abrir
        sql = ""
        ' Rows are also grouped by both comment columns, so one account can appear in several rows
        ' of a group. The caller sums them while the account stays the same.
        sql = " SELECT C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(C.COMENTARIOD) AS COMENTARIOD, RTRIM(C.COMENTARIOH) AS COMENTARIOH, " & _
        " C.CUENTAD, " & _
        "  SUM(C.IMPORTEEXENTA)   AS IMPORTEEXENTA," & _
        "  SUM(C.IMPORTEGRABADA)  AS IMPORTEGRABADA," & _
        "  SUM(C.IMPORTEIVA)      AS IMPORTEIVA, " & _
        "  SUM(C.IMPORTERETENCION)AS IMPORTERETENCION, " & _
        "  SUM(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " & _
        " FROM CONCOMPRAS C  " & _
        " WHERE " & _
        " C.ACCION <> 2 AND C.ACCION <> 1 AND C.CODIVA IS NULL AND C.CODASIENTO IS NULL AND C.CUENTAD IS NOT NULL AND C.CODEMPRESA = " & EmpCodigo & " "
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            ' The column is converted with style 103 (dd/mm/yyyy), while the parameter strings are
            ' cast by the server using its own date settings.
            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
        End If
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If Not todos = True Then
            sql += " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
        End If
        If Not Codigo_De_Comprobante = 0 Then
            sql += " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
        End If
        sql += " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.CUENTAD, C.COTIZACION1, C.COTIZACION2, C.COMENTARIOD, C.COMENTARIOH  "
        ' Only the keys whose grouping flag is set are listed, each ending in a comma, and the
        ' account always closes the list. This leaves no dangling comma and brings the rows of one
        ' group and account together for the caller's change detection.
        sql += " ORDER BY "
        If agruparCC Then
            sql += " CODCENTRO, "
        End If
        If agruparTC Then
            sql += " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql += " CODMONEDA, "
        End If
        If agruparFC Then
            sql += " COTIZACION1, COTIZACION2, "
        End If
        sql += " CUENTAD "
        Try
            cmd = New SqlCommand(sql, cnn)
            If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Finally
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Credit counterpart of the debit reader. It uses the same WHERE clause, including the CUENTAD
    ''' test, so both passes see the same purchase records, but it groups and orders by CUENTAH.
    ''' </summary>
    Function LeerLibroComprasHaberMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlDataReader
        Dim DBD As New BD.ABD
        cnn = DBD.Abrir
        sql = ""
        sql = " SELECT C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(C.COMENTARIOD) AS COMENTARIOD, RTRIM(C.COMENTARIOH) AS COMENTARIOH, C.CUENTAH, " & _
        "  SUM(C.IMPORTEEXENTA)   AS IMPORTEEXENTA," & _
        "  SUM(C.IMPORTEGRABADA)  AS IMPORTEGRABADA," & _
        "  SUM(C.IMPORTEIVA)      AS IMPORTEIVA, " & _
        "  SUM(C.IMPORTERETENCION)AS IMPORTERETENCION, " & _
        "  SUM(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " & _
        " FROM CONCOMPRAS C  " & _
        " where " & _
        " C.ACCION <> 2 AND C.ACCION <> 1  AND C.CODIVA IS NULL AND C.CODASIENTO IS NULL AND C.CUENTAD IS NOT NULL AND C.CODEMPRESA = " & EmpCodigo & " "
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            sql += " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
        End If
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If Not todos = True Then
            sql += " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
        End If
        If Not Codigo_De_Comprobante = 0 Then
            sql += " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
        End If
        sql += " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.CUENTAH, C.COTIZACION1, C.COTIZACION2, C.COMENTARIOD, C.COMENTARIOH  "
        sql += " ORDER BY "
        If agruparCC Then
            sql += " CODCENTRO, "
        End If
        If agruparTC Then
            sql += " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql += " CODMONEDA, "
        End If
        If agruparFC Then
            sql += " COTIZACION1, COTIZACION2, "
        End If
        ' With the same flags and rows, ending on CUENTAH keeps the groups in the same order as
        ' the debit reader, which the entry numbering depends on.
        sql += " CUENTAH "
        Try
            cmd = New SqlCommand(sql, cnn)
            If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Finally
        End Try
        Return dr
    End Function


    ''' <summary>
    ''' Sales-book reader over CONVENTAS. It has no voucher-code filter or comment columns, filters
    ''' numbers on NUMCOMPROBANTE and the customer on CODCLIENTE, and follows the same grouping and
    ''' ordering pattern.
    ''' </summary>
    Function LeerLibroVentasDebeMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Cliente As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean) As SqlDataReader
        Dim DBD As New BD.ABD
        cnn = DBD.Abrir
        sql = ""
        sql = " SELECT CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAD, " & _
        "  SUM(CV.IMPORTEEXENTA)   AS IMPORTEEXENTA," & _
        "  SUM(CV.IMPORTEGRABADA)  AS IMPORTEGRABADA," & _
        "  SUM(CV.IMPORTEIVA)      AS IMPORTEIVA, " & _
        "  SUM(CV.IMPORTERETENCION)AS IMPORTERETENCION, " & _
        "  SUM(CV.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " & _
        " FROM CONVENTAS CV  " & _
        " where" & _
        " CV.ACCION <> 2 AND CV.ACCION <> 1  AND CV.CODIVA IS NULL AND CV.CODASIENTO IS NULL" & _
        " AND CV.CUENTAD IS NOT NULL" & _
        " AND CV.CODEMPRESA = " & EmpCodigo & " "
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            ' The bounds become full-day times before they are sent, so the range takes in the
            ' whole last day: Desde starts at 00:00:00.000 and Hasta ends at 23:59:59.000.
            Fecha_Comprobante_Desde += " 00:00:00.000"
            Fecha_Comprobante_Hasta += " 23:59:59.000"
            sql += " AND CV.feccomprobante between @FechaDesde AND @FechaHasta "
        End If
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            sql += " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If Not todos = True Then
            sql += " AND CV.CODCLIENTE = " & Codigo_Cliente & " "
        End If
        sql += " GROUP BY CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAD "
        sql += " ORDER BY "
        If agruparCC Then
            sql += " CODCENTRO, "
        End If
        If agruparTC Then
            sql += " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql += " CODMONEDA, "
        End If
        If agruparFC Then
            sql += " COTIZACION1, COTIZACION2, "
        End If
        sql += " CUENTAD "
        Try
            cmd = New SqlCommand(sql, cnn)
            If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            ' Like the purchase readers, this sets the cnn, cmd and dr fields, and the open reader
            ' owns the connection opened here.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Finally
        End Try
        Return dr
    End Function

End Class
