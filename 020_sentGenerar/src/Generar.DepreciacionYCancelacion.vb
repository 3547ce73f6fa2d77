' Builds accounting entries for period depreciation and for closing result accounts, then saves
' them and returns their entry numbers. Both generators first gather detail lines with
' MakeDataSet, tagging each line with an entry index kept in the shared CanAsientos field. They
' then save one entry per index by rebuilding detAsiento2 through CrearDataTable and calling
' sentAsientos. The depreciation path also records revaluation codes in detAsiento3 per index.
' UpdateDepreciacion stamps those codes with the saved entry, so later runs skip them. The fields
' cnn, cnn2, cmd, dr, sql, CanAsientos and the detAsiento tables are shared across these methods,
' so MakeTable must run before lines are added.
Imports BD
Imports Funcion.Cadenas
Imports SentAsientos
Imports SentLibroVentas
Imports SentLibroCompra
Imports System.Data.SqlClient
Imports Funcion
Partial Public Class Generar

    ''' <summary>
    ''' Makes two passes over the same LeerDepreciacion query. The first pass adds debit lines to
    ''' the configured depreciation account, and the second adds credit lines per depreciation
    ''' account along with the matching revaluation codes. The result array is indexed from 1 by
    ''' entry index, and slot 0 stays empty. When nothing is pending, CanAsientos ends at 0 and no
    ''' entry is saved.
    ''' </summary>
    Public Function GenerarAsientoDepreciacion(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, _
                                                  ByVal fecini As String, _
                                                  ByVal fecfin As String, _
                                                  ByVal Fecha_Asiento As String, _
                                                  ByVal Comentario_Asiento As String, _
                                                  ByVal Codigo_Centro_De_Costos As Long, _
                                                  ByVal Codigo_De_Moneda As Long, _
                                                  ByVal Cotizacion1 As String, _
                                                  ByVal Cotizacion2 As String, _
                                                  ByVal agruparCC As Boolean) As String()
        ' CONPARAMETRO holds the company's expense account code, which is used on every debit line
        ' built below.
        Dim CodCuentaDepre As Long = sentFuncion.Descripcion_Tabla("CUENTADEPRECIACION", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim CodCuentaAcumuladaDepre As Long = sentFuncion.Descripcion_Tabla("CUENTADEPREACUMULADA", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim CuentaDepre As String = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CodCuentaDepre, EmpCodigo)
        Dim CuentaAcumuladaDepre As String = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CodCuentaAcumuladaDepre, EmpCodigo)
        ' Slot cont receives the number of the entry saved for index cont.
        Dim asientos(999999) As String
        Dim CentroDeCostos As String
        Dim NumeroAsiento As Long
        Dim CodigoAsiento As Long
        Dim CuentaDeprecia As String
        Dim TotalDebe As Decimal
        Dim TotalCuentaDebe As Decimal
        Dim Debe As Decimal
        Dim CuentaRevaluo As String
        Dim DebeRevaluo As String
        Dim HaberRevaluo As String
        ' cnn holds the transaction, and cnn2 runs the revaluation lookup while dr1 is still open,
        ' since one SqlConnection without MARS allows a single open reader at a time.
        cnn = New SqlConnection
        Dim AccesoBD As New BD.ABD
        cnn = AccesoBD.Abrir
        cnn2 = New SqlConnection
        AccesoBD = New BD.ABD
        cnn2 = AccesoBD.Abrir
        Dim cmd2 As SqlCommand = cnn.CreateCommand
        Dim tran As SqlTransaction
        ' The transaction is named, and the rollbacks below pass the same name.
        tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoDepreciacion")
        cmd2.Connection = cnn
        cmd2.Transaction = tran
        Dim cont As Long
        Dim dr1 As SqlDataReader
        Dim dr4 As SqlDataReader
        Try
            Try
                MakeTable()
                ' LeerDepreciacion keeps the reader it returns in the dr field, so the dr.Item
                ' reads below see the current row of dr1.
                dr1 = LeerDepreciacion(UsuCodigo, EmpCodigo, fecini, fecfin, agruparCC)
                ' With grouping, the counter starts at 0 and is raised on the first center change,
                ' so the first center becomes entry 1. Without grouping, it stays 1 and every line
                ' goes into one entry.
                If agruparCC = True Then
                    CanAsientos = 0
                Else
                    CanAsientos = 1
                End If
                While (dr1.Read = True)
                    If agruparCC = True Then
                        ' A center change flushes the previous center's summed quota as one debit
                        ' line. Rows (C1,100),(C1,50),(C2,30) go as follows: the first row starts
                        ' index 1 with a total of 100, and the second adds to 150. The third
                        ' flushes 150 into entry 1 and starts index 2 with 30, which the post-loop
                        ' flush writes into entry 2.
                        If CentroDeCostos <> dr.Item("CODCENTRO") Then
                            If (TotalDebe) <> 0 Then
                                Debe = TotalDebe
                                MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", Debe, 0, Comentario_Asiento, CodCuentaDepre, CentroDeCostos)
                                TotalDebe = 0
                                TotalCuentaDebe = 0
                                Debe = 0
                            End If
                            CentroDeCostos = dr.Item("CODCENTRO")
                            CanAsientos = CanAsientos + 1
                            TotalDebe = TotalDebe + dr1.Item("CUOTADEPRE")
                        Else
                            TotalDebe = TotalDebe + dr1.Item("CUOTADEPRE")
                        End If
                    Else
                        ' Without grouping, all rows are summed into a single debit line under the
                        ' caller's center.
                        CentroDeCostos = Codigo_Centro_De_Costos
                        CuentaDeprecia = dr.Item("CUENTADEPRECIA")
                        TotalDebe = TotalDebe + dr1.Item("CUOTADEPRE")
                    End If
                    ' Remembers the center and account of the row just read, for the next
                    ' iteration's comparison.
                    If agruparCC Then
                        CentroDeCostos = dr.Item("CODCENTRO")
                    Else
                        CentroDeCostos = Codigo_Centro_De_Costos
                    End If
                    CuentaDeprecia = dr.Item("CUENTADEPRECIA")
                End While
                ' Only a positive remaining total produces the last debit line. Otherwise the
                ' counter drops to 0, so the save loop does nothing, and slot 1 is set to 0.
                If TotalDebe > 0 Then
                    Debe = TotalDebe
                    MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", Debe, 0, Comentario_Asiento, CodCuentaDepre, CentroDeCostos)
                Else
                    CanAsientos = 0
                    asientos(1) = 0
                End If
                ' The reader is forward-only and was consumed by the first pass, so the query runs
                ' again in the same order to reproduce the same entry indices.
                dr1 = LeerDepreciacion(UsuCodigo, EmpCodigo, fecini, fecfin, agruparCC)
                Try
                    ' Disposing fails when no table exists yet, and that error is ignored.
                    detAsiento3.Dispose()
                Catch ex As Exception
                End Try
                detAsiento3 = New System.Data.DataTable
                ' detAsiento3 collects revaluation codes with their entry index for
                ' UpdateDepreciacion.
                MakeTable3()
                If agruparCC = True Then
                    CanAsientos = 0
                Else
                    CanAsientos = 1
                End If
                Dim HaberGlosa As Decimal
                Dim HaberMonto As Decimal
                Dim TotalCuentaHaber As Decimal

                ' Resetting the center lets the first row count as a change, as in the first pass,
                ' so indices line up with the debit lines.
                CentroDeCostos = 0
                While (dr1.Read = True)
                    If agruparCC = True Then
                        ' Each row becomes its own credit line to that row's account for the row's
                        ' quota. With (C1,A1,100),(C1,A2,50), entry 1 credits A1 100 and A2 50,
                        ' which balances the 150 debit.
                        If CentroDeCostos <> dr.Item("CODCENTRO") Then
                            If (TotalCuentaHaber) <> 0 Then
                                TotalCuentaHaber = 0
                                HaberGlosa = 0
                                HaberMonto = 0
                            End If
                            CentroDeCostos = dr.Item("CODCENTRO")
                            CanAsientos = CanAsientos + 1
                            HaberMonto = dr1.Item("CUOTADEPRE")
                            HaberGlosa = HaberGlosa + dr1.Item("CUOTADEPRE")
                            TotalCuentaHaber = TotalCuentaHaber + dr1.Item("CUOTADEPRE")
                            MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", 0, HaberGlosa, Comentario_Asiento, dr1.Item("CUENTADEPRECIA"), CentroDeCostos)
                        Else
                            HaberGlosa = dr1.Item("CUOTADEPRE")
                            TotalCuentaHaber = TotalCuentaHaber + dr1.Item("CUOTADEPRE")
                            MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", 0, HaberGlosa, Comentario_Asiento, dr1.Item("CUENTADEPRECIA"), CentroDeCostos)
                        End If
                    Else
                        CentroDeCostos = Codigo_Centro_De_Costos
                        CuentaDeprecia = dr.Item("CUENTADEPRECIA")
                        HaberGlosa = dr1.Item("CUOTADEPRE")
                        TotalCuentaHaber = TotalCuentaHaber + HaberGlosa
                        MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", 0, HaberGlosa, Comentario_Asiento, dr1.Item("CUENTADEPRECIA"), CentroDeCostos)
                    End If
                    ' The account and center just set drive the revaluation lookup below.
                    CuentaDeprecia = dr1.Item("CUENTADEPRECIA")
                    ' The filters repeat those of LeerDepreciacion, CODASIDEP IS NULL included, so
                    ' only records not yet posted are collected for this account and center.
                    sql = "SELECT R.CODREVALUO from REVALUO R, ACTIVOFIJO A, VIDAUTIL V WHERE " & _
                            "A.CUENTADEPRECIA = @cuenta AND R.CODASIDEP IS NULL "
                    ' The center filter is added only when grouping, matching how LeerDepreciacion
                    ' grouped the row.
                    If agruparCC = True Then
                        sql = sql & " AND A.CODCENTRO = @centro "
                    End If
                    sql = sql & " AND R.INICIO = @fecini " & _
                            " AND R.FIN = @fecfin " & _
                            " AND (R.ravaluoanterior*A.cohefiactual) >0 AND R.CODACTIVO = A.CODACTIVO " & _
                            " AND A.CODVIDAUTIL = V.CODVIDAUTIL and V.cantidadanho > 0 " & _
                            " AND R.CODEMPRESA = " & EmpCodigo & ""
                    ' The lookup runs on cnn2 because dr1 still holds its own connection open.
                    cmd2 = New SqlCommand(sql, cnn2)
                    cmd2.Parameters.AddWithValue("@cuenta", If(CuentaDeprecia, ""))
                    If agruparCC = True Then
                        cmd2.Parameters.AddWithValue("@centro", If(CentroDeCostos, ""))
                    End If
                    cmd2.Parameters.AddWithValue("@fecini", If(fecini, ""))
                    cmd2.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
                    dr4 = cmd2.ExecuteReader
                    ' Each pending revaluation code is filed under the current entry index, so it
                    ' gets stamped only with that entry.
                    While (dr4.Read = True)
                        MakeDataSet3(dr4.Item("CODREVALUO"), CanAsientos, CuentaRevaluo, DebeRevaluo, HaberRevaluo, CentroDeCostos)
                    End While
                    dr4.Close()
                    If agruparCC = True Then
                        CentroDeCostos = dr.Item("CODCENTRO")
                    Else
                        CentroDeCostos = Codigo_Centro_De_Costos
                    End If
                    CuentaDeprecia = dr.Item("CUENTADEPRECIA")
                End While
            Catch ex As Exception
            End Try
            ' Saves entries 1 through CanAsientos, each with its own new number.
            cont = 1
            While cont <= CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New System.Data.DataTable
                MakeTable2()
                ' Points in the rates become commas, so "6.96" turns into "6,96". Repeating this
                ' on later iterations leaves the values unchanged.
                Cotizacion1 = Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Cadenas.Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(cont)
                ' The entry header takes the center of its first detail line. An index with no
                ' lines makes Rows(0) throw, which reaches the outer Catch.
                Codigo_Centro_De_Costos = detAsiento2.Rows(0).Item("CodCentro")
                NumeroAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                ' GrabarAsiento returns an array whose first element is the new entry code. A code
                ' of 0 rolls back and returns only the numbers gathered so far.
                CodigoAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, NumeroAsiento, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 0, 1, 0, detAsiento2)(0)
                If CodigoAsiento = 0 Then
                    tran.Rollback("GenerarAsientoDepreciacion")
                    Return asientos
                End If
                ' Stamping the revaluation records with the new code removes them from later runs,
                ' which filter on CODASIDEP IS NULL.
                UpdateDepreciacion(cont, CodigoAsiento)
                ' The visible entry number is read back from ASIENTOS by the saved code.
                asientos(cont) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodigoAsiento, EmpCodigo)
                cont = cont + 1
            End While
            tran.Commit()
            Return asientos
        Catch ex As Exception
            Try
                tran.Rollback("GenerarAsientoDepreciacion")
            Catch sqlEx As SqlException
                If Not tran.Connection Is Nothing Then
                    Return asientos
                End If
            End Try

            Return asientos
        Finally
            cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per depreciation account, or per center and account when grouping, with the
    ''' summed period quota in CUOTADEPRE of the records not yet posted (CODASIDEP IS NULL).
    ''' </summary>
    Public Function LeerDepreciacion(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, _
                                ByVal fecini As String, _
                                ByVal fecfin As String, _
                                ByVal agruparCC As Boolean) As SqlDataReader


        ' The new connection replaces the shared cnn field and stays open with the returned
        ' reader, so the caller owns closing it.
        Dim AccesoBD As New BD.ABD
        cnn = AccesoBD.Abrir

        sql = ""
        sql = " SELECT A.CUENTADEPRECIA, "
        If agruparCC = True Then
            sql = sql & " A.CODCENTRO, "
        End If
        ' The integer term (12 - month)/12 is 0 for months 1 to 12. A row counts only while
        ' cantidadanho minus the whole years since acquisition stays positive. It then contributes
        ' (R.ravaluoanterior*A.cohefiactual)/cantidadanho times (12 - (month+1))/12. For example,
        ' base 12000 over 5 years, bought in March and two years earlier, gives 5-2=3 > 0 and
        ' 2400*8/12 = 1600.
        sql = sql & " SUM(CASE when V.cantidadanho > 0 " & _
              "then (CASE when V.cantidadanho  - (year(cast(@fecfin as datetime)) - year(A.fecadquisicion)) - ((12 - month(A.fecadquisicion)) / 12) > 0 " & _
              "then (((R.ravaluoanterior*A.cohefiactual) / V.cantidadanho) * (12 - (month(A.fecadquisicion) + 1))) / 12 " & _
              "else 0 End) " & _
              "else 0 End) AS CUOTADEPRE " & _
              " FROM REVALUO R, ACTIVOFIJO A, VIDAUTIL V  " & _
              " where R.CODASIDEP IS NULL AND R.INICIO = @fecini " & _
              " AND R.FIN = @fecfin " & _
              " AND (R.ravaluoanterior*A.cohefiactual) >0 " & _
              "AND R.CODACTIVO = A.CODACTIVO " & _
              " AND A.CODVIDAUTIL = V.CODVIDAUTIL " & _
              "and V.cantidadanho > 0 " & _
              " AND R.CODEMPRESA = " & EmpCodigo & " "
        ' Ordering by center keeps each center's rows contiguous, which the caller's change
        ' detection needs.
        If agruparCC = True Then
            sql = sql & " GROUP BY A.CODCENTRO, A.CUENTADEPRECIA " & _
                         " ORDER BY A.CODCENTRO, A.CUENTADEPRECIA  "
        Else
            sql = sql & " GROUP BY A.CUENTADEPRECIA " & _
                         " ORDER BY A.CUENTADEPRECIA "


        End If
        Try

            cmd = New SqlCommand(sql, cnn)
            ' Dates arrive as strings. @fecfin is cast to datetime by the server, so it must be in
            ' a format the server can parse.
            cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
            dr = cmd.ExecuteReader

        Finally

        End Try

        ' The reader is returned open and is also kept in dr.
        Return dr

    End Function

    ''' <summary>
    ''' Stamps CODASIDEP with the given entry code on every revaluation record in detAsiento3 whose
    ''' Actual equals actual. An empty table changes nothing. The code arrives as a String, so the
    ''' Long passed by the caller is converted.
    ''' </summary>
    Public Sub UpdateDepreciacion(ByVal actual As Long, ByVal asiento As String)
        Dim i As Integer
        Dim connection As New SqlConnection
        Dim AccesoBD As New ABD
        connection = AccesoBD.Abrir
        ' The loop runs from 1 to the row count and indexes rows with i - 1.
        For i = 1 To detAsiento3.Rows.Count
            If detAsiento3.Rows(i - 1).Item("Actual") = actual Then
                sql = "UPDATE REVALUO SET CODASIDEP = @asiento WHERE CODREVALUO = @boletas"

                cmd = New SqlCommand(sql, connection)
                cmd.Parameters.AddWithValue("@asiento", If(asiento, ""))
                cmd.Parameters.AddWithValue("@boletas", detAsiento3.Rows(i - 1).Item("Boletas"))
                cmd.ExecuteNonQuery()
            End If
        Next
        connection.Close()
    End Sub

    ''' <summary>
    ''' Builds one closing entry. Balances from LeerCuentasDebe whose account prefix matches
    ''' Ingresos become debits, and balances from LeerCuentasHaber matching Egresos or Resultados
    ''' become credits. The debit minus credit difference is credited to the configured sales
    ''' account. Every line uses index 1 and center 1.
    ''' </summary>
    Public Function GenerarAsientoCancelacion(ByVal UsuCodigo As Long, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal fecini As String, ByVal fecfin As String, ByVal Fecha_Asiento As String, _
                                              ByVal Comentario_Asiento As String, _
                                              ByVal Comentario_Asiento2 As String, _
                                              ByVal Codigo_Centro_De_Costos As Long, _
                                              ByVal Codigo_De_Moneda As Long, _
                                              ByVal Cotizacion1 As String, _
                                              ByVal Cotizacion2 As String, _
                                              ByVal Activo As String, _
                                              ByVal Pasivo As String, _
                                              ByVal Ingresos As String, _
                                              ByVal Egresos As String, _
                                              ByVal Resultados As String, _
                                              ByVal Patrimonio As String) As String()
        Dim CodCuentaVenta As Long = sentFuncion.Descripcion_Tabla("CUENTAVENTA", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)
        Dim CuentaVenta As String = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CodCuentaVenta, EmpCodigo)
        Dim asientos(999999) As String
        Dim CodigoAsiento As Long
        Dim TotalDebe As Decimal
        Dim TotalHaber As Decimal
        cnn = New SqlConnection
        Dim AccesoBD As New BD.ABD
        cnn = AccesoBD.Abrir
        cnn2 = New SqlConnection
        AccesoBD = New BD.ABD
        cnn2 = AccesoBD.Abrir
        Dim cmd2 As SqlCommand = cnn.CreateCommand
        Dim tran As SqlTransaction
        ' Named transaction for the save loop below.
        tran = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "GenerarAsientoCancelacion")
        cmd2.Connection = cnn
        cmd2.Transaction = tran
        Dim cont As Long
        Try
            Try
                Dim dr1, dr2 As SqlDataReader
                MakeTable()
                ' Every line uses index 1, so the save loop produces exactly one entry.
                CanAsientos = 1
                dr1 = LeerCuentasDebe(UsuCodigo, EmpCodigo, fecini, fecfin)
                While (dr1.Read = True)
                    Dim Debe As Decimal
                    OrdenCuenta = dr1.Item("NUMPLANCUENTA")
                    ' Compares the leading Len(Ingresos) characters of the account number by
                    ' numeric value. With Ingresos "4", account "4010001" gives Val("4") = 4 and
                    ' matches. A number shorter than the prefix makes Substring throw, and the
                    ' inner Catch then stops collecting lines.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Ingresos)))
                    If Orden = Val(Ingresos) And dr1.Item("saldo") <> 0 Then
                        CanAsientos = 1
                        Debe = dr1.Item("saldo")
                        TotalDebe = TotalDebe + Debe
                        MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", Debe, 0, Comentario_Asiento, dr1.Item("codplancuenta"), 1)
                    End If
                End While
                dr2 = LeerCuentasHaber(UsuCodigo, EmpCodigo, fecini, fecfin)
                While (dr2.Read = True)
                    Dim Haber As Decimal
                    OrdenCuenta = dr2.Item("NUMPLANCUENTA")
                    ' The prefix length comes from Egresos, and the same prefix is also compared
                    ' with Resultados, so the two must have the same length to match.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Egresos)))
                    If Orden = Val(Egresos) And dr2.Item("saldo") <> 0 Then
                        CanAsientos = 1
                        Haber = dr2.Item("saldo")
                        TotalHaber = TotalHaber + Haber
                        MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", 0, Haber, Comentario_Asiento, dr2.Item("codplancuenta"), 1)
                    End If
                    If Orden = Val(Resultados) And dr2.Item("saldo") <> 0 Then
                        CanAsientos = 1
                        Haber = dr2.Item("saldo")
                        TotalHaber = TotalHaber + Haber
                        MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", 0, Haber, Comentario_Asiento, dr2.Item("codplancuenta"), 1)
                    End If
                End While
                Dim Diferencia As Decimal
                ' With debits of 1000 and credits of 700, a credit of 300 to the sales account is
                ' added. When credits exceed debits, the credited amount is negative.
                Diferencia = TotalDebe - TotalHaber
                If Diferencia <> 0 Then
                    CanAsientos = 1
                    MakeDataSet(CanAsientos, "1010101001", "Marta Quiroga", 0, Diferencia, Comentario_Asiento, CodCuentaVenta, 1)
                End If
            Catch ex As Exception
            End Try
            cont = 1
            While cont <= CanAsientos
                Try
                    detAsiento2.Dispose()
                Catch ex As Exception
                End Try
                detAsiento2 = New System.Data.DataTable
                MakeTable2()
                Cotizacion1 = Cadenas.Reemplazar(Cotizacion1, ".", ",")
                Cotizacion2 = Cadenas.Reemplazar(Cotizacion2, ".", ",")
                CrearDataTable(cont)
                Dim NumeroAsiento As Long
                NumeroAsiento = sentAsientos.NuevoAsiento(EmpCodigo)
                ' The entry header uses the caller's center, not the center of a detail line.
                CodigoAsiento = sentAsientos.GrabarAsiento(Codigo_De_Moneda, UsuCodigo, Codigo_Centro_De_Costos, SucCodigo, NumeroAsiento, EmpCodigo, Fecha_Asiento, Cotizacion1, Cotizacion2, 2, 1, 0, detAsiento2)(0)
                If CodigoAsiento = 0 Then
                    tran.Rollback("GenerarAsientoCierre")
                    Return asientos
                End If
                ' Slot 1 receives the saved entry's number.
                asientos(cont) = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", CodigoAsiento, EmpCodigo)
                cont = cont + 1
            End While
            tran.Commit()
            Return asientos
        Catch ex As Exception
            Try
                tran.Rollback("GenerarAsientoCancelacion")
            Catch sqlEx As SqlException
                If Not tran.Connection Is Nothing Then
                    Return asientos
                End If
            End Try
            Return asientos
        Finally
            cnn.Close()
        End Try

    End Function
End Class
