' Builds a budget-execution report as a DataSet. The DataSet is first loaded from an XML file, and
' one SQL query then returns, for each budgeted income or expense account of the company and of
' the year of fecini, its twelve monthly budget figures and its debits and credits grouped by
' posting month. The reader loop keeps running totals for the current account. It writes a Detalle
' row whenever the account number changes, and one more for the last account after the loop. Each
' amount is brought into the report currency, either by dividing by FactorCambio when it is
' nonzero or by a cotizacion2 rate otherwise. One Cabecera row carrying the header texts and the
' count of Detalle rows is added at the end.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms.Form
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Public Class Informes

    
    ''' <summary>
    ''' mes and ames are the first and last month of the reported range, and ames also caps the
    ''' year-to-date figures. Ingresos and Egresos are account-number prefixes. The cost-centre and
    ''' branch bounds act only when both of a pair are nonzero. MonInforme, MonSecundaria and
    ''' FactorCambio choose how budget and posted amounts are converted. The optional defaults give
    ''' no fixed factor, report currency 1 and no secondary currency.
    ''' </summary>
    Function InfEjecucion(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
            ByVal fecini As String, ByVal fecfin As String, ByVal mes As Integer, ByVal ames As Integer, ByVal Ingresos As String, _
            ByVal Egresos As String, ByVal texmes As String, ByVal texames As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, _
            ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, _
            Optional ByVal FactorCambio As Integer = 0, _
            Optional ByVal MonInforme As Integer = 1, Optional ByVal detmonedainf As String = "Guaranies", Optional ByVal MonPrincipal As Integer = 0, _
            Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' reg is reused for every Detalle row and then for the Cabecera row.
        Dim reg As DataRow
        Dim ds As New DataSet
        ' i counts the Detalle rows actually added and is written to the header as Numero1.
        Dim i As Long
        ' tempCotizacion2 holds the divisor in use: the budget's cotpres2 for budget amounts, or
        ' the entry's cotizacion2 for postings.
        Dim tempCotizacion2 As Decimal
        Dim objBD As New BD.ABD

        Dim factorformat As String = " "


        ' The XML file must define the Detalle and Cabecera tables with the Campo and Numero
        ' columns written below, or NewRow and the column assignments fail. Rows already in the
        ' file stay ahead of the new ones.
        ds.ReadXml(Direccion)

        ' The connection opened here is closed in both Finally blocks below.
        cnn = objBD.Abrir

        sql = ""

        ' The query groups by account and by posting month, so one account can return several
        ' rows, one per month with postings. Every row repeats the same budget, because the budget
        ' columns use max(). The mesInf columns are each budget month multiplied by the budget's
        ' cotizacion1. debeInf and haberInf are the summed debits and credits multiplied by the
        ' entry's cotizacion1. cotizacion3 is the average cotizacion2 of the company's entries in the
        ' date range, taken for an entry whose own cotizacion2 is 0.
        sql = "select pr.codpresupuesto, pl.numplancuenta, pl.desplancuenta, (max(pr.mes1) * max (pr.cotizacion1)) as mesInf1, " & _
              "(max(pr.mes2) * max (pr.cotizacion1)) as mesInf2, (max(pr.mes3) * max (pr.cotizacion1)) as mesInf3, " & _
              "(max(pr.mes4) * max (pr.cotizacion1)) as mesInf4, (max(pr.mes5) * max (pr.cotizacion1)) as mesInf5, " & _
              " (max(pr.mes6) * max (pr.cotizacion1)) as mesInf6, " & _
              " (max(pr.mes7) * max (pr.cotizacion1)) as mesInf7, " & _
              " (max(pr.mes8) * max (pr.cotizacion1)) as mesInf8, " & _
              " (max(pr.mes9) * max (pr.cotizacion1)) as mesInf9, " & _
              " (max(pr.mes10) * max (pr.cotizacion1)) as mesInf10, " & _
              "(max(pr.mes11) * max (pr.cotizacion1)) as mesInf11, " & _
              " (max(pr.mes12) * max (pr.cotizacion1)) as mesInf12, " & _
              "isnull ( max(a.cotizacion1),1) as cotizacion1,isnull (max(a.cotizacion2),6260) as cotizacion2, " & _
              " isnull (max (a.codmoneda),1) as codmoneda, " & _
              " isnull ((select avg(a3.cotizacion2) from asientos a3 where a3.codempresa = @Empresa and a3.fechaasiento between @fecini and @fecfin),0) as cotizacion3, " & _
              " isnull ( max(pr.cotizacion1),1) as cotpres1,isnull (max(pr.cotizacion2),6260) as cotpres2, " & _
              " isnull (max (pr.codmoneda),1) as codpresmon, " & _
              "(CASE when Substring(cast(pl.numplancuenta as VARCHAR(13)),1, len(@Ingresos)) = @Ingresos then 'INGRESOS' else 'GASTOS' End) as tipo, " & _
              "max(pr.mes1) as mes1, max(pr.mes2) as mes2, max(pr.mes3) as mes3, max(pr.mes4) as mes4, " & _
              "max(pr.mes5) as mes5, max(pr.mes6) as mes6, max(pr.mes7) as mes7, " & _
              "max(pr.mes8) as mes8, max(pr.mes9) as mes9, max(pr.mes10) as mes10, max(pr.mes11) as mes11, " & _
              "max(pr.mes12) as mes12, isnull(sum(d.ImporteD),0) as debe,isnull ((sum(d.ImporteD) * max(isnull (a.cotizacion1,1))),0) as debeInf, " & _
              "isnull(sum(d.ImporteH),0) as haber, " & _
              " isnull ((sum(d.ImporteH) * max(isnull (a.cotizacion1,1))),0) as haberInf, " & _
              "max(isnull(MONTH(a.fechaasiento),0)) as mesmovi " & _
              "from plancuentas pl, presupuesto pr " & _
              "left join detasiento as d " & _
              "on d.codplancuenta = pr.codpresupuesto " & _
              "left join asientos a " & _
              "on a.fechaasiento between @fecini and @fecfin AND MONTH(a.fechaasiento) <= " & ames & " and a.codasiento = d.codasiento and a.codempresa = " & EmpCodigo & " " & _
              "where(pr.codpresupuesto = pl.codplancuenta) and pr.codanho = year(@fecini) " & _
              "and (Substring(cast(numplancuenta as VARCHAR(13)),1, len(@Ingresos)) = @Ingresos or Substring(cast(numplancuenta as VARCHAR(13)),1, len(@Egresos)) = @Egresos) " & _
              "and pr.codempresa = " & EmpCodigo & " "

        ' Both bounds must be nonzero for the filter to apply. Because the test sits in the WHERE
        ' clause on a left-joined table, rows with no matching entry have a null codcentro and are
        ' dropped too.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If
        ' Same rule for the branch range: a zero on either bound turns it off, and rows without a
        ' matching entry fall out when it is on.
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If
        ' Grouping by posting month gives one row per account per month. Ordering by budget code
        ' and account keeps an account's rows consecutive, which the account-change test inside
        ' the loop depends on.
        sql = sql & "group by pr.codpresupuesto, pl.numplancuenta, pl.desplancuenta, MONTH(a.fechaasiento) " & _
    "order by pr.codpresupuesto, pl.numplancuenta, pl.desplancuenta "

        Try
            ' Only the prefixes, the dates and the company are passed as parameters. A Nothing
            ' string becomes an empty string, and the date strings are converted by the server
            ' where they are compared and where year() is taken.
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Ingresos", If(Ingresos, ""))
            cmd.Parameters.AddWithValue("@Egresos", If(Egresos, ""))
            cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
            cmd.Parameters.AddWithValue("@fecfin", If(fecfin, ""))
            cmd.Parameters.AddWithValue("@Empresa", EmpCodigo)
            dar = cmd.ExecuteReader
            Try

                Dim m As Integer
                Dim Cuenta As Long
                Dim total1 As Decimal
                Dim SaldoMes As Decimal
                Dim EjecutadoAcum As Decimal
                Dim PorcentajeMes As Decimal
                ' SumMes1 to SumMes12 hold the current row's twelve budget months after
                ' conversion. They are overwritten on every row, not added, because each row of an
                ' account repeats the same budget.
                Dim SumMes1, SumMes2, SumMes3, SumMes4, SumMes5, SumMes6, SumMes7, SumMes8, SumMes9, SumMes10, SumMes11, SumMes12 As Decimal
                ' TotalDebe and TotalHaber add up postings of every month up to ames. DebeMes and
                ' HaberMes add up only postings from month mes to ames.
                Dim TotalDebe, TotalHaber As Decimal
                Dim DebeMes, HaberMes As Decimal
                ' IndCuenta stays 0 until the first row has been read. The final block checks it
                ' so that an empty result produces no Detalle row.
                Dim IndCuenta As Integer
                Dim DescCuenta As String
                Dim tipo As String
                Dim sdA As Decimal
                i = 0
                IndCuenta = 0
                TotalDebe = 0
                TotalHaber = 0
                DebeMes = 0
                HaberMes = 0
                Cuenta = 0
                total1 = 0
                Dim mesmovimiento As Integer
                Dim MesCampo As String
                ' This initial value is replaced inside each month loop before it is read.
                MesCampo = "mes" & Str(mes).Trim
                Do While dar.Read

                    ' tempCODMONEDA is the currency of the postings and drives their conversion.
                    ' codmonedaPresup is the currency of the budget and drives the conversion of
                    ' the budget months.
                    tempCODMONEDA = dar.Item("CODMONEDA")
                    Dim codmonedaPresup As Integer = dar.Item("codpresmon")
                    Dim cotiz1presup As Decimal = dar.Item("cotpres1")
                    Dim cotiz2presup As Decimal = dar.Item("cotpres2")
                    ' On the first row the current account is taken from it, and its budget for
                    ' months mes to ames is summed into total1.
                    If IndCuenta = 0 Then
                        Cuenta = dar.Item("numplancuenta")
                        DescCuenta = dar.Item("DESPLANCUENTA")
                        tipo = dar.Item("TIPO")
                        m = 0
                        aux.Text = 0
                        aux2.Text = 0
                        ' With a fixed factor, budget months are taken from mesInf (budget times
                        ' its cotizacion1) and divided by FactorCambio. The one exception is a
                        ' budget already in the report currency while MonSecundaria differs, where
                        ' the raw months are used. Example: mesInf3 = 1000000 with FactorCambio =
                        ' 5000 adds 200.
                        If FactorCambio <> 0 Then
                            If MonInforme = codmonedaPresup Then
                                If MonSecundaria = codmonedaPresup Then
                                    ' Months are summed inclusively. For mes = 3 and ames = 5 the
                                    ' loop reads months 3, 4 and 5. If mes is greater than ames
                                    ' nothing is added and total1 stays 0.
                                    For m = mes To ames
                                        MesCampo = "mesInf" & Str(m).Trim
                                        aux.Text = aux.Text + (dar.Item(MesCampo & "") / FactorCambio)

                                    Next
                                Else
                                    For m = mes To ames 'no divide
                                        MesCampo = "mes" & Str(m).Trim
                                        aux.Text = aux.Text + dar.Item(MesCampo & "")

                                    Next
                                End If

                            Else 'pasar a la moneda informe
                                For m = mes To ames
                                    MesCampo = "mesInf" & Str(m).Trim
                                    aux.Text = aux.Text + (dar.Item(MesCampo & "") / FactorCambio)

                                Next
                            End If
                        Else
                            ' Without a factor, a budget in the report currency is used as is, a
                            ' budget in the secondary currency uses mesInf undivided, and any
                            ' other budget uses mesInf divided by the budget's cotpres2.
                            tempCotizacion2 = cotiz2presup
                            If MonInforme = codmonedaPresup Then
                                For m = mes To ames
                                    MesCampo = "mes" & Str(m).Trim
                                    aux.Text = aux.Text + dar.Item(MesCampo & "")
                                Next
                            ElseIf MonSecundaria = codmonedaPresup Then
                                For m = mes To ames
                                    MesCampo = "mesInf" & Str(m).Trim
                                    aux.Text = aux.Text + dar.Item(MesCampo & "")
                                Next
                            Else
                                For m = mes To ames
                                    MesCampo = "mesInf" & Str(m).Trim
                                    aux.Text = aux.Text + (dar.Item(MesCampo & "") / tempCotizacion2)

                                Next
                            End If
                        End If
                        ' total1 is read back from aux.Text. The accumulation above relies on the
                        ' implicit conversions that Option Strict Off allows.
                        total1 = aux.Text
                        IndCuenta = 1
                    End If

                    ' The previous account is written out before any value of the new row is used.
                    ' This is why SumMes, the movement totals and total1 still describe the
                    ' account that just ended.
                    If Cuenta <> dar.Item("numplancuenta") Then
                        reg = ds.Tables("Detalle").NewRow
                        reg("Campo1") = Cuenta
                        reg("Campo2") = DescCuenta
                        reg("Campo3") = tipo

                        ' Expenses count debits minus credits and income counts credits minus
                        ' debits. For example, a GASTOS account with DebeMes 500 and HaberMes 100
                        ' gives 400, and an INGRESOS account with HaberMes 800 and DebeMes 50
                        ' gives 750.
                        If tipo = "GASTOS" Then
                            SaldoMes = DebeMes - HaberMes
                            EjecutadoAcum = TotalDebe - TotalHaber
                        Else
                            SaldoMes = HaberMes - DebeMes
                            EjecutadoAcum = TotalHaber - TotalDebe
                        End If

                        'mes actual 
                        reg("Numero1") = total1
                        ' Numero2 is the amount executed within months mes to ames.
                        reg("Numero2") = SaldoMes


                        ' Numero3 is the budget for the range less what was executed in it.
                        reg("Numero3") = (reg("numero1") - reg("numero2"))
                        ' A budget of zero for the range gives 0. Example: executed 150 against a
                        ' budget of 600 gives 25.
                        PorcentajeMes = If(total1 = 0, 0D, (SaldoMes * 100) / total1)
                        ' Numero7 is the executed percentage for the range.
                        reg("Numero7") = PorcentajeMes

                        'acumulado para el año 
                        reg("Numero4") = (SumMes1 + SumMes2 + SumMes3 + SumMes4 + SumMes5 + SumMes6 + _
                                          SumMes7 + SumMes8 + SumMes9 + SumMes10 + SumMes11 + SumMes12)
                        ' Numero4 is the whole-year budget, all twelve months. Numero5 is the
                        ' amount executed only through month ames.
                        reg("Numero5") = EjecutadoAcum
                        ' Numero6 is the annual budget still unexecuted.
                        reg("Numero6") = (reg("numero4") - reg("numero5"))

                        ' This is the executed year-to-date total as a percentage of the annual
                        ' budget. A zero annual budget gives 0 as well.
                        sdA = If(reg("numero4") = 0, 0D, (EjecutadoAcum * 100) / (SumMes1 + SumMes2 + SumMes3 + SumMes4 + SumMes5 + SumMes6 + _
                                          SumMes7 + SumMes8 + SumMes9 + SumMes10 + SumMes11 + SumMes12))
                        ' Numero8 is the year-to-date executed percentage of the annual budget.
                        reg("Numero8") = sdA

                        ds.Tables("Detalle").Rows.Add(reg)
                        i = i + 1
                        ' The current row becomes the new current account, and its range budget is
                        ' computed by the same rules as on the first row.
                        Cuenta = dar.Item("numplancuenta")
                        DescCuenta = dar.Item("DESPLANCUENTA")
                        tipo = dar.Item("TIPO")
                        total1 = 0
                        m = 0
                        aux.Text = 0
                        If FactorCambio <> 0 Then
                            If MonInforme = codmonedaPresup Then
                                If MonSecundaria = codmonedaPresup Then
                                    For m = mes To ames
                                        MesCampo = "mesInf" & Str(m).Trim
                                        aux.Text = aux.Text + (dar.Item(MesCampo & "") / FactorCambio)

                                    Next
                                Else
                                    For m = mes To ames 'no divide
                                        MesCampo = "mes" & Str(m).Trim
                                        aux.Text = aux.Text + dar.Item(MesCampo & "")

                                    Next
                                End If

                            Else 'pasar a la moneda informe
                                For m = mes To ames
                                    MesCampo = "mesInf" & Str(m).Trim
                                    aux.Text = aux.Text + (dar.Item(MesCampo & "") / FactorCambio)

                                Next
                            End If
                        Else
                            tempCotizacion2 = cotiz2presup
                            If MonInforme = codmonedaPresup Then
                                For m = mes To ames
                                    MesCampo = "mes" & Str(m).Trim
                                    aux.Text = aux.Text + dar.Item(MesCampo & "")
                                Next
                            ElseIf MonSecundaria = codmonedaPresup Then
                                For m = mes To ames
                                    MesCampo = "mesInf" & Str(m).Trim
                                    aux.Text = aux.Text + dar.Item(MesCampo & "")
                                Next
                            Else
                                For m = mes To ames
                                    MesCampo = "mesInf" & Str(m).Trim
                                    aux.Text = aux.Text + (dar.Item(MesCampo & "") / tempCotizacion2)

                                Next
                            End If


                        End If

                        total1 = aux.Text
                        ' The movement totals restart at zero before the current row's postings
                        ' are added further down, so they belong only to the new account.
                        TotalDebe = 0
                        TotalHaber = 0
                        DebeMes = 0
                        HaberMes = 0
                    End If

                    ' The full-year budget months are reloaded from every row by the same currency
                    ' rules as total1, so they always match the account now being read.
                    m = 0
                    If FactorCambio <> 0 Then

                        If MonInforme = codmonedaPresup Then
                            If MonSecundaria = codmonedaPresup Then
                                aux.Text = dar.Item("mesInf1") / FactorCambio
                                SumMes1 = aux.Text
                                aux.Text = dar.Item("mesInf2") / FactorCambio
                                SumMes2 = aux.Text
                                aux.Text = dar.Item("mesInf3") / FactorCambio
                                SumMes3 = aux.Text
                                aux.Text = dar.Item("mesInf4") / FactorCambio
                                SumMes4 = aux.Text
                                aux.Text = dar.Item("mesInf5") / FactorCambio
                                SumMes5 = aux.Text
                                aux.Text = dar.Item("mesInf6") / FactorCambio
                                SumMes6 = aux.Text
                                aux.Text = dar.Item("mesInf7") / FactorCambio
                                SumMes7 = aux.Text
                                aux.Text = dar.Item("mesInf8") / FactorCambio
                                SumMes8 = aux.Text
                                aux.Text = dar.Item("mesInf9") / FactorCambio
                                SumMes9 = aux.Text
                                aux.Text = dar.Item("mesInf10") / FactorCambio
                                SumMes10 = aux.Text
                                aux.Text = dar.Item("mesInf11") / FactorCambio
                                SumMes11 = aux.Text
                                aux.Text = dar.Item("mesInf12") / FactorCambio
                                SumMes12 = aux.Text
                            Else
                                ' The budget is in the report currency while the secondary
                                ' currency differs, so the raw months are kept undivided.
                                SumMes1 = dar.Item("mes1")
                                SumMes2 = dar.Item("mes2")
                                SumMes3 = dar.Item("mes3")
                                SumMes4 = dar.Item("mes4")
                                SumMes5 = dar.Item("mes5")
                                SumMes6 = dar.Item("mes6")
                                SumMes7 = dar.Item("mes7")
                                SumMes8 = dar.Item("mes8")
                                SumMes9 = dar.Item("mes9")
                                SumMes10 = dar.Item("mes10")
                                SumMes11 = dar.Item("mes11")
                                SumMes12 = dar.Item("mes12")
                            End If
                        Else 'pasar a la moneda informe
                            aux.Text = dar.Item("mesInf1") / FactorCambio
                            SumMes1 = aux.Text
                            aux.Text = dar.Item("mesInf2") / FactorCambio
                            SumMes2 = aux.Text
                            aux.Text = dar.Item("mesInf3") / FactorCambio
                            SumMes3 = aux.Text
                            aux.Text = dar.Item("mesInf4") / FactorCambio
                            SumMes4 = aux.Text
                            aux.Text = dar.Item("mesInf5") / FactorCambio
                            SumMes5 = aux.Text
                            aux.Text = dar.Item("mesInf6") / FactorCambio
                            SumMes6 = aux.Text
                            aux.Text = dar.Item("mesInf7") / FactorCambio
                            SumMes7 = aux.Text
                            aux.Text = dar.Item("mesInf8") / FactorCambio
                            SumMes8 = aux.Text
                            aux.Text = dar.Item("mesInf9") / FactorCambio
                            SumMes9 = aux.Text
                            aux.Text = dar.Item("mesInf10") / FactorCambio
                            SumMes10 = aux.Text
                            aux.Text = dar.Item("mesInf11") / FactorCambio
                            SumMes11 = aux.Text
                            aux.Text = dar.Item("mesInf12") / FactorCambio
                            SumMes12 = aux.Text
                        End If
                    Else
                        ' The divisor is reset to the budget's cotpres2 for the branch below that
                        ' divides.
                        tempCotizacion2 = cotiz2presup
                        If MonInforme = codmonedaPresup Then
                            SumMes1 = dar.Item("mes1")
                            SumMes2 = dar.Item("mes2")
                            SumMes3 = dar.Item("mes3")
                            SumMes4 = dar.Item("mes4")
                            SumMes5 = dar.Item("mes5")
                            SumMes6 = dar.Item("mes6")
                            SumMes7 = dar.Item("mes7")
                            SumMes8 = dar.Item("mes8")
                            SumMes9 = dar.Item("mes9")
                            SumMes10 = dar.Item("mes10")
                            SumMes11 = dar.Item("mes11")
                            SumMes12 = dar.Item("mes12")
                        ElseIf MonSecundaria = codmonedaPresup Then
                            ' For a budget in the secondary currency, the mesInf values (budget
                            ' times cotizacion1) are taken without dividing.
                            aux.Text = dar.Item("mesInf1")
                            SumMes1 = aux.Text
                            aux.Text = dar.Item("mesInf2")
                            SumMes2 = aux.Text
                            aux.Text = dar.Item("mesInf3")
                            SumMes3 = aux.Text
                            aux.Text = dar.Item("mesInf4")
                            SumMes4 = aux.Text
                            aux.Text = dar.Item("mesInf5")
                            SumMes5 = aux.Text
                            aux.Text = dar.Item("mesInf6")
                            SumMes6 = aux.Text
                            aux.Text = dar.Item("mesInf7")
                            SumMes7 = aux.Text

                            aux.Text = dar.Item("mesInf8")
                            aux.TextoSQL(aux.Text)
                            SumMes8 = aux.Text
                            aux.Text = dar.Item("mesInf9")
                            SumMes9 = aux.Text
                            aux.Text = dar.Item("mesInf10")
                            SumMes10 = aux.Text
                            aux.Text = dar.Item("mesInf11")
                            SumMes11 = aux.Text
                            aux.Text = dar.Item("mesInf12")
                            SumMes12 = aux.Text

                        Else
                            ' For a budget in any other currency, each mesInf value is divided by
                            ' the budget's cotpres2.
                            aux.Text = dar.Item("mesInf1") / tempCotizacion2
                            SumMes1 = aux.Text
                            aux.Text = dar.Item("mesInf2") / tempCotizacion2
                            SumMes2 = aux.Text
                            aux.Text = dar.Item("mesInf3") / tempCotizacion2
                            SumMes3 = aux.Text
                            aux.Text = dar.Item("mesInf4") / tempCotizacion2
                            SumMes4 = aux.Text
                            aux.Text = dar.Item("mesInf5") / tempCotizacion2
                            SumMes5 = aux.Text
                            aux.Text = dar.Item("mesInf6") / tempCotizacion2
                            SumMes6 = aux.Text
                            aux.Text = dar.Item("mesInf7") / tempCotizacion2
                            SumMes7 = aux.Text

                            aux.Text = dar.Item("mesInf8") / tempCotizacion2
                            SumMes8 = aux.Text
                            aux.Text = dar.Item("mesInf9") / tempCotizacion2
                            SumMes9 = aux.Text
                            aux.Text = dar.Item("mesInf10") / tempCotizacion2
                            SumMes10 = aux.Text
                            aux.Text = dar.Item("mesInf11") / tempCotizacion2
                            SumMes11 = aux.Text
                            aux.Text = dar.Item("mesInf12") / tempCotizacion2
                            SumMes12 = aux.Text
                        End If
                    End If

                    'ahora sumar las columnas de debe y haber
                    mesmovimiento = dar.Item("mesmovi")
                    ' A group with no matching entry reports mesmovi 0. When the range ends in
                    ' December it is treated as month 1, so it can enter the range totals below
                    ' whenever mes is 1.
                    If ames = 12 Then
                        If mesmovimiento = 0 Then
                            mesmovimiento = 1 ' porque el mes de cierre entra en los movimientos del mes de diciembre
                        End If
                    End If


                    ' The lower bound uses the adjusted month and the upper bound the original
                    ' mesmovi. Example: with mes = 1 and ames = 12, a group with mesmovi 0 becomes
                    ' month 1 and is added to DebeMes/HaberMes. With ames = 11 it stays 0 and goes
                    ' only into the year-to-date totals.
                    If mesmovimiento >= mes And dar.Item("mesmovi") <= ames Then
                        aux.Text = 0
                        aux2.Text = 0
                        ' Postings are compared against the entry's currency, not the budget's.
                        ' Apart from that, the same fixed-factor rule as for the budget applies,
                        ' using debeInf and haberInf, which are the sums times the entry's
                        ' cotizacion1.
                        If FactorCambio <> 0 Then
                            If MonInforme = tempCODMONEDA Then
                                If MonSecundaria = tempCODMONEDA Then
                                    aux.Text = dar.Item("debeInf") / FactorCambio
                                    aux2.Text = dar.Item("haberInf") / FactorCambio
                                Else
                                    aux.Text = dar.Item("debe")
                                    aux2.Text = dar.Item("haber")
                                End If

                            Else 'pasar a la moneda informe
                                aux.Text = dar.Item("debeInf") / FactorCambio
                                aux2.Text = dar.Item("haberInf") / FactorCambio
                            End If
                        Else
                            ' An entry with cotizacion2 of 0 falls back to cotizacion3, the
                            ' average cotizacion2 of the company's entries in the date range.
                            tempCotizacion2 = dar.Item("COTIZACION2")
                            If tempCotizacion2 = 0 Then
                                tempCotizacion2 = dar.Item("cotizacion3")
                            End If
                            ' Postings in either the report currency or the secondary currency
                            ' keep the raw debe and haber. Any other currency is divided by the
                            ' entry rate.
                            If MonInforme = tempCODMONEDA Then
                                aux.Text = dar.Item("debe")
                                aux2.Text = dar.Item("haber")
                            ElseIf MonSecundaria = tempCODMONEDA Then
                                aux.Text = dar.Item("debe")
                                aux2.Text = dar.Item("haber")
                            Else
                                aux.Text = dar.Item("debeInf") / tempCotizacion2
                                aux2.Text = dar.Item("haberInf") / tempCotizacion2
                            End If
                        End If

                        ' DebeMes and HaberMes add up the converted amounts of each qualifying
                        ' month row of the current account.
                        DebeMes = DebeMes + aux.Text
                        HaberMes = HaberMes + aux2.Text

                    End If
                    ' Every row with a posting month up to ames, including groups with mesmovi 0,
                    ' goes into the year-to-date totals. These use the same conversion rules as
                    ' the range totals.
                    If dar.Item("mesmovi") <= ames Then
                        aux.Text = 0
                        aux2.Text = 0
                        If FactorCambio <> 0 Then
                            If MonInforme = tempCODMONEDA Then
                                If MonSecundaria = tempCODMONEDA Then
                                    aux.Text = dar.Item("debeInf") / FactorCambio
                                    aux2.Text = dar.Item("haberInf") / FactorCambio
                                Else
                                    aux.Text = dar.Item("debe")
                                    aux2.Text = dar.Item("haber")
                                End If

                            Else 'pasar a la moneda informe
                                aux.Text = dar.Item("debeInf") / FactorCambio
                                aux2.Text = dar.Item("haberInf") / FactorCambio
                            End If
                        Else
                            tempCotizacion2 = dar.Item("COTIZACION2")
                            If tempCotizacion2 = 0 Then
                                tempCotizacion2 = dar.Item("cotizacion3")
                            End If
                            Dim vdebe, vhaber As Decimal
                            vdebe = dar.Item("debe")
                            vhaber = dar.Item("haber")
                            If MonInforme = tempCODMONEDA Then
                                aux.Text = dar.Item("debe")
                                aux2.Text = dar.Item("haber")
                            ElseIf MonSecundaria = tempCODMONEDA Then
                                aux.Text = dar.Item("debe")
                                aux2.Text = dar.Item("haber")
                            Else
                                aux.Text = dar.Item("debeInf") / tempCotizacion2
                                aux2.Text = dar.Item("haberInf") / tempCotizacion2
                            End If
                        End If

                        ' These totals become Numero5 when the account is written out.
                        TotalDebe = TotalDebe + aux.Text
                        TotalHaber = TotalHaber + aux2.Text

                    End If

                Loop
                'el ultimo
                reg = ds.Tables("Detalle").NewRow
                ' After the loop the last account is still held in the running variables, so it is
                ' written here using the same rules as inside the loop.
                reg("Campo1") = Cuenta
                reg("Campo2") = DescCuenta
                reg("Campo3") = tipo

                ' Same sign rule as inside the loop: expenses are debit minus credit, income is
                ' credit minus debit.
                If tipo = "GASTOS" Then
                    SaldoMes = DebeMes - HaberMes
                    EjecutadoAcum = TotalDebe - TotalHaber
                Else
                    SaldoMes = HaberMes - DebeMes
                    EjecutadoAcum = TotalHaber - TotalDebe
                End If

                'mes actual 
                reg("Numero1") = total1
                ' Numero2 through Numero8 are filled exactly as for the other accounts.
                reg("Numero2") = SaldoMes


                reg("Numero3") = (reg("numero1") - reg("numero2"))
                ' The same zero-budget rule applies here.
                PorcentajeMes = If(total1 = 0, 0D, (SaldoMes * 100) / total1)
                reg("Numero7") = PorcentajeMes

                'acumulado para el año 
                reg("Numero4") = (SumMes1 + SumMes2 + SumMes3 + SumMes4 + SumMes5 + SumMes6 + _
                                  SumMes7 + SumMes8 + SumMes9 + SumMes10 + SumMes11 + SumMes12)
                reg("Numero5") = EjecutadoAcum
                reg("Numero6") = (reg("numero4") - reg("numero5"))

                ' A zero annual budget again yields 0 instead of a division.
                sdA = If(reg("numero4") = 0, 0D, (EjecutadoAcum * 100) / (SumMes1 + SumMes2 + SumMes3 + SumMes4 + SumMes5 + SumMes6 + _
                                  SumMes7 + SumMes8 + SumMes9 + SumMes10 + SumMes11 + SumMes12))
                reg("Numero8") = sdA

                ' With an empty result set no account was read, so no row is added and the header
                ' counts 0 rows.
                If IndCuenta = 1 Then
                    ' Only the final row is guarded by IndCuenta. Rows written inside the loop
                    ' always follow at least one read.
                    ds.Tables("Detalle").Rows.Add(reg)
                    i = i + 1
                End If

                'cabecera

                reg = ds.Tables("Cabecera").NewRow
                ' The header row carries the company name, the month labels, the date strings, the
                ' currency text and the Detalle row count.
                reg("Campo1") = EmpDescripcion
                ' A title size that Val reads as 0, such as an empty or non-numeric string,
                ' becomes 14. A value of "12" is kept as 12.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                reg("Numero15") = Val(Tamano_Titulo)
                reg("Campo2") = texmes
                reg("Campo3") = texames
                reg("Campo4") = fecini
                reg("Campo5") = fecfin
                reg("Campo6") = detmonedainf
                ' Numero1 lets the report know how many Detalle rows were produced.
                reg("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(reg)
            Catch sqlex As Exception
                ' A failure while reading or filling rows is shown in a message box and not
                ' rethrown, so the method still returns the DataSet.
                MsgBox(sqlex.ToString)
            Finally
                ' This also runs after an exception shown by the Catch. The dataset is then
                ' returned holding whatever rows were added up to that point.
                dar.Close()
                cnn.Close()
            End Try
        Finally
            ' The outer Try has no Catch. If building the command or ExecuteReader fails, the
            ' connection is closed here and the exception reaches the caller.
            cnn.Close()
        End Try


        ' The DataSet returned holds whatever was loaded from the XML file plus the rows added
        ' above.
        Return ds
    End Function


End Class
