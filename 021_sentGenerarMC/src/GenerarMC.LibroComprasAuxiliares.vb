' Reads purchase records not yet posted to an entry (CODASIENTO IS NULL) for one company, as
' grouped debit (TIPOMOVIMIENTO 0) and credit (TIPOMOVIMIENTO 1) rows per purchase, account and
' comment. Optional date, number, supplier and voucher-type filters apply, and the result comes
' back as an open SqlDataReader. The readers and helpers share class-level members (cnn, cmd, dr,
' sql and the detAsiento tables), so a reader's connection stays open until the caller closes it,
' and each new call reuses the same fields. MakeTable2 and MakeTable3 create detAsiento2 and
' detAsiento3, so they must run before MakeDataSet2/CrearDataTable and MakeDataSet3/UpdateBoletas.
' CrearDataTable copies one entry's lines from detAsiento into detAsiento2, and UpdateBoletas
' writes a saved entry code back to CONVENTAS for the sales listed in detAsiento3.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Funcion.GenerarFechas

Partial Public Class GenerarMC
    ''' <summary>
    ''' Returns the debit-side lines of pending purchases. Each row also carries COTI1/COTI2, the
    ''' averages of COTIZACION1/COTIZACION2 over pending purchases of the same currency that pass
    ''' the same filters, or 0 when none do.
    ''' </summary>
    Public Function LeerLibroComprasDebeMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, _
                                ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, _
                                ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlDataReader
        Dim sql2 As String
        Dim sql1 As String


        Dim abd As BD.ABD = New BD.ABD
        ' The connection goes into the shared field and must stay open after return, because the
        ' returned SqlDataReader still reads from it.
        cnn = abd.Abrir

        sql1 = ""
        sql2 = ""
        sql = ""

        ' Each date bound is applied only when its string is non-empty. The three branches exclude
        ' each other, and two empty strings add no date filter. FECCOMPROBANTE is converted with
        ' style 103 (dd/mm/yyyy), while the parameter string is cast under the session's date
        ' format settings.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then

            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "
            sql2 = sql2 & " AND CONVERT(DATETIME, CD.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "

        End If

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then

            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"
            ' sql1 is still empty here, so this starts sql2 afresh. Only one date branch
            ' runs, so nothing built earlier is dropped.
            sql2 = sql1 & " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"

        End If

        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then

            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"
            sql2 = sql2 & " AND CONVERT(DATETIME, CD.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"

        End If

        ' A number of 0 leaves that bound open. For example, Desde 100 and Hasta 0 give NUMCOMPRA
        ' >= 100, and both 0 add no filter. The values are Long, so they are concatenated as plain
        ' digits.
        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then

            sql = sql & " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""
            sql2 = sql2 & " AND CD.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""

        End If

        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then

            sql = sql & " AND C.NUMCOMPRA >=" & Numero_Comprobante_Desde
            sql2 = sql2 & " AND CD.NUMCOMPRA >=" & Numero_Comprobante_Desde

        End If

        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then

            sql = sql & " AND C.NUMCOMPRA <=" & Numero_Comprobante_Hasta
            sql2 = sql2 & " AND CD.NUMCOMPRA <=" & Numero_Comprobante_Hasta

        End If


        If todos = False Then

            sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "
            sql2 = sql2 & " AND CD.CODPROVEEDOR = " & Codigo_Proveedor & " "

        End If

        ' A voucher code of 0 means every voucher type.
        If Codigo_De_Comprobante <> 0 Then

            sql = sql & " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "
            sql2 = sql2 & " AND CD.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "

        End If

        ' sql1 keeps the filters with alias C for the outer WHERE. sql2 holds the same
        ' filters with alias CD because inside the COTI1/COTI2 subqueries CD names CONCOMPRAS, not
        ' the detail table.
        sql1 = sql
        ' The statement groups joined header/detail rows per purchase, account and comment. Detail
        ' amounts are summed, while header amounts use MAX because every joined row of one
        ' CODCONCOMPRA carries the same header value. COTI1/COTI2 are correlated on C.CODMONEDA,
        ' so each row gets the average rate of its own currency.
        sql = ""

        'SELECT POR COMPENSACION DE FECHA DE COTIZACION

        sql = " SELECT C.CODCONCOMPRA, C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(CD.COMENTARIO) AS COMENTARIO, CD.CODPLANCUENTA AS CODPLANCUENTA, " & _
  "  SUM(CD.IMPORTEEXENTO)   AS IMPORTEEXENTA," & _
  "  SUM(CD.IMPORTENETOGRAVADO)  AS IMPORTEGRABADA," & _
  "  MAX(C.IMPORTEIVA)      AS IMPORTEIVA, " & _
  "  MAX(C.IMPORTERETENCION)AS IMPORTERETENCION, " & _
  "  MAX(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO, " & _
  " ISNULL((SELECT AVG(CD.COTIZACION1) FROM CONCOMPRAS CD, CONCOMPRASDETALLE CDE WHERE CD.CODCONCOMPRA=CDE.CODCONCOMPRA AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" & EmpCodigo & " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) " & sql2 & "),0) AS COTI1, " & _
 " ISNULL((SELECT AVG(CD.COTIZACION2) FROM CONCOMPRAS CD, CONCOMPRASDETALLE CDE WHERE CD.CODCONCOMPRA=CDE.CODCONCOMPRA AND CDE.TIPOMOVIMIENTO=0 AND CD.ACCION <> 2 AND CD.ACCION <> 1 AND CD.CODASIENTO IS NULL AND CD.CODEMPRESA =" & EmpCodigo & " AND C.CODMONEDA=CD.CODMONEDA AND CD.CODIVA IS NULL AND CD.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) " & sql2 & "),0) AS COTI2 " & _
" FROM CONCOMPRAS C, CONCOMPRASDETALLE CD  " & _
  " WHERE C.CODCONCOMPRA=CD.CODCONCOMPRA AND CD.TIPOMOVIMIENTO=0 AND C.ACCION <> 2 AND C.ACCION <> 1  AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE)  AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " & EmpCodigo & " "

        ' The C-alias filters follow the fixed WHERE, so they restrict only the outer rows; the
        ' CD-alias copy is already inside both subqueries.
        sql = sql & sql1

        'GROUP BY 
        sql = sql + " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, CD.CODPLANCUENTA, C.CODCONCOMPRA, C.COTIZACION1, C.COTIZACION2, CD.COMENTARIO"
        ' Optional sort keys come first, each ending in a comma, and the fixed CD.CODPLANCUENTA,
        ' C.CODCONCOMPRA always closes the list, so no comma is left dangling. For example, with
        ' agruparCC and agruparM set: ORDER BY CODCENTRO, CODMONEDA, CD.CODPLANCUENTA,
        ' C.CODCONCOMPRA.
        sql = sql + " ORDER BY "

        If agruparCC = True Then sql = sql & " CODCENTRO, "
        If agruparTC = True Then sql = sql & " CODCOMPROBANTE, "
        If agruparM = True Then sql = sql & " CODMONEDA, "
        If agruparFC = True Then sql = sql & " COTIZACION1, COTIZACION2, "

        sql = sql + " CD.CODPLANCUENTA, C.CODCONCOMPRA "

        Try
            cmd = New SqlCommand(sql, cnn)
            ' Parameters are added under the same non-empty tests that put @FechaDesde/@FechaHasta
            ' into the text, so every placeholder present has a value and none is added unused.
            If Fecha_Comprobante_Desde <> "" Then cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
            If Fecha_Comprobante_Hasta <> "" Then cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            dr = cmd.ExecuteReader()

        Catch
            ' The connection is closed only on failure, and the error is rethrown to the caller;
            ' on success it must stay open for the returned reader.
            cnn.Close()
            Throw
        Finally

        End Try

        ' dr is a shared field, so the next reader call overwrites it; callers should keep their
        ' own reference.
        LeerLibroComprasDebeMIvaMCuenta = dr

    End Function
    ''' <summary>
    ''' Selects the same way as the debit reader but for TIPOMOVIMIENTO 1 lines and without the
    ''' COTI1/COTI2 averages. With no subqueries, the filters are appended once, directly with alias
    ''' C. Column names, grouping and ordering match the debit reader, so both results can be read
    ''' alike apart from the two averages.
    ''' </summary>
    Public Function LeerLibroComprasHaberMIvaMCuenta(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Fecha_Comprobante_Desde As String, _
                                ByVal Fecha_Comprobante_Hasta As String, ByVal Numero_Comprobante_Desde As Long, _
                                ByVal Numero_Comprobante_Hasta As Long, ByVal Codigo_Proveedor As Long, ByVal todos As Boolean, ByVal agruparCC As Boolean, ByVal agruparTC As Boolean, ByVal agruparM As Boolean, ByVal agruparFC As Boolean, ByVal generarUNO As Boolean, ByVal Codigo_De_Comprobante As Long) As SqlDataReader
        'devuelve los datos de las compras pendientes de asentar
        'Condicion: concompras.codasiento = null (no haya sido asentado en el libro diario)

        Dim abd As BD.ABD = New BD.ABD
        ' As in the debit reader, this shared connection stays open for the returned reader and is
        ' closed only if execution fails.
        cnn = abd.Abrir

        sql = ""

        'SELECT POR COMPENSACION DE FECHA DE COTIZACION

        sql = _
  " SELECT C.CODCONCOMPRA, C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, C.COTIZACION1, C.COTIZACION2, RTRIM(CD.COMENTARIO) AS COMENTARIO, CD.CODPLANCUENTA, " & _
  "  SUM(CD.IMPORTEEXENTO)   AS IMPORTEEXENTA," & _
  "  SUM(CD.IMPORTENETOGRAVADO)  AS IMPORTEGRABADA," & _
  "  MAX(C.IMPORTEIVA)      AS IMPORTEIVA, " & _
  "  MAX(C.IMPORTERETENCION)AS IMPORTERETENCION, " & _
  "  MAX(C.IMPORTEBASEIMPO) AS IMPORTEBASEIMPO " & _
  " FROM CONCOMPRAS C, CONCOMPRASDETALLE CD  " & _
  " WHERE C.CODCONCOMPRA=CD.CODCONCOMPRA AND CD.TIPOMOVIMIENTO = 1 AND C.ACCION <> 2 AND C.ACCION <> 1  " & _
  " AND C.CODIVA IS NULL AND C.CODCONCOMPRA IN(SELECT CODCONCOMPRA FROM CONCOMPRASDETALLE) " & _
  " AND C.CODASIENTO IS NULL AND C.CODEMPRESA = " & EmpCodigo & " "

        ' Filter rules match the debit reader: empty date strings and zero numbers leave a bound
        ' open.
        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta <> "" Then

            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde  AS DATETIME)) AND (CAST(@FechaHasta  AS DATETIME))   "

        End If

        If Fecha_Comprobante_Desde <> "" And Fecha_Comprobante_Hasta = "" Then

            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) >= CAST(@FechaDesde AS DATETIME)"

        End If

        If Fecha_Comprobante_Desde = "" And Fecha_Comprobante_Hasta <> "" Then

            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE,103) <= CAST(@FechaHasta AS DATETIME)"

        End If


        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta <> 0 Then

            sql = sql & " AND C.NUMCOMPRA between " & Numero_Comprobante_Desde & " AND " & Numero_Comprobante_Hasta & ""

        End If

        If Numero_Comprobante_Desde <> 0 And Numero_Comprobante_Hasta = 0 Then

            sql = sql & " AND C.NUMCOMPRA >=" & Numero_Comprobante_Desde

        End If

        If Numero_Comprobante_Desde = 0 And Numero_Comprobante_Hasta <> 0 Then

            sql = sql & " AND C.NUMCOMPRA <=" & Numero_Comprobante_Hasta

        End If

        If todos = False Then

            sql = sql & " AND C.CODPROVEEDOR = " & Codigo_Proveedor & " "

        End If

        If Codigo_De_Comprobante <> 0 Then

            sql = sql & " AND C.CODCOMPROBANTE = " & Codigo_De_Comprobante & " "

        End If


        'GROUP BY 
        sql = sql + " GROUP BY C.CODCENTRO, C.CODCOMPROBANTE, C.CODMONEDA, CD.CODPLANCUENTA, C.CODCONCOMPRA, C.COTIZACION1, C.COTIZACION2, CD.COMENTARIO  "
        ' The optional keys come first and the fixed account and purchase columns always end the
        ' list, exactly as in the debit reader.
        sql = sql + " ORDER BY "

        If agruparCC = True Then sql = sql & " CODCENTRO, "
        If agruparTC = True Then sql = sql & " CODCOMPROBANTE, "
        If agruparM = True Then sql = sql & " CODMONEDA, "
        If agruparFC = True Then sql = sql & " COTIZACION1, COTIZACION2, "

        sql = sql + " CD.CODPLANCUENTA, C.CODCONCOMPRA "

        Try
            cmd = New SqlCommand(sql, cnn)
            ' Each date parameter is added only when its placeholder was put into the text.
            If Fecha_Comprobante_Desde <> "" Then cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Comprobante_Desde)
            If Fecha_Comprobante_Hasta <> "" Then cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Comprobante_Hasta)
            dr = cmd.ExecuteReader()

        Catch
            cnn.Close()
            Throw
        Finally

        End Try

        LeerLibroComprasHaberMIvaMCuenta = dr

    End Function

    ''' <summary>
    ''' Creates a fresh, empty detAsiento2 on each call, discarding earlier rows, so it must run
    ''' before MakeDataSet2 or CrearDataTable. Columns are added with CodCuenta after Eliminado, so
    ''' their positional order differs from the declaration order. Debe and Haber hold strings, not
    ''' numbers.
    ''' </summary>
    Private Sub MakeTable2()
        ' Create a new DataTable titled 'detAsiento'.
        detAsiento2 = New DataTable("detAsiento")

        ' Create the column objects.
        Dim Asiento As DataColumn = New DataColumn("Asientos")
        Asiento.DataType = System.Type.GetType("System.Int64")
        Dim lin As DataColumn = New DataColumn("Lin")
        lin.DataType = System.Type.GetType("System.Int64")
        Dim Cuenta As DataColumn = New DataColumn("Cuenta")
        Cuenta.DataType = System.Type.GetType("System.Int64")
        Dim Codigo_Cuenta As DataColumn = New DataColumn("CodCuenta")
        Codigo_Cuenta.DataType = System.Type.GetType("System.Int64")
        Dim Descripcion As DataColumn = New DataColumn("Descripcion")
        Descripcion.DataType = System.Type.GetType("System.String")
        Dim Debe As DataColumn = New DataColumn("Debe")
        Debe.DataType = System.Type.GetType("System.String")
        Dim Haber As DataColumn = New DataColumn("Haber")
        Haber.DataType = System.Type.GetType("System.String")
        Dim Comentario As DataColumn = New DataColumn("Comentario")
        Comentario.DataType = System.Type.GetType("System.String")
        Dim Eliminado As DataColumn = New DataColumn("Eliminado")
        Eliminado.DataType = System.Type.GetType("System.Int16")
        Dim Centro As DataColumn = New DataColumn("CodCentro")
        Centro.DataType = System.Type.GetType("System.Int64")

        ' Add the column to the columns collection
        detAsiento2.Columns.Add(Asiento)
        detAsiento2.Columns.Add(lin)
        detAsiento2.Columns.Add(Cuenta)
        detAsiento2.Columns.Add(Descripcion)
        detAsiento2.Columns.Add(Debe)
        detAsiento2.Columns.Add(Haber)
        detAsiento2.Columns.Add(Comentario)
        detAsiento2.Columns.Add(Eliminado)
        detAsiento2.Columns.Add(Codigo_Cuenta)
        detAsiento2.Columns.Add(Centro)

    End Sub
    ''' <summary>
    ''' Appends one entry line to detAsiento2. Lin is the 1-based position the row will take. For
    ''' example, with 3 rows, Lin is 4 and the values are written at index 3, which is the row just
    ''' added, because Rows.Add appends at the end. Eliminado always starts at 0.
    ''' </summary>
    Private Sub MakeDataSet2(ByVal Asiento As Long, ByVal Cuenta As String, ByVal Descripcion As String, _
                            ByVal Debe As String, ByVal Haber As String, ByVal Comentario As String, _
                            ByVal Codigo_Cuenta As Long, ByVal Codigo_Centro As Long)
        Dim myRow As DataRow
        Dim intRows As Integer = detAsiento2.Rows.Count + 1

        myRow = detAsiento2.NewRow

        myRow("Lin") = intRows
        detAsiento2.Rows.Add(myRow)

        detAsiento2.Rows(intRows - 1)("Asientos") = Asiento
        detAsiento2.Rows(intRows - 1)("Cuenta") = Cuenta
        detAsiento2.Rows(intRows - 1)("Descripcion") = Descripcion
        detAsiento2.Rows(intRows - 1)("Debe") = Debe
        detAsiento2.Rows(intRows - 1)("Haber") = Haber
        detAsiento2.Rows(intRows - 1)("Comentario") = Comentario
        detAsiento2.Rows(intRows - 1)("Eliminado") = 0
        detAsiento2.Rows(intRows - 1)("CodCuenta") = Codigo_Cuenta
        detAsiento2.Rows(intRows - 1)("CodCentro") = Codigo_Centro

    End Sub
    ''' <summary>
    ''' Creates a fresh detAsiento3, named detBoletas, that links each sale code (Boletas) to an
    ''' entry group (Actual), with its currency, two rates, centre and date text. It must run before
    ''' MakeDataSet3 and UpdateBoletas.
    ''' </summary>
    Private Sub MakeTable3()
        ' Create a new DataTable titled 'detBoletas'.
        detAsiento3 = New DataTable("detBoletas")

        ' Create the column objects.
        Dim Codigo_De_Compra As DataColumn = New DataColumn("Boletas")
        Codigo_De_Compra.DataType = System.Type.GetType("System.Int64")

        Dim ActualC As DataColumn = New DataColumn("Actual")
        ActualC.DataType = System.Type.GetType("System.Int64")

        Dim Moneda As DataColumn = New DataColumn("Moneda")
        Moneda.DataType = System.Type.GetType("System.Int64")
        Dim Cotizacion1 As DataColumn = New DataColumn("Cotizacion1")
        Cotizacion1.DataType = System.Type.GetType("System.Decimal")
        Dim Cotizacion2 As DataColumn = New DataColumn("Cotizacion2")
        Cotizacion2.DataType = System.Type.GetType("System.Decimal")
        Dim Centro As DataColumn = New DataColumn("Centro")
        Centro.DataType = System.Type.GetType("System.Int64")
        Dim fecha As DataColumn = New DataColumn("Fecha")
        fecha.DataType = System.Type.GetType("System.String")

        ' Add the column to the columns collection
        detAsiento3.Columns.Add(Codigo_De_Compra)
        detAsiento3.Columns.Add(ActualC)
        detAsiento3.Columns.Add(Moneda)
        detAsiento3.Columns.Add(Cotizacion1)
        detAsiento3.Columns.Add(Cotizacion2)
        detAsiento3.Columns.Add(Centro)
        detAsiento3.Columns.Add(fecha)

    End Sub
    ''' <summary>
    ''' Appends one row at the end of detAsiento3 and fills it by index, like MakeDataSet2 but
    ''' without a line number. Fecha takes the default text when the caller passes none.
    ''' </summary>
    Private Sub MakeDataSet3(ByVal Codigo_De_Compra As Long, ByVal Actual As Long, ByVal Moneda As Long, _
                                 ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Centro As Long, _
                                 Optional ByVal fecha As String = "01/01/9999")
        Dim myRow As DataRow
        Dim intRows As Integer = detAsiento3.Rows.Count + 1

        myRow = detAsiento3.NewRow

        detAsiento3.Rows.Add(myRow)


        detAsiento3.Rows(intRows - 1)("Boletas") = Codigo_De_Compra
        detAsiento3.Rows(intRows - 1)("Actual") = Actual
        detAsiento3.Rows(intRows - 1)("Moneda") = Moneda
        detAsiento3.Rows(intRows - 1)("Cotizacion1") = Cotizacion1
        detAsiento3.Rows(intRows - 1)("Cotizacion2") = Cotizacion2
        detAsiento3.Rows(intRows - 1)("Centro") = Centro
        detAsiento3.Rows(intRows - 1)("Fecha") = fecha

    End Sub
    ''' <summary>
    ''' Copies every detAsiento line whose Asientos equals Actual into detAsiento2, keeping their
    ''' order, and returns detAsiento2. If nothing matches, the table comes back unchanged.
    ''' detAsiento2 is not cleared here, so lines from earlier calls remain and Lin keeps counting
    ''' from them unless MakeTable2 runs first.
    ''' </summary>
    Public Function CrearDataTable(ByVal Actual As Long, Optional ByVal generarUno As Boolean = False, Optional ByVal Codigo_De_Moneda As Long = 0, _
                                   Optional ByVal Cotizacion1 As Decimal = 0, Optional ByVal Cotizacion2 As Decimal = 0, Optional ByVal MonP As Long = 0, Optional ByVal MonS As Long = 0) As DataTable
        Dim vlImporte As Decimal, VlImporteME As Decimal
        Dim i As Integer


        vlImporte = 0 : VlImporteME = 0

        Dim concotizacion2 As Integer = Convert.ToInt32(Cotizacion2)
        ' The loop counts from 1, so each row is read at i - 1.
        For i = 1 To detAsiento.Rows.Count
            If detAsiento.Rows(i - 1)("Asientos") = Actual Then
                MakeDataSet2(Actual, detAsiento.Rows(i - 1)("Cuenta"), detAsiento.Rows(i - 1)("Descripcion"), detAsiento.Rows(i - 1)("Debe"), detAsiento.Rows(i - 1)("Haber"), detAsiento.Rows(i - 1)("Comentario"), detAsiento.Rows(i - 1)("CodCuenta"), detAsiento.Rows(i - 1)("CodCentro"))

            End If
        Next i

        Return detAsiento2

    End Function
    ''' <summary>
    ''' Counts the CONVENTASDETALLE lines of one sale with the given movement type. COUNT always
    ''' returns one row, so Read succeeds and a sale with no lines gives 0. The reader and cnn4 are
    ''' closed in Finally.
    ''' </summary>
    Public Function TraerCantidad(ByVal codVenta As Long, ByVal tipo As Byte) As Integer
        Dim abd As BD.ABD = New BD.ABD
        cnn4 = abd.Abrir
        sql = ""
        sql = ("SELECT COUNT  (CODCONVENTAS)as CANTIDAD " & _
               " FROM CONVENTASDETALLE " & _
               " WHERE TIPOMOVIMIENTO = " & tipo & " And CODCONVENTAS = " & codVenta & " ")

        Try
            'load the reader
            cmd = New SqlCommand(sql, cnn4)
            dar = cmd.ExecuteReader()
            dar.Read()
            TraerCantidad = dar("CANTIDAD")

        Finally
            dar.Close()
            cnn4.Close()
        End Try
    End Function

    Public Sub UpdateBoletas(ByVal actual As Long, ByVal asiento As String, ByVal CodAsiento As Long, Optional ByVal Quien As Integer = 0)
        ' actualiza el numero de asiento para las boletas
        'trabaja sobre la tabla CONVENTAS campo CODASIENTO
        'recibe: el código de detalle actual el código del asiento grabado en la tabla
        'asientos
        'utiliza el datatable detAsiento3 con la información:
        'Boletas | Actual | Moneda |...
        'actual es el código de link desde detAsiento2 Codigo
        Dim i As Integer

        Dim abd As BD.ABD = New BD.ABD
        ' This local cnn hides the class-level connection, so readers left open on that one are
        ' not affected. This connection is closed after the loop.
        Dim cnn As New SqlConnection
        cnn = abd.Abrir

        For i = 1 To detAsiento3.Rows.Count
            If detAsiento3.Rows(i - 1)("Actual") = actual Then
                If Quien = 0 Then sql = "UPDATE CONVENTAS SET CODASIENTO = @Asiento WHERE CODCONVENTAS = " & detAsiento3.Rows(i - 1)("Boletas") & ""
                If Quien = 1 Then sql = "UPDATE CONVENTAS SET CODASIENTO = @Asiento WHERE CODASIENTO = " & CodAsiento & ""
                cmd = New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@Asiento", asiento)
                cmd.ExecuteNonQuery()
            End If
        Next i
        cnn.Close()
    End Sub
End Class
