' Undoes posted purchase-book entries and builds journal entries for fixed-asset revaluation. The
' methods work through shared fields of Generar (cnn, cmd, dr, sql, a and the detAsiento tables).
' The two Revertir functions pick purchase rows by company and by optional date, purchase-number
' and voucher-number ranges, count them into detAsiento3, then delete each distinct entry those
' rows point to and return the deleted entries' numbers. GenerarAsientoRevaluo takes per-account
' revaluation increases from LeerRevaluoDebe, writes debit lines per asset account and a balancing
' credit to the company's revaluation account, and saves one entry, or one per cost center.
' Through UpdateRevaluo it stamps each REVALUO row with the code of the entry it went into.
' Because these methods reassign cnn and dr, calls must not overlap on one Generar instance.
Imports System.Data.SqlClient
Imports Funcion.MiConvert
Imports SentAsientos
Imports SentLibroVentas
Imports Funcion.Cadenas
Imports SentLibroCompra
Imports Funcion.Letras


Partial Public Class Generar

    ''' <summary>
    ''' Returns the shared array a. Slots from 1 hold the NUMASIENTO of each deleted entry, and slot
    ''' 1 is set to -1 when the first query found no matching purchase row with ACCION 0. Slot 0 is
    ''' not written here.
    ''' </summary>
    Public Function RevertirLibroCompra(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Desde_Fecha As String,
                                        ByVal Hasta_Fecha As String, ByVal Desde_N As Long, ByVal Hasta_N As Long,
                                        ByVal Desde_C As String, ByVal Hasta_C As String) As String()

        ' Opens a connection into the shared cnn field; the Finally block below closes it.
        Dim abd = New BD.ABD
        cnn = abd.Abrir()

        Dim i As Long

        sql = ""

        sql = " select C.CODCONCOMPRA, C.NUMCOMPRA, C.CODCOMPROBANTE, C.CODSUCURSAL, C.CODIVA, C.CODCENTRO, C.CODASIENTO, C.CODMONEDA, " &
              "  C.CODPROVEEDOR, C.CUENTAH, RTRIM(C.COMENTARIOH) AS COMENTARIOH, C.CUENTAD, RTRIM(C.COMENTARIOD) AS COMENTARIOD, " &
              "  C.CUENTAI, C.NUMCOMPROBANTE, CONVERT(char(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, C.TIPOIVA, C.IMPORTEEXENTA, C.PORCENTAJEIVA, C.COHEFICIENTE, C.IMPORTERETENCION, " &
              "  C.IMPORTEGRABADA, C.IMPORTEIVA, C.IMPORTEBASEIMPO, C.COTIZACION1, C.COTIZACION2, ISNULL(C.ACCION, 0) AS LIBRO " &
              "  from concompras C where C.CODEMPRESA = " & EmpCodigo & " AND C.CODASIENTO IS NOT NULL AND C.CODIVA IS NOT NULL  "
        ' Each range filter applies only when both of its bounds are given, so one empty or zero
        ' bound drops that filter. Style 103 reads FECCOMPROBANTE as dd/mm/yyyy, and BETWEEN
        ' includes both ends.
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))  " & " "
        End If
        If Desde_N <> 0 And Hasta_N <> 0 Then
            ' The tab from Chr(9) keeps the next clause from running into the upper bound.
            sql = sql & " AND C.NUMCOMPRA between " & Desde_N & " AND " & Hasta_N & Chr(9)
        End If
        If Desde_C <> "" And Hasta_C <> "" Then
            sql = sql & " AND C.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
        End If

        ' Only this first query is limited to ACCION = 0, so detAsiento3 counts just those rows.
        sql = sql & " AND C.ACCION = 0 "

        Try
            Try
                ' Dispose fails when detAsiento3 has not been created yet, so the error is
                ' swallowed and a fresh table is built either way.
                detAsiento3.Dispose()
            Catch ex As Exception
            End Try
            detAsiento3 = New DataTable
            MakeTable3()

            cmd = New SqlCommand(sql, cnn)
            ' All four parameters are added even when the SQL does not reference them. Appending
            ' "" turns a Nothing argument into an empty string, because a parameter with a Nothing
            ' value counts as not supplied.
            cmd.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha & "")
            cmd.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha & "")
            cmd.Parameters.AddWithValue("@DesdeC", Desde_C & "")
            cmd.Parameters.AddWithValue("@HastaC", Hasta_C & "")
            dr = cmd.ExecuteReader

            While dr.Read
                ' Only the CODCONCOMPRA key matters here; the constant 1s fill the other slots,
                ' and the table serves for the row count checked at the end.
                MakeDataSet3(dr.Item("CODCONCOMPRA"), 1, 1, 1, 1, 1)
            End While
            dr.Close()

            sql = ""

            ' Repeats the same filters without the ACCION condition. DISTINCT means an entry
            ' shared by several purchases is deleted once.
            sql = " select distinct(C.CODASIENTO) " &
                  " from concompras C WHERE C.CODEMPRESA = " & EmpCodigo &
                  " AND  C.CODASIENTO IS NOT NULL AND C.CODIVA IS NOT NULL  "
            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))  " & " "
            End If
            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql = sql & " AND C.NUMCOMPRA between " & Desde_N & " AND " & Hasta_N & Chr(9)
            End If
            If Desde_C <> "" And Hasta_C <> "" Then
                sql = sql & " AND C.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha & "")
            cmd.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha & "")
            cmd.Parameters.AddWithValue("@DesdeC", Desde_C & "")
            cmd.Parameters.AddWithValue("@HastaC", Hasta_C & "")
            dr = cmd.ExecuteReader

            i = 1
            While dr.Read
                ' The number is read before EliminarAsiento runs, while the ASIENTOS row still
                ' exists.
                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", dr.Item("codasiento"), EmpCodigo)
                If dr.Item("codasiento") <> 0 Then
                    ' A zero code still goes to EliminarAsiento below; only UpdateBoletas is
                    ' skipped for it.
                    UpdateBoletas(1, "NULL", dr.Item("codasiento"), 1)
                End If
                sentAsientos.EliminarAsiento(dr!codasiento, UsuCodigo, EmpCodigo, 3)
                i = i + 1
            End While

            ' A -1 here replaces any number the loop stored in slot 1, even when entries were
            ' deleted.
            If detAsiento3.Rows.Count = 0 Then
                a(1) = -1
            End If
        Finally
            ' dr was already closed after the first query; closing it again is allowed, and this
            ' also covers a failure while the second reader is open.
            dr.Close()
            cnn.Close()
        End Try
        Return a
    End Function


    ''' <summary>
    ''' Follows the same flow as RevertirLibroCompra for purchase rows that have no CODIVA but do
    ''' have a CUENTAD. The result array follows the same rules.
    ''' </summary>
    Public Function RevertirLibroCompraMIVA(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal Desde_Fecha As String,
                                        ByVal Hasta_Fecha As String, ByVal Desde_N As Long, ByVal Hasta_N As Long,
                                        ByVal Desde_C As String, ByVal Hasta_C As String) As String()

        Dim abd = New BD.ABD
        cnn = abd.Abrir()

        Dim i As Long

        sql = ""

        sql = " select C.CODCONCOMPRA, C.NUMCOMPRA, C.CODCOMPROBANTE, C.CODSUCURSAL, C.CODIVA, C.CODCENTRO, C.CODASIENTO, C.CODMONEDA, " &
              "  C.CODPROVEEDOR, C.CUENTAH, RTRIM(C.COMENTARIOH) AS COMENTARIOH, C.CUENTAD, RTRIM(C.COMENTARIOD) AS COMENTARIOD, " &
              "  C.CUENTAI, C.NUMCOMPROBANTE, CONVERT(char(10), C.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, C.TIPOIVA, C.IMPORTEEXENTA, C.PORCENTAJEIVA, C.COHEFICIENTE, C.IMPORTERETENCION, " &
              "  C.IMPORTEGRABADA, C.IMPORTEIVA, C.IMPORTEBASEIMPO, C.COTIZACION1, C.COTIZACION2, ISNULL(C.ACCION, 0) AS LIBRO " &
              "  from concompras C where C.CODEMPRESA = " & EmpCodigo & " AND C.CODASIENTO IS NOT NULL AND C.CODIVA IS NULL AND C.CUENTAD IS NOT NULL "
        If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
            sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))  " & " "
        End If
        If Desde_N <> 0 And Hasta_N <> 0 Then
            sql = sql & " AND C.NUMCOMPRA between " & Desde_N & " AND " & Hasta_N & Chr(9)
        End If
        If Desde_C <> "" And Hasta_C <> "" Then
            sql = sql & " AND C.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
        End If

        sql = sql & " AND C.ACCION = 0 "

        Try
            Try
                detAsiento3.Dispose()
            Catch ex As Exception
            End Try
            detAsiento3 = New DataTable
            MakeTable3()

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha & "")
            cmd.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha & "")
            cmd.Parameters.AddWithValue("@DesdeC", Desde_C & "")
            cmd.Parameters.AddWithValue("@HastaC", Hasta_C & "")
            dr = cmd.ExecuteReader

            While dr.Read
                MakeDataSet3(dr.Item("CODCONCOMPRA"), 1, 1, 1, 1, 1)
            End While
            dr.Close()

            sql = ""

            sql = " select distinct(C.CODASIENTO) " &
                  " from concompras C WHERE C.CODEMPRESA = " & EmpCodigo &
                  " AND C.CODIVA IS NULL AND C.CODASIENTO IS NOT NULL AND C.CUENTAD IS NOT NULL "
            If Desde_Fecha <> "" And Hasta_Fecha <> "" Then
                sql = sql & " AND CONVERT(DATETIME, C.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha  AS DATETIME)) AND (CAST(@HastaFecha  AS DATETIME))  " & " "
            End If
            If Desde_N <> 0 And Hasta_N <> 0 Then
                sql = sql & " AND C.NUMCOMPRA between " & Desde_N & " AND " & Hasta_N & Chr(9)
            End If
            If Desde_C <> "" And Hasta_C <> "" Then
                sql = sql & " AND C.NUMCOMPROBANTE BETWEEN @DesdeC AND @HastaC "
            End If

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DesdeFecha", Desde_Fecha & "")
            cmd.Parameters.AddWithValue("@HastaFecha", Hasta_Fecha & "")
            cmd.Parameters.AddWithValue("@DesdeC", Desde_C & "")
            cmd.Parameters.AddWithValue("@HastaC", Hasta_C & "")
            dr = cmd.ExecuteReader

            ' The array a is shared with RevertirLibroCompra, so values from an earlier call stay
            ' in the slots this call does not reach.
            i = 1
            While dr.Read
                a(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", dr.Item("codasiento"), EmpCodigo)
                If dr.Item("codasiento") <> 0 Then
                    UpdateBoletas(1, "NULL", dr.Item("codasiento"), 1)
                End If
                sentAsientos.EliminarAsiento(dr!codasiento, UsuCodigo, EmpCodigo, 3)
                i = i + 1
            End While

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
    ''' Returns ListaAsientos, where slot j holds the NUMASIENTO of entry j. Slot 1 is "0" when the
    ''' total is zero. On a failed save or an exception, the list is returned as filled so far
    ''' instead of raising.
    ''' </summary>
    Public Function GenerarAsientoRevaluo(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, fecini As String, fecfin As String, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, agruparCC As Boolean) As String()
        Dim j As Long
        Dim debe, TotalEje, haber As Decimal
        Dim Cadena_de_Compras, suma As String
        Dim cuenta, actividad As String
        Dim cuentaActivo, elloAC, ccActual As String
        Dim CodAsientoGenerado As Long
        Dim CodAsiento As Long
        ' Every credit line goes to this account, which is read from the company's CONPARAMETRO
        ' row.
        Dim cuentaRevaluo As Long = sentFuncion.Descripcion_Tabla("CUENTAREVALUO", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim desCtaRevaluo = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", cuentaRevaluo, EmpCodigo)
        Dim ListaAsientos(999999) As String

        cnn = New SqlConnection
        Dim abd = New BD.ABD
        cnn = abd.Abrir()
        ' cnnAsiento keeps the connection that owns tran, because LeerRevaluoDebe replaces the
        ' shared cnn with a new connection. The Finally block closes both.
        Dim cnnAsiento As SqlConnection = cnn
        cnn2 = New SqlConnection
        abd = New BD.ABD
        ' cnn2 is a second connection for the REVALUO lookups. The per-account reader stays open
        ' on cnn, and by default a connection serves only one open reader at a time.
        cnn2 = abd.Abrir()

        Dim cmdAsiento = cnn.CreateCommand()
        Dim tran As SqlTransaction

        ' Start a local transaction. 
        tran = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted, "GenerarAsientoRevaluo")

        ' Assign transaction object for a pending local transaction.
        cmdAsiento.Connection = cnn
        cmdAsiento.Transaction = tran
        Try
            Try

                Dim k As Integer = 0
                MakeTable()

                ' fila is the same object as the shared dr, because LeerRevaluoDebe returns dr, so
                ' the dr.Item calls below read this reader's current row. Rows come ordered by
                ' cost center, and the control break below relies on that order.
                Dim fila As SqlDataReader = LeerRevaluoDebe(UsuCodigo, EmpCodigo, fecini, fecfin, agruparCC)
                Try
                    detAsiento3.Dispose()
                Catch ex As Exception
                End Try
                detAsiento3 = New DataTable
                MakeTable3()

                ' campos traidos cuentaactivo, montoejercicio, centro de costo si es agrupado

                If agruparCC = False Then
                    ' Without grouping, every line goes into entry 1. With grouping, numbering
                    ' starts at 0 and rises by one at each new cost center, so each center gets
                    ' its own entry.
                    CanAsientos = 1
                Else
                    CanAsientos = 0
                End If

                ' Example with grouping: rows (center 5, 100), (center 5, 50) and (center 7, 30).
                ' Entry 1 gets debits 100 and 50, and when center 7 arrives it gets a credit of
                ' 150. Entry 2 gets a debit of 30, and its credit of 30 is written after the loop.
                ' TotalEje ends at 180.
                While fila.Read
                    If agruparCC = True Then
                        If ccActual <> dr.Item("CODCENTRO") Then
                            ' haber is still 0 before the first row, so no closing line is written
                            ' for a cost center that had no rows. Otherwise this credits the
                            ' previous center's accumulated haber to the revaluation account and
                            ' restarts the sum, also when that center's last row was 0.
                            If haber <> 0 Then
                                MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", haber, Comentario_Asiento, cuentaRevaluo, ccActual)
                                haber = 0
                            End If
                            ccActual = dr.Item("CODCENTRO")
                            CanAsientos = CanAsientos + 1
                            debe = fila.Item("MONTOEJERCICIO")
                            haber = haber + fila.Item("MONTOEJERCICIO")
                            ' TotalEje sums every row across all centers, while haber holds only
                            ' the current center's sum.
                            TotalEje = TotalEje + fila.Item("MONTOEJERCICIO")
                            MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", debe, "0", Comentario_Asiento, fila.Item("CUENTAACTIVO"), ccActual)
                        Else
                            debe = fila.Item("MONTOEJERCICIO")
                            haber = haber + fila.Item("MONTOEJERCICIO")
                            TotalEje = TotalEje + fila.Item("MONTOEJERCICIO")
                            MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", debe, "0", Comentario_Asiento, fila.Item("CUENTAACTIVO"), ccActual)
                        End If
                    Else
                        ' Without grouping, the caller's cost center goes on every line, and haber
                        ' builds up to the single credit written after the loop.
                        ccActual = Codigo_Centro_De_Costos
                        debe = fila.Item("MONTOEJERCICIO")
                        haber = haber + fila.Item("MONTOEJERCICIO")
                        TotalEje = TotalEje + fila.Item("MONTOEJERCICIO")
                        MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", debe, "0", Comentario_Asiento, fila.Item("CUENTAACTIVO"), ccActual)
                    End If

                    ' marcamos REVALUO de ese activo
                    cuentaActivo = fila.Item("CUENTAACTIVO")
                    ' Finds the unposted REVALUO rows behind this summed line so they can be
                    ' stamped with the entry code later. It uses the same period and
                    ' positive-value conditions as LeerRevaluoDebe.
                    sql = "SELECT R.CODREVALUO from REVALUO R, ACTIVOFIJO A " &
                    "WHERE A.CUENTAACTIVO = " & cuentaActivo & " " &
                    "AND R.CODASIENTO IS NULL "
                    If agruparCC = True Then
                        ccActual = dr.Item("CODCENTRO")
                        sql = sql & " AND A.CODCENTRO = " & ccActual & " "
                    End If
                    sql = sql & " AND R.INICIO = @fecini " &
                       " AND R.FIN = @fecfin " &
                        " AND (R.ravaluoanterior*A.cohefiactual) >0 " &
                        "AND R.CODACTIVO = A.CODACTIVO " &
                        " AND R.CODEMPRESA = " & EmpCodigo & ""

                    cmdAsiento = New SqlCommand(sql, cnn2)
                    cmdAsiento.Parameters.AddWithValue("@fecini", fecini & "")
                    cmdAsiento.Parameters.AddWithValue("@fecfin", fecfin & "")
                    Dim frevaluo = cmdAsiento.ExecuteReader
                    While frevaluo.Read
                        ' The REVALUO code is stored with the entry number. UpdateRevaluo later
                        ' keeps the rows whose Actual column equals that number and updates
                        ' REVALUO by their Boletas column.
                        MakeDataSet3(frevaluo.Item("CODREVALUO"), CanAsientos, actividad, Cadena_de_Compras, suma, ccActual)
                    End While
                    frevaluo.Close()
                End While

                ' The closing credit covers the last cost center, or the whole set when not
                ' grouping. A zero total, from no rows or from amounts that cancel, saves no
                ' entry: CanAsientos 0 skips the loop and slot 1 reports "0".
                If TotalEje <> 0 Then
                    MakeDataSet(CanAsientos, "1010101001", "Pedro Gomez", "0", haber, Comentario_Asiento, cuentaRevaluo, ccActual)
                Else
                    CanAsientos = 0
                    ListaAsientos(1) = 0 & ""
                End If

            Catch ex As Exception
                ' Rethrowing hands the error to the outer Catch, which rolls back tran.
                Throw
            End Try
            ' Each pass saves one entry from the lines tagged j. detAsiento2 is rebuilt each time
            ' so that lines from the previous entry do not carry over.
            For j = 1 To CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New DataTable
                MakeTable2()

                ' After the first pass no dot is left, so later passes leave Cotizacion1 and
                ' Cotizacion2 unchanged.
                Cotizacion1 = Funcion.Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Funcion.Cadenas.Reemplazar(Cotizacion2, ".", ",")

                CrearDataTable(j)

                ' The entry header takes the cost center of the first row that CrearDataTable put
                ' in detAsiento2. With grouping, all lines of entry j share that center.
                Codigo_Centro_De_Costos = detAsiento2.Rows(0).Item("CodCentro")
                CodAsientoGenerado = sentAsientos.NuevoAsiento(EmpCodigo)

                ' GrabarAsiento returns an array whose first element is the saved entry code; 0
                ' counts as failure.
                CodAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, CodAsientoGenerado, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0)

                If CodAsiento = 0 Then
                    ' A failed save rolls back and returns the numbers of entries saved in earlier
                    ' passes, without raising.
                    tran.Rollback("GenerarAsientoRevaluo")
                    Return ListaAsientos
                Else
                    ' Stamping CODASIENTO keeps these REVALUO rows out of later runs, because
                    ' LeerRevaluoDebe and the lookup above take only rows whose CODASIENTO is
                    ' NULL.
                    UpdateRevaluo(j, CodAsiento)
                    ListaAsientos(j) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodAsiento, EmpCodigo)
                End If
            Next

            tran.Commit()

            Return ListaAsientos

        Catch ex As Exception
            ' Attempt to roll back the transaction.
            Try
                ' Any exception ends here, and the caller gets the list instead of an error. A
                ' rollback that fails with a SqlException returns the same list.
                tran.Rollback("GenerarAsientoRevaluo")
            Catch ex2 As SqlException
                ' This catch block will handle any errors that may have occurred 
                ' on the server that would cause the rollback to fail, such as 
                ' a closed connection.
                If tran.Connection IsNot Nothing Then
                    Return ListaAsientos
                End If
            End Try

            Return ListaAsientos
        Finally
            ' By now cnn is the connection LeerRevaluoDebe opened for the reader; cnnAsiento is
            ' the one that held tran.
            cnn.Close()
            cnnAsiento.Close()
            cnn2.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns an open reader with one row per asset account, or one per cost center and account
    ''' when agruparCC is set, summing the period's revaluation increase. The reader lives on the
    ''' shared cnn, which the caller must close, and the same reader is left in the shared dr.
    ''' </summary>
    Public Function LeerRevaluoDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, fecini As String, fecfin As String, agruparCC As Boolean) As SqlClient.SqlDataReader

        Dim abd As New BD.ABD
        cnn = abd.Abrir()

        sql = ""

        sql = " SELECT A.CUENTAACTIVO, "
        If agruparCC = True Then
            sql = sql & " A.CODCENTRO, "
        End If
        ' The increase per REVALUO row is the previous revalued value times the current
        ' coefficient, minus that value: 1000 with coefficient 1.2 gives 1200 - 1000 = 200. Only
        ' rows that are not yet posted, have exactly this period's start and end, and have a
        ' positive revalued value are counted.
        sql = sql & " SUM((R.ravaluoanterior*A.cohefiactual) - R.ravaluoanterior) AS montoejercicio " &
            " FROM REVALUO R, ACTIVOFIJO A, VIDAUTIL V " &
            " where R.CODASIENTO IS NULL AND R.INICIO = @fecini " &
            " AND R.FIN = @fecfin " &
            " AND (R.ravaluoanterior*A.cohefiactual) >0" &
            " AND R.CODACTIVO = A.CODACTIVO " &
            " AND A.CODVIDAUTIL = V.CODVIDAUTIL " &
            " AND R.CODEMPRESA = " & EmpCodigo & " "
        If agruparCC = True Then
            ' Sorting by cost center first keeps each center's rows together, which
            ' GenerarAsientoRevaluo needs to close one entry before starting the next.
            sql = sql & " GROUP BY A.CODCENTRO, A.CUENTAACTIVO " &
            " ORDER BY A.CODCENTRO, A.CUENTAACTIVO  "
        Else
            sql = sql & " GROUP BY A.CUENTAACTIVO " &
            " ORDER BY A.CUENTAACTIVO "
        End If
        ' The empty Finally does nothing, so an error from ExecuteReader reaches the caller
        ' unchanged.
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@fecini", fecini & "")
            cmd.Parameters.AddWithValue("@fecfin", fecfin & "")
            dr = cmd.ExecuteReader

        Finally
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Writes the entry code into each REVALUO row that was recorded in detAsiento3 under entry
    ''' number actual. It opens and closes its own connection, separate from the class's shared
    ''' cnn2.
    ''' </summary>
    Public Sub UpdateRevaluo(actual As Long, asiento As String)
        Dim i As Integer
        Dim cnn2 As New SqlConnection
        Dim abd = New BD.ABD
        cnn2 = abd.Abrir()

        ' DataTable rows are indexed from 0, which is why the loop counts from 1 and reads i - 1.
        For i = 1 To detAsiento3.Rows.Count
            If detAsiento3.Rows(i - 1).Item("Actual") = actual Then
                sql = "UPDATE REVALUO SET CODASIENTO = " & asiento & " WHERE CODREVALUO = " & detAsiento3.Rows(i - 1).Item("Boletas") & ""
                cmd = New SqlCommand(sql, cnn2)
                cmd.ExecuteNonQuery()
            End If
        Next i
        cnn2.Close()
    End Sub

End Class
