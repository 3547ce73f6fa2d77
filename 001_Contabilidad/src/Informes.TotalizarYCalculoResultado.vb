' Keeps running totals in the report's in-memory DataTables and builds the income-statement data
' set for one company and period. The helpers come in groups: some append a blank row, some add
' amounts into the newest row or a given row, some read a value back, and some remove the last
' row. Empty tables and DBNull cells are treated as zero. CalculoResultado loads a report layout
' from XML, fills its Cabecera table from the company parameters, and fills Detalle with one row
' per account from the posted entries. It then inserts a result row and returns income minus
' expenses, overwriting the shared fields dsTemp, cnnTemp, cmdTemp, darTemp and sql on each call.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports Contabilidad.Funcion
Imports System.Data.SqlClient
Partial Public Class Informes

    ''' <summary>
    ''' Drops the last row of detalle. On an empty table RemoveAt(-1) throws and the exception is
    ''' caught, so the call does nothing.
    ''' </summary>
    Private Sub MakeDsCerrar()
        Try
            detalle.Rows.RemoveAt((detalle.Rows.Count - 1))
        Catch e As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Appends an all-DBNull row to Acumular, which becomes the row that MakeDsTotalizarAcumular
    ''' and the Acumular readers act on.
    ''' </summary>
    Private Sub MakeDsAbrirAcumular()
        Dim row As DataRow

        row = Acumular.NewRow()
        Acumular.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Undoes MakeDsAbrirAcumular by removing the last Acumular row. An empty table is left as is
    ''' because the failure is caught.
    ''' </summary>
    Private Sub MakeDsCerrarAcumular()
        Try
            Acumular.Rows.RemoveAt((Acumular.Rows.Count - 1))
        Catch e As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new AcumularColumna table with two decimal columns, Total and Total2, replacing
    ''' any earlier table held in the field along with its rows.
    ''' </summary>
    Private Sub MakeTableAcumularColumna()
        AcumularColumna = New DataTable("AcumularColumna")
        Dim col As DataColumn
        col = New DataColumn("Total", GetType(System.Decimal))
        Dim col2 As DataColumn
        col2 = New DataColumn("Total2", GetType(System.Decimal))

        AcumularColumna.Columns.Add(col)
        AcumularColumna.Columns.Add(col2)
    End Sub

    ''' <summary>
    ''' Builds the temporary table with the same two decimal columns and the same table name as
    ''' AcumularColumna, so both hold rows of identical shape.
    ''' </summary>
    Private Sub MakeTableAcumularColumnaTemp()
        AcumularColumnaTemp = New DataTable("AcumularColumna")
        Dim col As DataColumn
        col = New DataColumn("Total", GetType(System.Decimal))
        Dim col2 As DataColumn
        col2 = New DataColumn("Total2", GetType(System.Decimal))

        AcumularColumnaTemp.Columns.Add(col)
        AcumularColumnaTemp.Columns.Add(col2)
    End Sub



    ''' <summary>
    ''' Appends a blank row to AcumularColumnaTemp. Its index, the row count before this call, is
    ''' the i to pass when accumulating into it.
    ''' </summary>
    Private Sub MakeDsAcumularColumnaTemp()
        Dim row As DataRow

        row = AcumularColumnaTemp.NewRow()
        AcumularColumnaTemp.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Adds temp and temp2 into row i of AcumularColumnaTemp. A DBNull cell fails the cast and
    ''' leaves its local at the Decimal default of 0, so a fresh row given 5 and 2 ends with Total 5
    ''' and Total2 2. If Total reads but Total2 is DBNull, only Total2 starts from zero.
    ''' </summary>
    Private Sub MakeDsAcumularColumnaTotalizarTemp(ByVal temp As Decimal, ByVal temp2 As Decimal, ByVal i As Integer)
        Dim Total As Decimal
        Dim Total2 As Decimal
        Try
            Total = CType(AcumularColumnaTemp.Rows(i).Item("Total"), Decimal)
            Total2 = CType(AcumularColumnaTemp.Rows(i).Item("Total2"), Decimal)


        Catch e As Exception
        End Try

        ' If i is out of range, the reads above fail quietly but this write throws to the caller.
        AcumularColumnaTemp.Rows(i).Item("Total") = Decimal.Add(Total, temp)
        AcumularColumnaTemp.Rows(i).Item("Total2") = Decimal.Add(Total2, temp2)
    End Sub

    ''' <summary>
    ''' Appends a blank row to AcumularColumna for MakeDsAcumularColumnaTotalizar to fill.
    ''' </summary>
    Private Sub MakeDsAcumularColumna()
        Dim row As DataRow

        row = AcumularColumna.NewRow()
        AcumularColumna.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Same accumulation as the temporary version, applied to row i of AcumularColumna. DBNull
    ''' cells count as 0, and an index outside the table makes the write below throw.
    ''' </summary>
    Private Sub MakeDsAcumularColumnaTotalizar(ByVal temp As Decimal, ByVal temp2 As Decimal, ByVal i As Integer)
        Dim Total As Decimal
        Dim Total2 As Decimal
        Try
            Total = CType(AcumularColumna.Rows(i).Item("Total"), Decimal)
            Total2 = CType(AcumularColumna.Rows(i).Item("Total2"), Decimal)


        Catch e As Exception
        End Try

        AcumularColumna.Rows(i).Item("Total") = Decimal.Add(Total, temp)
        AcumularColumna.Rows(i).Item("Total2") = Decimal.Add(Total2, temp2)

    End Sub

    ''' <summary>
    ''' Adds temp and temp2 to Total and Total2 of every detalle row, not just the last one. With no
    ''' rows the loop does not run.
    ''' </summary>
    Private Sub MakeDsTotalizar(ByVal temp As Decimal, ByVal temp2 As Decimal)
        Dim Total As Decimal
        Dim Total2 As Decimal
        Dim x As Long
        For x = 0 To detalle.Rows.Count() - 1
            ' A row whose cells are still DBNull starts from zero.
            Total = 0
            Total2 = 0
            Try
                Total = CType(detalle.Rows(x).Item("Total"), Decimal)

                Total2 = CType(detalle.Rows(x).Item("Total2"), Decimal)

            Catch e As Exception
            End Try

            detalle.Rows(x).Item("Total") = Decimal.Add(Total, temp)
            detalle.Rows(x).Item("Total2") = Decimal.Add(Total2, temp2)
        Next
    End Sub
    ''' <summary>
    ''' Adds temp and temp2 to TotalBalance and Total2Balance of the last detalle row only, since
    ''' the loop starts and ends at Count - 1. For example, a last row holding 10 and DBNull, given
    ''' 3 and 4, ends with 13 and 4.
    ''' </summary>
    Private Sub MakeDsTotalizarBalance(ByVal temp As Decimal, ByVal temp2 As Decimal)
        Dim TotalBalance As Decimal
        Dim Total2Balance As Decimal
        Dim x As Long
        Try
            ' With an empty table the loop runs once with x = -1. The write to Rows(-1) then
            ' throws and the outer Catch absorbs it, so nothing changes.
            For x = detalle.Rows.Count() - 1 To detalle.Rows.Count() - 1
                Try
                    TotalBalance = CType(detalle.Rows(x).Item("TotalBalance"), Decimal)

                    Total2Balance = CType(detalle.Rows(x).Item("Total2Balance"), Decimal)

                Catch e As Exception
                End Try

                detalle.Rows(x).Item("TotalBalance") = Decimal.Add(TotalBalance, temp)
                detalle.Rows(x).Item("Total2Balance") = Decimal.Add(Total2Balance, temp2)
            Next
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Adds temp and temp2 into TotalAcumular and Total2Acumular of the newest Acumular row, the
    ''' one appended by MakeDsAbrirAcumular. DBNull cells start from 0, and an empty table is left
    ''' untouched.
    ''' </summary>
    Private Sub MakeDsTotalizarAcumular(ByVal temp As Decimal, ByVal temp2 As Decimal)
        Dim TotalAcumular As Decimal
        Dim Total2Acumular As Decimal
        Dim x As Long
        Try
            For x = Acumular.Rows.Count() - 1 To Acumular.Rows.Count() - 1
                Try
                    TotalAcumular = CType(Acumular.Rows(x).Item("TotalAcumular"), Decimal)

                    Total2Acumular = CType(Acumular.Rows(x).Item("Total2Acumular"), Decimal)

                Catch e As Exception
                End Try

                Acumular.Rows(x).Item("TotalAcumular") = Decimal.Add(TotalAcumular, temp)
                Acumular.Rows(x).Item("Total2Acumular") = Decimal.Add(Total2Acumular, temp2)
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Reads Total from the last detalle row. Returns 0 when the table is empty or the cell is
    ''' DBNull, since either makes the row access or the cast throw.
    ''' </summary>
    Private Function MakeDsTotal() As Decimal
        Try
            Return CType(detalle.Rows((detalle.Rows.Count - 1)).Item("Total"), Decimal)

        Catch e As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Last-row reader for Total2, with the same 0 fallback as MakeDsTotal.
    ''' </summary>
    Private Function MakeDsTotal2() As Decimal
        Try
            Return CType(detalle.Rows((detalle.Rows.Count - 1)).Item("Total2"), Decimal)

        Catch e As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads back the value MakeDsTotalizarBalance keeps in the last detalle row, or 0 if there is
    ''' no row or no value yet.
    ''' </summary>
    Private Function MakeDsTotalBalance() As Decimal
        Try
            Return CType(detalle.Rows((detalle.Rows.Count - 1)).Item("TotalBalance"), Decimal)

        Catch e As Exception
            Return 0
        End Try
    End Function

    Private Function MakeDsTotal2Balance() As Decimal
        Try
            Return CType(detalle.Rows((detalle.Rows.Count - 1)).Item("Total2Balance"), Decimal)

        Catch e As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads the running TotalAcumular of the newest Acumular row, or 0 when Acumular is empty or
    ''' the cell is still DBNull.
    ''' </summary>
    Private Function MakeDsTotalAcumular() As Decimal
        Try
            Return CType(Acumular.Rows((Acumular.Rows.Count - 1)).Item("TotalAcumular"), Decimal)
        Catch e As Exception
            Return 0
        End Try

    End Function

    Private Function MakeDsTotal2Acumular() As Decimal
        Try
            Return CType(Acumular.Rows((Acumular.Rows.Count - 1)).Item("Total2Acumular"), Decimal)
        Catch e As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Builds income-statement data for company EmpCodigo between Desde and Hasta and returns total
    ''' income minus total expenses. Activo, Pasivo, Patrimonio, Ingresos, Egresos and Resultados
    ''' give the leading digit of each group's account numbers. SucCodigo, SucDescripcion, Futuro1
    ''' and Futuro2 are not read here.
    ''' </summary>
    Public Function CalculoResultado(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Patrimonio As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String) As Decimal
        ' Replaces the previous data set with the layout and any rows stored in the XML file at
        ' Direccion. It must define Cabecera and Detalle tables with the Campo and Numero columns
        ' written below.
        dsTemp.Dispose()
        dsTemp = New DataSet
        dsTemp.ReadXml(Direccion)

        Dim RESULTADO As String
        Dim NUMRESULTADO As String
        Dim DESRESULTADO As String

        Dim numplancuenta As String
        Dim desplancuenta As String
        Dim SumasDebe, Saldosdebe, SaldosHaber, SumasHaber As String

        Dim Total As Decimal
        Dim TotalEgresos As Decimal = 0
        Dim TotalIngresos As Decimal = 0
        Dim TotalTotal As Decimal = 0
        Dim numero5, numero6, numero7, numero8 As String
        Dim numerolinea As Long

        Dim TipoCuenta As Int32

        Dim ABD As New BD.ABD
        ' One connection serves both queries, and each exit path below closes it.
        cnnTemp = ABD.Abrir

        Dim row As DataRow
        Try
            sql = ""
            ' Reads the company's header data and result account, with the company code
            ' concatenated into the SQL. A company lacking a matching conparametro or plancuentas
            ' row yields no header row.
            sql = "SELECT RTRIM(isnull(e.nomcontribuyente,   '')) 	AS NOMCONTRIBUYENTE, " &
                  "RTRIM(isnull(e.ruccontribuyente,   '')) 	AS RUCCONTRIBUYENTE, " &
                  "RTRIM(isnull(e.nomrepresentante,   '')) 	AS NOMREPRESENTANTE, " &
                  "RTRIM(isnull(e.rucrepresentante,   ''))	AS RUCREPRESENTANTE, " &
                  "RTRIM(isnull(c.nomcontador,        '')) 	AS NOMCONTADOR,      " &
                  "RTRIM(isnull(c.ruccontador,        '')) 	AS RUCONTADOR,       " &
                  "RTRIM(isnull(c.formularionro,      '')) 	AS FORMULARIONRO,    " &
                  "c.cuentaresultado 			                AS RESULTADO,        " &
                  "p.numplancuenta				            AS NUMRESULTADO,     " &
                  "rtrim(isnull(p.desplancuenta, '')) 	    AS DESRESULTADO,     " &
                  "RTRIM(isnull(c.nroorden2,           ''))   AS NROORDEN          FROM empresa e, conparametro c, plancuentas p                   WHERE e.codempresa =  c.codempresa                              AND p.codplancuenta = c.cuentaresultado                         AND e.codempresa = " & EmpCodigo & "                            "

            cmdTemp = New SqlCommand(sql, cnnTemp)
            darTemp = cmdTemp.ExecuteReader()
            Try
                ' Each returned row adds a Cabecera row. If more than one comes back, the result
                ' account of the last one names the result row.
                While darTemp.Read()
                    row = dsTemp.Tables("Cabecera").NewRow()
                    row.Item("Campo1") = EmpDescripcion
                    row.Item("Campo2") = darTemp.Item("NOMCONTRIBUYENTE")
                    row.Item("Campo3") = darTemp.Item("RUCCONTRIBUYENTE")
                    row.Item("Campo4") = darTemp.Item("NOMREPRESENTANTE")
                    row.Item("Campo5") = darTemp.Item("RUCREPRESENTANTE")
                    row.Item("Campo6") = darTemp.Item("NOMCONTADOR")
                    row.Item("Campo7") = darTemp.Item("RUCONTADOR")
                    row.Item("Campo8") = Desde
                    row.Item("Campo9") = Hasta
                    row.Item("Campo10") = darTemp.Item("formularionro")
                    row.Item("Campo11") = darTemp.Item("nroorden")

                    RESULTADO = darTemp.Item("RESULTADO")
                    NUMRESULTADO = darTemp.Item("NUMRESULTADO")
                    DESRESULTADO = darTemp.Item("DESRESULTADO")

                    ' A missing or zero title size becomes 14. The string parameter takes the
                    ' number as text, and Val reads it back for Numero15.
                    If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14.00
                    row.Item("Numero15") = Val(Tamano_Titulo)

                    dsTemp.Tables("Cabecera").Rows.Add(row)
                End While
            Finally

                darTemp.Close()
            End Try
        Catch
            ' If the header step fails, the connection is closed before the exception is rethrown,
            ' so the account query never runs.
            cnnTemp.Close()
            ABD.Cerrar(cnnTemp)
            Throw
        Finally

        End Try

        Dim x As Long
        Dim totalAcceso As Integer = 0
        Dim Longitud As Integer

        x = 0

        sql = ""
        ' Totals debits and credits per account over the company's entries dated in range,
        ' excluding entries with marcacierre or eliminado set.
        sql = "select d.codplancuenta, " &
            "rtrim(p.desplancuenta) as desplancuenta , " &
            "rtrim(p.numplancuenta) as numplancuenta, " &
            " sum(d.importeD) as SumasDebe, " &
            "sum(d.importeH) as SumasHaber, " &
            "sum(d.importeD) - sum(d.importeH) as SaldosDebe, " &
            " sum(d.importeH) - sum(d.importeD) as SaldosHaber " &
            " from detasiento d, asientos a, plancuentas p " &
            "where d.codasiento = a.codasiento and d.codplancuenta = p.codplancuenta " &
            "AND a.marcacierre = 0 and a.eliminado = 0" &
            " AND a.codempresa = " & EmpCodigo & "   AND a.fechaasiento BETWEEN @Desde AND @Hasta "

        ' Each range filter is added only when both bounds are non-zero, so a zero on either end
        ' means no cost-centre or branch filter.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If

        ' Rows arrive sorted by account number, so accounts sharing a leading digit are contiguous
        ' in Detalle.
        sql = sql & " GROUP BY d.codplancuenta, " &
        " p.desplancuenta, p.numplancuenta, p.numplancuenta" &
        "  order by  p.numplancuenta"

        Try
            cmdTemp = New SqlCommand(sql, cnnTemp)
            ' The dates are sent as text parameters, and SQL Server converts them when comparing
            ' with fechaasiento.
            cmdTemp.Parameters.AddWithValue("@Desde", Desde)
            cmdTemp.Parameters.AddWithValue("@Hasta", Hasta)
            darTemp = cmdTemp.ExecuteReader()

            Try
                While darTemp.Read()
                    numplancuenta = darTemp.Item("numplancuenta")
                    desplancuenta = darTemp.Item("desplancuenta")
                    ' The sums and the two balances that make the result are kept as invariant
                    ' text, which Val reads with its decimals whatever the culture.
                    SumasDebe = Convert.ToString(darTemp.Item("SumasDebe"), System.Globalization.CultureInfo.InvariantCulture)
                    SumasHaber = Convert.ToString(darTemp.Item("SumasHaber"), System.Globalization.CultureInfo.InvariantCulture)
                    ' Balance and column strings are cleared for each account so values from the
                    ' previous one don't carry over. Empty strings read as 0 through Val.
                    Saldosdebe = ""
                    SaldosHaber = ""

                    numero5 = ""
                    numero6 = ""
                    numero7 = ""
                    numero8 = ""

                    ' The first character of the account number is converted to a number that
                    ' selects the group. Under Option Strict Off a non-digit first character makes
                    ' this conversion throw.
                    TipoCuenta = numplancuenta.Substring(0, 1)

                    row = dsTemp.Tables("Detalle").NewRow()
                    row.Item("Campo1") = desplancuenta

                    ' Asset accounts carry debit minus credit in Numero3 and Numero5. Liability
                    ' and equity accounts carry credit minus debit in Numero4 and Numero6.
                    If TipoCuenta = Val(Activo) Then
                        Saldosdebe = Val(SumasDebe) - Val(SumasHaber)
                        numero5 = Val(SumasDebe) - Val(SumasHaber)
                    End If

                    If TipoCuenta = Val(Pasivo) Then
                        SaldosHaber = Val(SumasHaber) - Val(SumasDebe)
                        numero6 = Val(SumasHaber) - Val(SumasDebe)
                    End If

                    If TipoCuenta = Val(Patrimonio) Then
                        SaldosHaber = Val(SumasHaber) - Val(SumasDebe)
                        numero6 = Val(SumasHaber) - Val(SumasDebe)
                    End If

                    ' Example: with Ingresos "4", account 4.01 with debits 100.50 and credits 300
                    ' gets Numero8 = 199.5 and Numero4 = 199.5, and 199.5 is added to
                    ' TotalIngresos.
                    If TipoCuenta = Val(Ingresos) Then
                        SaldosHaber = Val(SumasHaber) - Val(SumasDebe)
                        numero8 = Convert.ToString(Val(SumasHaber) - Val(SumasDebe), System.Globalization.CultureInfo.InvariantCulture)
                    End If

                    ' Expense accounts carry debit minus credit in Numero7, and the next test also
                    ' gives expense and result-group accounts a debit balance in Numero3.
                    If TipoCuenta = Val(Egresos) Then
                        numero7 = Convert.ToString(Val(SumasDebe) - Val(SumasHaber), System.Globalization.CultureInfo.InvariantCulture)
                    End If

                    If TipoCuenta = Val(Egresos) Or TipoCuenta = Val(Resultados) Then
                        Saldosdebe = Val(SumasDebe) - Val(SumasHaber)
                    End If

                    ' Zero amounts are not written, leaving the cell DBNull so the report shows it
                    ' blank.
                    If Val(SumasDebe) <> 0.0 Then row.Item("Numero1") = Val(SumasDebe)
                    If Val(SumasHaber) <> 0.0 Then row.Item("Numero2") = Val(SumasHaber)
                    If Val(Saldosdebe) <> 0.0 Then row.Item("Numero3") = Val(Saldosdebe)
                    If Val(SaldosHaber) <> 0.0 Then row.Item("Numero4") = Val(SaldosHaber)
                    If Val(numero5) <> 0.0 Then row.Item("Numero5") = Val(numero5)
                    If Val(numero6) <> 0.0 Then row.Item("Numero6") = Val(numero6)
                    If Val(numero7) <> 0.0 Then

                        ' The row has not been added yet, so the count is the index it is about to
                        ' take. numerolinea is set at the first non-zero expense or income amount,
                        ' unless that index is 0, in which case a later row can still set it.
                        If numerolinea = 0 Then numerolinea = row.Table.Rows.Count
                        row.Item("Numero7") = Val(numero7)
                        TotalEgresos = TotalEgresos + Val(numero7)
                    End If
                    If Val(numero8) <> 0.0 Then
                        If numerolinea = 0 Then numerolinea = row.Table.Rows.Count
                        row.Item("Numero8") = Val(numero8)
                        TotalIngresos = TotalIngresos + Val(numero8)
                    End If

                    row.Item("Campo2") = numplancuenta

                    dsTemp.Tables("Detalle").Rows.Add(row)
                End While
            Finally
                ' Runs even if reading fails, so a result row is still inserted and the connection
                ' closed. Example: income 199.5 and expenses 150 give 49.5 in both Numero6 and
                ' Numero7.
                TotalTotal = TotalIngresos - TotalEgresos

                row = dsTemp.Tables("Detalle").NewRow()
                row.Item("Campo1") = DESRESULTADO
                row.Item("Numero6") = TotalTotal
                row.Item("Numero7") = TotalTotal
                ' The result row goes in at index numerolinea - 1, one place above the position
                ' the first income or expense row took. If no income or expense row had a non-zero
                ' amount, numerolinea is still 0 and the row goes in at index 0.
                dsTemp.Tables("Detalle").Rows.InsertAt(row, Math.Max(numerolinea - 1, 0))

                darTemp.Close()

                cnnTemp.Close()
                ABD.Cerrar(cnnTemp)
            End Try


        Catch
            ' Failures in the account query or in building the result row are rethrown after the
            ' connection is closed.
            cnnTemp.Close()
            ABD.Cerrar(cnnTemp)
            Throw
        Finally
        End Try

        ' After a normal run the Finally above has already closed the connection, and closing it
        ' again here does no harm before the net result is returned.
        cnnTemp.Close()
        ABD.Cerrar(cnnTemp)
        Return TotalTotal
    End Function


End Class
