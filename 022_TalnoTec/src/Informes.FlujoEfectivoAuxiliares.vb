' Keeps running totals in in-memory DataTables and builds the data for the result statement from
' the ledger. The helper tables work as stacks: an Abrir call appends an empty row for a new
' level, the Totalizar calls add amounts into rows, the MakeDsTotal functions read the last row,
' and a Cerrar call removes it, so each Abrir pairs with a later Cerrar. The MakeTable methods
' must run first, since they create the tables that the others use through fields of the class.
' CalculoResultado reloads dsTemp from an XML file and fills its Cabecera table from the company
' parameters. It adds one Detalle row per account from summed journal lines and returns income
' minus expenses.
Imports System.Data.SqlClient


Partial Public Class Informes

    ''' <summary>
    ''' Creates detalle anew. MakeDsTotalizar adds into Total and Total2 at every open level, and
    ''' MakeDsTotalizarBalance adds into TotalBalance and Total2Balance at the last row only.
    ''' Calling it again drops all rows and levels.
    ''' </summary>
    Private Sub MakeTable()

        ' Create a new DataTable and name it "detalle".
        detalle = New DataTable("detalle")
        ' Add four column objects to the table.
        Dim column1 As DataColumn
        Dim column2 As DataColumn
        Dim column3 As DataColumn
        Dim column4 As DataColumn

        column1 = New DataColumn("Total", GetType(Decimal))
        column2 = New DataColumn("Total2", GetType(Decimal))
        column3 = New DataColumn("TotalBalance", GetType(Decimal))
        column4 = New DataColumn("Total2Balance", GetType(Decimal))

        detalle.Columns.Add(column1)
        detalle.Columns.Add(column2)
        detalle.Columns.Add(column3)
        detalle.Columns.Add(column4)

    End Sub


    ''' <summary>
    ''' Creates Acumular anew with one pair of decimal columns. Its rows are pushed and popped by
    ''' MakeDsAbrirAcumular and MakeDsCerrarAcumular and summed by MakeDsTotalizarAcumular.
    ''' </summary>
    Private Sub MakeTableAcumular()

        ' Create a new DataTable and name it "Acumular".
        Acumular = New DataTable("Acumular")
        ' Add two column objects to the table.
        Dim column1 As DataColumn
        Dim column2 As DataColumn


        column1 = New DataColumn("TotalAcumular", GetType(Decimal))
        column2 = New DataColumn("Total2Acumular", GetType(Decimal))

        Acumular.Columns.Add(column1)
        Acumular.Columns.Add(column2)

    End Sub
    ''' <summary>
    ''' Opens a new level by appending a row whose cells are all DBNull. The Totalizar methods treat
    ''' such cells as zero on first use.
    ''' </summary>
    Private Sub MakeDsAbrir()

        Dim RowAux As DataRow
        RowAux = detalle.NewRow()
        ' Add the new row to the collection.
        detalle.Rows.Add(RowAux)

    End Sub


    ''' <summary>
    ''' Closes the newest level. On an empty table the index is -1, RemoveAt throws and the
    ''' exception is swallowed, so an extra call does nothing.
    ''' </summary>
    Private Sub MakeDsCerrar()


        Try
            detalle.Rows.RemoveAt(detalle.Rows.Count - 1)
        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Opens a level in Acumular the same way, with DBNull cells that MakeDsTotalizarAcumular reads
    ''' as zero.
    ''' </summary>
    Private Sub MakeDsAbrirAcumular()

        Dim RowAux As DataRow
        RowAux = Acumular.NewRow()
        ' Add the new row to the collection.
        Acumular.Rows.Add(RowAux)

    End Sub


    ''' <summary>
    ''' Removes the newest Acumular row. As in MakeDsCerrar, a call on an empty table is absorbed by
    ''' the empty Catch.
    ''' </summary>
    Private Sub MakeDsCerrarAcumular()


        Try
            Acumular.Rows.RemoveAt(Acumular.Rows.Count - 1)
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Creates AcumularColumna anew. Unlike detalle, its rows are addressed by index through
    ''' MakeDsAcumularColumnaTotalizar, not by position from the end.
    ''' </summary>
    Private Sub MakeTableAcumularColumna()

        Dim column1 As DataColumn
        Dim column2 As DataColumn
        ' Create a new DataTable and name it "AcumularColumna".
        AcumularColumna = New DataTable("AcumularColumna")
        ' Add two column objects to the table.


        column1 = New DataColumn("Total", GetType(Decimal))
        column2 = New DataColumn("Total2", GetType(Decimal))

        AcumularColumna.Columns.Add(column1)
        AcumularColumna.Columns.Add(column2)

    End Sub


    ''' <summary>
    ''' Creates AcumularColumnaTemp with the same two columns as AcumularColumna. The two tables are
    ''' filled by parallel method pairs and keep separate rows.
    ''' </summary>
    Private Sub MakeTableAcumularColumnaTemp()

        Dim column1 As DataColumn
        Dim column2 As DataColumn
        ' Create a new DataTable and name it "AcumularColumna".
        AcumularColumnaTemp = New DataTable("AcumularColumna")
        ' Add two column objects to the table.


        column1 = New DataColumn("Total", GetType(Decimal))
        column2 = New DataColumn("Total2", GetType(Decimal))

        AcumularColumnaTemp.Columns.Add(column1)
        AcumularColumnaTemp.Columns.Add(column2)

    End Sub


    ''' <summary>
    ''' Appends one DBNull row. A row's index equals the number of rows added before it, and that
    ''' index is what MakeDsAcumularColumnaTotalizarTemp expects.
    ''' </summary>
    Private Sub MakeDsAcumularColumnaTemp()

        Dim RowAux As DataRow
        RowAux = AcumularColumnaTemp.NewRow()
        AcumularColumnaTemp.Rows.Add(RowAux)

    End Sub


    ''' <summary>
    ''' Adds temp and temp2 into row i. Only the reads sit inside the Try, so i must be an existing
    ''' row index; an index past the end throws at the write. Example: row 2 holding 10 and 4, with
    ''' temp 5 and temp2 1, ends as 15 and 5.
    ''' </summary>
    Private Sub MakeDsAcumularColumnaTotalizarTemp(ByVal temp As Decimal, ByVal temp2 As Decimal, ByVal i As Integer)

        Dim varD As Decimal
        Dim varD2 As Decimal
        Dim total As Decimal
        Dim total2 As Decimal

        ' On a fresh row the cells are DBNull and the cast throws. The locals then keep their
        ' default of zero, so the first call simply stores temp and temp2.
        Try
            total = AcumularColumnaTemp.Rows(i).Item("Total")
            total2 = AcumularColumnaTemp.Rows(i).Item("Total2")
        Catch ex As Exception

        End Try


        varD = total + temp
        varD2 = total2 + temp2

        AcumularColumnaTemp.Rows(i).Item("Total") = varD
        AcumularColumnaTemp.Rows(i).Item("Total2") = varD2

    End Sub
    ''' <summary>
    ''' Appends a DBNull row to AcumularColumna, giving the next index that
    ''' MakeDsAcumularColumnaTotalizar can address.
    ''' </summary>
    Private Sub MakeDsAcumularColumna()

        Dim RowAux As DataRow
        RowAux = AcumularColumna.NewRow()
        AcumularColumna.Rows.Add(RowAux)

    End Sub

    ''' <summary>
    ''' Same add-into-row-i step as the Temp version, but on AcumularColumna. Row i must exist, and
    ''' DBNull cells start from zero.
    ''' </summary>
    Private Sub MakeDsAcumularColumnaTotalizar(ByVal temp As Decimal, ByVal temp2 As Decimal, ByVal i As Integer)

        Dim varD As Decimal
        Dim varD2 As Decimal
        Dim total As Decimal
        Dim total2 As Decimal

        Try
            total = AcumularColumna.Rows(i).Item("Total")
            total2 = AcumularColumna.Rows(i).Item("Total2")
        Catch ex As Exception

        End Try


        varD = total + temp
        varD2 = total2 + temp2

        AcumularColumna.Rows(i).Item("Total") = varD
        AcumularColumna.Rows(i).Item("Total2") = varD2

    End Sub


    Private Sub MakeDsTotalizar(ByVal temp As Decimal, ByVal temp2 As Decimal)


        Dim i As Long
        Dim varD As Decimal
        Dim varD2 As Decimal
        Dim total As Decimal
        Dim total2 As Decimal
        ' Adds the amounts to every row in detalle, not only the last one. A row whose cells are
        ' still DBNull starts from zero.
        For i = 0 To detalle.Rows.Count - 1
            ' Reset on each pass. Without it, a row whose cells are DBNull would start from the
            ' previous row's totals instead of zero.
            total = 0
            total2 = 0
            Try
                total = detalle.Rows(i).Item("Total")
                total2 = detalle.Rows(i).Item("Total2")
            Catch ex As Exception

            End Try

            varD = total + temp
            varD2 = total2 + temp2

            detalle.Rows(i).Item("Total") = varD
            detalle.Rows(i).Item("Total2") = varD2
        Next i

    End Sub

    ''' <summary>
    ''' Adds the balance amounts only to the newest row of detalle. Unlike Total and Total2, they do
    ''' not roll up into the enclosing levels.
    ''' </summary>
    Private Sub MakeDsTotalizarBalance(ByVal temp As Decimal, ByVal temp2 As Decimal)
        Dim i As Long
        Dim varD As Decimal
        Dim varD2 As Decimal
        Dim total As Decimal
        Dim total2 As Decimal

        Try
            ' The loop runs exactly once, for the last row. With no rows, i is -1, the write
            ' throws and the outer Catch absorbs it, leaving the table unchanged.
            For i = detalle.Rows.Count - 1 To detalle.Rows.Count - 1

                Try
                    total = detalle.Rows(i).Item("TotalBalance")
                    total2 = detalle.Rows(i).Item("Total2Balance")
                Catch ex As Exception

                End Try

                varD = total + temp
                varD2 = total2 + temp2

                detalle.Rows(i).Item("TotalBalance") = varD
                detalle.Rows(i).Item("Total2Balance") = varD2

            Next i
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Adds into the newest Acumular row only. As in MakeDsTotalizarBalance, the single-pass loop
    ''' and the outer Try make a call on an empty table do nothing.
    ''' </summary>
    Private Sub MakeDsTotalizarAcumular(ByVal temp As Decimal, ByVal temp2 As Decimal)


        Dim i As Long
        Dim varD As Decimal
        Dim varD2 As Decimal
        Dim total As Decimal
        Dim total2 As Decimal

        Try
            For i = Acumular.Rows.Count - 1 To Acumular.Rows.Count - 1
                Try
                    total = Acumular.Rows(i).Item("TotalAcumular")
                    total2 = Acumular.Rows(i).Item("Total2Acumular")
                Catch ex As Exception

                End Try

                varD = total + temp
                varD2 = total2 + temp2

                Acumular.Rows(i).Item("TotalAcumular") = varD
                Acumular.Rows(i).Item("Total2Acumular") = varD2
            Next i
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads Total of the newest level. An empty table and a level never totalled (DBNull cell)
    ''' both land in the Catch and give 0.
    ''' </summary>
    Private Function MakeDsTotal() As Decimal

        Try

            Return detalle.Rows(detalle.Rows.Count - 1).Item("Total")
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Same rule as MakeDsTotal, for Total2: the last row's value, or 0 when the table is empty or
    ''' the cell is DBNull.
    ''' </summary>
    Private Function MakeDsTotal2() As Decimal
        Try

            Return detalle.Rows(detalle.Rows.Count - 1).Item("Total2")
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function MakeDsTotalBalance() As Decimal
        Try

            Return detalle.Rows(detalle.Rows.Count - 1).Item("TotalBalance")
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function MakeDsTotal2Balance() As Decimal
        Try

            Return detalle.Rows(detalle.Rows.Count - 1).Item("Total2Balance")
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Reads the newest Acumular row. The result is 0 when no level is open or nothing was added
    ''' yet.
    ''' </summary>
    Private Function MakeDsTotalAcumular() As Decimal
        Try

            Return Acumular.Rows(Acumular.Rows.Count - 1).Item("TotalAcumular")
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Function MakeDsTotal2Acumular() As Decimal
        Try

            Return Acumular.Rows(Acumular.Rows.Count - 1).Item("Total2Acumular")
        Catch ex As Exception
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Activo through Resultados are read with Val and compared with the first digit of each
    ''' account number to choose which Detalle columns an account fills. Desde and Hasta are copied
    ''' to the header and bound as the date range.
    ''' </summary>
    Public Function CalculoResultado(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Patrimonio As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String) As Decimal

        ' dsTemp must already hold an instance, since Dispose is called on it before it is
        ' replaced. Rows from an earlier call therefore do not carry over, and the Cabecera and
        ' Detalle tables come from the file read here.
        dsTemp.Dispose()
        dsTemp = New DataSet
        dsTemp.ReadXml(Direccion)
        Dim Resultado As String
        Dim RResultado As String
        Dim DesResultado As String = ""
        Dim RowAux As DataRow
        Dim total As Decimal
        Dim totalEgresos As Decimal
        Dim totalIngresos As Decimal
        Dim PosTotal As Long

        Dim cn As New BD.ABD

        ' cnnTemp is a shared field. Both queries below run on it, and each exit path closes it.
        cnnTemp = cn.Abrir

        Try

            sql = ""
            ' Reads the company data, the parameters and the account set as the result account for
            ' EmpCodigo. NULL text columns come back as trimmed empty strings.
            sql = "SELECT RTRIM(isnull(e.nomcontribuyente,   '')) " & _
                 vbTab & "AS NOMCONTRIBUYENTE, RTRIM(isnull(e.ruccontribuyente,   '')) " & _
                 vbTab & "AS RUCCONTRIBUYENTE, RTRIM(isnull(e.nomrepresentante,   '')) " & _
                 vbTab & "AS NOMREPRESENTANTE, RTRIM(isnull(e.rucrepresentante,   ''))" & _
                 vbTab & "AS RUCREPRESENTANTE, RTRIM(isnull(c.nomcontador,        '')) " & _
                 vbTab & "AS NOMCONTADOR,      RTRIM(isnull(c.ruccontador,        '')) " & _
                 vbTab & "AS RUCONTADOR,       RTRIM(isnull(c.formularionro,      '')) " & _
                 vbTab & "AS FORMULARIONRO,    c.cuentaresultado " & _
                 vbTab & vbTab & vbTab & "                AS RESULTADO,        p.numplancuenta" & vbTab & vbTab & vbTab & vbTab & "            AS NUMRESULTADO,     rtrim(isnull(p.desplancuenta, '')) " & vbTab & "    AS DESRESULTADO,     RTRIM(isnull(c.nroorden2,           ''))   AS NROORDEN" & _
                 "          FROM empresa e, conparametro c, plancuentas p " & _
                 "                  WHERE e.codempresa =  c.codempresa " & _
                 "                             AND p.codplancuenta = c.cuentaresultado                         AND e.codempresa = " & EmpCodigo & _
                 "                            "

            cmdTemp = New SqlCommand(sql, cnnTemp)
            darTemp = cmdTemp.ExecuteReader()

            Try
                ' Each matching row adds one Cabecera row. The result account's description goes
                ' into DesResultado, which names the result line added to Detalle later; with no
                ' match it stays empty.
                While darTemp.Read()


                    RowAux = dsTemp.Tables("Cabecera").NewRow
                    RowAux.Item("Campo1") = EmpDescripcion
                    RowAux.Item("Campo2") = darTemp.Item("NOMCONTRIBUYENTE")
                    RowAux.Item("Campo3") = darTemp.Item("RUCCONTRIBUYENTE")
                    RowAux.Item("Campo4") = darTemp.Item("NOMREPRESENTANTE")
                    RowAux.Item("Campo5") = darTemp.Item("RUCREPRESENTANTE")
                    RowAux.Item("Campo6") = darTemp.Item("NOMCONTADOR")
                    RowAux.Item("Campo7") = darTemp.Item("RUCONTADOR")
                    RowAux.Item("Campo8") = Desde
                    RowAux.Item("Campo9") = Hasta
                    RowAux.Item("Campo10") = darTemp.Item("formularionro")
                    RowAux.Item("Campo11") = darTemp.Item("nroorden")


                    Resultado = darTemp.Item("RESULTADO")
                    RResultado = darTemp.Item("NUMRESULTADO")
                    DesResultado = darTemp.Item("DESRESULTADO")

                    ' Val gives 0 for an empty or non-numeric size, and 14 is then used. A size of
                    ' "18" is stored as 18 in Numero15.
                    If Val(Tamano_Titulo) = 0 Then
                        Tamano_Titulo = 14
                    End If

                    RowAux.Item("Numero15") = Val(Tamano_Titulo)

                    dsTemp.Tables("Cabecera").Rows.Add(RowAux)

                End While
            Finally
                darTemp.Close()

            End Try


        Catch
            ' If the header query fails, the connection is closed before the exception goes on to
            ' the caller, and Detalle is not touched.
            cnnTemp.Close()
            cn.Cerrar(cnnTemp)
            Throw
        Finally

        End Try


        Dim i As Integer


        Dim posvalor As Long = 0
        ' Sums debit and credit per account over the company's entries in the date range, leaving
        ' out closing entries and deleted ones. The two Saldos columns are the differences in each
        ' direction.
        sql = ""
        'SQL Para los Asientos
        sql = "select d.codplancuenta, rtrim(p.desplancuenta) as desplancuenta , rtrim(p.numplancuenta) as numplancuenta, " & _
              " sum(d.importeD) as SumasDebe, sum(d.importeH) as SumasHaber, sum(d.importeD) - sum(d.importeH) as SaldosDebe, " & _
              " sum(d.importeH) - sum(d.importeD) as SaldosHaber " & _
              " from detasiento d, asientos a, plancuentas p where d.codasiento = a.codasiento and d.codplancuenta = p.codplancuenta AND a.marcacierre = 0 " & _
              "and a.eliminado = 0 AND a.codempresa = " & EmpCodigo & "  " & _
              " AND a.fechaasiento BETWEEN @Desde AND @Hasta "

        ' A range filter is added only when both bounds are non-zero. A single zero bound, e.g. 0
        ' to 5, applies no cost-centre filter at all.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal
        End If

        ' Rows come sorted by account number, so Detalle follows chart order. The first income or
        ' expense row found is therefore the earliest in that order.
        sql = sql & " GROUP BY d.codplancuenta,  p.desplancuenta, p.numplancuenta, p.numplancuenta " & _
                      " order by  p.numplancuenta"


        Try
            cmdTemp = New SqlCommand(sql, cnnTemp)
            ' The dates go in as parameters, and a Nothing bound is sent as an empty string.
            cmdTemp.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmdTemp.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            darTemp = cmdTemp.ExecuteReader()
            Try
                Dim Column1 As String
                Dim Column2 As String
                Dim ColumnA As String
                Dim ColumnB As String
                Dim PrimerDigito As Integer
                While darTemp.Read

                    Column1 = darTemp.Item("numplancuenta")
                    Column2 = darTemp.Item("desplancuenta")

                    ' The sums and the two balances that make the result are kept as invariant
                    ' text, which Val reads with its decimals whatever the culture.
                    ColumnA = Convert.ToString(darTemp.Item("SumasDebe"), System.Globalization.CultureInfo.InvariantCulture)
                    ColumnB = Convert.ToString(darTemp.Item("SumasHaber"), System.Globalization.CultureInfo.InvariantCulture)

                    Dim SaldoA As String
                    Dim SaldoB As String
                    Dim SaldoC As String
                    Dim SaldoD As String
                    Dim SaldoE As String
                    Dim SaldoF As String

                    SaldoA = ""
                    SaldoB = ""
                    SaldoC = ""
                    SaldoD = ""
                    SaldoE = ""
                    SaldoF = ""

                    ' The first character of the account number must be a digit. "41203" gives 4,
                    ' which is then matched against the class parameters.
                    PrimerDigito = Column1.Substring(0, 1)


                    RowAux = dsTemp.Tables("Detalle").NewRow()
                    RowAux.Item("Campo1") = Column2

                    ' Asset accounts show debit minus credit in Numero3 and Numero5.
                    If PrimerDigito = Val(Activo) Then
                        SaldoA = Val(ColumnA) - Val(ColumnB)
                        SaldoC = Val(ColumnA) - Val(ColumnB)
                    End If

                    ' Liability and equity accounts show credit minus debit in Numero4 and
                    ' Numero6.
                    If PrimerDigito = Val(Pasivo) Then
                        SaldoB = Val(ColumnB) - Val(ColumnA)
                        SaldoD = Val(ColumnB) - Val(ColumnA)
                    End If

                    If PrimerDigito = Val(Patrimonio) Then
                        SaldoB = Val(ColumnB) - Val(ColumnA)
                        SaldoD = Val(ColumnB) - Val(ColumnA)
                    End If

                    ' Income accounts show credit minus debit in Numero4. The same amount, as
                    ' invariant text in SaldoF, feeds Numero8 and the income total.
                    If PrimerDigito = Val(Ingresos) Then
                        SaldoB = Val(ColumnB) - Val(ColumnA)
                        SaldoF = Convert.ToString(Val(ColumnB) - Val(ColumnA), System.Globalization.CultureInfo.InvariantCulture)
                    End If

                    If PrimerDigito = Val(Egresos) Then
                        SaldoE = Convert.ToString(Val(ColumnA) - Val(ColumnB), System.Globalization.CultureInfo.InvariantCulture)
                    End If


                    ' Expense and result accounts also show debit minus credit in Numero3, as
                    ' assets do, but only expense balances add to totalEgresos.
                    If PrimerDigito = Val(Egresos) Or PrimerDigito = Val(Resultados) Then
                        SaldoA = Val(ColumnA) - Val(ColumnB)
                    End If

                    ' Only non-zero amounts are written, so a zero amount leaves its cell DBNull.
                    If Val(ColumnA) <> 0 Then RowAux.Item("Numero1") = Val(ColumnA)
                    If Val(ColumnB) <> 0 Then RowAux.Item("Numero2") = Val(ColumnB)

                    If Val(SaldoA) <> 0 Then RowAux.Item("Numero3") = Val(SaldoA)
                    If Val(SaldoB) <> 0 Then RowAux.Item("Numero4") = Val(SaldoB)
                    If Val(SaldoC) <> 0 Then RowAux.Item("Numero5") = Val(SaldoC)
                    If Val(SaldoD) <> 0 Then RowAux.Item("Numero6") = Val(SaldoD)

                    ' The count is taken before Add, so PosTotal records the index the first
                    ' income or expense row receives. If that index is 0, PosTotal stays 0 and a
                    ' later qualifying row sets it instead.
                    If Val(SaldoE) <> 0 Then
                        If PosTotal = 0 Then
                            PosTotal = RowAux.Table.Rows.Count
                        End If

                        RowAux.Item("Numero7") = Val(SaldoE)
                        totalEgresos = totalEgresos + Val(SaldoE)
                    End If

                    If Val(SaldoF) <> 0 Then
                        If PosTotal = 0 Then
                            PosTotal = RowAux.Table.Rows.Count
                        End If


                        RowAux.Item("Numero8") = Val(SaldoF)
                        totalIngresos = totalIngresos + Val(SaldoF)
                    End If

                    'nuevo
                    RowAux.Item("Campo2") = Column1


                    dsTemp.Tables("Detalle").Rows.Add(RowAux)

                End While


            Finally
                ' This runs even if reading fails, so the result line is still built. Example: an
                ' income account with credit 1000 and debit 200 gives 800, an expense account with
                ' debit 300 and credit 50 gives 250, and total is 550, shown in Numero6 and
                ' Numero7.
                total = totalIngresos - totalEgresos
                RowAux = dsTemp.Tables("Detalle").NewRow()
                RowAux.Item("Campo1") = DesResultado
                RowAux.Item("Numero6") = total
                RowAux.Item("Numero7") = total
                ' The row goes in one place before the first income or expense row. If that row is
                ' at index 5, the result line is inserted at index 4. With no such row it goes in at
                ' index 0.
                dsTemp.Tables("Detalle").Rows.InsertAt(RowAux, Math.Max(PosTotal - 1, 0))

                ' The reader is closed before the connection, and both close here whether the loop
                ' finished or threw.
                darTemp.Close()
                cnnTemp.Close()
                cn.Cerrar(cnnTemp)
            End Try
        Catch
            cnnTemp.Close()
            cn.Cerrar(cnnTemp)
            Throw
        Finally

        End Try

        ' The connection is closed again after the Finally above. SqlConnection.Close on a closed
        ' connection does nothing.
        cnnTemp.Close()
        cn.Cerrar(cnnTemp)

        ' Returns the same income-minus-expense figure that was placed on the result line.
        Return total

    End Function

End Class
