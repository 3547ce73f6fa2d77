' Builds accounting entries for fixed-asset revaluation and for depreciation over a period. It
' produces one entry overall, or one per cost center when agruparCC is set. Each generator reads
' per-account totals through LeerRevaluoDebe or LeerDepreciacion and adds lines to the shared
' entry tables with MakeDataSet. It also tags, in detAsiento3 via MakeDataSet3, every REVALUO row
' that fed an entry under that entry's number. It then rebuilds each entry with CrearDataTable,
' saves it through sentAsientos, and stamps the tagged REVALUO rows with the saved code through
' UpdateRevaluo or UpdateDepreciacion, relying on the shared fields cnn, cmd, dr and sql being set
' in that order.
Imports System.Data.SqlClient
Partial Public Class GenerarMC

    Function GenerarAsientoRevaluo(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal agruparCC As Boolean) As String()
        Dim cta As Long
        cta = sentFuncion.Descripcion_Tabla("CUENTAREVALUO", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim cta_text As String
        cta_text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", cta, EmpCodigo)
        ' Returned to the caller: index i holds the visible number of saved entry i, index 0 is
        ' never filled, and when nothing was totaled index 1 is set to "0".
        Dim numasientos(999999) As String

        cnn = New SqlConnection
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir

        cnn2 = New SqlConnection
        ABD = New BD.ABD
        cnn2 = ABD.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        Dim trn As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoRevaluo")
        ' Kept apart because LeerRevaluoDebe reassigns the shared cnn field to a new connection,
        ' so cnn no longer points at the transaction's connection; the Finally block closes both.
        Dim cnnTrn As SqlConnection = cnn
        cmd.Connection = cnn
        cmd.Transaction = trn
        Dim numasiento, i As Long
        Dim dr2 As SqlDataReader
        Try
            Try
                Dim cont As Integer = 0
                MakeTable()
                ' LeerRevaluoDebe also leaves this reader in the shared dr field, so
                ' dr("CODCENTRO") below reads the same current row as drDebe.
                Dim drDebe As SqlDataReader = Me.LeerRevaluoDebe(UsuCodigo, EmpCodigo, fecini, fecfin, agruparCC)
                Dim mont As Decimal
                Dim mont1 As Decimal
                Dim mont2 As Decimal
                Dim cantidad As Integer
                Dim act As String
                Dim act1 As String
                Dim act2 As String
                Dim std As String
                Dim codcentro As String
                Try
                    detAsiento3.Dispose()
                Catch ex As Exception

                End Try
                detAsiento3 = New DataTable()
                MakeTable3()
                ' Without grouping every line goes into entry 1; with grouping the counter starts
                ' at 0 and the first center change raises it, so the first center becomes entry 1.
                If Not agruparCC Then
                    CanAsientos = 1
                Else
                    CanAsientos = 0
                End If
                While drDebe.Read
                    If agruparCC Then
                        ' Rows arrive ordered by center, so a new CODCENTRO means the previous
                        ' center is complete: its balancing line on cta gets that center's running
                        ' total mont1 in the second amount argument, and mont1 restarts. codcentro
                        ' starts as Nothing, which VB compares as an empty string, so the first
                        ' row opens entry 1.
                        If codcentro <> dr("CODCENTRO") Then
                            If mont1 <> 0 Then
                                MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", "0", mont1, Comentario_Asiento, cta, codcentro, 1)
                                mont1 = 0
                            End If
                            codcentro = dr("CODCENTRO")
                            CanAsientos += 1
                            mont = drDebe("MONTOEJERCICIO")
                            mont1 = mont1 + drDebe("MONTOEJERCICIO")
                            ' mont2 is never reset here; after the loop it only tells whether any
                            ' amount was found at all.
                            mont2 = mont2 + drDebe("MONTOEJERCICIO")
                            MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", CStr(mont), "0", Comentario_Asiento, drDebe("CUENTAACTIVO"), codcentro, 1)
                        Else
                            mont = drDebe("MONTOEJERCICIO")
                            mont1 = mont1 + drDebe("MONTOEJERCICIO")
                            mont2 = mont2 + drDebe("MONTOEJERCICIO")
                            MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", CStr(mont), "0", Comentario_Asiento, drDebe("CUENTAACTIVO"), codcentro, 1)
                        End If
                    Else
                        codcentro = Codigo_Centro_De_Costos
                        mont = drDebe("MONTOEJERCICIO")
                        mont1 = mont1 + drDebe("MONTOEJERCICIO")
                        mont2 = mont2 + drDebe("MONTOEJERCICIO")
                        MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", CStr(mont), "0", Comentario_Asiento, drDebe("CUENTAACTIVO"), codcentro, 1)
                    End If

                    act = drDebe("CUENTAACTIVO")
                    ' Finds the REVALUO rows behind this account total with the same filters as
                    ' LeerRevaluoDebe, plus the center when grouping. It runs on cnn2 because the
                    ' outer reader still occupies its own connection.
                    sql = "SELECT R.CODREVALUO from REVALUO R, ACTIVOFIJO A WHERE A.CUENTAACTIVO = @cuenta AND R.CODASIENTO IS NULL "

                    If agruparCC = True Then
                        codcentro = dr("CODCENTRO")
                        sql = sql & " AND A.CODCENTRO = @centro "
                    End If

                    sql = sql & " AND R.INICIO = @fecini  AND R.FIN = @fecfin  AND (R.ravaluoanterior*A.cohefiactual) >0 AND R.CODACTIVO = A.CODACTIVO  AND R.CODEMPRESA = " & EmpCodigo & ""
                    cmd = New SqlCommand(sql, cnn2)
                    cmd.Parameters.AddWithValue("@cuenta", If(act, ""))
                    ' The @centro parameter is always added; without grouping the query text
                    ' simply does not reference it.
                    cmd.Parameters.AddWithValue("@centro", If(codcentro, ""))
                    cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
                    cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
                    dr2 = cmd.ExecuteReader()
                    While (dr2.Read())
                        ' Each matching CODREVALUO is tagged with the current entry number, which
                        ' is what UpdateRevaluo later matches to stamp the saved entry code.
                        MakeDataSet3(dr2("CODREVALUO"), CanAsientos, act1, act2, std, codcentro, "01/01/9999")
                    End While
                    dr2.Close()
                End While
                ' Adds the closing line for the last or only entry. Example without grouping:
                ' account totals 200 and 50 give lines of 200 and 50 plus a closing line of 250 on
                ' cta. If nothing was found, CanAsientos becomes 0, the save loop is skipped and
                ' the empty transaction commits.
                If mont2 <> 0 Then
                    MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", "0", mont1, Comentario_Asiento, cta, codcentro, 1)
                Else
                    CanAsientos = 0
                    numasientos(1) = 0
                End If
            Catch ex As Exception
                Throw
            End Try
            ' Each entry number collected above is rebuilt and saved as its own entry.
            For i = 1 To CanAsientos
                Dim grabo As Long
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try
                detAsiento2 = New DataTable()
                MakeTable2()
                ' Turns periods into commas; repeating this on later iterations changes nothing
                ' further.
                Cotizacion1 = Funcion.Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Funcion.Cadenas.Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(i, False, 0, 0, 0, 0, 0)
                ' The entry's cost center is taken from the first line that CrearDataTable placed
                ' in detAsiento2.
                Codigo_Centro_De_Costos = detAsiento2.Rows(0)("CodCentro")
                Dim numAs As Long = sentAsientos.NuevoAsiento(EmpCodigo)
                ' The first element of GrabarAsiento's result is the saved entry code; 0 means the
                ' save failed, so the transaction is rolled back and the numbers gathered so far
                ' are returned.
                numasiento = CLng(sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, numAs, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0))
                If numasiento = 0 Then
                    trn.Rollback("GenerarAsientoRevaluo")
                    Return numasientos
                Else
                    Me.UpdateRevaluo(i, numasiento)
                End If
                ' Converts the internal entry code into the entry number shown to the user.
                numasientos(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", numasiento, EmpCodigo)
            Next
            trn.Commit()
            Return numasientos
        Catch ex As Exception
            ' A SqlException raised by the rollback itself is swallowed; either way the method
            ' returns whatever numbers were collected.
            Try
                trn.Rollback("GenerarAsientoRevaluo")
            Catch ex2 As SqlException
                If trn.Connection IsNot Nothing Then
                    Return numasientos
                End If
            End Try
            Return numasientos
        Finally
            cnn.Close()
            cnn2.Close()
            cnnTrn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Opens a new connection into the shared cnn field and returns an open reader, also stored in
    ''' dr, which the caller must read and close. Each amount is SUM(ravaluoanterior*cohefiactual -
    ''' ravaluoanterior), so a base of 1000 with coefficient 1.2 adds 200. Ordering by center and
    ''' then account is what the caller's center-change detection needs. Only rows with a null
    ''' CODASIENTO are included, so rows already stamped are not posted twice.
    ''' </summary>
    Function LeerRevaluoDebe(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal agruparCC As Boolean) As SqlDataReader
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir
        sql = ""
        sql = " SELECT A.CUENTAACTIVO, "
        If agruparCC = True Then
            sql = sql & " A.CODCENTRO, "
        End If
        sql = sql & " SUM((R.ravaluoanterior*A.cohefiactual) - R.ravaluoanterior) AS montoejercicio  FROM REVALUO R, ACTIVOFIJO A, VIDAUTIL V  where R.CODASIENTO IS NULL AND R.INICIO = @fecini  AND R.FIN = @fecfin  AND (R.ravaluoanterior*A.cohefiactual) >0 AND R.CODACTIVO = A.CODACTIVO  AND A.CODVIDAUTIL = V.CODVIDAUTIL  AND R.CODEMPRESA = " & EmpCodigo & " "
        If agruparCC = True Then
            sql = sql & " GROUP BY A.CODCENTRO, A.CUENTAACTIVO  ORDER BY A.CODCENTRO, A.CUENTAACTIVO  "
        Else
            sql = sql & " GROUP BY A.CUENTAACTIVO  ORDER BY A.CUENTAACTIVO "
        End If
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
            dr = cmd.ExecuteReader()
        Finally
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Uses its own connection and walks detAsiento3 with a one-based counter, stamping CODASIENTO
    ''' on every row whose Actual column equals the entry number; Boletas holds the CODREVALUO
    ''' stored by MakeDataSet3.
    ''' </summary>
    Sub UpdateRevaluo(ByVal actual As Long, ByVal asiento As String)
        Dim i As Integer
        Dim cnn As New SqlConnection
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir
        For i = 1 To detAsiento3.Rows.Count
            If detAsiento3.Rows(i - 1).Item("Actual") = actual Then
                sql = "UPDATE REVALUO SET CODASIENTO = @asiento WHERE CODREVALUO = @codrevaluo"
                cmd = New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@asiento", If(asiento, ""))
                cmd.Parameters.AddWithValue("@codrevaluo", detAsiento3.Rows(i - 1).Item("Boletas"))
                cmd.ExecuteNonQuery()
            End If
        Next
        cnn.Close()
    End Sub
    Function GenerarAsientoDepreciacion(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, ByVal Comentario_Asiento As String, ByVal Codigo_Centro_De_Costos As Long, ByVal Codigo_De_Moneda As Long, ByVal Cotizacion1 As String, ByVal Cotizacion2 As String, ByVal agruparCC As Boolean) As String()
        Dim cta As Long
        ' The company's depreciation account receives one line per entry holding that entry's
        ' total.
        cta = sentFuncion.Descripcion_Tabla("CUENTADEPRECIACION", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim ctaacu As Long
        ctaacu = sentFuncion.Descripcion_Tabla("CUENTADEPREACUMULADA", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim cta_text As String
        cta_text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", cta, EmpCodigo)
        Dim ctaacu_text As String
        ctaacu_text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", ctaacu, EmpCodigo)
        Dim numasientos(999999) As String

        cnn = New SqlConnection
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir

        cnn2 = New SqlConnection
        ABD = New BD.ABD
        cnn2 = ABD.Abrir

        Dim cmd As SqlCommand = cnn.CreateCommand
        ' Same connection and transaction setup as GenerarAsientoRevaluo, for the same reason that
        ' cnnTrn must keep the transaction's connection.
        Dim trn As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoDepreciacion")
        Dim cnnTrn As SqlConnection = cnn
        cmd.Connection = cnn
        cmd.Transaction = trn
        Dim numasiento, i As Long
        Dim dr2 As SqlDataReader
        Try
            Try
                MakeTable()
                Dim drDepre As SqlDataReader = Me.LeerDepreciacion(UsuCodigo, EmpCodigo, fecini, fecfin, agruparCC)
                Dim mont, mont1, mont2 As Decimal
                Dim cantidad As Integer
                Dim act As String
                Dim act2 As String
                Dim std As String
                Dim codcentro As String
                If Not agruparCC Then
                    CanAsientos = 1
                Else
                    CanAsientos = 0
                End If
                ' The first pass only totals: each entry gets a single line on cta with its
                ' center's total in the first amount argument, and unlike revaluation mont2 is
                ' reset after each center.
                While drDepre.Read
                    If agruparCC Then
                        If codcentro <> dr("CODCENTRO") Then
                            If mont2 <> 0 Then
                                mont = mont2
                                MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", CStr(mont), "0", Comentario_Asiento, cta, codcentro, 1)
                                mont2 = 0
                                mont1 = 0
                                mont = 0
                            End If
                            codcentro = dr("CODCENTRO")
                            CanAsientos += 1
                            mont2 = mont2 + drDepre("CUOTADEPRE")
                        Else
                            mont2 = mont2 + drDepre("CUOTADEPRE")
                        End If
                    Else
                        codcentro = Codigo_Centro_De_Costos
                        act2 = dr("CUENTADEPRECIA")
                        mont1 = drDepre("CUOTADEPRE")
                        mont2 = mont2 + mont1
                    End If
                    If agruparCC Then
                        codcentro = dr("CODCENTRO")
                    Else
                        codcentro = Codigo_Centro_De_Costos
                    End If
                    act2 = dr("CUENTADEPRECIA")
                End While
                ' Without grouping, rows of 30 and 20 give one line of 50 on cta; a total of zero
                ' or less leaves no entries to save.
                If mont2 > 0 Then
                    mont = mont2
                    MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", CStr(mont), "0", Comentario_Asiento, cta, codcentro, 1)
                Else
                    CanAsientos = 0
                    numasientos(1) = 0
                End If

                'EMPIEZO DE NUEVO
                drDepre.Close()
                ' Closes the connection opened by the first LeerDepreciacion call, since cnn was
                ' reassigned there; the transaction's connection stays open through cnnTrn.
                cnn.Close()
                drDepre = Me.LeerDepreciacion(UsuCodigo, EmpCodigo, fecini, fecfin, agruparCC)
                Dim act1 As String

                Try
                    detAsiento3.Dispose()
                Catch ex As Exception

                End Try
                detAsiento3 = New DataTable()
                MakeTable3()
                ' The second pass restarts numbering exactly like the first, so per-account lines
                ' land in the same entries as the totals already added.
                If Not agruparCC Then
                    CanAsientos = 1
                Else
                    CanAsientos = 0
                End If
                mont = 0
                mont1 = 0
                mont2 = 0
                ' Assigns the string "0" so the first row opens a new entry, unless a center code
                ' is itself 0.
                codcentro = 0
                While drDepre.Read
                    If agruparCC Then
                        If codcentro <> dr("CODCENTRO") Then
                            If mont2 <> 0 Then
                                mont2 = 0
                                mont1 = 0
                                mont = 0
                            End If

                            codcentro = dr("CODCENTRO")
                            CanAsientos += 1
                            mont = drDepre("CUOTADEPRE")
                            mont1 = mont1 + drDepre("CUOTADEPRE")
                            mont2 = mont2 + drDepre("CUOTADEPRE")
                            ' Each account line goes on CUENTADEPRECIA with its amount in the
                            ' second argument, opposite the total line from the first pass.
                            MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", "0", mont1, Comentario_Asiento, drDepre("CUENTADEPRECIA"), codcentro, 1)
                        Else
                            mont1 = drDepre("CUOTADEPRE")
                            mont2 = mont2 + drDepre("CUOTADEPRE")
                            MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", "0", mont1, Comentario_Asiento, drDepre("CUENTADEPRECIA"), codcentro, 1)
                        End If
                    Else
                        codcentro = Codigo_Centro_De_Costos
                        act2 = dr("CUENTADEPRECIA")
                        mont1 = drDepre("CUOTADEPRE")
                        mont2 = mont2 + mont1
                        MakeDataSet(CanAsientos, "1010101001", "Pedro Alvarez", "0", mont1, Comentario_Asiento, drDepre("CUENTADEPRECIA"), codcentro, 1)
                    End If

                    act2 = drDepre("CUENTADEPRECIA")
                    ' Re-finds the REVALUO rows behind this account using CODASIDEP and the same
                    ' useful-life filter as LeerDepreciacion, on cnn2 while the outer reader stays
                    ' open.
                    sql = "SELECT R.CODREVALUO from REVALUO R, ACTIVOFIJO A, VIDAUTIL V WHERE A.CUENTADEPRECIA = @cuenta AND R.CODASIDEP IS NULL "
                    If agruparCC = True Then
                        sql = sql & " AND A.CODCENTRO = @centro "
                    End If
                    sql = sql & " AND R.INICIO = @fecini  AND R.FIN = @fecfin  AND (R.ravaluoanterior*A.cohefiactual) >0 AND R.CODACTIVO = A.CODACTIVO  AND A.CODVIDAUTIL = V.CODVIDAUTIL and V.cantidadanho > 0  AND R.CODEMPRESA = " & EmpCodigo & ""
                    cmd = New SqlCommand(sql, cnn2)
                    cmd.Parameters.AddWithValue("@cuenta", If(act2, ""))
                    cmd.Parameters.AddWithValue("@centro", If(codcentro, ""))
                    cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
                    cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
                    dr2 = cmd.ExecuteReader()
                    While (dr2.Read())
                        ' Tags each CODREVALUO with the current entry number so UpdateDepreciacion
                        ' can stamp it later.
                        MakeDataSet3(dr2("CODREVALUO"), CanAsientos, act1, act, std, codcentro, "01/01/9999")
                    End While
                    dr2.Close()

                    If agruparCC Then
                        codcentro = dr("CODCENTRO")
                    Else
                        codcentro = Codigo_Centro_De_Costos
                    End If

                    act2 = dr("CUENTADEPRECIA")
                End While
            Catch ex As Exception
                Throw
            End Try
            ' Same save loop as for revaluation, except saved codes are stamped into CODASIDEP.
            For i = 1 To CanAsientos
                Dim grabo As Long
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception

                End Try
                detAsiento2 = New DataTable()
                MakeTable2()
                Cotizacion1 = Funcion.Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Funcion.Cadenas.Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(i, False, 0, 0, 0, 0, 0)
                Codigo_Centro_De_Costos = detAsiento2.Rows(0)("CodCentro")
                Dim numAs As Long = sentAsientos.NuevoAsiento(EmpCodigo)
                numasiento = CLng(sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, numAs, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0))
                If numasiento = 0 Then
                    trn.Rollback("GenerarAsientoDepreciacion")
                    Return numasientos
                Else
                    UpdateDepreciacion(i, numasiento)
                End If
                numasientos(i) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", numasiento, EmpCodigo)
            Next
            trn.Commit()
            Return numasientos
        Catch ex As Exception
            Try
                trn.Rollback("GenerarAsientoDepreciacion")
            Catch ex2 As SqlException
                If Not trn.Connection Is Nothing Then
                    Return numasientos
                End If
            End Try
            Return numasientos
        Finally
            cnn.Close()
            cnn2.Close()
            cnnTrn.Close()
        End Try
    End Function
    Function LeerDepreciacion(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal agruparCC As Boolean) As SqlDataReader
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir
        sql = ""
        sql = " SELECT A.CUENTADEPRECIA, "
        If agruparCC = True Then
            sql = sql & " A.CODCENTRO, "
        End If
        sql = sql & " SUM(CASE when V.cantidadanho > 0 then (CASE when V.cantidadanho  - (year(cast(@fecfin as datetime)) - year(A.fecadquisicion)) - ((12 - month(A.fecadquisicion)) / 12) > 0 then " & "(((R.ravaluoanterior*A.cohefiactual) / V.cantidadanho) * (12 - (month(A.fecadquisicion) + 1))) / 12 else 0 End) else 0 End) AS CUOTADEPRE "
        sql = sql & " FROM REVALUO R, ACTIVOFIJO A, VIDAUTIL V  "
        sql = sql & " where R.CODASIDEP IS NULL AND R.INICIO = @fecini  AND R.FIN = @fecfin  AND (R.ravaluoanterior*A.cohefiactual) >0 AND R.CODACTIVO = A.CODACTIVO "
        ' Excludes assets whose useful life has no years, which also keeps the division by
        ' cantidadanho from reaching zero.
        sql = sql & " AND A.CODVIDAUTIL = V.CODVIDAUTIL and V.cantidadanho > 0  AND R.CODEMPRESA = " & EmpCodigo & " "

        If agruparCC = True Then
            sql = sql & " GROUP BY A.CODCENTRO, A.CUENTADEPRECIA  ORDER BY A.CODCENTRO, A.CUENTADEPRECIA  "
        Else
            sql = sql & " GROUP BY A.CUENTADEPRECIA  ORDER BY A.CUENTADEPRECIA "
        End If
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
            dr = cmd.ExecuteReader()
        Finally
        End Try
        Return dr
    End Function
    ''' <summary>
    ''' Works like UpdateRevaluo but fills CODASIDEP, so the depreciation queries, which require a
    ''' null CODASIDEP, skip these rows on a later run.
    ''' </summary>
    Sub UpdateDepreciacion(ByVal actual As Long, ByVal asiento As String)
        Dim i As Integer
        Dim cnn As New SqlConnection
        Dim ABD As New BD.ABD
        cnn = ABD.Abrir
        For i = 1 To detAsiento3.Rows.Count
            If detAsiento3.Rows(i - 1).Item("Actual") = actual Then
                sql = "UPDATE REVALUO SET CODASIDEP = @asiento WHERE CODREVALUO = @codrevaluo"
                cmd = New SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@asiento", If(asiento, ""))
                cmd.Parameters.AddWithValue("@codrevaluo", detAsiento3.Rows(i - 1).Item("Boletas"))
                cmd.ExecuteNonQuery()
            End If
        Next
        cnn.Close()
    End Sub
End Class
