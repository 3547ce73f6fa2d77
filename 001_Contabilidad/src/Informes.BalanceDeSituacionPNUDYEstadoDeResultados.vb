' Builds two indented financial reports into a DataSet whose tables are loaded from an XML file: a
' balance sheet over the asset, liability and equity account ranges, and an income statement over
' the income and expense ranges. The file also holds small string-filtering helpers. Both report
' methods follow the same path. They open two connections and list the chart-of-accounts entries
' whose 13-character padded code falls in a range. For each listed account they run a second query
' that sums the debits and credits of every journal line whose account code starts with that
' account's number. A net balance is derived from the account's class, and only nonzero results at
' or above the requested level become rows of the Detalle table. The outer reader stays open on
' one connection while the per-account query runs on the other, and ds, the commands and the
' readers are not declared in the methods, so each call replaces what the previous call left.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports BD

Partial Public Class Informes

    ''' <summary>
    ''' Returns the balance sheet in ds, filled in three passes: assets, liabilities, then equity.
    ''' The Moneda parameters and Redondear are passed unchanged to CalculoMoneda for every sum. A
    ''' TipoDePlan of "BID" labels rows with the account number and description, and any other value
    ''' labels them with the subaccount fields. Desde, Hasta and both level bounds are copied into
    ''' the header and the rows, but only HastaNivel filters rows. SucCodigo, SucDescripcion,
    ''' Egresos, Resultados and the Futuro parameters are not read.
    ''' </summary>
    Public Function InfBalandeDeSituacionPNUD(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal DesdeNivel As String, ByVal HastaNivel As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal Moneda_del_informe As Integer = 0, Optional ByVal Moneda_Principal As Integer = 0, Optional ByVal Moneda_Secundaria As Integer = 0, Optional ByVal Redondear As Integer = 0, Optional ByVal TipoDePlan As String = "BID") As DataSet
        Dim Objetivo As DataRow
        ' ds must already refer to a DataSet before the first call, since Dispose is called on it.
        ' Replacing it drops whatever an earlier report call left. Direccion must supply the
        ' Cabecera and Detalle tables used below.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim I As Integer
        Dim Comando As String
        Dim SqlTodas As String  'todas las cuentas
        Dim SaldoDebe As Decimal
        Dim SaldoHaber As Decimal
        Dim sdebe As Decimal
        Dim shaber As Decimal
        Dim TODASDesc As String
        Dim Nivel As Integer
        Dim Desde_Cuenta As String
        Dim Hasta_Cuenta As String

        Dim Cuenta As String
        Dim NumCta As String

        Dim NuevaDescripcion As String
        Dim SubCuenta As Integer
        Dim DesSubCuenta As String
        Dim Codigomoneda As Integer
        Dim Cotizacion1 As Decimal
        Dim Cotizacion2 As Decimal
        Dim Importetransportado As Decimal
        Dim SaldoTotalDelHoAc As Decimal


        ' Two connections are needed because dar keeps a reader open on Cnn for a whole pass while
        ' cmd2 runs once per account, and a SqlConnection normally allows one open reader at a
        ' time. Only the second ABD instance is kept in _abd, and it is later used to close both
        ' connections.
        Dim _abd As New ABD
        Cnn = _abd.Abrir
        _abd = New ABD
        Cnn2 = _abd.Abrir

        Dim VariacionPatrimonialNegativa As Decimal
        Dim NegativosAcumulados2 As Decimal
        Dim HAC As Decimal
        Dim Iddetallelibrocontable As Long
        Dim NivelActual As Integer
        Dim _OrdenAgrupado As Long

        Dim Entro As Integer

        'Descripcion de las cuentas y niveles
        Dim NivelUno As String
        Dim NivelDos As String
        Dim NivelTres As String
        Dim NivelCuatro As String
        Dim NivelCinco As String

        Dim DesNivelUno As String
        Dim DesNivelDos As String
        Dim DesNivelTres As String
        Dim DesNivelCuatro As String
        Dim DesNivelCinco As String
        Dim DescCuentasCalculo As String

        Dim Cod1 As String
        Dim Cod2 As String
        Dim Cod3 As String
        Dim Cod4 As String
        Dim Cod5 As String

        Dim Aenviar1 As Decimal
        Dim Aenviar2 As Decimal
        Dim Aenviar3 As Decimal
        Dim Aenviar4 As Decimal
        Dim Aenviar5 As Decimal
        Dim CodPlanCuenta As Long  'Para guardar el numero de la cuenta y usarla para filtrar los ingresos egresos
        Dim NumPlanaux As String       'para Extraer el numero de la cuenta y filtrar los Ingresos. egresos

        ' Clearing removes any rows the XML file itself carried, so the report starts from empty
        ' tables.
        ds.Tables("Detalle").Clear()
        ds.Tables("Cabecera").Clear()

        ''Carga en la tabla Cabecera lo datos que necesita el informe para su titulo
        Dim FilaC As DataRow = ds.Tables("Cabecera").NewRow
        ' The single header row gets the company, the period and the level bounds exactly as the
        ' caller passed them.
        FilaC.Item("Campo1") = EmpDescripcion
        FilaC.Item("Campo2") = Desde
        FilaC.Item("Campo3") = Hasta
        FilaC.Item("Campo4") = DesdeNivel
        FilaC.Item("Campo5") = HastaNivel
        ' Val returns 0 for an empty or non-numeric size, so "" or "abc" falls back to a title
        ' size of 14, while "16" stays 16.
        If Val(Tamano_Titulo) = 0 Then
            Tamano_Titulo = 14
        End If
        FilaC.Item("Numero15") = Val(Tamano_Titulo)
        'Cargo con cada rango  --- Activo, pasivo, Patrimonio correspondiente a tres pasadas por el computador para el calculo de los saldos
        ds.Tables("Cabecera").Rows.Add(FilaC)

        Try
        For I = 0 To 2
            Try
                Select Case I
                    Case 0
                        'es con el Activo
                        Desde_Cuenta = Activo
                        Hasta_Cuenta = Activo
                    Case 1
                        'es con el Pasivo
                        Desde_Cuenta = Pasivo
                        ' The liability range stops just before equity. With Pasivo "2" and
                        ' Patrimonio "3", Hasta_Cuenta becomes "2", which is then padded to
                        ' "2999999999999".
                        Hasta_Cuenta = CStr(Val(Patrimonio) - 1)
                    Case 2
                        'es con cuatro
                        Desde_Cuenta = Patrimonio
                        Hasta_Cuenta = Patrimonio
                End Select
                ' Codes shorter than 14 characters are padded to exactly 13 characters, to match
                ' the padded codes built in the SQL. The loop runs from the current length to 12,
                ' so "1" gains twelve zeros and becomes the lower bound "1000000000000". A code of
                ' 13 or more characters is left as it is.
                If Len(Desde_Cuenta) < 14 Then
                    For iq = Len(Desde_Cuenta) To 12
                        Desde_Cuenta = Desde_Cuenta & "0"
                    Next iq
                End If
                ' The upper bound is padded with nines the same way, so "1" becomes
                ' "1999999999999" and the range takes in every padded code that starts with 1.
                If Len(Hasta_Cuenta) < 14 Then
                    For iq = Len(Hasta_Cuenta) To 12
                        Hasta_Cuenta = Hasta_Cuenta & "9"
                    Next iq
                End If
                'Consulta para rellenar el detalle
                SqlTodas = " DECLARE @TransporteDebe decimal(13,5), " & _
                                       "@TransporteHaber decimal(13,5),  " & _
                                       " @TransporteSaldoDebe decimal(13,5), " & _
                                        "@Desde datetime, " & _
                                       "@Hasta datetime, " & _
                                       "@TransporteSaldoHaber decimal(13,5),  " & _
                                       "@CuentaDesde varchar(25), " & _
                                       "@CuentaHasta varchar(25), " & _
                                       "@Empre  numeric(9) " & _
                                       " set @Empre 		= " & EmpCodigo & _
                                       "		 set @Desde		= @ParDesde " & _
                                       "		 set @Hasta		= @ParHasta" & _
                                       "		 set @CuentaDesde	= @ParCuentaDesde " & _
                                       "	     set @CuentaHasta	= @ParCuentaHasta        "


                ' Lists the company's accounts whose code, right-padded with zeros to 13
                ' characters, lies between the padded bounds, compared as strings. Only codes of
                ' 1, 3, 5, 7 or 10 characters get a padded value; any other length yields NULL,
                ' fails both comparisons and is left out. Ordering by the padded code puts each
                ' parent account before its children, which the level-1 heading carried into later
                ' rows depends on.
                sql = SqlTodas & " " & _
                      "/*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                      " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta " & _
                      " , isnull(c.subcuenta, 0) as subcuenta, isnull(rtrim(c.dessubcuenta),'') as dessubcuenta, c.NIVELCUENTA as Nivel, " & _
                      " (select case len(ppp.numplancuenta)" & _
                      " when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" & _
                      " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000'" & _
                      " end as Cuenta" & _
                      " from plancuentas ppp" & _
                      " where ppp.codempresa = @Empre" & _
                      " and ppp.codplancuenta = c.codplancuenta) as " & _
                      " Cuenta " & _
                      " from plancuentas c" & _
                      " where c.codempresa = @Empre  " & _
                      " and (select case len(p.numplancuenta)" & _
                      " when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                      " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(p.numplancuenta as varchar(18)) + '000'" & _
                      " end as Cuenta" & _
                      " from plancuentas p" & _
                      " where p.codempresa = @Empre" & _
                      " and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " & _
                      " and (select case len(p.numplancuenta)" & _
                      " when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                      " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(p.numplancuenta as varchar(18)) + '000'" & _
                      " end as Cuenta" & _
                      " from plancuentas p" & _
                      " where p.codempresa = @Empre" & _
                      " and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & _
                      " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA, c.subcuenta, c.dessubcuenta " & _
                      " Order by Cuenta 	"

                ' Dates and padded bounds are sent as parameters, while EmpCodigo is a Long
                ' concatenated into the SQL text. A Nothing Desde or Hasta is sent as an empty
                ' string.
                cmd = New SqlCommand(sql, Cnn)
                cmd.Parameters.AddWithValue("@ParDesde", If(Desde, ""))
                cmd.Parameters.AddWithValue("@ParHasta", If(Hasta, ""))
                cmd.Parameters.AddWithValue("@ParCuentaDesde", Desde_Cuenta)
                cmd.Parameters.AddWithValue("@ParCuentaHasta", Hasta_Cuenta)
                ' dar stays open for the whole pass, and each of its rows is one account to total.
                dar = cmd.ExecuteReader
                Try
                    While dar.Read
                        ' For the current account, sums the debits and credits of the journal
                        ' lines in the date range whose padded account code starts with this
                        ' account's number, so a parent's total includes every account beneath it.
                        ' Grouping by currency and both exchange rates means an account moved in
                        ' two currencies returns two rows, and an account with no lines in range
                        ' returns none and prints nothing.
                        Comando = SqlTodas & "  " & _
                                  "select sum(d.ImporteD) as SumasDebe, Sum(ImporteH) as SumasHaber," & _
                                  " a.codmoneda, a.cotizacion1, a.cotizacion2 " & _
                                  "   from detasiento d, asientos a" & _
                                  " where a.codempresa = " & EmpCodigo & " and a.codasiento = d.codasiento" & _
                                  " AND  " & _
                                  " (select case len(ppp.numplancuenta)" & _
                                  " when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" & _
                                  " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                                  " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" & _
                                  " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" & _
                                  " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000'" & _
                                  " end as Cuenta" & _
                                  " from plancuentas ppp" & _
                                  " where ppp.codempresa = @Empre" & _
                                  " and ppp.codplancuenta = d.codplancuenta) " & _
                                  " LIKE @ParCuenta  + '%' AND (a.fechaasiento between @Desde and @hasta) "
                        ' The cost-centre filter is added only when both bounds are nonzero, so a
                        ' single zero bound disables it. The bounds are Longs concatenated into
                        ' the text.
                        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                            Comando = Comando & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                        End If
                        ' The branch range follows the same rule: both bounds must be nonzero
                        ' before entries are restricted by codsucursal.
                        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                            Comando = Comando & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                        End If
                        Comando = Comando & " GROUP BY a.codempresa, a.codmoneda, a.cotizacion1, a.cotizacion2 "

                        ' cmd2 and dar2 are rebuilt for every row of dar, so a report runs one
                        ' totals query per listed account.
                        cmd2 = New SqlCommand(Comando, Cnn2)
                        cmd2.Parameters.AddWithValue("@ParDesde", If(Desde, ""))
                        cmd2.Parameters.AddWithValue("@ParHasta", If(Hasta, ""))
                        cmd2.Parameters.AddWithValue("@ParCuentaDesde", Desde_Cuenta)
                        cmd2.Parameters.AddWithValue("@ParCuentaHasta", Hasta_Cuenta)
                        ' @ParCuenta is the raw NumPlanCuenta, not the padded code, so the LIKE is
                        ' a prefix match. For example, account "101" also takes in "10101" and
                        ' "1010101".
                        cmd2.Parameters.AddWithValue("@ParCuenta", dar.Item("NumPlanCuenta").ToString())
                        dar2 = cmd2.ExecuteReader
                        Try
                            ' The two balances are reset per account. Each currency row then
                            ' overwrites them, so nothing carries over between currency groups.
                            SaldoDebe = 0 : SaldoHaber = 0
                            While dar2.Read
                                ' A new row is prepared for each currency group. It is added to
                                ' Detalle only when it passes the level and nonzero checks below.
                                Objetivo = ds.Tables("Detalle").NewRow
                                ' Reset for each currency row. A row whose class check fails, or
                                ' throws, keeps 0 and is not written.
                                VariacionPatrimonialNegativa = 0
                                TODASDesc = dar.Item("DesPlanCuenta")
                                NuevaDescripcion = dar.Item("subcuenta")
                                DesSubCuenta = dar.Item("desSubcuenta")
                                Nivel = dar.Item("Nivel")
                                ' The currency and both rates come from the group, so each row of
                                ' dar2 has a single currency and rate pair.
                                Codigomoneda = dar2.Item("CodMoneda")
                                Cotizacion1 = dar2.Item("Cotizacion1")
                                Cotizacion2 = dar2.Item("Cotizacion2")
                                ''' Calculo de las Monedas
                                ' Codigo de la moneda de la cuenta en el asiento          1
                                ' Moneda en disco                                         1
                                ' millon 1 o miles                                        1,000
                                ' redondeo                                                2
                                Dim SumaDebe As Decimal = 0
                                Dim SumaHaber As Decimal = 0
                                SumaDebe = dar2.Item("SumasDebe")
                                ' Debits and credits are converted separately, each with the
                                ' group's currency and rates and the caller's currency and
                                ' rounding choices.
                                SaldoDebe = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, SumaDebe, Codigomoneda, Redondear, Moneda_Principal, Moneda_Secundaria)

                                SumaHaber = 0
                                SumaHaber = dar2.Item("SumasHaber")
                                SaldoHaber = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, SumaHaber, Codigomoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                Try

                                    NumCta = dar.Item("NUMPLANCUENTA")
                                    ' Orden takes as many leading digits of the account number as
                                    ' the Ingresos code has, and compares them numerically. With
                                    ' Ingresos "4", account "40102" gives 4 and is treated as
                                    ' income before any pass-specific check. An account number
                                    ' shorter than the prefix makes Substring throw, and the empty
                                    ' Catch then leaves the balance at 0, so the row is skipped.
                                    Orden = CLng(Val(NumCta.Substring(0, Len(Ingresos))))
                                    ' Income is credits minus debits: credits of 900 and debits of
                                    ' 100 give 800.
                                    If Orden = Val(Ingresos) Then
                                        'Caso de los Ingresos
                                        VariacionPatrimonialNegativa = SaldoHaber - SaldoDebe
                                        GoTo A
                                    End If
                                    NumCta = dar.Item("NUMPLANCUENTA")
                                    ' In the asset pass the balance is debits minus credits.
                                    ' Debits of 1500 and credits of 400 give 1100, and an asset
                                    ' account with more credits than debits shows as negative.
                                    If I = 0 Then
                                        'es con el Activo
                                        Orden = CLng(Val(NumCta.Substring(0, Len(Activo))))
                                        If Orden = Val(Activo) Then
                                            VariacionPatrimonialNegativa = SaldoDebe - SaldoHaber
                                            GoTo A
                                        End If
                                    End If
                                    ' Equity accounts use credits minus debits, and they are
                                    ' matched only in the third pass.
                                    If I = 2 Then
                                        'es con cuatro
                                        Orden = CLng(Val(NumCta.Substring(0, Len(Patrimonio))))
                                        If Orden = Val(Patrimonio) Then
                                            VariacionPatrimonialNegativa = SaldoHaber - SaldoDebe
                                            GoTo A
                                        End If
                                    End If
                                    ' In the liability pass, accounts whose leading digits equal
                                    ' Patrimonio are not treated as liabilities, even when they
                                    ' fall inside this pass's range. The remaining liability
                                    ' accounts use credits minus debits, and an account matching
                                    ' none of the classes keeps 0 and is dropped.
                                    If I = 1 And Val(NumCta.Substring(0, Len(Patrimonio))) <> Val(Patrimonio) Then
                                        'es con el dos
                                        Orden = CLng(Val(NumCta.Substring(0, Len(Pasivo))))
                                        If Orden = Val(Pasivo) Then
                                            VariacionPatrimonialNegativa = SaldoHaber - SaldoDebe
                                            GoTo A
                                        End If
                                    End If

                                Catch
                                Finally
                                End Try
' HastaNivel is compared as a number with the account's level, so a HastaNivel of "3" leaves out
' levels 4 and 5. Accounts with a zero net balance are dropped as well.
A:                              If Nivel <= HastaNivel Then
                                    If VariacionPatrimonialNegativa <> 0 Then
                                        SaldoDebe = 0
                                        SaldoHaber = 0
                                        ' Espacios is a long run of spaces. Insert places the
                                        ' description at an offset that grows by four per level
                                        ' (0, 4, 8, 12, 16), producing the indented label in
                                        ' Campo3. Insert shifts the spaces rather than overwriting
                                        ' them.
                                        Dim Espacios As String = "                                                                                                                                                                                                                                                               "
                                        Dim LongitudNumero As Long = Len(Str(VariacionPatrimonialNegativa))
                                        ' Each level writes its balance to its own column, Numero2
                                        ' to Numero5. Level-1 rows carry only a label and no
                                        ' amount.
                                        Select Case Nivel
                                            Case 1

                                                ' With the "BID" plan the row shows the account
                                                ' number and description. With any other plan,
                                                ' subcuenta and dessubcuenta take their place; the
                                                ' query turns missing values into 0 and an empty
                                                ' string.
                                                If TipoDePlan = "BID" Then
                                                    Objetivo.Item("Campo1") = TODASDesc
                                                    Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")

                                                Else
                                                    ' TODASDesc is replaced by the subaccount
                                                    ' description, so the indented label and the carried
                                                    ' level-1 heading use it too.
                                                    TODASDesc = DesSubCuenta
                                                    Objetivo.Item("Campo1") = TODASDesc
                                                    Objetivo.Item("Campo2") = NuevaDescripcion

                                                End If

                                                ' The level-1 description is kept in
                                                ' DescCuentasCalculo and written to Campo1 of this
                                                ' row and of every later row, until the next level-1
                                                ' account appears. It is not reset between passes.
                                                DescCuentasCalculo = TODASDesc
                                                Espacios = "                                                                                                                                                                                                                                                               "
                                                Espacios = Espacios.Insert(0, TODASDesc)
                                                Objetivo.Item("Campo3") = Espacios
                                            Case 2

                                                If TipoDePlan = "BID" Then
                                                    Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")

                                                Else
                                                    TODASDesc = DesSubCuenta
                                                    Objetivo.Item("Campo2") = NuevaDescripcion

                                                End If
                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(4, TODASDesc)
                                                Objetivo.Item("Campo3") = Espacios
                                                ' Level-2 rows put their balance in both Numero1 and
                                                ' Numero2. The first level-2 balance of a pass is
                                                ' kept in NegativosAcumulados2, and later level-2
                                                ' rows do not change it.
                                                Objetivo.Item("Numero2") = VariacionPatrimonialNegativa
                                                Objetivo.Item("Numero1") = VariacionPatrimonialNegativa
                                                If NegativosAcumulados2 = 0 Then
                                                    NegativosAcumulados2 = VariacionPatrimonialNegativa
                                                End If
                                            Case 3

                                                If TipoDePlan = "BID" Then
                                                    Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")

                                                Else
                                                    TODASDesc = DesSubCuenta
                                                    Objetivo.Item("Campo2") = NuevaDescripcion

                                                End If
                                                Espacios = "                                                                                                                                                                                                                                                               "
                                                Espacios = Espacios.Insert(8, TODASDesc)
                                                Objetivo.Item("Numero3") = VariacionPatrimonialNegativa
                                                Objetivo.Item("Campo3") = Espacios
                                            Case 4

                                                If TipoDePlan = "BID" Then
                                                    Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")

                                                Else
                                                    TODASDesc = DesSubCuenta
                                                    Objetivo.Item("Campo2") = NuevaDescripcion

                                                End If
                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(12, TODASDesc)
                                                Objetivo.Item("Numero4") = VariacionPatrimonialNegativa
                                                Objetivo.Item("Campo3") = Espacios

                                            Case 5

                                                If TipoDePlan = "BID" Then
                                                    Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")

                                                Else
                                                    TODASDesc = DesSubCuenta
                                                    Objetivo.Item("Campo2") = NuevaDescripcion

                                                End If
                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(16, TODASDesc)
                                                Objetivo.Item("Campo3") = Espacios
                                                Objetivo.Item("Numero5") = VariacionPatrimonialNegativa
                                                ' Level-5 rows copy that first level-2 balance of
                                                ' the pass into Numero1, or 0 if the pass has had no
                                                ' level-2 row yet.
                                                Objetivo.Item("Numero1") = NegativosAcumulados2

                                        End Select
                                        'ASIGNACION DE LA DESCRIPCION DEL NIVEL EN EL IMPRESO
                                        Objetivo.Item("Campo1") = DescCuentasCalculo

                                        'Grabar en la Tabla que corresponda AQUI
                                        ds.Tables("Detalle").Rows.Add(Objetivo)

                                        ' These assignments come after Rows.Add but still reach
                                        ' the table, because Objetivo is the added row itself.
                                        ' Every detail row therefore repeats the company, the
                                        ' period, the level bounds and the title size.
                                        Objetivo.Item("Campo10") = EmpDescripcion
                                        If Val(Tamano_Titulo) = 0 Then
                                            Tamano_Titulo = 14
                                        End If
                                        Objetivo.Item("Numero15") = Val(Tamano_Titulo)

                                        Objetivo.Item("Campo11") = Desde
                                        Objetivo.Item("Campo12") = Hasta
                                        Objetivo.Item("Campo13") = DesdeNivel
                                        Objetivo.Item("Campo14") = HastaNivel

                                        VariacionPatrimonialNegativa = 0
                                    End If
                                End If

                            End While

                        Catch
                            ' Errors are rethrown unchanged. The Finally closes dar2 either way,
                            ' which frees Cnn2 for the next account's ExecuteReader.
                            Throw
                        Finally
                            dar2.Close()
                        End Try

                    End While
                Finally
                    ' Closing dar frees Cnn before the next pass opens a new reader on it.
                    dar.Close()
                End Try
            Finally
            End Try
            ' Forgetting the kept level-2 balance here stops a later pass from reusing an earlier
            ' pass's figure in its level-5 rows.
            NegativosAcumulados2 = 0
        Next I

        Finally
        ' Both connections are closed here, also when an exception escapes the loop.
        cnn.Close()
        _abd.Cerrar(cnn)
        cnn2.Close()
        _abd.Cerrar(cnn2)
        End Try

        ' Returns the ds instance held outside the method. A later call to either report method
        ' calls Dispose on it and replaces it.
        Return ds
    End Function

    ''' <summary>
    ''' Returns an income statement in ds, built in two passes: income, then expenses. Unlike the
    ''' balance sheet, amounts are not converted between currencies, no Cabecera row is added, and
    ''' labels do not depend on a plan type. SucCodigo, SucDescripcion, Activo, Pasivo, Resultados,
    ''' Patrimonio, Futuro1, Futuro2, Inicio and Fin are not read.
    ''' </summary>
    Public Function InfEstadoDeResultados(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal Inicio As String, ByVal Fin As String, ByVal DesdeNivel As String, ByVal HastaNivel As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String) As DataSet
        Dim Objetivo As DataRow
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim I As Long
        Dim Comando As String
        Dim SqlTodas As String  'todas las cuentas
        Dim SaldoDebe As Decimal
        Dim SaldoHaber As Decimal
        Dim sdebe As Decimal
        Dim shaber As Decimal
        Dim TODASDesc As String
        Dim Nivel As Integer
        Dim Desde_Cuenta As String
        Dim Hasta_Cuenta As String

        Dim Cuenta As String
        Dim NumCta As String

        Dim _RECIBE_INGRESOS_QUE_SON_NEGATIVOS As String

        Dim _abd As New ABD
        Cnn = _abd.Abrir
        _abd = New ABD
        Cnn2 = _abd.Abrir

        Dim _Anterior As String

        Dim VariacionPatrimonialNegativa As Decimal
        Dim NegativosAcumulados2 As Decimal
        Dim HAC As Decimal
        Dim Iddetallelibrocontable As Long
        Dim NivelActual As Integer
        Dim _OrdenAgrupado As Long

        Dim Entro As Integer

        Dim NuevaDescripcion As String

        Dim _INGRESO_EGRESO As String

        Dim Codigomoneda As Integer
        Dim Cotizacion1 As Decimal
        Dim Cotizacion2 As Decimal
        Dim Importetransportado As Decimal
        Dim SaldoTotalDelHoAc As Decimal
        Dim SumaDebe As Decimal
        'Descripcion de las cuentas y niveles

        Dim Cod1 As String
        Dim Cod2 As String
        Dim Cod3 As String
        Dim Cod4 As String
        Dim Cod5 As String

        Dim DesNivelUno As String
        Dim DesNivelDos As String
        Dim DesNivelTres As String
        Dim DesNivelCuatro As String
        Dim DesNivelCinco As String
        Dim DescCuentasCalculo As String

        Dim Aenviar1 As Decimal
        Dim Aenviar2 As Decimal
        Dim Aenviar3 As Decimal
        Dim Aenviar4 As Decimal
        Dim Aenviar5 As Decimal
        Dim CodPlanCuenta As Long  'Para guardar el numero de la cuenta y usarla para filtrar los ingresos egresos
        Dim NumPlanaux As String       'para Extraer el numero de la cuenta y filtrar los Ingresos. egresos

        Dim SumaHaber As Decimal
        Dim MonedaPrincipal As Long
        Dim Cotizacion1Principal As Decimal
        Dim Cotizacion2Principal As Decimal
        Dim Cotizacion As Decimal
        Dim _Asientos1 As DataTable

        Dim M As Integer
        Dim FuePrimero As Integer

        Dim Cursor2 As String

        Dim b As Integer
        Dim K As Integer

        ' Cabecera is cleared but never filled here, so callers receive the header data only
        ' through Campo10 to Campo14 and Numero15 of each detail row.
        ds.Tables("Detalle").Clear()
        ds.Tables("Cabecera").Clear()

        Try
        M = 0
        ' M selects the pass: 0 for income, 1 for expenses. K is reset at the start of each pass,
        ' so the first totals row of each pass becomes a level-1 heading.
        Do While M <= 1

            K = 0
            Try
                Select Case M
                    Case 0
                        'es con el INGRESO
                        Desde_Cuenta = Ingresos
                        Hasta_Cuenta = Ingresos
                    Case 1
                        'es con egreso
                        Desde_Cuenta = Egresos
                        Hasta_Cuenta = Egresos
                End Select

                ' Uses the same padding as the balance sheet: an Ingresos of "4" gives the range
                ' "4000000000000" to "4999999999999".
                If Len(Desde_Cuenta) < 14 Then
                    For iq = Len(Desde_Cuenta) To 12
                        Desde_Cuenta = Desde_Cuenta & "0"
                    Next iq
                End If
                If Len(Hasta_Cuenta) < 14 Then
                    For iq = Len(Hasta_Cuenta) To 12
                        Hasta_Cuenta = Hasta_Cuenta & "9"
                    Next iq
                End If
                'Consulta para rellenar el detalle
                SqlTodas = " DECLARE @TransporteDebe decimal(13,5), " & _
                                       "@TransporteHaber decimal(13,5),  " & _
                                       " @TransporteSaldoDebe decimal(13,5), " & _
                                        "@Desde datetime, " & _
                                       "@Hasta datetime, " & _
                                       "@TransporteSaldoHaber decimal(13,5),  " & _
                                       "@CuentaDesde varchar(25), " & _
                                       "@CuentaHasta varchar(25), " & _
                                       "@Empre  numeric(9) " & _
                                       " set @Empre 		= " & EmpCodigo & _
                                       "		 set @Desde		= @ParDesde " & _
                                       "		 set @Hasta		= @ParHasta" & _
                                       "		 set @CuentaDesde	= @ParCuentaDesde " & _
                                       "	     set @CuentaHasta	= @ParCuentaHasta        "


                ' Runs the same account listing as the balance sheet, without the subaccount
                ' columns.
                sql = SqlTodas & " " & _
                      "/*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                      " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, c.NIVELCUENTA as Nivel, " & _
                      " (select case len(ppp.numplancuenta)" & _
                      " when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" & _
                      " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000'" & _
                      " end as Cuenta" & _
                      " from plancuentas ppp" & _
                      " where ppp.codempresa = @Empre" & _
                      " and ppp.codplancuenta = c.codplancuenta) as " & _
                      " Cuenta " & _
                      " from plancuentas c" & _
                      " where c.codempresa = @Empre  " & _
                      " and (select case len(p.numplancuenta)" & _
                      " when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                      " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(p.numplancuenta as varchar(18)) + '000'" & _
                      " end as Cuenta" & _
                      " from plancuentas p" & _
                      " where p.codempresa = @Empre" & _
                      " and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " & _
                      " and (select case len(p.numplancuenta)" & _
                      " when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                      " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(p.numplancuenta as varchar(18)) + '000'" & _
                      " end as Cuenta" & _
                      " from plancuentas p" & _
                      " where p.codempresa = @Empre" & _
                      " and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & _
                      " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA " & _
                      " Order by Cuenta 	"


                cmd = New SqlCommand(sql, Cnn)
                cmd.Parameters.AddWithValue("@ParDesde", If(Desde, ""))
                cmd.Parameters.AddWithValue("@ParHasta", If(Hasta, ""))
                cmd.Parameters.AddWithValue("@ParCuentaDesde", Desde_Cuenta)
                cmd.Parameters.AddWithValue("@ParCuentaHasta", Hasta_Cuenta)
                dar = cmd.ExecuteReader
                Try
                    While dar.Read
                        ' Grouped by company only, so each account yields at most one row of
                        ' totals, in the amounts as recorded and whatever the entry currency. An
                        ' account with no journal lines in range yields no row and prints nothing.
                        Comando = SqlTodas & "  " & _
                                  "select sum(d.ImporteD) as SumasDebe, Sum(ImporteH) as SumasHaber  " & _
                                  " from detasiento d, asientos a" & _
                                  " where a.codempresa = @empre and a.codasiento = d.codasiento" & _
                                  " AND  " & _
                                  " (select case len(ppp.numplancuenta)" & _
                                  " when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" & _
                                  " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                                  " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" & _
                                  " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" & _
                                  " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000'" & _
                                  " end as Cuenta" & _
                                  " from plancuentas ppp" & _
                                  " where ppp.codempresa = @Empre" & _
                                  " and ppp.codplancuenta = d.codplancuenta) " & _
                                  " LIKE @ParCuenta  + '%' AND (a.fechaasiento between @Desde and @hasta) "
                        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                            Comando = Comando & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                        End If
                        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                            Comando = Comando & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                        End If
                        Comando = Comando & " GROUP BY a.codempresa "
                        cmd2 = New SqlCommand(Comando, Cnn2)
                        cmd2.Parameters.AddWithValue("@ParDesde", If(Desde, ""))
                        cmd2.Parameters.AddWithValue("@ParHasta", If(Hasta, ""))
                        cmd2.Parameters.AddWithValue("@ParCuentaDesde", Desde_Cuenta)
                        cmd2.Parameters.AddWithValue("@ParCuentaHasta", Hasta_Cuenta)
                        cmd2.Parameters.AddWithValue("@ParCuenta", dar.Item("NumPlanCuenta").ToString())
                        dar2 = cmd2.ExecuteReader

                        Try
                            ' SaldoDebe and SaldoHaber are taken straight from the sums, with no
                            ' call to CalculoMoneda.
                            SaldoDebe = 0 : SaldoHaber = 0
                            While dar2.Read
                                Objetivo = ds.Tables("Detalle").NewRow
                                TODASDesc = dar.Item("DesPlanCuenta")
                                Nivel = dar.Item("Nivel")
                                SaldoDebe = dar2.Item("SumasDebe")
                                SaldoHaber = dar2.Item("SumasHaber")
                                Try

                                    NumCta = dar.Item("NUMPLANCUENTA")
                                    ' Income is detected first by its leading digits, using
                                    ' credits minus debits: with Ingresos "4", account "40101"
                                    ' gives 4. Accounts whose leading digits match Egresos are
                                    ' then treated as expenses, using debits minus credits. A
                                    ' Substring failure on a short account number is swallowed by
                                    ' the empty Catch.
                                    Orden = CLng(Val(NumCta.Substring(0, Len(Ingresos))))
                                    If Orden = Val(Ingresos) Then
                                        'Caso de los Ingresos
                                        VariacionPatrimonialNegativa = Convert.ToDecimal(SaldoHaber) - Convert.ToDecimal(SaldoDebe)
                                        GoTo A
                                    End If
                                    'EGRESOS
                                    Orden = CLng(Val(NumCta.Substring(0, Len(Egresos))))
                                    If Orden = Val(Egresos) Then
                                        'Caso de los Egresos
                                        VariacionPatrimonialNegativa = Convert.ToDecimal(SaldoDebe) - Convert.ToDecimal(SaldoHaber)
                                        GoTo A
                                    End If

                                Catch
                                Finally
                                End Try
' The net only decides whether the account appears; the amount shown is the gross side for the
' pass, meaning total credits for income and total debits for expenses. An income account with
' credits of 900 and debits of 100 nets 800, so it is listed, with 900. An account whose debits
' and credits are equal is hidden even when both are large.
A:                              If VariacionPatrimonialNegativa <> 0 Then
                                    If M = 0 Then
                                        VariacionPatrimonialNegativa = SaldoHaber
                                    Else
                                        VariacionPatrimonialNegativa = SaldoDebe
                                    End If

                                End If
                                ' The first totals row read in each pass is forced to level 1,
                                ' whatever its level in the chart. This lets each pass open with
                                ' the heading row that sets the INGRESOS or EGRESOS label, and K
                                ' then stays 1 until the next pass.
                                If K = 0 Then
                                    Nivel = 1
                                    K = 1 ' Para que no vuelva a entrar
                                End If
                                ' HastaNivel is compared numerically with the level, while
                                ' DesdeNivel is only copied into the rows.
                                If Nivel <= HastaNivel Then
                                    If VariacionPatrimonialNegativa <> 0 Then
                                        SaldoDebe = 0
                                        SaldoHaber = 0
                                        ' Aqui se formatea el detalle
                                        Dim Espacios As String = "                                                                                                                                                                                                                                                               "
                                        Dim LongitudNumero As Long = Len(Str(VariacionPatrimonialNegativa))
                                        Select Case Nivel

                                            Case 1
                                                ' Only level-1 rows set NuevaDescripcion. Because it
                                                ' is written to Campo1 of every row, all rows after
                                                ' a level-1 row carry "INGRESOS" or "EGRESOS" until
                                                ' the next level-1 row.
                                                If M = 0 Then
                                                    NuevaDescripcion = "INGRESOS"
                                                Else
                                                    NuevaDescripcion = "EGRESOS"
                                                End If


                                                ' Campo1 is overwritten below with NuevaDescripcion,
                                                ' so the account's description survives only in the
                                                ' indented Campo3.
                                                Objetivo.Item("Campo1") = TODASDesc

                                                Espacios = "                                                                                                                                                                                                                                                               "
                                                Espacios = Espacios.Insert(0, TODASDesc)
                                                Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")

                                                Objetivo.Item("Campo3") = Espacios
                                            Case 2

                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(4, TODASDesc)
                                                Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                Objetivo.Item("Campo3") = Espacios
                                                ' As in the balance sheet, level-2 rows fill Numero1
                                                ' and Numero2, and the first level-2 amount of a
                                                ' pass is kept for the Numero1 column of level-5
                                                ' rows.
                                                Objetivo.Item("Numero2") = VariacionPatrimonialNegativa
                                                Objetivo.Item("Numero1") = VariacionPatrimonialNegativa


                                                If NegativosAcumulados2 = 0 Then
                                                    NegativosAcumulados2 = VariacionPatrimonialNegativa
                                                End If

                                            Case 3

                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(8, TODASDesc)
                                                Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                Objetivo.Item("Numero3") = VariacionPatrimonialNegativa

                                                Objetivo.Item("Campo3") = Espacios

                                            Case 4

                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(12, TODASDesc)
                                                Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                Objetivo.Item("Numero4") = VariacionPatrimonialNegativa
                                                Objetivo.Item("Campo3") = Espacios

                                            Case 5

                                                Espacios = "                                                                                                                                                                                                                                                               "

                                                Espacios = Espacios.Insert(16, TODASDesc)
                                                Objetivo.Item("Campo2") = dar.Item("NUMPLANCUENTA")
                                                Objetivo.Item("Campo3") = Espacios
                                                Objetivo.Item("Numero5") = VariacionPatrimonialNegativa
                                                Objetivo.Item("Numero1") = NegativosAcumulados2


                                        End Select

                                        Objetivo.Item("Campo1") = NuevaDescripcion

                                        'Grabar en la Tabla que corresponda AQUI
                                        ds.Tables("Detalle").Rows.Add(Objetivo)

                                        ' These are set after Rows.Add but still land on the added
                                        ' row. They repeat the company, the period, the level
                                        ' bounds and the title size (blank or non-numeric becomes
                                        ' 14) on every row.
                                        Objetivo.Item("Campo10") = EmpDescripcion
                                        If Val(Tamano_Titulo) = 0 Then
                                            Tamano_Titulo = 14
                                        End If
                                        Objetivo.Item("Numero15") = Val(Tamano_Titulo)
                                        Objetivo.Item("Campo11") = Desde
                                        Objetivo.Item("Campo12") = Hasta
                                        Objetivo.Item("Campo13") = DesdeNivel
                                        Objetivo.Item("Campo14") = HastaNivel
                                        VariacionPatrimonialNegativa = 0

                                    End If
                                End If
                            End While

                        Catch
                            ' Errors are rethrown unchanged. The Finally closes dar2, so Cnn2 can
                            ' run the next account's query.
                            Throw
                        Finally
                            dar2.Close()
                        End Try

                    End While
                Finally
                    dar.Close()
                End Try
            Finally
            End Try
            ' Resets the kept level-2 amount, so the expense pass does not reuse the income
            ' figure.
            NegativosAcumulados2 = 0

            M = M + 1
        Loop

        Finally
        cnn.Close()
        _abd.Cerrar(cnn)
        cnn2.Close()
        _abd.Cerrar(cnn2)
        End Try

        ' Returns the same ds held outside the method, which the next call to either report method
        ' disposes and replaces.
        Return ds
    End Function
    ''' <summary>
    ''' Keeps, in order, each character of text that occurs anywhere in ValidChars: "A-1,2.5" with
    ''' "0123456789" gives "125". Mid is 1-based, hence the loop from 1 to Len. If no character is
    ''' kept, the result is Nothing rather than an empty string, since newtext is never assigned.
    ''' The ByRef arguments are read but not changed.
    ''' </summary>
    Public Shared Function FilterString(ByRef text As String, ByRef ValidChars As String) As String
        Dim newtext As String
        Dim i As Integer
        For i = 1 To Len(text)
            ' InStr returns the 1-based position or 0, and any nonzero position counts as True, so
            ' the character is appended.
            If InStr(ValidChars, Mid(text, i, 1)) Then newtext = newtext & Mid(text, i, 1)
        Next
        FilterString = newtext
    End Function
    ''' <summary>
    ''' Keeps digits only: "-1.234,56" becomes "123456".
    ''' </summary>
    Public Shared Function SoloNumeros(ByVal Micadena As String) As String
        Dim validchars As String
        validchars = "0123456789"
        SoloNumeros = FilterString(Micadena, validchars)
    End Function

    ''' <summary>
    ''' Keeps digits, the minus sign and the comma, so "-1.234,56" becomes "-1234,56". This drops a
    ''' period used as a thousands separator when the comma is the decimal mark.
    ''' </summary>
    Public Shared Function Numeros(ByVal Micadena As String) As String
        Dim validchars As String
        validchars = "-,0123456789"
        Numeros = FilterString(Micadena, validchars)
    End Function
    ''' <summary>
    ''' Also keeps the period, so "-1.234,56" is unchanged and "USD 12.5" becomes "12.5".
    ''' </summary>
    Public Shared Function NumerosCompletos(ByVal Micadena As String) As String
        Dim validchars As String
        validchars = "-,.0123456789"
        NumerosCompletos = FilterString(Micadena, validchars)
    End Function

    ''' <summary>
    ''' Returns micadena with every occurrence of cadena replaced by Nuevo. In Visual Basic a
    ''' Nothing string equals "", so a Nothing micadena also returns "" instead of reaching Replace.
    ''' String.Replace throws when cadena is empty.
    ''' </summary>
    Public Shared Function Reemplazar(ByVal micadena As String, ByVal cadena As String, ByVal Nuevo As String) As String
        'la idea era reemplazar el punto por coma para ver si 
        'se puede utilizar la funcion numeros para eliminar la coma y el punto
        'y dejarme solo con los numeros, pueda convertir el numero reemplazando
        If micadena = "" Then
            Reemplazar = ""


        Else
            Reemplazar = micadena.Replace(cadena, Nuevo)
        End If

    End Function
    ''' <summary>
    ''' Returns the characters after the first period: "12.345" gives "345" and "1.2.3" gives "2.3".
    ''' With no period, or with a period as the last character, the function returns Nothing.
    ''' </summary>
    Public Function Decimales(ByVal letter As String) As String
        Dim letra As String
        Dim contar As Integer
        Dim contar2 As Integer
        Dim str1 As String

        For contar = 0 To Len(letter) - 1 ' recorre el string de caracter en caracter
            ' Substring reads one character at a 0-based index, unlike Mid in FilterString.
            If letter.Substring(contar, 1) = "." Then 'obtiene la letra x posicion
                'captura lo que hay despues de un punto
                contar = contar + 1

                ' contar has already been moved past the period, so copying starts at the first
                ' character after it. Exit For then ends the scan, so any later periods are copied
                ' as plain characters.
                For contar2 = contar To Len(letter) - 1
                    str1 = str1 & letter.Substring(contar2, 1)
                Next contar2
                Decimales = str1

                Exit For
            End If

        Next contar
    End Function

End Class
