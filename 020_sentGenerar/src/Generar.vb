' Reads grouped purchase-ledger totals from SQL Server and holds journal-entry lines in in-memory
' DataTables. LeerLibroComprasDebe and LeerLibroComprasHaber apply the same filters and ordering
' but group by the debit or the credit account. Each returns an open reader whose connection
' closes when the reader is closed. The lines of many entries are appended to detAsiento through
' MakeDataSet, and CrearDataTable copies one entry's lines into detAsiento2. Each MakeTable method
' must run before its MakeDataSet method, because the tables are Nothing until then; the fields
' sql, cnn, cmd and dr are shared and overwritten by every read.
Partial Public Class Generar

    ''' <summary>
    ''' Both Leer methods rebuild sql from scratch, so it only ever holds the text of the last query
    ''' built.
    ''' </summary>
    Dim sql, sqltemp As String
    Dim dar, dar2, dar3 As SqlClient.SqlDataReader
    ''' <summary>
    ''' Each Leer method replaces cnn with the connection returned by ABD.Abrir, so this initial
    ''' instance is only used until the first read.
    ''' </summary>
    Dim cnn As New SqlClient.SqlConnection
    Dim cnn2 As New SqlClient.SqlConnection
    Dim cnn3 As New SqlClient.SqlConnection

    Dim cmd, cmd2, cmd3 As SqlClient.SqlCommand
    Dim ds As New DataSet

    Dim dr As SqlClient.SqlDataReader
    Dim sentFuncion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim sentAsientos As New SentAsientos.Asientos
    Dim SentLibroCompra As New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
    Dim SentLibroVenta As New SentLibroVentasMultiCuentas.LibroVentasMC

    ''' <summary>
    ''' detAsiento collects the lines of every entry, detAsiento2 receives the lines of one entry
    ''' through CrearDataTable, and detAsiento3 holds one row per purchase with its currency and
    ''' rates.
    ''' </summary>
    Dim detAsiento, detAsiento2, detAsiento3 As DataTable
    Dim CanAsientos As Long
    Dim a(9999999) As String
    Dim OrdenCuenta As String
    Dim Orden As Long

    ''' <summary>
    ''' Creates an empty detAsiento with ten columns. Calling it again replaces the table, so any
    ''' lines added earlier are lost.
    ''' </summary>
    Private Sub MakeTable()

        Dim colAsientos As DataColumn
        Dim colLin As DataColumn
        Dim colCuenta As DataColumn
        Dim colCuentaCodigo As DataColumn
        Dim colDescripcion As DataColumn
        Dim colDebe As DataColumn
        Dim colHaber As DataColumn
        Dim colComent As DataColumn
        Dim colEliminado As DataColumn
        Dim colCodCentro As DataColumn

        detAsiento = New DataTable("detAsiento")

        ' Create  columns, and add to Table.
        colAsientos = New DataColumn("Asientos", GetType(Long))
        colLin = New DataColumn("Lin", GetType(Long))
        ' Cuenta is typed Long, but MakeDataSet receives it as a String, so the value must be
        ' numeric text or the row assignment raises an error.
        colCuenta = New DataColumn("Cuenta", GetType(Long))
        colCuentaCodigo = New DataColumn("CodCuenta", GetType(Long))
        colDescripcion = New DataColumn("Descripcion", GetType(String))
        ' Debe and Haber are stored as text, so any totals over these columns have to parse them
        ' back into numbers.
        colDebe = New DataColumn("Debe", GetType(String))
        colHaber = New DataColumn("Haber", GetType(String))
        colComent = New DataColumn("Comentario", GetType(String))
        colEliminado = New DataColumn("Eliminado", GetType(Short))
        colCodCentro = New DataColumn("CodCentro", GetType(Long))

        detAsiento.Columns.Add(colAsientos)
        detAsiento.Columns.Add(colLin)
        detAsiento.Columns.Add(colCuenta)
        detAsiento.Columns.Add(colDescripcion)
        detAsiento.Columns.Add(colDebe)
        detAsiento.Columns.Add(colHaber)
        detAsiento.Columns.Add(colComent)
        detAsiento.Columns.Add(colEliminado)
        ' CodCuenta is added after Eliminado, so its column position differs from the order of the
        ' declarations; all reads and writes use column names.
        detAsiento.Columns.Add(colCuentaCodigo)
        detAsiento.Columns.Add(colCodCentro)

    End Sub

    ''' <summary>
    ''' Appends one line to detAsiento. Lin is the 1-based position: with 3 rows already present,
    ''' the new row gets Lin 4 and is then filled through index 3. Eliminado is always set to 0, and
    ''' CodCentro falls back to 1 when it is not given.
    ''' </summary>
    Private Sub MakeDataSet(ByVal Asiento As Long, ByVal Cuenta As String, ByVal Descripcion As String, ByVal Debe As String, ByVal Haber As String, ByVal Comentario As String, ByVal Codigo_Cuenta As Long, Optional ByVal Codigo_Centro As Long = 1)

        Dim rowDetAsiento As DataRow
        Dim fila As Integer

        ' fila serves both as the Lin value and, less one, as the index of the new row; this holds
        ' only because Rows.Add places the row at the end.
        fila = detAsiento.Rows.Count + 1
        rowDetAsiento = detAsiento.NewRow

        rowDetAsiento("Lin") = fila
        ' The row is added with only Lin set, and its remaining fields are then written through
        ' the collection by index.
        detAsiento.Rows.Add(rowDetAsiento)

        detAsiento.Rows(fila - 1)("Asientos") = Asiento
        detAsiento.Rows(fila - 1)("Cuenta") = Cuenta
        detAsiento.Rows(fila - 1)("Descripcion") = Descripcion
        detAsiento.Rows(fila - 1)("Debe") = Debe
        detAsiento.Rows(fila - 1)("Haber") = Haber
        detAsiento.Rows(fila - 1)("Comentario") = Comentario
        detAsiento.Rows(fila - 1)("Eliminado") = 0
        detAsiento.Rows(fila - 1)("CodCuenta") = Codigo_Cuenta
        detAsiento.Rows(fila - 1)("CodCentro") = Codigo_Centro

    End Sub

    ''' <summary>
    ''' Builds detAsiento2 with the same schema and table name as detAsiento. Running it again
    ''' before CrearDataTable empties the table, because MakeDataSet2 only ever appends.
    ''' </summary>
    Private Sub MakeTable2()

        Dim colAsientos As DataColumn
        Dim colLin As DataColumn
        Dim colCuenta As DataColumn
        Dim colCuentaCodigo As DataColumn
        Dim colDescripcion As DataColumn
        Dim colDebe As DataColumn
        Dim colHaber As DataColumn
        Dim colComent As DataColumn
        Dim colEliminado As DataColumn
        Dim colCodCentro As DataColumn

        detAsiento2 = New DataTable("detAsiento")

        ' Create  columns, and add to Table.
        colAsientos = New DataColumn("Asientos", GetType(Long))
        colLin = New DataColumn("Lin", GetType(Long))
        colCuenta = New DataColumn("Cuenta", GetType(Long))
        colCuentaCodigo = New DataColumn("CodCuenta", GetType(Long))
        colDescripcion = New DataColumn("Descripcion", GetType(String))
        colDebe = New DataColumn("Debe", GetType(String))
        colHaber = New DataColumn("Haber", GetType(String))
        colComent = New DataColumn("Comentario", GetType(String))
        colEliminado = New DataColumn("Eliminado", GetType(Short))
        colCodCentro = New DataColumn("CodCentro", GetType(Long))

        detAsiento2.Columns.Add(colAsientos)
        detAsiento2.Columns.Add(colLin)
        detAsiento2.Columns.Add(colCuenta)
        detAsiento2.Columns.Add(colDescripcion)
        detAsiento2.Columns.Add(colDebe)
        detAsiento2.Columns.Add(colHaber)
        detAsiento2.Columns.Add(colComent)
        detAsiento2.Columns.Add(colEliminado)
        detAsiento2.Columns.Add(colCuentaCodigo)
        detAsiento2.Columns.Add(colCodCentro)

    End Sub

    ''' <summary>
    ''' Same as MakeDataSet but for detAsiento2, with no default for the cost centre; CrearDataTable
    ''' always supplies one from the source row.
    ''' </summary>
    Private Sub MakeDataSet2(ByVal Asiento As Long, ByVal Cuenta As String, ByVal Descripcion As String, ByVal Debe As String, ByVal Haber As String, ByVal Comentario As String, ByVal Codigo_Cuenta As Long, ByVal Codigo_Centro As Long)

        Dim rowDetAsiento As DataRow
        Dim fila As Integer

        fila = detAsiento2.Rows.Count + 1
        rowDetAsiento = detAsiento2.NewRow

        rowDetAsiento("Lin") = fila
        detAsiento2.Rows.Add(rowDetAsiento)

        detAsiento2.Rows(fila - 1)("Asientos") = Asiento
        detAsiento2.Rows(fila - 1)("Cuenta") = Cuenta
        detAsiento2.Rows(fila - 1)("Descripcion") = Descripcion
        detAsiento2.Rows(fila - 1)("Debe") = Debe
        detAsiento2.Rows(fila - 1)("Haber") = Haber
        detAsiento2.Rows(fila - 1)("Comentario") = Comentario
        detAsiento2.Rows(fila - 1)("Eliminado") = 0
        detAsiento2.Rows(fila - 1)("CodCuenta") = Codigo_Cuenta
        detAsiento2.Rows(fila - 1)("CodCentro") = Codigo_Centro

    End Sub

    ''' <summary>
    ''' Creates detBoletas, one row per purchase with its currency, two exchange rates and cost
    ''' centre; unlike the entry tables it has no Lin column.
    ''' </summary>
    Private Sub MakeTable3()

        Dim colBoletas As DataColumn
        Dim colActual As DataColumn
        Dim colMoneda As DataColumn
        Dim colCotizacion1 As DataColumn
        Dim colCotizacion2 As DataColumn
        Dim colCentro As DataColumn

        detAsiento3 = New DataTable("detBoletas")

        ' Create  columns, and add to Table.
        colBoletas = New DataColumn("Boletas", GetType(Long))
        colActual = New DataColumn("Actual", GetType(Long))
        colMoneda = New DataColumn("Moneda", GetType(Long))
        colCotizacion1 = New DataColumn("Cotizacion1", GetType(Decimal))
        colCotizacion2 = New DataColumn("Cotizacion2", GetType(Decimal))
        colCentro = New DataColumn("Centro", GetType(Long))

        detAsiento3.Columns.Add(colBoletas)
        detAsiento3.Columns.Add(colActual)
        detAsiento3.Columns.Add(colMoneda)
        detAsiento3.Columns.Add(colCotizacion1)
        detAsiento3.Columns.Add(colCotizacion2)
        detAsiento3.Columns.Add(colCentro)

    End Sub

    ''' <summary>
    ''' Appends one row to detAsiento3, placing Codigo_De_Compra in the Boletas column; fila is
    ''' again the count plus one, so fila - 1 is the index of the new last row.
    ''' </summary>
    Private Sub MakeDataSet3(ByVal Codigo_De_Compra As Long, ByVal Actual As Long, ByVal Moneda As Long, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Centro As Long)

        Dim rowDetBoletas As DataRow
        Dim fila As Integer

        fila = detAsiento3.Rows.Count + 1
        rowDetBoletas = detAsiento3.NewRow

        detAsiento3.Rows.Add(rowDetBoletas)
        detAsiento3.Rows(fila - 1)("Boletas") = Codigo_De_Compra
        detAsiento3.Rows(fila - 1)("Actual") = Actual
        detAsiento3.Rows(fila - 1)("Moneda") = Moneda
        detAsiento3.Rows(fila - 1)("Cotizacion1") = Cotizacion1
        detAsiento3.Rows(fila - 1)("Cotizacion2") = Cotizacion2
        detAsiento3.Rows(fila - 1)("Centro") = Centro

    End Sub

    ''' <summary>
    ''' Returns detAsiento2 itself rather than a copy, after appending every detAsiento row whose
    ''' Asientos equals Actual. Lin is renumbered by position in detAsiento2. For example, if source
    ''' rows have Asientos 5, 6 and 5 and Actual is 5, an empty detAsiento2 ends up with two rows,
    ''' Lin 1 and 2. The method does not clear detAsiento2, so calling it twice without MakeTable2
    ''' in between duplicates the lines.
    ''' </summary>
    Public Function CrearDataTable(ByVal Actual As Long) As DataTable

        Dim tabla As DataTable = detAsiento2
        Dim fila As Integer

        For fila = 1 To detAsiento.Rows.Count
            If detAsiento.Rows(fila - 1)("Asientos") = Actual Then
                MakeDataSet2(Actual, detAsiento.Rows(fila - 1)("Cuenta"), detAsiento.Rows(fila - 1)("Descripcion"), detAsiento.Rows(fila - 1)("Debe"), detAsiento.Rows(fila - 1)("Haber"), detAsiento.Rows(fila - 1)("Comentario"), detAsiento.Rows(fila - 1)("CodCuenta"), detAsiento.Rows(fila - 1)("CodCentro"))
            End If
        Next

        Return tabla

    End Function

    ''' <summary>
    ''' Sums the exempt, taxed, VAT, withholding and tax-base amounts from CONCOMPRAS for one
    ''' company. It groups by cost centre, voucher type, currency, both rates, both comments and the
    ''' debit account CUENTAD. Only rows with ACCION other than 1 and 2, a CODIVA and no CODASIENTO
    ''' are included. The caller must close the returned reader, which also closes the connection.
    ''' </summary>
    Public Function LeerLibroComprasDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlClient.SqlDataReader

        Dim ABD As New BD.ABD

        cnn = ABD.Abrir

        sql = ""



        sql = " SELECT C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(C.COMENTARIOD) AS COMENTARIOD, RTRIM(C.COMENTARIOH) AS COMENTARIOH,  C.CUENTAD,   SUM(C.IMPORTEEXENTA)   AS IMPORTEEXENTA,  SUM(C.IMPORTEGRABADA)  AS IMPORTEGRABADA,  SUM(C.IMPORTEIVA)      AS IMPORTEIVA,   SUM(C.IMPORTERETENCION)AS IMPORTERETENCION,   SUM(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO  FROM CONCOMPRAS C   WHERE  C.ACCION <> 2 AND C.ACCION <> 1  AND C.CODIVA IS NOT NULL AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " & EmpCodigo & " "

        ' The date filter applies only when both bounds are given. FECCOMPROBANTE is converted
        ' with style 103, day/month/year. The bounds are passed as parameters and cast to DATETIME
        ' by the server, so how they are read depends on the session's date settings.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
        End If
        ' The number range applies only when both ends are non-zero; a zero at either end turns
        ' the filter off.
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If todos = False Then
            sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
        End If
        ' A zero Codigo_De_Comprobante leaves all voucher types in the result.
        If Codigo_De_Comprobante <> 0 Then
            sql = sql & " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
        End If
        sql += " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.CUENTAD, C.COTIZACION1, C.COTIZACION2, C.COMENTARIOD, C.COMENTARIOH  "
        ' Each enabled flag adds its columns followed by a comma, and CUENTAD always closes the
        ' list. For example, agruparCC plus agruparM gives ORDER BY CODCENTRO, CODMONEDA, CUENTAD,
        ' and with no flags the order is just CUENTAD.
        sql += " ORDER BY "

        If agruparCC = True Then
            sql += " CODCENTRO, "
        End If
        If agruparTC = True Then
            sql += " CODCOMPROBANTE, "
        End If
        If agruparM = True Then
            sql += " CODMONEDA, "
        End If
        If agruparFC = True Then
            sql += " COTIZACION1, COTIZACION2, "
        End If
        sql += " CUENTAD "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' The parameters are added under the same condition that added the @FechaDesde and
            ' @FechaHasta placeholders, so the command text and its parameters always match.
            If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            ' CommandBehavior.CloseConnection ties the life of the connection to the reader being
            ' returned.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cnn.Close()
            Throw
        Finally

        End Try

        Return dr

    End Function

    ''' <summary>
    ''' Mirrors LeerLibroComprasDebe with the same filters, sums and ordering flags, but selects,
    ''' groups and finally orders by the credit account CUENTAH.
    ''' </summary>
    Public Function LeerLibroComprasHaber(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlClient.SqlDataReader

        Dim ABD As New BD.ABD

        cnn = ABD.Abrir

        sql = ""

        sql = " SELECT C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(C.COMENTARIOD) AS COMENTARIOD, RTRIM(C.COMENTARIOH) AS COMENTARIOH, C.CUENTAH,   SUM(C.IMPORTEEXENTA)   AS IMPORTEEXENTA,  SUM(C.IMPORTEGRABADA)  AS IMPORTEGRABADA,  SUM(C.IMPORTEIVA)      AS IMPORTEIVA,   SUM(C.IMPORTERETENCION)AS IMPORTERETENCION,   SUM(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO  FROM CONCOMPRAS C   where  C.ACCION <> 2 AND C.ACCION <> 1  AND C.CODIVA IS NOT NULL AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " & EmpCodigo & " "

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))   "
        End If
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then
            sql += " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
        End If
        If todos = False Then
            sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
        End If
        If Codigo_De_Comprobante <> 0 Then
            sql = sql & " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
        End If
        ' Both comment columns remain in the grouping, so rows that differ only in COMENTARIOD or
        ' COMENTARIOH come back as separate totals.
        sql += " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.CUENTAH, C.COTIZACION1, C.COTIZACION2, C.COMENTARIOD, C.COMENTARIOH  "
        sql += " ORDER BY "
        If agruparCC = True Then
            sql += " CODCENTRO, "
        End If
        If agruparTC = True Then
            sql += " CODCOMPROBANTE, "
        End If
        If agruparM = True Then
            sql += " CODMONEDA, "
        End If
        If agruparFC = True Then
            sql += " COTIZACION1, COTIZACION2, "
        End If
        ' CUENTAH closes the ORDER BY list after any trailing commas added by the flags above, so
        ' the list stays valid whichever flags are set.
        sql += " CUENTAH "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then
                cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
                cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            End If
            ' As in the debit query, closing the returned reader also closes cnn.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cnn.Close()
            Throw
        Finally

        End Try

        Return dr

    End Function

End Class
