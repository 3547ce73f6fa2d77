' Builds an income and expense report as a DataSet: it loads a DataSet from an XML file, writes
' one header row to Cabecera, and fills Detalle with one indented row per chart-of-accounts entry.
' Each pass of the main loop takes one account prefix, first Ingresos and then Egresos, widens it
' into a 13-character range, and runs a query on one connection that lists the accounts in that
' range along with period balances for account groups 1 to 4. For each listed account, a second
' query on a separate connection sums the debits and credits of the account and all its
' sub-accounts. Those sums become a signed amount, placed in the Numero column that matches the
' account's level. A few fixed account numbers get extra adjustment rows built from the
' differences between the group balances, and both connections are closed in the outer Finally.
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class Informes


    ''' <summary>
    ''' Direccion is the XML file path; Ingresos, Egresos and Patrimonio are account-number
    ''' prefixes; Desde and Hasta bound the entry dates; HastaNivel caps the account level that gets
    ''' a row; nonzero cost-center and branch bound pairs narrow the per-account sums; FactorCambio
    ''' divides and Redondeo rounds those sums. The result is the _dataSet field itself, which the
    ''' next call disposes and replaces.
    ''' </summary>
    Public Function InfCuandroResultadoCOPIA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                            ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, _
                                            ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, _
                                            ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, _
                                            ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal DesdeNivel As String, _
                                            ByVal HastaNivel As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, _
                                            ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, _
                                            Optional ByVal FactorCambio As Integer = Nothing, Optional ByVal MonInforme As Integer = 1, _
                                            Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, _
                                            Optional ByVal Redondeo As Integer = Nothing) As DataSet

        ' The previous result is disposed before a fresh DataSet is built, so a caller must not
        ' keep using a DataSet returned by an earlier call.
        _dataSet.Dispose()
        _dataSet = New DataSet

        ' The XML file must define tables named Detalle and Cabecera, because both are looked up
        ' by name below and a missing table would fail on first use.
        _dataSet.ReadXml(Direccion)
        Dim Cuenta As String
        Dim SumaDebe, SumaHaber As Decimal
        Dim Nivel As Integer

        ' Two connections are opened because _reader stays open on _connection while each detail
        ' query runs; a SqlConnection without multiple active result sets allows only one open
        ' reader at a time.
        Dim abd As New BD.ABD
        _connection = abd.Abrir
        abd = New BD.ABD
        _detailConnection = abd.Abrir

        Dim i As Integer = Nothing
        ' Any rows loaded from the XML file are dropped, so only the table structure remains and
        ' both tables are filled solely by this method.
        _dataSet.Tables("Detalle").Clear()
        _dataSet.Tables("Cabecera").Clear()

        ' The single Cabecera row carries report header values: company, date range and level
        ' range.
        Dim drCabecera As DataRow = _dataSet.Tables("Cabecera").NewRow()
        drCabecera("Campo1") = EmpDescripcion
        drCabecera("Campo2") = Desde
        drCabecera("Campo3") = Hasta
        drCabecera("Campo4") = DesdeNivel
        drCabecera("Campo5") = HastaNivel

        ' Val returns 0 for empty or non-numeric text, so the title size falls back to 14, and the
        ' String parameter then holds "14".
        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
        drCabecera("Numero15") = Val(Tamano_Titulo)

        _dataSet.Tables("Cabecera").Rows.Add(drCabecera)
        ' i selects the pass: 0 for the Ingresos prefix, 1 for Egresos.
        i = 0
        Dim Inicio, Fin As String

        Dim declaraciones, c As String

        Dim MONTO As Decimal
        Dim MontoActivo, MontoPasivo, MontoIngresos, MontoEgresos, RESULTADO As Decimal
        Dim Descripcion As String

        ' OrdenInforme is the group label written to Campo1 of each Detalle row; it starts as the
        ' pass name and is replaced by the description of each level-1 account met, so child rows
        ' take the label of the level-1 account above them.
        Dim OrdenInforme As String

        Try
        ' Loop Until i > 1 stops after the passes with i = 0 and i = 1.
        Do
            Try
                ' Inicio and Fin start equal to the chosen prefix and are widened into a range
                ' just below.
                Select Case i
                    Case 0
                        Inicio = Ingresos
                        Fin = Ingresos
                        OrdenInforme = "Ingresos"
                    Case 1
                        Inicio = Egresos
                        Fin = Egresos
                        OrdenInforme = "Egresos"
                    Case 2
                        Inicio = Patrimonio
                        Fin = Patrimonio
                End Select
                ' Pads the low end with zeros to 13 characters, the width of the normalized
                ' account codes in the query; for example Ingresos "3" loops from 1 to 12 and
                ' becomes "3000000000000". A prefix already 13 characters long gets no padding
                ' because the loop runs from 13 to 12.
                If Len(Inicio) < 14 Then
                    Dim con As Integer
                    For con = Len(Inicio) To 12
                        Inicio = Inicio & "0"
                    Next
                End If
                ' Pads the high end with nines to the same width, so "3" becomes "3999999999999"
                ' and every normalized code starting with 3 falls between the two bounds.
                If Len(Fin) < 14 Then
                    Dim con As Integer
                    For con = Len(Fin) To 12
                        Fin = Fin & "9"
                    Next
                End If
                ' declaraciones is a T-SQL prefix shared by both queries. EmpCodigo is inlined as
                ' a number into @Empre, and the dates and account bounds come from parameters, so
                ' every command built on this prefix must supply all four @Param values.
                declaraciones = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & vbCrLf & _
                      " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, @TransporteSaldoHaber decimal(13,5), " & vbCrLf & _
                      " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & vbCrLf & _
                      " set @Empre " & vbTab & vbTab & "= " & EmpCodigo & vbTab & vbTab & vbCrLf & _
                      " set @Desde" & vbTab & vbTab & "= @ParamDesde " & vbTab & vbTab & vbCrLf & _
                      " set @Hasta" & vbTab & vbTab & "= @ParamHasta" & vbTab & vbTab & vbCrLf & _
                      " set @CuentaDesde" & vbTab & "= @ParamCuentaDesde " & vbTab & "    " & vbCrLf & _
                      " set @CuentaHasta" & vbTab & "= @ParamCuentaHasta       " & vbCrLf & _
                      " " & vbCrLf

                ' Lists each account of the company whose normalized code lies between
                ' @CuentaDesde and @CuentaHasta. Normalization appends zeros by the length of
                ' NUMPLANCUENTA (1, 3, 5, 7 or 10 characters) to reach 13; for any other length
                ' the CASE gives NULL, the range comparison is not true, and the account is left
                ' out. The INGRESOS, EGRESOS, ACTIVO and PASIVO columns are not tied to the listed
                ' account: each is a company-wide period total for accounts starting with 3, 4, 1
                ' or 2, valued with COTIZACION1, so every row carries the same four numbers.
                ' Ordering by the normalized code puts each parent account before its children,
                ' which the level-based indentation relies on.
                sql = declaraciones & " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " & vbCrLf & _
                      " select c.codplancuenta, c.numplancuenta," & _
                      " rtrim(c.desplancuenta) as Desplancuenta, c.NIVELCUENTA as Nivel, " & vbCrLf & _
                      " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre" & _
                      " and ppp.codplancuenta = c.codplancuenta) as  Cuenta " & vbCrLf & _
                      ", (select  " & _
                      "/*SUM(D.IMPORTED * A.COTIZACION1),SUM(D.importeh * A.COTIZACION1), */" & _
                      "ISNULL(SUM(D.importeh * A.COTIZACION1) - SUM(D.IMPORTED * A.COTIZACION1), 0) from asientos  a " & vbCrLf & _
                      " inner join DETASIENTO d on a.CODASIENTO = d.CODASIENTO " & vbCrLf & _
                      " inner join PLANCUENTAS p on d.CODPLANCUENTA = p.CODPLANCUENTA " & vbCrLf & _
                      " where FECHAASIENTO between @Desde and @hasta " & vbCrLf & _
                      " and substring(rtrim(ltrim(p.NUMPLANCUENTA)),1,1) = '3' and a.codempresa = @Empre)  AS INGRESOS  " & vbCrLf & _
                      " " & vbCrLf & _
                      ", (select " & _
                      "/* SUM(IMPORTED * A.COTIZACION1),SUM(importeh * A.COTIZACION1), */ " & _
                      "ISNULL(SUM(IMPORTED * A.COTIZACION1) - SUM(importeh * A.COTIZACION1), 0) from asientos  a " & vbCrLf & _
                      " inner join DETASIENTO d on a.CODASIENTO = d.CODASIENTO " & vbCrLf & _
                      " inner join PLANCUENTAS p on d.CODPLANCUENTA = p.CODPLANCUENTA " & vbCrLf & _
                      " where FECHAASIENTO between @Desde and @hasta  " & vbCrLf & _
                      " and substring(rtrim(ltrim(p.NUMPLANCUENTA)),1,1) = '4' and a.codempresa = @Empre)  AS EGRESOS " & vbCrLf & _
                      " " & vbCrLf & _
                      ", (select " & _
                      "/* SUM(IMPORTED * A.COTIZACION1),SUM(D.IMPORTEH * A.COTIZACION1),*/ " & _
                      "ISNULL((SUM(D.IMPORTED * A.COTIZACION1 ) - SUM(D.IMPORTEH * A.COTIZACION1)), 0) " & _
                      " from asientos  a " & vbCrLf & _
                      " inner join DETASIENTO d on a.CODASIENTO = d.CODASIENTO " & vbCrLf & _
                      " inner join PLANCUENTAS p on d.CODPLANCUENTA = p.CODPLANCUENTA " & vbCrLf & _
                      " where FECHAASIENTO between  @Desde and @hasta  " & vbCrLf & _
                      " and substring(rtrim(ltrim(p.NUMPLANCUENTA)),1,1) = '1' and a.codempresa = @Empre) AS ACTIVO " & vbCrLf & _
                      " " & vbCrLf & _
                      ", (select  " & _
                      "/*SUM(D.IMPORTED* A.COTIZACION1),SUM(importeh * A.COTIZACION1),*/ " & _
                      "ISNULL(SUM(importeh * A.COTIZACION1) - SUM(IMPORTED * A.COTIZACION1), 0) " & _
                      " from asientos  a " & vbCrLf & _
                      " inner join DETASIENTO d on a.CODASIENTO = d.CODASIENTO " & vbCrLf & _
                      " inner join PLANCUENTAS p on d.CODPLANCUENTA = p.CODPLANCUENTA " & vbCrLf & _
                      "  Where FECHAASIENTO between  @Desde and @hasta " & vbCrLf & _
                      " and substring(rtrim(ltrim(p.NUMPLANCUENTA)),1,1) = '2' and a.codempresa = @Empre)  AS PASIVO " & vbCrLf & _
                      vbCrLf & _
                      " from plancuentas c where c.codempresa = @Empre  " & vbCrLf & _
                      " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                      " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " & vbCrLf & _
                      " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" & _
                      " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                      " when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & vbCrLf & _
                      " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA " & vbCrLf & _
                      " Order by Cuenta " & vbCrLf & _
                      vbTab & vbCrLf

                ' This command and its reader hold _connection for the whole inner loop; only
                ' detail commands run on _detailConnection meanwhile.
                cmd = New SqlClient.SqlCommand(sql, _connection)
                ' If replaces a Nothing date with an empty string, so each parameter always
                ' carries a string for SQL Server to convert to datetime.
                cmd.Parameters.AddWithValue("@ParamDesde", If(Desde, ""))
                cmd.Parameters.AddWithValue("@ParamHasta", If(Hasta, ""))
                cmd.Parameters.AddWithValue("@ParamCuentaDesde", Inicio)
                cmd.Parameters.AddWithValue("@ParamCuentaHasta", Fin)
                ' The reader yields one row per account in range, in normalized code order.
                _reader = cmd.ExecuteReader()

                Try
                    ' Each account row leads to one detail query and, depending on its amount and
                    ' level, zero or more Detalle rows.
                    While _reader.Read

                        ' Sums debits and credits at COTIZACION1 for all entries whose normalized
                        ' account code begins with the listed account number, so the account and
                        ' all its sub-accounts are included. For example, account 310 matches
                        ' "3101100000000" from sub-account 31011 through LIKE '310%'.
                        c = declaraciones & "  select sum(d.ImporteD * a.cotizacion1) as SumasDebe, Sum(ImporteH * a.cotizacion1) as SumasHaber " & vbCrLf & _
                             "" & vbCrLf & _
                             " from detasiento d, asientos a where a.codempresa = " & EmpCodigo & " and a.codasiento = d.codasiento AND  " & vbCrLf & _
                             " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                             " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" & _
                             " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre" & _
                             " and ppp.codplancuenta = d.codplancuenta) " & vbCrLf & _
                             " LIKE @ParamCuenta  + '%' AND (a.fechaasiento between @Desde and @hasta) " & vbCrLf


                        ' The cost-center filter applies only when both bounds are nonzero; with
                        ' Desde 5 and Hasta 0 no filter is added. The bounds are Long values
                        ' inlined as numbers.
                        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                            c = c & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & vbCrLf
                        End If

                        ' The branch filter follows the same rule: both bounds must be nonzero.
                        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                            c = c & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & vbCrLf
                        End If
                        ' All matching entries belong to one company, so grouping gives at most
                        ' one row; an account with no entries in the period returns no row, and no
                        ' Detalle row is written for it.
                        c = c & " GROUP BY a.codempresa " & vbCrLf

                        ' The detail command is rebuilt for each account, because its SQL text
                        ' depends on the optional filters and its @ParamCuenta value changes per
                        ' account.
                        _detailCommand = New SqlClient.SqlCommand(c, _detailConnection)
                        _detailCommand.Parameters.AddWithValue("@ParamDesde", If(Desde, ""))
                        _detailCommand.Parameters.AddWithValue("@ParamHasta", If(Hasta, ""))
                        ' declaraciones sets @CuentaDesde and @CuentaHasta from these two parameters, so the
                        ' detail command needs them even though its own filter does not use them.
                        _detailCommand.Parameters.AddWithValue("@ParamCuentaDesde", Inicio)
                        _detailCommand.Parameters.AddWithValue("@ParamCuentaHasta", Fin)
                        ' The account number is passed as stored, not normalized, so the LIKE
                        ' prefix match works at any depth.
                        _detailCommand.Parameters.AddWithValue("@ParamCuenta", _reader("NumPlanCuenta").ToString)
                        ' This runs while _reader is still open, which is why it uses
                        ' _detailConnection.
                        _detailReader = _detailCommand.ExecuteReader()

                        Try
                            ' The sums are reset per account, so a failure before the assignments
                            ' below cannot carry the previous account's totals forward.
                            SumaDebe = 0
                            SumaHaber = 0
                            While _detailReader.Read
                                drCabecera = _dataSet.Tables("Detalle").NewRow()

                                ' Description and level come from the outer reader, meaning the
                                ' listed account rather than the detail row.
                                Descripcion = _reader("DesPlanCuenta")
                                Nivel = _reader("Nivel")
                                ' FactorCambio divides both sums, so it must be nonzero; its
                                ' default of Nothing makes it 0, which is taken as 1.
                                If FactorCambio = 0 Then FactorCambio = 1
                                SumaDebe = _detailReader("SumasDebe") / FactorCambio
                                SumaHaber = _detailReader("SumasHaber") / FactorCambio

                                ' Redondeo is the number of decimal places; its default of Nothing
                                ' is 0, so 1234.567 becomes 1235. The Double round-trip goes
                                ' through Math.Round(Double, Integer).
                                SumaDebe = Round(CDbl(SumaDebe), Redondeo)
                                SumaHaber = Round(CDbl(SumaHaber), Redondeo)

                                ' The empty Catch swallows any failure in this block, such as an
                                ' account number shorter than the range prefix in Substring.
                                ' Execution then continues at finsuma with MONTO as it was.
                                Try
                                    ' Each group total is turned into text with any period
                                    ' replaced by a comma, then converted implicitly to Decimal;
                                    ' that conversion uses the current culture, so the comma is
                                    ' read as the decimal separator only under a culture that uses
                                    ' one, such as "1500.25" becoming "1500,25".
                                    MontoActivo = CStr(_reader("ACTIVO")).Replace(".", ",")
                                    MontoPasivo = CStr(_reader("PASIVO")).Replace(".", ",")
                                    MontoIngresos = CStr(_reader("INGRESOS")).Replace(".", ",")
                                    MontoEgresos = CStr(_reader("EGRESOS")).Replace(".", ",")

                                    ' The pass prefix is compared numerically with the same number
                                    ' of leading characters of the account number, which confirms
                                    ' the account belongs to the prefix before its amount is
                                    ' signed.
                                    Cuenta = _reader("NUMPLANCUENTA")
                                    ' Ingresos pass: with prefix "3" and account "31011",
                                    ' Substring(0,1) is "3", Val gives 3, and MONTO becomes
                                    ' credits minus debits, so income shows as positive.
                                    If i = 0 Then
                                        Orden = Val(Cuenta.Substring(0, Len(Ingresos)))
                                        If Orden = Val(Ingresos) Then
                                            MONTO = Decimal.Subtract(SumaHaber, SumaDebe)
                                            GoTo finsuma
                                        End If
                                    End If
                                    ' Patrimonio uses the same credit-minus-debit sign as
                                    ' Ingresos.
                                    If i = 2 Then
                                        Orden = Val(Cuenta.Substring(0, Len(Patrimonio)))
                                        If Orden = Val(Patrimonio) Then
                                            MONTO = Decimal.Subtract(SumaHaber, SumaDebe)
                                            GoTo finsuma
                                        End If
                                    End If
                                    ' Egresos pass reverses the sign to debits minus credits:
                                    ' debits 800 and credits 50 give 750.
                                    If i = 1 Then
                                        Orden = Val(Cuenta.Substring(0, Len(Egresos)))
                                        If Orden = Val(Egresos) Then
                                            MONTO = Decimal.Subtract(SumaDebe, SumaHaber)
                                            GoTo finsuma
                                        End If
                                    End If
                                Catch
                                Finally
                                End Try
' Both the GoTo jumps and a fall-through reach this point; when no prefix branch matched, MONTO
' keeps whatever value it already had.
finsuma:
                                Dim bandera As Boolean = False
                                ' For account 310, when the 1-minus-2 balance is below the
                                ' 3-minus-4 balance, MONTO is reduced by the gap rounded to 2
                                ' places. For example, Activo 1000 and Pasivo 400 give 600, and
                                ' Ingresos 900 and Egresos 200 give 700, so 100 is subtracted.
                                If _reader("NUMPLANCUENTA") = "310" Then
                                    If Decimal.Subtract(MontoActivo, MontoPasivo) < Decimal.Subtract(MontoIngresos, MontoEgresos) Then
                                        MONTO = Decimal.Subtract(MONTO, Math.Round(Decimal.Subtract(Decimal.Subtract(MontoIngresos, MontoEgresos), Decimal.Subtract(MontoActivo, MontoPasivo)), 2))
                                    End If
                                ElseIf _reader("NUMPLANCUENTA") = "420" Then
                                    ' Account 420 gets the mirror case: when the 1-minus-2 balance
                                    ' is larger, the gap is added to MONTO, and bandera records
                                    ' this so the 41504 and 420 extra-row branches below are
                                    ' skipped for this account.
                                    If Decimal.Subtract(MontoActivo, MontoPasivo) > Decimal.Subtract(MontoIngresos, MontoEgresos) Then
                                        bandera = True
                                        MONTO = Decimal.Add(MONTO, Math.Round(Decimal.Subtract(Decimal.Subtract(MontoActivo, MontoPasivo), Decimal.Subtract(MontoIngresos, MontoEgresos)), 2))
                                    End If
                                End If
                                ' HastaNivel is a String, converted here for a numeric comparison;
                                ' accounts deeper than it, or with a zero amount, get no row.
                                If Nivel <= HastaNivel Then
                                    If MONTO <> 0 Then
                                        SumaDebe = New Decimal
                                        SumaHaber = New Decimal
                                        ' Est is a long blank line used as an indent base; Insert
                                        ' places the description at column 0, 4, 8, 12 or 16 by
                                        ' level, pushing the blanks right rather than overwriting
                                        ' them.
                                        Dim Est As String = "                                                                                                                                                                                                                                                               "
                                        Select Case Nivel
                                            ' A level-1 row sets no Numero column; its description
                                            ' becomes the group label for the rows that follow it.
                                            Case 1
                                                drCabecera("Campo1") = Descripcion
                                                OrdenInforme = Descripcion
                                                'Campo1 es el que me va a definir los ordenes de campo para crystal reports
                                                Est = "                                                                                                                                                                                                                                                               "
                                                Est = Est.Insert(0, Descripcion)
                                                drCabecera("Campo2") = _reader("NUMPLANCUENTA")
                                                drCabecera("Campo3") = Est

                                            ' Level-2 amounts go into both Numero2 and Numero1.
                                            Case 2
                                                Est = "                                                                                                                                                                                                                                                               "
                                                Est = Est.Insert(4, Descripcion)
                                                drCabecera("Campo2") = _reader("NUMPLANCUENTA")
                                                drCabecera("Campo3") = Est
                                                drCabecera("Numero2") = MONTO
                                                drCabecera("Numero1") = MONTO
                                                ' RESULTADO keeps the first nonzero level-2 amount
                                                ' of the pass; level-5 rows later copy it into
                                                ' Numero1.
                                                If RESULTADO = 0 Then
                                                    RESULTADO = MONTO
                                                End If

                                            ' Levels 3 and 4 put the amount only in Numero3 or
                                            ' Numero4.
                                            Case 3
                                                Est = "                                                                                                                                                                                                                                                               "
                                                Est = Est.Insert(8, Descripcion)
                                                drCabecera("Campo2") = _reader("NUMPLANCUENTA")
                                                drCabecera("Numero3") = MONTO
                                                drCabecera("Campo3") = Est

                                            Case 4
                                                Est = "                                                                                                                                                                                                                                                               "
                                                Est = Est.Insert(12, Descripcion)
                                                drCabecera("Campo2") = _reader("NUMPLANCUENTA")
                                                drCabecera("Numero4") = MONTO
                                                drCabecera("Campo3") = Est

                                            ' Level-5 rows carry their own amount in Numero5 and
                                            ' the saved level-2 amount in Numero1; a level above 5
                                            ' gets no account or description columns.
                                            Case 5
                                                Est = "                                                                                                                                                                                                                                                               "
                                                Est = Est.Insert(16, Descripcion)
                                                drCabecera("Campo2") = _reader("NUMPLANCUENTA")
                                                drCabecera("Campo3") = Est
                                                drCabecera("Numero5") = MONTO
                                                drCabecera("Numero1") = RESULTADO
                                        End Select

                                        ' These columns are set on each account row so that every
                                        ' Detalle row repeats the group label and the header
                                        ' values.
                                        drCabecera("Campo1") = OrdenInforme
                                        drCabecera("Campo10") = EmpDescripcion
                                        drCabecera("Numero15") = Val(Tamano_Titulo)
                                        drCabecera("Campo11") = Desde
                                        drCabecera("Campo12") = Hasta
                                        drCabecera("Campo13") = DesdeNivel
                                        drCabecera("Campo14") = HastaNivel
                                        _dataSet.Tables("Detalle").Rows.Add(drCabecera)
                                        ' After account 31011, and only when the 1-minus-2 balance
                                        ' is below the 3-minus-4 balance, an extra level-3 row for
                                        ' account 31013 is added, with the positive gap in Numero3
                                        ' and the description returned by
                                        ' Funcion.Descripcion_Tabla.
                                        If _reader("NUMPLANCUENTA") = "31011" Then
                                            If Decimal.Subtract(MontoActivo, MontoPasivo) < Decimal.Subtract(MontoIngresos, MontoEgresos) Then
                                                drCabecera = _dataSet.Tables("Detalle").NewRow()
                                                Est = "                                                                                                                                                                                                                                                               "
                                                Est = Est.Insert(8, Funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAs", "NUMPLANCUENTA", "31013", EmpCodigo))

                                                drCabecera("Campo2") = "31013"
                                                drCabecera("Campo3") = Est
                                                drCabecera("Numero3") = Decimal.Subtract(Decimal.Subtract(MontoIngresos, MontoEgresos), Decimal.Subtract(MontoActivo, MontoPasivo))
                                                drCabecera("Campo1") = OrdenInforme
                                                _dataSet.Tables("Detalle").Rows.Add(drCabecera)
                                            End If
                                        ElseIf bandera = False Then
                                            ' After account 41504, when the 1-minus-2 balance is
                                            ' larger, two rows are added: a level-2 row for 420
                                            ' with the gap negated in Numero2 and Numero1, then a
                                            ' level-3 row for 42004 with the positive gap in
                                            ' Numero3. With balances of 700 and 600, 420 shows
                                            ' -100 and 42004 shows 100.
                                            If _reader("NUMPLANCUENTA") = "41504" Then
                                                If Decimal.Subtract(MontoActivo, MontoPasivo) > Decimal.Subtract(MontoIngresos, MontoEgresos) Then

                                                    drCabecera = _dataSet.Tables("Detalle").NewRow()
                                                    Est = "                                                                                                                                                                                                                                                               "
                                                    Est = Est.Insert(4, Funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAs", "NUMPLANCUENTA", "420", EmpCodigo))

                                                    drCabecera("Campo2") = "420"
                                                    drCabecera("Campo3") = Est
                                                    drCabecera("Numero2") = Decimal.Negate(Decimal.Subtract(Decimal.Subtract(MontoActivo, MontoPasivo), Decimal.Subtract(MontoIngresos, MontoEgresos)))
                                                    drCabecera("Numero1") = Decimal.Negate(Decimal.Subtract(Decimal.Subtract(MontoActivo, MontoPasivo), Decimal.Subtract(MontoIngresos, MontoEgresos)))
                                                    ' The 420 row can supply RESULTADO only if no
                                                    ' nonzero level-2 amount was seen earlier in the
                                                    ' pass; note that it stores the positive gap, not
                                                    ' the negated one.
                                                    If RESULTADO = 0 Then
                                                        RESULTADO = Decimal.Subtract(Decimal.Subtract(MontoActivo, MontoPasivo), Decimal.Subtract(MontoIngresos, MontoEgresos))
                                                    End If
                                                    drCabecera("Campo1") = OrdenInforme
                                                    _dataSet.Tables("Detalle").Rows.Add(drCabecera)

                                                    drCabecera = _dataSet.Tables("Detalle").NewRow()
                                                    Est = "                                                                                                                                                                                                                                                               "
                                                    Est = Est.Insert(8, Funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAs", "NUMPLANCUENTA", "42004", EmpCodigo))

                                                    drCabecera("Campo2") = "42004"
                                                    drCabecera("Campo3") = Est
                                                    drCabecera("Numero3") = Decimal.Subtract(Decimal.Subtract(MontoActivo, MontoPasivo), Decimal.Subtract(MontoIngresos, MontoEgresos))
                                                    drCabecera("Campo1") = OrdenInforme
                                                    _dataSet.Tables("Detalle").Rows.Add(drCabecera)
                                                End If
                                            ElseIf _reader("NUMPLANCUENTA") = "420" Then
                                                ' Account 420 itself, when bandera is still False,
                                                ' only gets the 42004 row with the positive gap.
                                                If Decimal.Subtract(MontoActivo, MontoPasivo) > Decimal.Subtract(MontoIngresos, MontoEgresos) Then

                                                    drCabecera = _dataSet.Tables("Detalle").NewRow()
                                                    Est = "                                                                                                                                                                                                                                                               "
                                                    Est = Est.Insert(8, Funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAs", "NUMPLANCUENTA", "42004", EmpCodigo))

                                                    drCabecera("Campo2") = "42004"
                                                    drCabecera("Campo3") = Est
                                                    drCabecera("Numero3") = Decimal.Subtract(Decimal.Subtract(MontoActivo, MontoPasivo), Decimal.Subtract(MontoIngresos, MontoEgresos))
                                                    drCabecera("Campo1") = OrdenInforme
                                                    _dataSet.Tables("Detalle").Rows.Add(drCabecera)
                                                End If
                                            End If
                                        End If
                                        ' drCabecera is already in the Detalle table, so these
                                        ' fields go into the last row added for this account. When
                                        ' a 31013 or 42004 row was just appended, that row gets
                                        ' them as well.
                                        drCabecera("Campo10") = EmpDescripcion
                                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                                        drCabecera("Numero15") = Val(Tamano_Titulo)
                                        drCabecera("Campo11") = Desde
                                        drCabecera("Campo12") = Hasta
                                        drCabecera("Campo13") = DesdeNivel
                                        drCabecera("Campo14") = HastaNivel
                                        ' MONTO is reset only after a row is written; when an
                                        ' account is skipped, its amount carries into the next
                                        ' account if no prefix branch assigns a new one.
                                        MONTO = New Decimal
                                    End If
                                End If
                            End While
                        Catch ex As Exception
                            ' An exception shows a message and ends the detail loop for this
                            ' account only; the outer loop carries on with the next account.
                            MsgBox(ex.ToString)
                        Finally
                            ' The detail reader must be closed before the next ExecuteReader on
                            ' _detailConnection, which allows only one open reader.
                            _detailReader.Close()
                        End Try
                    End While
                Finally
                    ' Closing the main reader frees _connection for the next pass's query.
                    _reader.Close()
                End Try
            Finally
            End Try

            ' RESULTADO is cleared so the next pass captures its own first level-2 amount; MONTO
            ' is not cleared here.
            RESULTADO = New Decimal
            ' Advancing i selects the next prefix in the Select Case above.
            i = i + 1
        Loop Until i > 1

        Finally
        ' Both connections are closed and passed to Cerrar in the outer Finally; the abd instance
        ' used here is the second one created, for both connections.
        _connection.Close()
        abd.Cerrar(_connection)
        _detailConnection.Close()
        abd.Cerrar(_detailConnection)
        End Try
        ' The returned DataSet holds the header row and all Detalle rows written across both
        ' passes.
        Return _dataSet

    End Function

End Class
