' Reads sales-book vouchers from CONVENTAS and CONVENTASDETALLE that have no accounting entry yet,
' and returns grouped debit and credit amounts; it also reverses entries already generated. The
' MIvaMCuenta readers work on detail lines of vouchers without CODIVA, split by TIPOMOVIMIENTO (0
' debit, 1 credit). The Debe/Haber readers work on vouchers that have CODIVA, grouped by CUENTAD
' or CUENTAH. cnn, cmd, dr, sql, detAsiento3 and a are not declared in these methods, so each call
' overwrites what the previous call left. Every reader returns dr still open on cnn.
Imports BD
Imports System.Data.SqlClient
Imports SentLibroCompra
Imports SentLibroVentas
Imports Funcion
Imports SentAsientos


Partial Public Class GenerarMC

#Region "LIBRO DE VENTAS"


    '-------------------------------------------------------------------
    ''' <summary>
    ''' METODO PARA LEER EL DEBE LIBRO VENTAS
    ''' </summary>
    Public Function LeerLibroVentasDebeMIvaMCuenta(ByVal UsuCodigo As Long, _
                                                ByVal EmpCodigo As Long, _
                                                ByVal Fecha_Comprobante_Desde As String, _
                                                ByVal Fecha_Comprobante_Hasta As String, _
                                                ByVal Numero_Comprobante_Desde As Long, _
                                                ByVal Numero_Comprobante_Hasta As Long, _
                                                ByVal Codigo_Cliente As Long, _
                                                ByVal todos As Boolean, _
                                                ByVal agruparCC As Boolean, _
                                                ByVal agruparTC As Boolean, _
                                                ByVal agruparM As Boolean, _
                                                ByVal agruparFC As Boolean, _
                                                ByVal generarUNO As Boolean, _
                                                ByVal Codigo_De_Comprobante As Long) As SqlDataReader

        ' Returns debit-side (TIPOMOVIMIENTO 0) detail amounts for unposted vouchers whose CODIVA
        ' is null, with ACCION other than 1 and 2 and ANULADO 0. Each row also carries
        ' COTI1/COTI2, the average quotes of all matching vouchers in the same currency. The
        ' filters are first built in sql, then copied to condicionFecha, and sql is then reset and
        ' reused for the main statement.
        Dim x As New ABD
        cnn = x.Abrir()

        ' condicionFecha holds the filters for the outer query on alias C. condicionFecha2 repeats
        ' them for the COTI subqueries, where CD is the alias of CONVENTAS, so CD.FECCOMPROBANTE
        ' and CD.NUMVENTA there are header columns.
        Dim condicionFecha As String = ""

        Dim condicionFecha2 As String = ""
        ''--------------------------------
        sql = ""

        ''fecha comprobante'
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            ' An empty string means no bound. Each of the three date branches handles one
            ' combination of given and empty bounds. With both empty, no date filter is added.
            ' Style 103 reads the stored value as day/month/year.
            sql = sql + " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
            condicionFecha2 = condicionFecha2 + " AND CONVERT(DATETIME, CD.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
        End If
        ''fecha comprobante'
        If Not Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta = "" Then
            ' Only the lower date bound is given here, so only @FechaDesde is referenced in the
            ' text.
            sql = sql + " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
            condicionFecha2 = condicionFecha + " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
        End If

        ''fecha comprobante'
        If Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            sql = sql + " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
            condicionFecha2 = condicionFecha2 + " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
        End If

        ''Comprobante
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            ' Zero means no bound. From 100 and to 250 give " AND C.NUMVENTA between 100 AND 250".
            ' From 100 and to 0 fall to the next branch, giving " AND C.NUMVENTA >=100". Both zero
            ' add nothing.
            sql = sql + " AND C.NUMVENTA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
            condicionFecha2 = condicionFecha2 + " AND CD.NUMVENTA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If

        ''Numero_Comprobante_Desde
        If Not Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta = 0 Then
            sql = sql + " AND C.NUMVENTA >=" + Numero_Comprobante_Desde.ToString
            condicionFecha2 = condicionFecha2 + " AND CD.NUMVENTA >=" + Numero_Comprobante_Desde.ToString
        End If

        ''Numero_Comprobante_Hasta
        If Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            sql = sql + " AND C.NUMVENTA <=" + Numero_Comprobante_Hasta.ToString
            condicionFecha2 = condicionFecha2 + " AND CD.NUMVENTA <=" + Numero_Comprobante_Hasta.ToString
        End If

        ''cliente
        If Not todos Then
            sql = sql + " AND C.CODCLIENTE= " + Codigo_Cliente.ToString + " "
            condicionFecha2 = condicionFecha2 + " AND CD.CODCLIENTE = " + Codigo_Cliente.ToString + " "
        End If

        ''Comprobante
        If Not Codigo_De_Comprobante = 0 Then
            ' A zero voucher-type code means any type.
            sql = sql + " AND C.CODCOMPROBANTE = " + Codigo_De_Comprobante.ToString + " "
            condicionFecha2 = condicionFecha2 + " AND CD.CODCOMPROBANTE = " + Codigo_De_Comprobante.ToString + " "
        End If


        ' This copy must happen before sql is overwritten below, or the filters would be lost.
        condicionFecha = sql

        '--------------------------------------------------------------------------------------------------------
        sql = ""
        'MOVIMIENTO DEBE -0 mas MOVIMIENTO HABER - 1
        sql = " SELECT C.CODCONVENTAS, C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(CD.COMENTARIO) AS COMENTARIO, " + _
                      "CD.CODPLANCUENTA AS CODPLANCUENTA, " + _
            "  SUM(CD.IMPORTEEXENTO)   AS IMPORTEEXENTA,  " + _
            "SUM(CD.IMPORTENETOGRAVADO)  AS IMPORTEGRABADA,  " + _
                      "SUM(C.IMPORTEIVA)      AS IMPORTEIVA,   " + _
                      "SUM(C.IMPORTERETENCION)AS IMPORTERETENCION,   " + _
                     "SUM(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO, " + _
                      " ISNULL((SELECT AVG(CD.COTIZACION1) FROM CONVENTAS CD, CONVENTASDETALLE CDE WHERE CD.CODCONVENTAS=CDE.CODCONVENTAS AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.ANULADO = 0 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" + EmpCodigo.ToString + " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) " + condicionFecha2 + "),0) AS COTI1, " + _
                      " ISNULL((SELECT AVG(CD.COTIZACION2) FROM CONVENTAS CD, CONVENTASDETALLE CDE WHERE CD.CODCONVENTAS=CDE.CODCONVENTAS AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.ANULADO = 0 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" + EmpCodigo.ToString + " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) " + condicionFecha2 + "),0) AS COTI2 " + _
                 " FROM CONVENTAS C, CONVENTASDETALLE CD  " + _
              " WHERE C.CODCONVENTAS = CD.CODCONVENTAS AND CD.TIPOMOVIMIENTO=0 AND C.ACCION <> 2 AND C.ACCION <> 1 AND C.ANULADO = 0 AND C.CODIVA IS NULL AND C.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE)  AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " + EmpCodigo.ToString + " "
        ' Every filter fragment starts with AND, so it can follow the fixed WHERE conditions
        ' directly.
        sql = sql + condicionFecha

        ' Grouping includes CODCONVENTAS and NUMVENTA, so sums combine only detail lines of one
        ' voucher with the same account and comment, never lines from different vouchers.
        sql = sql + " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, CD.CODPLANCUENTA, C.CODCONVENTAS,C.NUMVENTA, C.COTIZACION1, C.COTIZACION2, CD.COMENTARIO "
        'ordeno segun la decision del usuario
        sql = sql + " ORDER BY "
        ' Each optional key is written with a trailing comma, and the fixed keys always close the
        ' list, so every combination is valid. For example, agruparCC with agruparM gives "ORDER
        ' BY CODCENTRO, CODMONEDA, CD.CODPLANCUENTA, C.CODCONVENTAS".
        If agruparCC Then
            sql = sql + " CODCENTRO, "
        End If
        If agruparTC Then
            sql = sql + " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql = sql + " CODMONEDA, "
        End If
        If agruparFC Then
            sql = sql + " COTIZACION1, COTIZACION2, "
        End If

        sql = sql + " CD.CODPLANCUENTA, C.CODCONVENTAS "

        Try
            cmd = New SqlCommand(sql, cnn)
            ' Both parameters are always added, even when the text does not reference them. A
            ' Nothing date is bound as an empty string.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
            ' On success, the connection stays open beneath the returned reader. Only a failure
            ' closes it here, before the exception is rethrown.
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            cnn.Close()
            Throw
        Finally

        End Try

        ' The caller owns dr and must close it and cnn after reading.
        Return dr
    End Function
    ''' <summary>
    ''' Credit-side counterpart of LeerLibroVentasDebeMIvaMCuenta, with identical filters, grouping
    ''' and ordering. The outer query selects detail lines with TIPOMOVIMIENTO 1. The COTI
    ''' subqueries still average over TIPOMOVIMIENTO 0 lines.
    ''' </summary>
    Public Function LeerLibroVentasHaberMIvaMCuenta(ByVal UsuCodigo As Long, _
                                                ByVal EmpCodigo As Long, _
                                                ByVal Fecha_Comprobante_Desde As String, _
                                                ByVal Fecha_Comprobante_Hasta As String, _
                                                ByVal Numero_Comprobante_Desde As Long, _
                                                ByVal Numero_Comprobante_Hasta As Long, _
                                                ByVal Codigo_Cliente As Long, _
                                                ByVal todos As Boolean, _
                                                ByVal agruparCC As Boolean, _
                                                ByVal agruparTC As Boolean, _
                                                ByVal agruparM As Boolean, _
                                                ByVal agruparFC As Boolean, _
                                                ByVal generarUNO As Boolean, _
                                                ByVal Codigo_De_Comprobante As Long) As SqlDataReader

        ' Opens the shared connection. The returned reader depends on it, so it is not closed on
        ' success.
        Dim x As New ABD
        cnn = x.Abrir()

        Dim condicionFecha As String = ""

        Dim condicionFecha2 As String = ""
        ''--------------------------------
        sql = ""

        ''fecha comprobante'
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            sql = sql + " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
            condicionFecha2 = condicionFecha2 + " AND CONVERT(DATETIME, CD.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
        End If
        ''fecha comprobante'
        If Not Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta = "" Then
            sql = sql + " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
            condicionFecha2 = condicionFecha + " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
        End If

        ''fecha comprobante'
        If Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            sql = sql + " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
            condicionFecha2 = condicionFecha2 + " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
        End If

        ''Comprobante
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            sql = sql + " AND C.NUMVENTA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
            condicionFecha2 = condicionFecha2 + " AND CD.NUMVENTA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If

        ''Numero_Comprobante_Desde
        If Not Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta = 0 Then
            sql = sql + " AND C.NUMVENTA >=" + Numero_Comprobante_Desde.ToString
            condicionFecha2 = condicionFecha2 + " AND CD.NUMVENTA >=" + Numero_Comprobante_Desde.ToString
        End If

        ''Numero_Comprobante_Hasta
        If Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then
            sql = sql + " AND C.NUMVENTA <=" + Numero_Comprobante_Hasta.ToString
            condicionFecha2 = condicionFecha2 + " AND CD.NUMVENTA <=" + Numero_Comprobante_Hasta.ToString
        End If

        ''cliente
        If Not todos Then
            sql = sql + " AND C.CODCLIENTE= " + Codigo_Cliente.ToString + " "
            condicionFecha2 = condicionFecha2 + " AND CD.CODCLIENTE = " + Codigo_Cliente.ToString + " "
        End If

        ''Comprobante
        If Not Codigo_De_Comprobante = 0 Then
            sql = sql + " AND C.CODCOMPROBANTE = " + Codigo_De_Comprobante.ToString + " "
            condicionFecha2 = condicionFecha2 + " AND CD.CODCOMPROBANTE = " + Codigo_De_Comprobante.ToString + " "
        End If


        condicionFecha = sql

        '--------------------------------------------------------------------------------------------------------
        sql = ""
        'MOVIMIENTO DEBE -0 mas MOVIMIENTO HABER - 1
        sql = " SELECT C.CODCONVENTAS, C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(CD.COMENTARIO) AS COMENTARIO, " + _
                      "CD.CODPLANCUENTA AS CODPLANCUENTA, " + _
            "  SUM(CD.IMPORTEEXENTO)   AS IMPORTEEXENTA,  " + _
            "SUM(CD.IMPORTENETOGRAVADO)  AS IMPORTEGRABADA,  " + _
                      "SUM(C.IMPORTEIVA)      AS IMPORTEIVA,   " + _
                      "SUM(C.IMPORTERETENCION)AS IMPORTERETENCION,   " + _
                     "SUM(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO, " + _
                      " ISNULL((SELECT AVG(CD.COTIZACION1) FROM CONVENTAS CD, CONVENTASDETALLE CDE WHERE CD.CODCONVENTAS=CDE.CODCONVENTAS AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.ANULADO = 0 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" + EmpCodigo.ToString + " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) " + condicionFecha2 + "),0) AS COTI1, " + _
                      " ISNULL((SELECT AVG(CD.COTIZACION2) FROM CONVENTAS CD, CONVENTASDETALLE CDE WHERE CD.CODCONVENTAS=CDE.CODCONVENTAS AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.ANULADO = 0 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" + EmpCodigo.ToString + " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE) " + condicionFecha2 + "),0) AS COTI2 " + _
                 " FROM CONVENTAS C, CONVENTASDETALLE CD  " + _
              " WHERE C.CODCONVENTAS = CD.CODCONVENTAS AND CD.TIPOMOVIMIENTO=1 AND C.ACCION <> 2 AND C.ACCION <> 1  AND C.ANULADO  = 0  AND C.CODIVA IS NULL AND C.CODCONVENTAS IN(SELECT CODCONVENTAS FROM CONVENTASDETALLE)  AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " + EmpCodigo.ToString + " "
        ' Appended only after the fixed WHERE text, because every fragment starts with AND.
        sql = sql + condicionFecha

        sql = sql + " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, CD.CODPLANCUENTA, C.CODCONVENTAS,C.NUMVENTA, C.COTIZACION1, C.COTIZACION2, CD.COMENTARIO "
        'ordeno segun la decision del usuario
        sql = sql + " ORDER BY "
        If agruparCC Then
            sql = sql + " CODCENTRO, "
        End If
        If agruparTC Then
            sql = sql + " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql = sql + " CODMONEDA, "
        End If
        If agruparFC Then
            sql = sql + " COTIZACION1, COTIZACION2, "
        End If

        ' The fixed keys close the ORDER BY, so the trailing comma of any optional key is
        ' absorbed.
        sql = sql + " CD.CODPLANCUENTA, C.CODCONVENTAS "

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
            ' Parameters are bound whether or not the date filters used them, so the statement
            ' text and parameter list never disagree.
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            cnn.Close()
            Throw
        Finally

        End Try

        Return dr
    End Function
    ''' <summary>
    ''' Debit totals for unposted vouchers that have CODIVA and a debit account CUENTAD, summed from
    ''' header amounts. Grouping is by center, voucher type, currency, both quotes and CUENTAD, so
    ''' several vouchers can share one row.
    ''' </summary>
    Public Function LeerLibroVentasDebe(ByVal UsuCodigo As Long, _
                                            ByVal EmpCodigo As Long, _
                                            ByVal Fecha_Comprobante_Desde As String, _
                                            ByVal Fecha_Comprobante_Hasta As String, _
                                            ByVal Numero_Comprobante_Desde As Long, _
                                            ByVal Numero_Comprobante_Hasta As Long, _
                                            ByVal Codigo_Cliente As Long, _
                                            ByVal todos As Boolean, _
                                            ByVal agruparCC As Boolean, _
                                            ByVal agruparTC As Boolean, _
                                            ByVal agruparM As Boolean, _
                                            ByVal agruparFC As Boolean) As SqlDataReader


        ' Opens cnn, which stays open under the returned reader unless execution fails.
        Dim x As New ABD
        cnn = x.Abrir()

        ''--------------------------------
        sql = ""
        ' ACCION 1 and 2 are excluded here, as in the detail-based readers.
        sql = " SELECT CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAD, " + _
            "  SUM(CV.IMPORTEEXENTA)   AS IMPORTEEXENTA,  " + _
            "SUM(CV.IMPORTEGRABADA)  AS IMPORTEGRABADA,  " + _
                      "SUM(CV.IMPORTEIVA)      AS IMPORTEIVA,   " + _
                      "SUM(CV.IMPORTERETENCION)AS IMPORTERETENCION,   " + _
                     "SUM(CV.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " + _
                 " FROM CONVENTAS CV  " + _
              " where CV.ACCION <> 2 AND CV.ACCION <> 1  AND CV.CODIVA IS NOT NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAD IS NOT NULL AND CV.CODEMPRESA = " + EmpCodigo.ToString + " "

        ''fecha comprobante'
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            ' The date filter applies only when both bounds are given. The bounds are padded to
            ' whole days: a date D becomes "D 00:00:00.000" to "D 23:59:59.000", so vouchers on
            ' the last day are included. FECCOMPROBANTE is compared directly, without style 103.
            Fecha_Comprobante_Desde = Fecha_Comprobante_Desde + " 00:00:00.000"
            Fecha_Comprobante_Hasta = Fecha_Comprobante_Hasta + " 23:59:59.000"
            sql = sql + " AND CV.feccomprobante between @FechaDesde AND @FechaHasta "
        End If
        ''Comprobante
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then

            ' Filters NUMCOMPROBANTE rather than NUMVENTA, and only when both bounds are nonzero.
            ' A single bound is ignored.
            sql = sql + " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""

        End If

        ''cliente
        If Not todos Then

            sql = sql + " AND CV.CODCLIENTE = " + Codigo_Cliente.ToString + " "
        End If
        ' The voucher key is not grouped, so vouchers that share center, type, currency, quotes
        ' and account are summed together.
        sql = sql + " GROUP BY CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAD "
        'ordeno segun la decision del usuario
        sql = sql + " ORDER BY "
        If agruparCC Then
            sql = sql + " CODCENTRO, "
        End If
        If agruparTC Then
            sql = sql + " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql = sql + " CODMONEDA, "
        End If
        If agruparFC Then
            sql = sql + " COTIZACION1, COTIZACION2, "
        End If

        ' CUENTAD always ends the ORDER BY, absorbing the trailing comma of any optional key.
        sql = sql + " CUENTAD "
        Try
            cmd = New SqlCommand(sql, cnn)
            ' These bind the padded strings built above when both dates were given, and the raw
            ' input otherwise.
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            cnn.Close()
            Throw
        Finally

        End Try

        Return dr
    End Function

    ''' <summary>
    ''' Writes asiento into CONVENTAS.CODASIENTO for each detAsiento3 row whose Actual column equals
    ''' actual. With Quien 0, it links the voucher in that row's Boletas column. With Quien 1, it
    ''' replaces the link on every voucher pointing to CodAsiento. asiento is inserted as SQL text,
    ''' so "NULL" clears the link.
    ''' </summary>
    Public Sub UpdateVentas(ByVal actual As Long, ByVal asiento As String, ByVal CodAsiento As Long, Optional ByVal Quien As Integer = 0)
        Dim cnn As New SqlConnection
        Dim x As New ABD
        ' Uses its own local connection instead of the shared cnn. This lets it run while a reader
        ' is still open on cnn, as happens inside RevertirLibroVenta.
        cnn = x.Abrir()

        Try
            ' Rows are read by zero-based index i - 1. With an empty table, no update runs.
            For i As Integer = 1 To detAsiento3.Rows.Count

                If detAsiento3.Rows(i - 1).Item("Actual") = actual Then
                    If Quien = 0 Then
                        ' Boletas supplies the voucher key, so only that one sale is linked.
                        sql = "UPDATE CONVENTAS SET CODASIENTO = " + asiento + " WHERE CODCONVENTAS = " & detAsiento3.Rows(i - 1).Item("Boletas") & ""
                    End If

                    If Quien = 1 Then
                        ' Matches by the current entry code rather than by the row's voucher, so
                        ' every sale that shares the entry is updated.
                        sql = "UPDATE CONVENTAS SET CODASIENTO = " + asiento + " WHERE CODASIENTO = " & CodAsiento & ""
                    End If
                    cmd = New SqlCommand(sql, cnn)
                    cmd.ExecuteNonQuery()
                End If

            Next i

        Finally
            ' Closed in Finally, so a failed update still releases this connection.
            cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' METODO PARA REVERTIR LOS LIBROS VENTAS SEGUN LOS COMPROBANTES
    ''' </summary>
    Public Function RevertirLibroVenta(ByVal UsuCodigo As Long, _
                                       ByVal EmpCodigo As Long, _
                                       ByVal Desde_Fecha As String, _
                                       ByVal Hasta_Fecha As String, _
                                       ByVal Desde_N As Long, _
                                       ByVal Hasta_N As Long, _
                                       ByVal Desde_C As String, _
                                       ByVal Hasta_C As String) As String()


        ' Undoes entries for posted IVA vouchers (CODASIENTO and CODIVA not null) within the
        ' filters. It records the matching vouchers in detAsiento3. Then, for each distinct entry,
        ' it stores the NUMASIENTO in a, clears the voucher links and deletes the entry. a is
        ' filled from index 1, or a(1) is set to -1 when no voucher matched.
        Dim x As New ABD

        cnn = x.Abrir()
        'desde aqui
        sql = ""

        ' ISNULL turns a missing LIBRO into 0.
        sql = " select CV.CODCONVENTAS, CV.NUMVENTA, CV.CODCOMPROBANTE, CV.CODSUCURSAL, CV.CODIVA, CV.CODCENTRO, CV.CODASIENTO, CV.CODMONEDA,  " + _
            " CV.CODCLIENTE, CV.CUENTAH, RTRIM(CV.COMENTARIOH) AS COMENTARIOH, CV.CUENTAD, RTRIM(CV.COMENTARIOD) AS COMENTARIOD,  " + _
            " CV.CUENTAI, CV.NUMCOMPROBANTE, CV.FECCOMPROBANTE, CV.TIPOIVA, CV.IMPORTEEXENTA, CV.PORCENTAJEIVA, CV.COHEFICIENTE, CV.IMPORTERETENCION,  " + _
            " CV.IMPORTEGRABADA, CV.IMPORTEIVA, CV.IMPORTEBASEIMPO, CV.COTIZACION1, CV.COTIZACION2, ISNULL(CV.LIBRO, 0)  " + _
            " from conventas CV where CV.CODEMPRESA = " + EmpCodigo.ToString + " AND CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NOT NULL "

        'fecha comprobante'
        If Not Desde_Fecha = "" And Not Hasta_Fecha = "" Then
            ' Each filter applies only when both of its bounds are given. Dates and voucher
            ' numbers are bound as parameters. Sale numbers are written as literals.
            sql = sql + " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))   "
        End If


        ''N Comprobante
        If Not Desde_N = 0 And Not Hasta_N = 0 Then
            ' NUMVENTA is cast to a number before comparison in this query.
            sql = sql + " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & vbTab
        End If

        ''numero del comprobante
        If Not Desde_C = "" And Not Hasta_C = "" Then
            ' NUMCOMPROBANTE is compared against the bound text parameters @DesdeC and @HastaC.
            sql = sql + " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
        End If

        Try
            Dim i As Long

            ''detalle de la tabla auxiliar
            Try
                ' On the first call detAsiento3 may be Nothing. The empty Catch swallows that
                ' failure.
                detAsiento3.Dispose()
            Catch ex As Exception
            End Try

            ' A fresh table is built before the reader runs, so UpdateVentas sees only this run's
            ' vouchers.
            detAsiento3 = New DataTable
            MakeTable3() ''explicacion en FUNCION SENTENCIA 

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            cmd.Parameters.AddWithValue("@DesdeC", If(Desde_C, ""))
            cmd.Parameters.AddWithValue("@HastaC", If(Hasta_C, ""))
            dr = cmd.ExecuteReader()

            While dr.Read
                ' Adds one row per matching voucher to detAsiento3, passing its CODCONVENTAS to
                ' MakeDataSet3. UpdateVentas later acts only on rows whose Actual is 1.
                MakeDataSet3(dr.Item("CODCONVENTAS"), 1, 1, 1, 1, 1, "01/01/9999")

            End While
            ' The reader must be closed before cmd and dr are reused for the next query on the
            ' same connection.
            dr.Close()
            ''hasta aqui

            sql = ""

            ' Uses the same filters, but returns each entry only once, so an entry shared by
            ' several vouchers is reversed a single time.
            sql = " select distinct(CV.CODASIENTO)  from conventas CV WHERE CV.CODEMPRESA = " + EmpCodigo.ToString + " AND  CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NOT NULL  "

            ''fecha comprobante'
            If Not Desde_Fecha = "" And Not Hasta_Fecha = "" Then
                sql = sql + " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (CAST(@HastaFecha AS DATETIME))   "
            End If


            ''N Comprobante
            If Not Desde_N = 0 And Not Hasta_N = 0 Then
                sql = sql + " AND CV.NUMVENTA between " & Desde_N & " AND " & Hasta_N & vbTab
            End If

            ''numero del comprobante
            If Not Desde_C = "" And Not Hasta_C = "" Then
                sql = sql + " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            cmd.Parameters.AddWithValue("@DesdeC", If(Desde_C, ""))
            cmd.Parameters.AddWithValue("@HastaC", If(Hasta_C, ""))
            dr = cmd.ExecuteReader()
            ' a is filled from index 1 upward, one slot per distinct entry. For example, three
            ' entries fill a(1) to a(3).
            i = 1
            While dr.Read
                ' The entry number is read before EliminarAsiento removes the entry below.
                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", dr.Item("codasiento"), EmpCodigo)
                If Not dr.Item("codasiento") = 0 Then
                    ' Clears CODASIENTO on vouchers pointing to this entry. This runs through
                    ' UpdateVentas's own connection, because dr is still reading on cnn.
                    Me.UpdateVentas(1, "NULL", CLng(dr.Item("codasiento")), 1)
                End If
                ' Called with the same code for every entry, including one whose code was zero and
                ' so skipped the unlink.
                sentAsientos.EliminarAsiento(dr.Item("codasiento"), UsuCodigo, EmpCodigo, 3)
                i = i + 1
            End While

            ' -1 in a(1) signals that no posted voucher matched the filters. Otherwise a(1) holds
            ' the first entry number.
            If detAsiento3.Rows.Count = 0 Then
                a(1) = -1
            End If
        Finally
            ' Runs on failure as well, closing the second reader and the shared connection.
            If dr IsNot Nothing Then dr.Close()
            cnn.Close()
        End Try
        ' Returns the shared array a itself, with values from earlier calls left in any slots
        ' beyond those written here.
        Return a
    End Function


    ''' <summary>
    ''' Credit-side counterpart of LeerLibroVentasDebe. Filters, day padding and ordering are
    ''' identical, but it requires and groups by the credit account CUENTAH instead of CUENTAD.
    ''' </summary>
    Public Function LeerLibroVentasHaber(ByVal UsuCodigo As Long, _
                                            ByVal EmpCodigo As Long, _
                                            ByVal Fecha_Comprobante_Desde As String, _
                                            ByVal Fecha_Comprobante_Hasta As String, _
                                            ByVal Numero_Comprobante_Desde As Long, _
                                            ByVal Numero_Comprobante_Hasta As Long, _
                                            ByVal Codigo_Cliente As Long, _
                                            ByVal todos As Boolean, _
                                            ByVal agruparCC As Boolean, _
                                            ByVal agruparTC As Boolean, _
                                            ByVal agruparM As Boolean, _
                                            ByVal agruparFC As Boolean) As SqlDataReader


        Dim x As New ABD
        cnn = x.Abrir()

        ''--------------------------------
        sql = ""
        ' Sums header amounts of vouchers with CODIVA, no entry and a CUENTAH. ACCION 1 and 2 are
        ' excluded.
        sql = " SELECT CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAH, " + _
            "  SUM(CV.IMPORTEEXENTA)   AS IMPORTEEXENTA,  " + _
            "SUM(CV.IMPORTEGRABADA)  AS IMPORTEGRABADA,  " + _
                      "SUM(CV.IMPORTEIVA)      AS IMPORTEIVA,   " + _
                      "SUM(CV.IMPORTERETENCION)AS IMPORTERETENCION,   " + _
                     "SUM(CV.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " + _
                 " FROM CONVENTAS CV  " + _
              " where CV.ACCION <> 2 AND CV.ACCION <> 1  AND CV.CODIVA IS NOT NULL AND CV.CODASIENTO IS NULL AND CV.CUENTAH IS NOT NULL  AND CV.CODEMPRESA = " + EmpCodigo.ToString + " "

        ''fecha comprobante'
        If Not Fecha_Comprobante_Desde = "" And Not Fecha_Comprobante_Hasta = "" Then
            ' Padding makes the range cover whole days, so a voucher dated on the last day still
            ' falls between the bounds.
            Fecha_Comprobante_Desde = Fecha_Comprobante_Desde + " 00:00:00.000"
            Fecha_Comprobante_Hasta = Fecha_Comprobante_Hasta + " 23:59:59.000"
            sql = sql + " AND CV.feccomprobante between @FechaDesde AND @FechaHasta "
        End If
        ''Comprobante
        If Not Numero_Comprobante_Desde = 0 And Not Numero_Comprobante_Hasta = 0 Then

            ' Applies only when both numbers are nonzero, and compares NUMCOMPROBANTE.
            sql = sql + " AND CV.NUMCOMPROBANTE between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""

        End If

        ''cliente
        If Not todos Then

            sql = sql + " AND CV.CODCLIENTE = " + Codigo_Cliente.ToString + " "
        End If
        sql = sql + " GROUP BY CV.CODCENTRO, CV.CODCOMPROBANTE, CV.CODMONEDA, CV.COTIZACION1, CV.COTIZACION2, CV.CUENTAH  "
        'ordeno segun la decision del usuario
        sql = sql + " ORDER BY "
        If agruparCC Then
            sql = sql + " CODCENTRO, "
        End If
        If agruparTC Then
            sql = sql + " CODCOMPROBANTE, "
        End If
        If agruparM Then
            sql = sql + " CODMONEDA, "
        End If
        If agruparFC Then
            sql = sql + " COTIZACION1, COTIZACION2, "
        End If

        ' CUENTAH always closes the ORDER BY, so the text stays valid whatever optional keys were
        ' added.
        sql = sql + " CUENTAH "
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Comprobante_Desde, ""))
            cmd.Parameters.AddWithValue("@FechaHasta", If(Fecha_Comprobante_Hasta, ""))
            ' On failure, the Catch below closes cnn and rethrows. On success, the reader is
            ' returned with cnn still open.
            dr = cmd.ExecuteReader()
        Catch ex As Exception
            cnn.Close()
            Throw
        Finally

        End Try

        Return dr
    End Function
#End Region
End Class
