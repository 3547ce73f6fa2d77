' Undoes the generated accounting entries of the sales book for one company. RevertirLibroVenta
' handles sales that have an IVA code, and RevertirLibroVentaMIVA handles sales with no IVA code
' but with CUENTAD set. Each method first counts the matching conventas rows into detAsiento3. It
' then walks the distinct CODASIENTO values of the same selection, storing each entry number in a,
' calling UpdateVentas and deleting the entry through sentAsientos.EliminarAsiento. Both methods
' use the class-level cnn, cmd, dr, sql, a and detAsiento3, so overlapping calls on one instance
' would share that state.
Imports System.Data.SqlClient
Imports SentLibroVentas
Imports SentLibroCompra
Imports SentAsientos

Partial Public Class Generar

    Public Function RevertirLibroVenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long,
                                ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String,
                                ByVal Desde_N As Long, ByVal Hasta_N As Long, ByVal Desde_C As String, ByVal Hasta_C As String) As String()
        ' A new connection is opened on every call and stored in the shared cnn, which the Finally
        ' block closes.
        Dim cls_BD As New BD.ABD
        cnn = cls_BD.Abrir
        Dim i As Long

        sql = ""
        ' Of this column list, only CODCONVENTAS is read below, and only to count the matched
        ' sales.
        sql = " select CV.CODCONVENTAS, CV.NUMVENTA, CV.CODCOMPROBANTE, CV.CODSUCURSAL, CV.CODIVA, CV.CODCENTRO, CV.CODASIENTO, CV.CODMONEDA, " &
            "  CV.CODCLIENTE, CV.CUENTAH, RTRIM(CV.COMENTARIOH) AS COMENTARIOH, CV.CUENTAD, RTRIM(CV.COMENTARIOD) AS COMENTARIOD, " &
            "  CV.CUENTAI, CV.NUMCOMPROBANTE, CV.FECCOMPROBANTE, CV.TIPOIVA, CV.IMPORTEEXENTA, CV.PORCENTAJEIVA, CV.COHEFICIENTE, CV.IMPORTERETENCION, " &
            "  CV.IMPORTEGRABADA, CV.IMPORTEIVA, CV.IMPORTEBASEIMPO, CV.COTIZACION1, CV.COTIZACION2, ISNULL(CV.LIBRO, 0) " &
            "  from conventas CV where CV.CODEMPRESA = " & EmpCodigo & " AND CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NOT NULL "

        ' Each filter applies only when both of its bounds are given, so a single bound adds no
        ' filter at all.
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            ' Style 103 reads the stored date and the @Desde/@HastaFecha strings as dd/mm/yyyy,
            ' whatever the server's language.
            sql &= " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN CONVERT(DATETIME, @DesdeFecha, 103) AND CONVERT(DATETIME, @HastaFecha, 103)   "
        End If
        If Desde_N <> 0 And Hasta_N <> 0 Then
            ' The company code and the number range are written straight into the text. The cast
            ' compares NUMVENTA numerically. If Desde_N is 10 and Hasta_N is 0, no number filter
            ' is added.
            sql &= " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & vbTab
        End If
        If Desde_C <> "" And Hasta_C <> "" Then
            sql &= " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
        End If
        Try
            Try
                ' On the first call detAsiento3 is Nothing, so Dispose throws a
                ' NullReferenceException, which this empty Catch swallows.
                detAsiento3.Dispose()
            Catch ex As Exception

            End Try
            detAsiento3 = New DataTable
            MakeTable3()
            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosVenta(cmd, Desde_Fecha, Hasta_Fecha, Desde_C, Hasta_C)
            dr = cmd.ExecuteReader
            While dr.Read
                ' Each matched sale adds one row to detAsiento3. This method reads only the row
                ' count, at the final check.
                MakeDataSet3(dr("CODCONVENTAS"), 1, 1, 1, 1, 1)
            End While
            dr.Close()

            sql = ""
            ' DISTINCT lets each entry be processed once, even when several sales share it. For
            ' example, three sales with CODASIENTO 40 give a single pass.
            sql = " select distinct(CV.CODASIENTO)  from conventas CV WHERE CV.CODEMPRESA = " & EmpCodigo & " AND  CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NOT NULL  "
            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql &= " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN CONVERT(DATETIME, @DesdeFecha, 103) AND CONVERT(DATETIME, @HastaFecha, 103)   "
            End If
            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql &= " AND CV.NUMVENTA between " & Desde_N & " AND " & Hasta_N & vbTab
            End If
            If Desde_C <> "" And Hasta_C <> "" Then
                sql &= " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If
            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosVenta(cmd, Desde_Fecha, Hasta_Fecha, Desde_C, Hasta_C)
            dr = cmd.ExecuteReader
            ' The array a is filled from index 1, in the order the reader returns the entries.
            i = 1
            While dr.Read
                ' Looks up the entry's NUMASIENTO in ASIENTOS before the entry is deleted, so the
                ' caller gets back the numbers of the removed entries.
                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", dr.Item("codasiento"), EmpCodigo)
                ' UpdateVentas runs only for a non-zero code, and always before EliminarAsiento
                ' removes the same entry.
                If dr("codasiento") <> 0 Then
                    UpdateVentas(1, "NULL", dr("codasiento"), 1)
                End If
                sentAsientos.EliminarAsiento(dr.Item("codasiento"), UsuCodigo, EmpCodigo, 3)
                i += 1
            End While
            ' When no sale matched, a(1) is set to -1 so the caller can tell that nothing was
            ' reverted.
            If detAsiento3.Rows.Count = 0 Then
                a(1) = -1
            End If
        Finally
            ' The Finally block closes the reader and the connection even when a lookup, update or
            ' delete throws.
            dr.Close()
            cnn.Close()
        End Try
        Return a
    End Function

    ''' <summary>
    ''' Same steps as RevertirLibroVenta, but for the Multi IVA book's sales (CODIVA IS NULL and
    ''' CUENTAD IS NOT NULL, as its generation picks them).
    ''' </summary>
    Public Function RevertirLibroVentaMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long,
                                ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String,
                                ByVal Desde_N As Long, ByVal Hasta_N As Long, ByVal Desde_C As String, ByVal Hasta_C As String) As String()
        Dim cls_BD As New BD.ABD
        cnn = cls_BD.Abrir
        Dim i As Long

        sql = ""
        sql = " select CV.CODCONVENTAS, CV.NUMVENTA, CV.CODCOMPROBANTE, CV.CODSUCURSAL, CV.CODIVA, CV.CODCENTRO, CV.CODASIENTO, CV.CODMONEDA, " &
            "  CV.CODCLIENTE, CV.CUENTAH, RTRIM(CV.COMENTARIOH) AS COMENTARIOH, CV.CUENTAD, RTRIM(CV.COMENTARIOD) AS COMENTARIOD, " &
            "  CV.CUENTAI, CV.NUMCOMPROBANTE, CV.FECCOMPROBANTE, CV.TIPOIVA, CV.IMPORTEEXENTA, CV.PORCENTAJEIVA, CV.COHEFICIENTE, CV.IMPORTERETENCION, " &
            "  CV.IMPORTEGRABADA, CV.IMPORTEIVA, CV.IMPORTEBASEIMPO, CV.COTIZACION1, CV.COTIZACION2, ISNULL(CV.LIBRO, 0) " &
            "  from conventas CV where CV.CODEMPRESA = " & EmpCodigo & " AND CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NULL AND CV.CUENTAD IS NOT NULL "

        ' The same optional date, number and voucher filters as RevertirLibroVenta are added,
        ' under the same both-bounds rule.
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            sql &= " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN CONVERT(DATETIME, @DesdeFecha, 103) AND CONVERT(DATETIME, @HastaFecha, 103)   "
        End If
        If Desde_N <> 0 And Hasta_N <> 0 Then
            sql &= " AND CAST(CV.NUMVENTA AS NUMERIC(10)) between " & Desde_N & " AND " & Hasta_N & vbTab
        End If
        If Desde_C <> "" And Hasta_C <> "" Then
            sql &= " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
        End If
        Try
            Try
                ' As in RevertirLibroVenta, a Nothing table on the first call makes Dispose throw,
                ' and the exception is ignored.
                detAsiento3.Dispose()
            Catch ex As Exception

            End Try
            detAsiento3 = New DataTable
            MakeTable3()
            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosVenta(cmd, Desde_Fecha, Hasta_Fecha, Desde_C, Hasta_C)
            dr = cmd.ExecuteReader
            While dr.Read
                MakeDataSet3(dr("CODCONVENTAS"), 1, 1, 1, 1, 1)
            End While
            dr.Close()

            sql = ""
            ' This query keeps the same CODIVA IS NULL and CUENTAD IS NOT NULL conditions as the
            ' counting query, so the entries removed come from the same kind of sale.
            sql = " select distinct(CV.CODASIENTO)  from conventas CV WHERE CV.CODEMPRESA = " & EmpCodigo & " AND  CV.CODASIENTO IS NOT NULL AND CV.CODIVA IS NULL AND CV.CUENTAD IS NOT NULL "
            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql &= " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN CONVERT(DATETIME, @DesdeFecha, 103) AND CONVERT(DATETIME, @HastaFecha, 103)   "
            End If
            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql &= " AND CV.NUMVENTA between " & Desde_N & " AND " & Hasta_N & vbTab
            End If
            If Desde_C <> "" And Hasta_C <> "" Then
                sql &= " AND CV.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If
            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosVenta(cmd, Desde_Fecha, Hasta_Fecha, Desde_C, Hasta_C)
            dr = cmd.ExecuteReader
            i = 1
            While dr.Read
                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", dr.Item("codasiento"), EmpCodigo)
                If dr("codasiento") <> 0 Then
                    ' Each entry is updated and then deleted in the same order as the IVA version.
                    UpdateVentas(1, "NULL", dr("codasiento"), 1)
                End If
                sentAsientos.EliminarAsiento(dr.Item("codasiento"), UsuCodigo, EmpCodigo, 3)
                i += 1
            End While
            ' The -1 marker in a(1) again signals an empty selection.
            If detAsiento3.Rows.Count = 0 Then
                a(1) = -1
            End If
        Finally
            dr.Close()
            cnn.Close()
        End Try
        Return a
    End Function

    ''' <summary>
    ''' Placeholders get values under exactly the conditions that add them to the query text. If
    ''' either side changes alone, SQL Server rejects the command because a variable is undeclared.
    ''' </summary>
    Private Sub AgregarParametrosVenta(ByVal comando As SqlCommand, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String,
                                       ByVal Desde_C As String, ByVal Hasta_C As String)
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            ' Dates are bound as strings, and the query converts them with style 103.
            comando.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha)
            comando.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha)
        End If
        If Desde_C <> "" And Hasta_C <> "" Then
            ' CDec makes the voucher comparison numeric. Non-numeric text throws
            ' InvalidCastException before the query runs.
            comando.Parameters.AddWithValue("@DesdeC", CDec(Desde_C))
            comando.Parameters.AddWithValue("@HastaC", CDec(Hasta_C))
        End If
    End Sub

End Class
