' Builds a balance-sheet report by filling the Cabecera and Detalle tables of a DataSet whose
' layout is loaded from an XML file, then returns that DataSet. It makes three passes over the
' chart of accounts: assets, then liabilities without equity, then equity. For each account in the
' pass's range it sums the weighted debits and credits of journal lines under that account's
' number and turns them into a signed balance. Each nonzero balance becomes a detail row indented
' by account level. ds, cnn, cnn2, cmd, cmd2, dar, dar2, sql and Orden are class members rather
' than locals, so this method replaces ds and reuses those objects on every call.
Imports BD
Imports System.Data.SqlClient

Partial Public Class Informes
    ''' <summary>
    ''' Desde and Hasta bound the entry dates. Activo, Pasivo, Patrimonio and Ingresos are
    ''' account-number prefixes. FactorCambio divides every sum, and Redondeo is the number of
    ''' decimals kept. The cost-center and branch ranges filter entries only when both of their
    ''' bounds are nonzero.
    ''' </summary>
    Function InfBalandeDeSituacion(ByVal Direccion As String, ByVal EmpCodigo As Long, EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, _
                               ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, ByVal Futuro1 As String, ByVal Futuro2 As String, DesdeNivel As String, HastaNivel As String, _
                               ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, _
                               Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet
        Dim Desde_Cuenta As String, Hasta_Cuenta As String, To_Rs As Decimal, ActivoM As String, PasivoPN As String, Consulta As String, recibo As DataRow, ConsultA2 As String, CodPlanCta As Long
        Dim NombreCta As String, Detalle As String, Nivel As Integer, NumCta As String, NComp As String, Titulo As Integer, Fecha As String
        ' The previous result in ds is discarded, and a new DataSet is read from Direccion. That
        ' file must define the Cabecera and Detalle tables, which are used below.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)
        Dim Sum1 As Decimal, Sum2 As Decimal, SumasDebe As Decimal, SumasHaber As Decimal, Rsl As String, Desplancuenta As String, Cotizacion As Decimal, ACT As String
        Dim DesdeEmp As Long, HastaEmp As Long, DesdeSuc As Long, HastaSuc As Long, cuentadesde As String
        Dim Signo As String
        Dim Base As Long

        ' Two connections are opened because the account reader on cnn stays open while each
        ' per-account sum runs on cnn2. Abd ends up pointing to the second BD.ABD instance, and
        ' that instance's Cerrar is called for both connections.
        Dim Abd As New BD.ABD
        cnn = Abd.Abrir
        Abd = New BD.ABD
        cnn2 = Abd.Abrir
        ' This Try has only a Finally, so any exception that escapes the passes still closes both
        ' connections and then propagates to the caller.
        Try

        Dim NoPaso As Integer = 0 'Variable que controla la primera pasada que debemos hacer para R y Q
        ' Any rows that came with the XML are cleared, so only the rows built here reach the
        ' report.
        ds.Tables("Detalle").Clear()
        ds.Tables("Cabecera").Clear()
        recibo = ds.Tables("Cabecera").NewRow
        recibo.Item("Campo1") = EmpDescripcion
        recibo.Item("Campo2") = Desde
        recibo.Item("Campo3") = Hasta
        recibo.Item("Campo4") = DesdeNivel
        recibo.Item("Campo5") = HastaNivel
        ' Val returns 0 for empty or non-numeric text, so a missing or invalid title size falls
        ' back to 14.
        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
        recibo.Item("Numero15") = Val(Tamano_Titulo) '15
        ds.Tables("Cabecera").Rows.Add(recibo)
        Dim Pas As Integer = 0
        ' A factor of 0 is turned into 1 so that the divisions by FactorCambio in the sums loop
        ' cannot divide by zero.
        If FactorCambio = 0 Then FactorCambio = 1
        ' Pas selects the section: 0 for assets, 1 for liabilities and 2 for equity. The loop
        ' stops once Pas passes 2.
        Do
            ' This pass-level Try has no Catch, so an error here, such as CDbl on a non-numeric
            ' Patrimonio, ends all passes.
            Try
                '1-Activo,2-Pasivo,3-Ingresos,4-Egresos,5-Resultados,6-Centralizacion y Futuro 1
                Select Case Pas
                    Case 0 : Desde_Cuenta = Activo : Hasta_Cuenta = Activo
                    ' The liability range stops just below equity. For example, Pasivo "2" with
                    ' Patrimonio "25" gives the upper bound "24", which is padded to
                    ' "2499999999999", so accounts starting with 25 stay out of this pass.
                    Case 1 : Desde_Cuenta = Pasivo : Hasta_Cuenta = CStr(CDbl(Patrimonio) - 1)
                    Case 2 : Desde_Cuenta = Patrimonio : Hasta_Cuenta = Patrimonio
                    Case Else
                End Select

                If Len(Desde_Cuenta) < 14 Then
                    ' Pads to 13 characters. Desde_Cuenta gets zeros and Hasta_Cuenta gets nines, so the bounds take
                    ' in every sub-account of the prefix, as in "1" becoming "1000000000000" and
                    ' "1999999999999".
                    For i = Len(Desde_Cuenta) To 12
                        Desde_Cuenta = Desde_Cuenta & "0"
                    Next
                End If
                ' A bound that is already 13 characters long gets no padding, because the loop
                ' then runs from 13 to 12, which is zero times.
                If Len(Hasta_Cuenta) < 14 Then
                    For i = Len(Hasta_Cuenta) To 12
                        Hasta_Cuenta = Hasta_Cuenta & "9"
                    Next
                End If

                'Consulta de todas las cuentas de mi Plan
                ConsultA2 = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & _
                            " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime," & _
                            " @TransporteSaldoHaber decimal(13,5),  @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & _
                            " set @Empre 		= " & EmpCodigo & _
                            "		 set @Desde		= @pDesde " & _
                            "		 set @Hasta		= @pHasta" & _
                            "		 set @CuentaDesde	= @pCuentaDesde " & _
                            "	     set @CuentaHasta	= @pCuentaHasta        "

                ' Numbers of length 1, 3, 5, 7 and 10 are right-padded with zeros to 13 characters
                ' so they compare as text against Desde_Cuenta and Hasta_Cuenta. Any other length yields NULL and the
                ' account drops out of the range. Ordering by the padded number puts each parent
                ' before its children, because "1000000000000" sorts before "1010000000000".
                sql = ConsultA2 & " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                                  " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, c.NIVELCUENTA as Nivel, " &
                                  " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta " &
                                  " from plancuentas c where c.codempresa = @Empre   and" &
                                  " (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde   and" &
                                  " (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta " &
                                  "  group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA  Order by Cuenta 	"

                ' The prelude in ConsultA2 copies @pDesde, @pHasta, @pCuentaDesde and
                ' @pCuentaHasta into its local variables, so all four must be bound here. A
                ' Nothing date is sent as an empty string.
                cmd = New SqlClient.SqlCommand(sql, cnn)
                cmd.Parameters.AddWithValue("@pDesde", If(Desde, ""))
                cmd.Parameters.AddWithValue("@pHasta", If(Hasta, ""))
                cmd.Parameters.AddWithValue("@pCuentaDesde", Desde_Cuenta)
                cmd.Parameters.AddWithValue("@pCuentaHasta", Hasta_Cuenta)
                ' Accounts arrive ordered by padded number, parents first, which the level-1 name
                ' tracking further down relies on.
                dar = cmd.ExecuteReader
                Try
                    Do While dar.Read

                        ' The pattern @pNumCta + '%' matches every entry line whose padded account
                        ' number starts with this account's own number, so a parent's total
                        ' includes all its descendants. For example, account "101" collects the
                        ' lines of "1010000000000" and "1010100000000". Each amount is weighted by
                        ' the entry's cotizacion1, and the date range is inclusive.
                        Consulta = ConsultA2 & " " & " select sum(d.ImporteD * a.cotizacion1) as SumasDebe, Sum(ImporteH * a.cotizacion1) as SumasHaber  " & _
                                   " from detasiento d, asientos a" & _
                                       " where a.codempresa = " & EmpCodigo & " and a.codasiento = d.codasiento AND  " & _
                                       " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = d.codplancuenta) " & _
                                       " LIKE @pNumCta  + '%' AND (a.fechaasiento between @Desde and @hasta) "

                        ' If only one bound of a range is nonzero, that filter is left out
                        ' entirely.
                        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then Consulta = Consulta & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then Consulta = Consulta & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""

                        ' The company is fixed, so grouping by codempresa yields one row at most.
                        ' An account with no matching entries yields no row and therefore no
                        ' detail line.
                        Consulta = Consulta & " GROUP BY a.codempresa "


                        ' The same prelude is reused here, so its parameters are bound again even
                        ' though this query filters only by @pNumCta and the dates.
                        cmd2 = New SqlClient.SqlCommand(Consulta, cnn2)
                        cmd2.Parameters.AddWithValue("@pDesde", If(Desde, ""))
                        cmd2.Parameters.AddWithValue("@pHasta", If(Hasta, ""))
                        cmd2.Parameters.AddWithValue("@pCuentaDesde", Desde_Cuenta)
                        cmd2.Parameters.AddWithValue("@pCuentaHasta", Hasta_Cuenta)
                        ' The raw, unpadded account number is used as the LIKE prefix.
                        cmd2.Parameters.AddWithValue("@pNumCta", dar.Item("NumPlanCuenta").ToString)
                        dar2 = cmd2.ExecuteReader

                        ' The Catch is empty, so an error while handling one account ends that
                        ' account's rows and the loop continues with the next account.
                        Try

                            Dim SumDH As Decimal = 0
                            Dim SumHB As Decimal = 0

                            Do While dar2.Read
                                ' A new row is prepared for every result, but it is added to
                                ' Detalle only if the level and balance tests below pass.
                                recibo = ds.Tables("Detalle").NewRow
                                NombreCta = dar.Item("DesPlanCuenta")
                                Nivel = dar.Item("Nivel")
                                ' Dividing first and then rounding means FactorCambio 1000 turns
                                ' 1234567 into 1234.567, which with Redondeo 2 becomes 1234.57.
                                SumDH = dar2("SumasDebe") / FactorCambio
                                SumHB = dar2("SumasHaber") / FactorCambio
                                'Redondeamos el valor a los decimales indicados
                                SumDH = Math.Round(CDbl(SumDH), Redondeo)
                                SumHB = Math.Round(CDbl(SumHB), Redondeo)

                                ' An account that matches none of the prefix rules keeps 0 and is
                                ' skipped at the nonzero test.
                                To_Rs = 0
                                Try
                                    NumCta = dar.Item("NUMPLANCUENTA")
                                    ' The Ingresos test runs first in every pass and uses credit
                                    ' minus debit. If the account number is shorter than the
                                    ' prefix, Substring throws, the empty Catch absorbs it, and
                                    ' the balance stays 0.
                                    Orden = Val(NumCta.Substring(0, Len(Ingresos))) '"Ingresos"
                                    If Orden = Val(Ingresos) Then
                                        To_Rs = SumHB - SumDH 'Haber menos debe
                                        GoTo Te
                                    End If

                                    NumCta = dar.Item("NUMPLANCUENTA")
                                    If Pas = 0 Then
                                        ' For assets, debit 500 and credit 200 give 300. Val
                                        ' compares numerically, so "01" and "1" count as the same
                                        ' prefix.
                                        Orden = Val(NumCta.Substring(0, Len(Activo))) '"Activo"
                                        If Orden = Val(Activo) Then
                                            To_Rs = SumDH - SumHB 'Debe menos haber
                                            GoTo Te
                                        End If
                                    End If
                                    If Pas = 2 Then
                                        Orden = Val(NumCta.Substring(0, Len(Patrimonio))) '"Patrimonio"
                                        If Orden = Val(Patrimonio) Then
                                            To_Rs = SumHB - SumDH 'Haber menos debe
                                            GoTo Te
                                        End If
                                    End If
                                    ' In the liability pass, accounts whose leading digits equal
                                    ' Patrimonio are also skipped here, on top of the range limit
                                    ' above.
                                    If Pas = 1 And Val(Patrimonio) <> Val(NumCta.Substring(0, Len(Patrimonio))) Then  '"Patrimonio"
                                        Orden = Val(NumCta.Substring(0, Len(Pasivo))) '"Pasivo"
                                        If Orden = Val(Pasivo) Then
                                            To_Rs = SumHB - SumDH 'Haber menos debe
                                            GoTo Te
                                        End If
                                    End If

                                Catch
                                Finally

                                End Try
' Every matched rule jumps here with its balance set. Unmatched accounts, and those that raised an
' error, arrive with To_Rs at 0.
Te:

                                ' HastaNivel is text converted for the comparison, so a
                                ' non-numeric value throws and is absorbed by the account-level
                                ' Catch. DesdeNivel filters nothing and is only copied into the
                                ' header and rows.
                                If Nivel <= HastaNivel Then
                                    If To_Rs <> 0 Then
                                        SumDH = 0
                                        SumHB = 0

                                        Dim cta1 As String = "                                                                                                                                                                                                                                                               "
                                        Dim LongitudNumero As Long = Len(Str(To_Rs))
                                        ' The level decides both the indentation and which amount
                                        ' column is filled. cta1 gets the name inserted at
                                        ' position 0, 4, 8, 12 or 16, which is four spaces per
                                        ' level. Level 1 rows are titles without amounts, levels 2
                                        ' to 5 fill Numero2 to Numero5, and deeper levels fill
                                        ' only the common fields.
                                        Select Case Nivel
                                            Case 1
                                                recibo.Item("Campo1") = NombreCta
                                                ' Desplancuenta keeps the latest level-1 name and is
                                                ' written to Campo1 of every row that follows, so
                                                ' each row carries its top-level ancestor. It is not
                                                ' reset between passes.
                                                Desplancuenta = NombreCta
                                                cta1 = "                                                                                                                                                                                                                                                               "
                                                cta1 = cta1.Insert(0, NombreCta)
                                                recibo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                recibo.Item("Campo3") = cta1
                                            Case 2
                                                cta1 = "                                                                                                                                                                                                                                                               "
                                                cta1 = cta1.Insert(4, NombreCta)
                                                recibo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                recibo.Item("Campo3") = cta1
                                                recibo.Item("Numero2") = To_Rs
                                                recibo.Item("Numero1") = To_Rs
                                                ' Sum2 holds the first nonzero level-2 balance of
                                                ' the pass, and level-5 rows copy it into Numero1.
                                                If Sum2 = 0 Then Sum2 = To_Rs
                                            Case 3
                                                cta1 = "                                                                                                                                                                                                                                                               "
                                                cta1 = cta1.Insert(8, NombreCta)
                                                recibo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                recibo.Item("Numero3") = To_Rs
                                                recibo.Item("Campo3") = cta1
                                            Case 4
                                                cta1 = "                                                                                                                                                                                                                                                               "
                                                cta1 = cta1.Insert(12, NombreCta)
                                                recibo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                recibo.Item("Numero4") = To_Rs
                                                recibo.Item("Campo3") = cta1
                                            Case 5
                                                cta1 = "                                                                                                                                                                                                                                                               "
                                                cta1 = cta1.Insert(16, NombreCta)
                                                recibo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                recibo.Item("Campo3") = cta1
                                                recibo.Item("Numero5") = To_Rs
                                                recibo.Item("Numero1") = Sum2
                                        End Select

                                        recibo.Item("Campo1") = Desplancuenta
                                        ' The row is added before its remaining fields are set.
                                        ' Because the DataRow is the same object, the later
                                        ' assignments still end up in the table.
                                        ds.Tables("Detalle").Rows.Add(recibo)
                                        recibo.Item("Campo10") = EmpDescripcion
                                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                                        recibo.Item("Numero15") = Val(Tamano_Titulo) '15
                                        recibo.Item("Campo11") = Desde
                                        recibo.Item("Campo12") = Hasta
                                        recibo.Item("Campo13") = DesdeNivel '"1° Nivel"
                                        recibo.Item("Campo14") = HastaNivel '"5to Nivel"
                                        To_Rs = 0
                                    End If
                                End If
                            Loop
                        Catch
                        Finally
                            'Cerramos el DataReader
                            dar2.Close()
                        End Try
                    Loop
                Finally
                    'Cerramos el DataReader
                    dar.Close()
                End Try

            Finally
            End Try
            ' Sum2 is reset so that the next section takes its own first level-2 balance.
            Sum2 = 0
            Pas += 1
        Loop Until Pas > 2

        Finally
        ' Both connections are closed and passed to Cerrar even when an exception is propagating.
        cnn.Close()
        Abd.Cerrar(cnn)
        cnn2.Close()
        Abd.Cerrar(cnn2)
        End Try

        ' The returned DataSet is also left in the class member ds, so the next call disposes it.
        Return ds
    End Function
End Class
