' Builds report DataSets for a fixed-asset listing and for two variants of a tax balance sheet.
' Each function loads table definitions from the XML file at Direccion, queries SQL Server on the
' connection returned by ser.Abrir(), fills a "Detalle" table with one row per asset or per
' account and a "Cabecera" table with header data, and returns the DataSet. The balance functions
' run two queries in a fixed order on one connection: the company header first, which also yields
' the result-account description, then per-account totals whose first digit picks the balance
' columns. After the totals loop they insert a computed result row among the detail rows. The
' command, reader, SQL text and the balance functions' ds are members declared outside these
' functions, so they are overwritten on every call.
Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes
    ''' <summary>
    ''' Lists the company's fixed assets acquired within the date range, optionally narrowed by
    ''' cost-center and branch ranges. It writes one Detalle row per asset and adds a single
    ''' Cabecera row after the loop with the company description, title size and row count.
    ''' </summary>
    Public Function InfActivoFijo(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String, Tamano_Titulo As String, Desde_Fecha As String, Hasta_Fecha As String, Desde_Centro_De_Costos As Long, Hasta_Centro_De_Costos As Long, Desde_Sucursal As Long, Hasta_Sucursal As Long) As DataSet
        Dim ds As New DataSet
        ' The XML at Direccion must define Detalle and Cabecera with the Campo and Numero columns
        ' written below, or ds.Tables(...) returns Nothing and NewRow fails.
        ds.ReadXml(Direccion)
        cnn = ser.Abrir()
        ' Joins activofijo to vidautil to get the useful-life years (cantidadanho). The correlated
        ' subqueries look up the number and description of both the asset account and the
        ' depreciation account in PLANCUENTAS, giving 0 for a missing number and a space for a
        ' missing description. Dates are cast to datetime on the server, so the strings must be
        ' convertible there.
        sql = " select a.codactivo, a.codmoneda, a.codcomprobante, a.codproveedor, a.codcentro, " & _
                   "   a.cuentaactivo, " & _
                   "  rtrim(isnull((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta1 " & _
                "FROM PLANCUENTAS PLA WHERE a.cuentaactivo = PLA.CODPLANCUENTA), 0)) " & _
                " AS Cuenta1, " & _
                 "   rtrim(isnull((SELECT RTRIM(PLA.DESPLANCUENTA) AS Descripcion " & _
                "FROM PLANCUENTAS PLA WHERE a.cuentaactivo = PLA.CODPLANCUENTA), ' ')) " & _
                " AS Descripcion1, " & _
               "   a.cuentadeprecia, " & _
                 " rtrim(isnull((SELECT RTRIM(PLA.NUMPLANCUENTA) AS Cuenta1 " & _
                "FROM PLANCUENTAS PLA WHERE a.cuentadeprecia = PLA.CODPLANCUENTA), 0)) " & _
                " AS Cuenta2, " & _
                 "   rtrim(isnull((SELECT RTRIM(PLA.DESPLANCUENTA) AS Descripcion " & _
                "FROM PLANCUENTAS PLA WHERE a.cuentadeprecia = PLA.CODPLANCUENTA), ' ')) " & _
                " AS Descripcion2, " & _
               "   a.codsucursal, a.codusuario, a.codempresa, a.codvidautil," & _
                   " v.cantidadanho, a.codconcompra, a.numcomprobante," & _
                   " a.numactivo, a.desactivo, a.fecadquisicion, a.costo, a.cotizacion1," & _
                   " a.cotizacion2, a.cohefiactual, a.fecgra  " & _
                   " from activofijo a, vidautil v  where a.codvidautil = v.codvidautil" & _
                   " and a.codempresa = " & EmpCodigo & "  " & _
                   " and     cast(a.fecadquisicion as datetime) " & _
                   " between cast(@DesdeFecha as datetime) " & _
                   " and     cast(@HastaFecha as datetime) "

        ' The range filter applies only when both bounds are nonzero; 0 to 10, for example, adds
        ' no cost-center filter at all.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql + " and a.codcentro between   " & Desde_Centro_De_Costos & " and " & Hasta_Centro_De_Costos & ""
        End If

        ' Same rule for branches: a zero in either bound leaves every branch in.
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql + " and a.codsucursal between " & Desde_Sucursal & " and " & Hasta_Sucursal & " "
        End If

        Try
            cmd = New SqlCommand(sql, cnn)
            ' A Nothing date is sent as an empty string rather than a null parameter.
            cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha, ""))
            dar = cmd.ExecuteReader
            Try
                Dim row As DataRow
                Dim Totalregistros As Long = 0
                ' Each asset becomes one Detalle row, with its asset and depreciation account
                ' numbers in Campo5/Campo6 and its useful-life years in Numero3. Totalregistros
                ' counts the rows for the header.
                While dar.Read
                    row = ds.Tables("Detalle").NewRow()
                    row.Item("Campo1") = dar.Item("NUMACTIVO")
                    row.Item("Campo2") = dar.Item("DESACTIVO")
                    row.Item("Campo3") = dar.Item("fecadquisicion")
                    row.Item("Numero1") = dar.Item("COSTO")
                    row.Item("Numero2") = dar.Item("COHEFIACTUAL")
                    row.Item("Campo4") = dar.Item("NUMCOMPROBANTE")
                    row.Item("Campo5") = dar.Item("Cuenta1")
                    row.Item("Campo6") = dar.Item("Cuenta2")
                    row.Item("Numero3") = dar.Item("cantidadanho")
                    ds.Tables("Detalle").Rows.Add(row)
                    Totalregistros = Totalregistros + 1
                End While
                ' The header row is added after the loop even when no asset matched, and in that
                ' case Numero1 is 0.
                row = ds.Tables("Cabecera").NewRow()
                row.Item("Campo1") = EmpDescripcion
                ' Val of an empty or non-numeric size returns 0, which selects the default 14;
                ' "12" gives 12 and "abc" gives 14.
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                row.Item("Numero15") = Val(Tamano_Titulo)
                row.Item("Numero1") = Totalregistros
                ds.Tables("Cabecera").Rows.Add(row)
            Catch
                Throw
            Finally
                ' Closes the reader and connection whether the loop finished or threw; the bare
                ' Catch above only rethrows.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            ' Repeats the close so the connection is also released when SqlCommand creation or
            ' ExecuteReader throws before the inner Try is entered.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Builds the balance from the header query and then from journal-line totals per account,
    ''' converted with the entry's cotizacion1. Totals are divided by FactorCambio, rounded to
    ''' Redondeo decimals, and classified by the account number's first digit against the
    ''' Activo…Resultados codes. Income and expense balances are accumulated into a result row that
    ''' is inserted ahead of the income/expense block.
    ''' </summary>
    Public Function InfBalanceImpositivo(Direccion As String, EmpCodigo As Long _
                                           , EmpDescripcion As String _
                                           , SucCodigo As Long _
                                           , SucDescripcion As String _
                                           , Desde As String _
                                           , Hasta As String _
                                           , Activo As String _
                                           , Pasivo As String _
                                           , Patrimonio As String _
                                           , Ingresos As String _
                                           , Egresos As String _
                                           , Resultados As String _
                                           , Futuro1 As String _
                                           , Futuro2 As String _
                                           , Desde_Centro_De_Costos As Long _
                                           , Hasta_Centro_De_Costos As Long _
                                           , Desde_Sucursal As Long _
                                           , Hasta_Sucursal As Long _
                                           , Tamano_Titulo As String _
                                           , Optional FactorCambio As Integer = 0 _
                                           , Optional MonInforme As Integer = 1 _
                                           , Optional MonPrincipal As Integer = 0 _
                                           , Optional MonSecundaria As Integer = 0 _
                                           , Optional Redondeo As Integer = 0) As DataSet
        'ESTE REPORTE FUE HECHO PARA PY
        Dim cta As String
        Dim numcta As String
        Dim descuenta As String
        If FactorCambio = 0 Then FactorCambio = 1

        ' ds is a member, so it is disposed and replaced to keep rows from a previous report out
        ' of this one.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)
        Dim DebeDescuenta As Decimal

        Dim TotalResultadoDebe As Decimal
        Dim TotalResultadoHaber As Decimal

        ' Accumulated across all accounts: Impositivo1 sums the expense accounts' net debits,
        ' Impositivo2 the income accounts' net credits; their difference is the result row's
        ' amount.
        Dim Impositivo1 As Decimal
        Dim Impositivo2 As Decimal

        ' This local ser shadows the member and is the one that opens and closes the connection
        ' for this report.
        Dim ser As New ABD
        cnn = ser.Abrir()
        Dim row As DataRow
        Try
            sql = ""
            ' Inner joins mean that a company without a conparametro row, or whose cuentaresultado
            ' is missing from plancuentas, gets no Cabecera row and leaves descuenta unset.
            sql = "SELECT RTRIM(isnull(e.nomcontribuyente,   '')) 	AS NOMCONTRIBUYENTE, " & _
                      "RTRIM(isnull(e.ruccontribuyente,   '')) 	AS RUCCONTRIBUYENTE, " & _
                      "RTRIM(isnull(e.nomrepresentante,   '')) 	AS NOMREPRESENTANTE, " & _
                      "RTRIM(isnull(e.rucrepresentante,   ''))	AS RUCREPRESENTANTE, " & _
                      "RTRIM(isnull(c.nomcontador,        '')) 	AS NOMCONTADOR, " & _
                      "     RTRIM(isnull(c.ruccontador,        '')) 	AS RUCONTADOR, " & _
                      "      RTRIM(isnull(c.formularionro,      '')) 	AS FORMULARIONRO, " & _
                      "   c.cuentaresultado 			                AS RESULTADO, " & _
                      "       p.numplancuenta				            AS NUMRESULTADO, " & _
                      "    rtrim(isnull(p.desplancuenta, '')) 	    AS DESRESULTADO, " & _
                      "     RTRIM(isnull(c.nroorden2,           ''))   AS NROORDEN " & _
                    "         FROM empresa e, conparametro c, plancuentas p " & _
                    "                  WHERE e.codempresa =  c.codempresa " & _
                    "                             AND p.codplancuenta = c.cuentaresultado " & _
                    "                         AND e.codempresa = " & EmpCodigo & " " & _
                    "                           "

            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                ' Each returned row adds a Cabecera row; if several come back, the last one's
                ' result account is what cta, numcta and descuenta keep.
                While dar.Read
                    row = ds.Tables("Cabecera").NewRow()
                    row.Item("Campo1") = EmpDescripcion
                    row.Item("Campo2") = dar.Item("NOMCONTRIBUYENTE")
                    row.Item("Campo3") = dar.Item("RUCCONTRIBUYENTE")
                    row.Item("Campo4") = dar.Item("NOMREPRESENTANTE")
                    row.Item("Campo5") = dar.Item("RUCREPRESENTANTE")
                    row.Item("Campo6") = dar.Item("NOMCONTADOR")
                    row.Item("Campo7") = dar.Item("RUCONTADOR")
                    row.Item("Campo8") = Desde
                    row.Item("Campo9") = Hasta
                    row.Item("Campo10") = dar.Item("formularionro")
                    row.Item("Campo11") = dar.Item("nroorden")
                    cta = dar.Item("RESULTADO")
                    numcta = dar.Item("NUMRESULTADO")
                    ' descuenta becomes the label (Campo1) of the result row inserted after the
                    ' totals loop.
                    descuenta = dar.Item("DESRESULTADO")
                    If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                    row.Item("Numero15") = Val(Tamano_Titulo)
                    ds.Tables("Cabecera").Rows.Add(row)
                End While
            Finally
                dar.Close()
            End Try
        Catch
            ' A header failure closes the connection before rethrowing; on success the connection
            ' stays open for the totals query.
            cnn.Close()
            ser.Cerrar(cnn)
            Throw
        Finally
        End Try

        ' Holds the Detalle index of the first income or expense account and is used to place the
        ' result row. For a Long, "= Nothing" compares with 0, so an account found at index 0
        ' leaves it at 0 and the next such account sets it instead.
        Dim AcumuladorMiles As Long = 0
        Dim i As Integer

        sql = ""

        ' Each line amount is multiplied by its entry's cotizacion1 before summing. Only entries
        ' of the company within the date range with marcacierre = 0 and eliminado = 0 count. The
        ' SaldosDebe/SaldosHaber columns are returned, but the loop recomputes balances from the
        ' two sums.
        sql = "select d.codplancuenta, rtrim(p.desplancuenta) as desplancuenta , rtrim(p.numplancuenta) as numplancuenta,  sum(d.importeD * a.cotizacion1) as SumasDebe, sum(d.importeH * a.cotizacion1) as SumasHaber, sum(d.importeD * a.cotizacion1) - sum(d.importeH * a.cotizacion1) as SaldosDebe,  sum(d.importeH * a.cotizacion1) - sum(d.importeD * a.cotizacion1) as SaldosHaber " & _
              " from detasiento d, asientos a, plancuentas p" & _
              " where d.codasiento = a.codasiento" & _
              " and d.codplancuenta = p.codplancuenta" & _
              " AND a.marcacierre = 0" & _
              " and a.eliminado = 0" & _
              " AND a.codempresa = " & EmpCodigo & "  " & _
              " AND a.fechaasiento BETWEEN @Desde AND @Hasta "

        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql + " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql + " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If
        ' Grouping per account gives one Detalle row per account. Ordering by account number keeps
        ' each first-digit class together, so the first income or expense row marks where that
        ' block begins.
        sql = sql + " GROUP BY d.codplancuenta,  p.desplancuenta, p.numplancuenta, p.numplancuenta " & _
              " order by  p.numplancuenta"

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            dar = cmd.ExecuteReader
            Try
                While dar.Read

                    Dim numeroplancuenta As String
                    Dim desplancuenta As String

                    numeroplancuenta = dar.Item("numplancuenta")
                    desplancuenta = dar.Item("desplancuenta")

                    Dim SaldosDebe As Decimal
                    Dim SaldosHaber As Decimal
                    Dim Sumas_Debe As Decimal
                    Dim Sumas_Haber As Decimal
                    Dim SaldosD As Decimal
                    Dim SaldosH As Decimal
                    Dim SaldoImpositivo As Decimal

                    ' The debit sum goes through aux.Text and aux.TextoSQL before it is divided by
                    ' FactorCambio.
                    aux.Text = 0
                    aux.Text = dar.Item("SumasDebe")
                    aux.TextoSQL(aux.Text)
                    ' Every total is divided by FactorCambio, whose default of 0 is taken as 1.
                    ' For example, 1,500,000 with a factor of 1000 gives 1500.
                    Sumas_Debe = (aux.Text / FactorCambio)
                    aux.Text = 0
                    aux.Text = dar.Item("SumasHaber")
                    aux.TextoSQL(aux.Text)
                    Sumas_Haber = (aux.Text / FactorCambio)
                    ' Rounds to Redondeo decimals through Double with .NET's default banker's
                    ' rounding, so 2.5 with 0 decimals gives 2 and 3.5 gives 4.
                    Sumas_Debe = Math.Round(CDbl(Sumas_Debe), Redondeo)
                    Sumas_Haber = Math.Round(CDbl(Sumas_Haber), Redondeo)

                    ' In VB, locals declared in a loop body without an initializer keep their
                    ' value between iterations, so these resets stop one account's balances from
                    ' leaking into the next.
                    SaldosD = 0
                    SaldosH = 0
                    SaldoImpositivo = 0
                    DebeDescuenta = 0
                    TotalResultadoDebe = 0
                    TotalResultadoHaber = 0
                    Dim Cuentas As Integer
                    ' The first character of the account number becomes an Integer, e.g. "41020"
                    ' gives 4. A non-digit first character throws InvalidCastException and an
                    ' empty number throws ArgumentOutOfRangeException.
                    Cuentas = numeroplancuenta.Substring(0, 1)

                    row = ds.Tables("Detalle").NewRow()
                    row.Item("Campo1") = desplancuenta
                    ' Asset accounts show their debit balance: debits 1500 and credits 300 give
                    ' 1200 in SaldosD and DebeDescuenta. The tests are independent, so if two
                    ' class codes share a digit, both branches run and the later assignment wins.
                    If Cuentas = Val(Activo) Then
                        SaldosD = (Sumas_Debe - Sumas_Haber)
                        DebeDescuenta = (Sumas_Debe - Sumas_Haber)
                    End If
                    ' Liability and equity accounts show a credit balance in SaldosH and
                    ' SaldoImpositivo; income goes to SaldosH and TotalResultadoHaber; expense
                    ' goes to TotalResultadoDebe.
                    If Cuentas = Val(Pasivo) Then
                        SaldosH = (Sumas_Haber - Sumas_Debe)
                        SaldoImpositivo = (Sumas_Haber - Sumas_Debe)
                    End If
                    If Cuentas = Val(Patrimonio) Then
                        SaldosH = (Sumas_Haber - Sumas_Debe)
                        SaldoImpositivo = (Sumas_Haber - Sumas_Debe)
                    End If
                    If Cuentas = Val(Ingresos) Then
                        SaldosH = (Sumas_Haber - Sumas_Debe)
                        TotalResultadoHaber = (Sumas_Haber - Sumas_Debe)
                    End If
                    If Cuentas = Val(Egresos) Then
                        TotalResultadoDebe = (Sumas_Debe - Sumas_Haber)
                    End If
                    ' Expense and Resultados accounts also put their net debit in DebeDescuenta,
                    ' overwriting any value set by the asset branch.
                    If Cuentas = Val(Egresos) Or Cuentas = Val(Resultados) Then
                        DebeDescuenta = (Sumas_Debe - Sumas_Haber)
                    End If
                    ' Columns are filled only for nonzero values, so zero amounts stay DBNull.
                    ' Numero1/2 hold the sums, Numero3 DebeDescuenta, Numero4 SaldosH, Numero5
                    ' SaldosD, Numero6 SaldoImpositivo, Numero7 expense and Numero8 income.
                    If Sumas_Debe <> 0 Then
                        row.Item("Numero1") = Sumas_Debe
                    End If
                    If Sumas_Haber <> 0 Then
                        row.Item("Numero2") = Sumas_Haber
                    End If
                    If DebeDescuenta <> 0 Then
                        row.Item("Numero3") = DebeDescuenta
                    End If
                    If SaldosH <> 0 Then
                        row.Item("Numero4") = SaldosH
                    End If
                    If Val(SaldosD) <> 0 Then
                        row.Item("Numero5") = Val(SaldosD)
                    End If
                    If Val(SaldoImpositivo) <> 0 Then
                        row.Item("Numero6") = Val(SaldoImpositivo)
                    End If
                    If Val(TotalResultadoDebe) <> 0 Then
                        ' Rows.Count is taken before this row is added, so it equals the index the
                        ' row will get; with 5 rows already present it stores 5.
                        If AcumuladorMiles = Nothing Then
                            AcumuladorMiles = row.Table.Rows.Count
                        End If
                        row.Item("Numero7") = Val(TotalResultadoDebe)
                        Impositivo1 = Impositivo1 + Val(TotalResultadoDebe)
                    End If

                    If Val(TotalResultadoHaber) <> 0 Then
                        If AcumuladorMiles = Nothing Then
                            AcumuladorMiles = row.Table.Rows.Count
                        End If
                        row.Item("Numero8") = Val(TotalResultadoHaber)
                        ' Income net credits accumulate here and expense net debits in Impositivo1
                        ' above; the final difference is income minus expenses.
                        Impositivo2 = Impositivo2 + Val(TotalResultadoHaber)
                    End If

                    row.Item("Campo2") = numeroplancuenta
                    ds.Tables("Detalle").Rows.Add(row)
                End While
            Finally
                ' Runs after the loop, and also when the loop throws, in which case the row is
                ' built from partial totals. Income 10000 and expenses 7000 put 3000 in Numero6
                ' and Numero7. With no income or expense row and N rows, AcumuladorMiles becomes N
                ' − 1; for N = 10 the row goes in at index 8, ahead of the last existing row.
                If ds.Tables("Detalle").Rows.Count > 0 Then
                    Dim Resultados2 As Decimal
                    Resultados2 = (Impositivo2 - Impositivo1)
                    row = ds.Tables("Detalle").NewRow()
                    row.Item("Campo1") = descuenta
                    row.Item("Numero6") = Resultados2
                    row.Item("Numero7") = Resultados2
                    If AcumuladorMiles = Nothing Then
                        AcumuladorMiles = ds.Tables("Detalle").Rows.Count - 1
                    End If
                    ' The row goes in at AcumuladorMiles − 1, but not before index 0. For example,
                    ' if the first result account sits at index 5, the result row is inserted at
                    ' index 4, ahead of the row that was there.
                    ds.Tables("Detalle").Rows.InsertAt(row, Math.Max(AcumuladorMiles - 1, 0))
                End If
                ' Closes the reader and connection right after the result row is placed, even on
                ' failure.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
        ' SqlConnection.Close on an already closed connection does nothing, so this repeat close
        ' is harmless after the Finally above.
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds

    End Function
    ''' <summary>
    ''' Same two-query balance, except the totals are grouped also by entry currency and both
    ''' quotes. One account can therefore yield several Detalle rows, each converted separately by
    ''' CalculoMoneda into the report currency with Redondear decimals. Amounts are handled as
    ''' Strings, and the result row is added only when an income or expense account was found past
    ''' index 0.
    ''' </summary>
    Public Function InfBalanceImpositivoPNUD(Direccion As String, EmpCodigo As Long _
                                           , EmpDescripcion As String _
                                           , SucCodigo As Long _
                                           , SucDescripcion As String _
                                           , Desde As String _
                                           , Hasta As String _
                                           , Activo As String _
                                           , Pasivo As String _
                                           , Patrimonio As String _
                                           , Ingresos As String _
                                           , Egresos As String _
                                           , Resultados As String _
                                           , Futuro1 As String _
                                           , Futuro2 As String _
                                           , Desde_Centro_De_Costos As Long _
                                           , Hasta_Centro_De_Costos As Long _
                                           , Desde_Sucursal As Long _
                                           , Hasta_Sucursal As Long _
                                           , Tamano_Titulo As String _
                                           , Optional Moneda_del_informe As Integer = 0 _
                                           , Optional Moneda_Principal As Integer = 0 _
                                           , Optional Moneda_Secundaria As Integer = 0 _
                                           , Optional Redondear As Integer = 0 _
                                           , Optional TipoDePlan As String = "BID") As DataSet
        'ESTE REPORTE FUE HECHO PARA PY
        Dim cta As String
        Dim numcta As String
        Dim descuenta As String
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)
        ' These amounts are Strings; the subtractions below convert them to numbers and the
        ' results are stored back as text.
        Dim DebeDescuenta As String

        Dim TotalResultadoDebe As String
        Dim TotalResultadoHaber As String

        Dim Impositivo1 As Decimal
        Dim Impositivo2 As Decimal

        Dim ser As New ABD
        cnn = ser.Abrir()
        Dim row As DataRow
        Dim auxcodplancuenta As String = ""
        Dim desplancuenta As String
        Dim numplancuenta As String = "k"
        Try
            sql = ""
            sql = "SELECT RTRIM(isnull(e.nomcontribuyente,   '')) 	AS NOMCONTRIBUYENTE, " & _
                      "RTRIM(isnull(e.ruccontribuyente,   '')) 	AS RUCCONTRIBUYENTE, " & _
                      "RTRIM(isnull(e.nomrepresentante,   '')) 	AS NOMREPRESENTANTE, " & _
                      "RTRIM(isnull(e.rucrepresentante,   ''))	AS RUCREPRESENTANTE, " & _
                      "RTRIM(isnull(c.nomcontador,        '')) 	AS NOMCONTADOR, " & _
                      "     RTRIM(isnull(c.ruccontador,        '')) 	AS RUCONTADOR, " & _
                      "      RTRIM(isnull(c.formularionro,      '')) 	AS FORMULARIONRO, " & _
                      "   c.cuentaresultado 			                AS RESULTADO, " & _
                      "       p.numplancuenta				            AS NUMRESULTADO, " & _
                      "    rtrim(isnull(p.desplancuenta, '')) 	    AS DESRESULTADO, " & _
                      "     RTRIM(isnull(c.nroorden2,           ''))   AS NROORDEN " & _
                    "         FROM empresa e, conparametro c, plancuentas p " & _
                    "                  WHERE e.codempresa =  c.codempresa " & _
                    "                             AND p.codplancuenta = c.cuentaresultado " & _
                    "                         AND e.codempresa = " & EmpCodigo & " " & _
                    "                           "

            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                While dar.Read
                    row = ds.Tables("Cabecera").NewRow()
                    row.Item("Campo1") = EmpDescripcion
                    row.Item("Campo2") = dar.Item("NOMCONTRIBUYENTE")
                    row.Item("Campo3") = dar.Item("RUCCONTRIBUYENTE")
                    row.Item("Campo4") = dar.Item("NOMREPRESENTANTE")
                    row.Item("Campo5") = dar.Item("RUCREPRESENTANTE")
                    row.Item("Campo6") = dar.Item("NOMCONTADOR")
                    row.Item("Campo7") = dar.Item("RUCONTADOR")
                    row.Item("Campo8") = Desde
                    row.Item("Campo9") = Hasta
                    row.Item("Campo10") = dar.Item("formularionro")
                    row.Item("Campo11") = dar.Item("nroorden")
                    cta = dar.Item("RESULTADO")
                    numcta = dar.Item("NUMRESULTADO")
                    descuenta = dar.Item("DESRESULTADO")
                    If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                    ' Stores the String itself rather than Val of it, so the column's type decides
                    ' how "12" or the default 14 is converted.
                    row.Item("Numero15") = Tamano_Titulo
                    ds.Tables("Cabecera").Rows.Add(row)
                End While
            Finally
                dar.Close()
            End Try
        Finally
        End Try

        Dim AcumuladorMiles As Long = 0
        Dim i As Integer

        sql = ""

        ' The query returns two columns named desplancuenta (the second from dessubcuenta).
        ' dar.Item by name takes the first, the account description. Amounts are summed raw here;
        ' conversion happens per row in CalculoMoneda.
        sql = "select d.codplancuenta, rtrim(p.desplancuenta) as desplancuenta , rtrim(p.numplancuenta) as numplancuenta, " & _
" ISNULL(p.subcuenta,0) as subcuenta, isnull(rtrim(p.dessubcuenta),'') as desplancuenta, " & _
" a.codmoneda, a.cotizacion1, a.cotizacion2, " & _
" sum(d.importeD) as SumasDebe, sum(d.importeH) as SumasHaber, sum(d.importeD) - sum(d.importeH) as SaldosDebe, " & _
" sum(d.importeH) - sum(d.importeD) as SaldosHaber " & _
" from detasiento d, asientos a, plancuentas p" & _
" where d.codasiento = a.codasiento" & _
" and d.codplancuenta = p.codplancuenta" & _
" AND a.marcacierre = 0" & _
" and a.eliminado = 0" & _
" AND a.codempresa = " & EmpCodigo & "  " & _
" AND a.fechaasiento BETWEEN @Desde AND @Hasta "


        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql + " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql + " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If
        ' Grouping by currency and quotes means an account with entries in two currencies gives
        ' two Detalle rows with the same number and description.
        sql = sql + " GROUP BY d.codplancuenta,  p.desplancuenta, p.numplancuenta, p.subcuenta, p.dessubcuenta, " & _
" a.codmoneda, a.cotizacion1, a.cotizacion2 " & _
"order by  p.numplancuenta "

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            dar = cmd.ExecuteReader
            Try
                Dim Cotizacion1 As Decimal
                Dim Cotizacion2 As Decimal

                Dim Moneda As Integer
                While dar.Read
                    ' The quotes and currency come from the grouped row, so every row converts its
                    ' sums with its own rates.
                    Cotizacion1 = dar.Item("Cotizacion1")
                    Cotizacion2 = dar.Item("Cotizacion2")
                    Moneda = dar.Item("CODMONEDA")

                    row = ds.Tables("Detalle").NewRow()
                    numplancuenta = dar.Item("numplancuenta")
                    auxcodplancuenta = numplancuenta
                    desplancuenta = dar.Item("desplancuenta")

                    Dim SaldosDebe As String
                    Dim SaldosHaber As String
                    Dim Sumas_Debe As String
                    Dim Sumas_Haber As String
                    Dim SaldosD As String
                    Dim SaldosH As String
                    Dim SaldoImpositivo As String

                    Dim Cantidad1 As Decimal = 0
                    Cantidad1 = dar.Item("SumasDebe")

                    ' Passes the report currency, the group's two quotes, the raw debit sum, the
                    ' group's currency, the decimals and the principal/secondary currency codes;
                    ' the converted value is kept as text in Sumas_Debe.
                    Sumas_Debe = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, _
                       Cantidad1, Moneda, Redondear, Moneda_Principal, _
                       Moneda_Secundaria)

                    Dim Cantidad2 As Decimal = 0
                    Cantidad2 = dar.Item("SumasHaber")

                    Sumas_Haber = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, _
                       Cantidad2, Moneda, Redondear, Moneda_Principal, _
                       Moneda_Secundaria)

                    ' Reset each iteration so a category this account doesn't match leaves its
                    ' column unset.
                    SaldosD = ""
                    SaldosH = ""
                    SaldoImpositivo = ""
                    DebeDescuenta = ""
                    TotalResultadoDebe = ""
                    TotalResultadoHaber = ""
                    Dim Cuentas As Integer
                    ' Same first-digit classification as the other balance; a non-digit or empty
                    ' account number throws.
                    Cuentas = numplancuenta.Substring(0, 1)

                    row.Item("Campo1") = desplancuenta
                    If Cuentas = Val(Activo) Then
                        SaldosD = (Sumas_Debe - Sumas_Haber)
                        DebeDescuenta = (Sumas_Debe - Sumas_Haber)
                    End If
                    If Cuentas = Val(Pasivo) Then
                        SaldosH = (Sumas_Haber - Sumas_Debe)
                        SaldoImpositivo = (Sumas_Haber - Sumas_Debe)
                    End If
                    If Cuentas = Val(Patrimonio) Then
                        SaldosH = (Sumas_Haber - Sumas_Debe)
                        SaldoImpositivo = (Sumas_Haber - Sumas_Debe)
                    End If
                    If Cuentas = Val(Ingresos) Then
                        SaldosH = (Sumas_Haber - Sumas_Debe)
                        TotalResultadoHaber = (Sumas_Haber - Sumas_Debe)
                    End If
                    If Cuentas = Val(Egresos) Then
                        TotalResultadoDebe = (Sumas_Debe - Sumas_Haber)
                    End If
                    If Cuentas = Val(Egresos) Or Cuentas = Val(Resultados) Then
                        DebeDescuenta = (Sumas_Debe - Sumas_Haber)
                    End If
                    If Val(Sumas_Debe) <> 0 Then
                        row.Item("Numero1") = Sumas_Debe
                    End If
                    If Val(Sumas_Haber) <> 0 Then
                        row.Item("Numero2") = Sumas_Haber
                    End If
                    If Val(DebeDescuenta) <> 0 Then
                        row.Item("Numero3") = DebeDescuenta
                    End If
                    If Val(SaldosH) <> 0 Then
                        row.Item("Numero4") = SaldosH
                    End If
                    If Val(SaldosD) <> 0 Then
                        row.Item("Numero5") = SaldosD
                    End If
                    If Val(SaldoImpositivo) <> 0 Then
                        row.Item("Numero6") = SaldoImpositivo
                    End If

                    ' Records the index this row will get, the same as in the other balance; the
                    ' running totals take the String values converted to numbers.
                    If Val(TotalResultadoDebe) <> 0 Then
                        If AcumuladorMiles = Nothing Then
                            AcumuladorMiles = row.Table.Rows.Count
                        End If
                        row.Item("Numero7") = TotalResultadoDebe
                        Impositivo1 = Impositivo1 + TotalResultadoDebe
                    End If

                    If Val(TotalResultadoHaber) <> 0 Then
                        If AcumuladorMiles = Nothing Then
                            AcumuladorMiles = row.Table.Rows.Count
                        End If
                        row.Item("Numero8") = TotalResultadoHaber
                        Impositivo2 = Impositivo2 + TotalResultadoHaber
                    End If

                    row.Item("Campo2") = numplancuenta
                    ds.Tables("Detalle").Rows.Add(row)

                End While
            Finally
                ' The result row is added only when an income or expense account set
                ' AcumuladorMiles to a nonzero index, so the "= Nothing" fallback inside never
                ' runs. The first such account at index 7 puts the row at index 6.
                If ds.Tables("Detalle").Rows.Count > 0 And AcumuladorMiles <> 0 Then
                    Dim Resultados2 As Decimal
                    Resultados2 = (Impositivo2 - Impositivo1)
                    row = ds.Tables("Detalle").NewRow()
                    row.Item("Campo1") = descuenta
                    row.Item("Numero6") = Resultados2
                    row.Item("Numero7") = Resultados2
                    If AcumuladorMiles = Nothing Then
                        AcumuladorMiles = ds.Tables("Detalle").Rows.Count - 1
                    End If
                    ds.Tables("Detalle").Rows.InsertAt(row, AcumuladorMiles - 1)
                End If
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
        End Try
        ' Repeat close after the Finally; as above, closing an already closed SqlConnection has no
        ' effect.
        cnn.Close()
        ser.Cerrar(cnn)
        Return ds

    End Function

End Class
