' Produces a balance report in a DataSet and has two helpers for account balances and the chart of
' accounts. AdecuacionBalanceGeneral loads the report's DataSet from an XML file and walks the
' lines of adequacy 1 in order. For each line it looks up an account and an action letter; for 'S'
' lines it first sums the matching journal entries, then writes rows into the Detalle table. Its
' output depends on state carried from line to line: two level counters, the flagsi and flagcuenta
' switches, the last header texts and the last row built, all changed by bracket markers and
' 'T'/'E' lines. CalculoAuxiliar combines Saldo results over three date ranges into a debit/credit
' pair, and Cuentas returns an open reader over the company's accounts; both store their
' connection and reader in the shared class fields.
Imports Database
Imports System.Data.SqlClient
Partial Public Class Informes

#Region "Auxiliares"

    ''' <summary>
    ''' Returns a three-slot array: slot 0 stays zero, slot 1 holds Debe and slot 2 holds Haber,
    ''' each taken from element 1 of a Saldo result. Accion picks the ranges: Anterior uses ranges 2
    ''' and 3, Actual uses ranges 1 and 2, and Variacion uses range1 minus range2 and range2 minus
    ''' range3. Any other Accion leaves both values at zero. A Simbolo other than '+' (after
    ''' trimming) flips the sign. Example: Actual with '+', range 1 giving 500 and range 2 giving
    ''' 300, returns {0, 500, 300}; with '-' it returns {0, -500, -300}.
    ''' </summary>
    Function CalculoAuxiliar(ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal UsuCodigo As Long, ByVal Desde1 As String, ByVal Hasta1 As String, ByVal Desde2 As String, ByVal Hasta2 As String, ByVal Desde3 As String, ByVal Hasta3 As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, ByVal Cuenta As String, ByVal Accion As String, ByVal Simbolo As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As Decimal()
        Dim Auxiliar(2) As Decimal
        Dim Debe As Decimal = System.Decimal.Zero
        Dim Haber As Decimal = System.Decimal.Zero

        Dim CuentaAux As String = Cuenta
        Dim AccionAux As String
        Dim SimboloAux As String = Simbolo
        AccionAux = Accion
        Select Case AccionAux
            Case "Anterior"
                If SimboloAux.Trim() = "+" Then
                    ' Debe and Haber start at zero and only one branch runs, so the += and -=
                    ' forms just store the Saldo value with the chosen sign.
                    Debe += Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    Haber += Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                Else
                    Debe -= Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    Haber -= Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                End If
            Case "Actual"
                If SimboloAux.Trim() = "+" Then
                    Debe += Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    Haber += Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                Else
                    Debe -= Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    Haber -= Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                End If
            Case "Variacion"
                If SimboloAux.Trim() = "+" Then
                    ' Worked case: range1 500, range2 300 and range3 100 give Debe 200 and Haber
                    ' 200.
                    Debe += Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    Haber += Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                Else
                    ' Subtracting the whole difference makes Debe equal range2 minus range1, the
                    ' negation of the '+' case.
                    Debe -= Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    Haber -= Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(CuentaAux, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                End If
        End Select
        Auxiliar(1) = Debe

        Auxiliar(2) = Haber

        Return Auxiliar
    End Function
    ''' <summary>
    ''' Returns an open SqlDataReader on _connection with code, number, trimmed description, level
    ''' and 13-character padded code for each matching account, ordered by padded code; the caller
    ''' must read and close it while the connection stays open.
    ''' </summary>
    Function Cuentas(ByVal EmpCodigo As Long, ByVal Desde As String, ByVal Hasta As String) As SqlDataReader

        _connection = _connectionManager.Abrir

        Dim sSQL As String
        Dim CuentaDesde As String = "1"
        Dim CuentaHasta As String = "2"

        ' Each loop runs from length 1 up to 12 and appends 12 characters, so the bounds become
        ' '1' plus twelve zeros and '2' plus twelve nines, 13 characters each, the same width as
        ' the padded codes in the query.
        If Len(CuentaDesde) < 14 Then
            Dim i As Integer
            For i = Len(CuentaDesde) To 12
                CuentaDesde += "0"
            Next
        End If


        If Len(CuentaHasta) < 14 Then
            Dim i As Integer
            For i = Len(CuentaHasta) To 12
                CuentaHasta += "9"
            Next
        End If

        ' A numplancuenta of length 1, 3, 5, 7 or 10 is right-padded with zeros to 13 characters,
        ' e.g. '101' becomes '1010000000000'. Codes of any other length give NULL, which fails
        ' both range comparisons, so those accounts are dropped. The bounds are compared as
        ' strings, so only padded codes starting with 1 or 2 are kept. The company code is a Long,
        ' inlined as a number.
        sSQL = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),   " & _
               " @Inicio datetime, @Fin datetime,   " & _
               "@TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, " & _
               "@TransporteSaldoHaber decimal(13,5),   " & _
               "@CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9)   " & _
               "set @Empre 		= " & EmpCodigo & "	 set @CuentaDesde	= '" & CuentaDesde & "'  	 set @CuentaHasta	= '" & CuentaHasta & "'  	       /*Todas las cuentas asentables de mi Plan de Cuentas*/   select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta,  c.NivelCuenta,   (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta   from plancuentas c where c.codempresa = @Empre " & _
                "						    and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde   and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta   Order by Cuenta "

        cmd = New SqlCommand(sSQL, _connection)
        _reader = cmd.ExecuteReader
        Return _reader
    End Function
#End Region
    ''' <summary>
    ''' Fills the Detalle table of the DataSet loaded from the XML file at Direccion and returns
    ''' that DataSet. Desde/Hasta and Inicio/Fin are two date ranges, and an entry's date must lie
    ''' in both. Activo, Pasivo and Patrimonio are the group codes used to classify accounts and to
    ''' recognise the group header lines.
    ''' </summary>
    Function AdecuacionBalanceGeneral(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Inicio As String, ByVal Fin As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Patrimonio As String) As DataSet

        Dim Cuenta2 As String

        ' NivelCuenta2 is the level written to Numero3 of new rows; it rises on ')' markers and on
        ' 'E' lines. NivelCuentaN is written to Numero9 and rises on '((' markers.
        Dim NivelCuenta2 As Long = 1
        Dim NivelCuentaN As Long = 1

        Dim AccionLetra As String
        Dim TotActivo As Decimal
        Dim TotPasivo As Decimal
        Dim Importe3 As Decimal

        Dim ssQL As String
        Dim sssQL As String
        Dim flagcuenta As Boolean
        ' flagsi starts True and gates the 'T' detail rows, the 'E' blank rows and the final
        ' annotation. Group-header 'T' lines and '))' turn it off; '((' turns it back on.
        Dim flagsi As Boolean = True
        Dim linea As DataRow
        Dim suma As Decimal
        Dim monto As Decimal
        Dim texto1, texto2 As String
        Dim AuxPasivo As Boolean
        ' The field gets a fresh DataSet on each call. ReadXml loads the tables from the file, so
        ' the file must define a Detalle table; Detalle is then emptied so it holds only the rows
        ' this method adds.
        _dataSet.Dispose()
        _dataSet = New DataSet

        _dataSet.ReadXml(Direccion)
        _dataSet.Tables("Detalle").Clear()

        ' Two connections are needed because the outer reader keeps _connection busy while the
        ' per-line queries run. Without multiple active result sets, a SqlConnection allows only
        ' one open reader at a time.
        _connection = _connectionManager.Abrir
        _detailConnection = _connectionManager.Abrir

        Dim Monto1A As Decimal
        Dim Monto2A As Decimal
        Dim Monto3A As Decimal
        Dim Campo2 As String


        ' Only adequacy 1 is read, ordered by line. The action markers below act as a sequence,
        ' so they depend on the order the rows arrive in.
        ssQL = "SELECT * FROM DETADECUACION WHERE CODADECUACION = 1 ORDER BY LINEA"
        cmd = New SqlCommand(ssQL, _connection)
        _reader = cmd.ExecuteReader

        While _reader.Read

            sssQL = ""
            sssQL = "SELECT rtrim(CUENTA) AS CUENTA, RTRIM(ACCION) AS ACCION " & _
                                "FROM DET2ADECUACION " & _
                                "WHERE LINEA = @Linea" & _
                                "  AND CODADECUACION = @CodAdecuacion" & _
                                "  AND COLADECUACION = @ColAdecuacion" & _
                                " "
            ' Rebuilt for every outer row on the second connection, with that row's LINEA,
            ' CODADECUACION and COLADECUACION as parameters.
            _detailCommand = New SqlCommand(sssQL, _detailConnection)
            _detailCommand.Parameters.AddWithValue("@Linea", _reader.Item("LINEA"))
            _detailCommand.Parameters.AddWithValue("@CodAdecuacion", _reader.Item("CODADECUACION"))
            _detailCommand.Parameters.AddWithValue("@ColAdecuacion", _reader.Item("COLADECUACION"))
            ' Reset for each line so an action or account from the previous line never carries
            ' over.
            AccionLetra = ""
            Cuenta2 = ""
            _detailReader = _detailCommand.ExecuteReader
            ' When several DET2ADECUACION rows match, the last one wins. When none match,
            ' AccionLetra and Cuenta2 are left empty.
            While _detailReader.Read
                AccionLetra = _detailReader.Item("ACCION")
                Cuenta2 = _detailReader.Item("CUENTA")
            End While
            _detailReader.Close()

            ' The outer row's Descripcion becomes the Campo2 text of any row built for this line.
            Campo2 = _reader.Item("Descripcion")

            If AccionLetra = "S" Then
                sssQL = ""
                ' Sums debits and credits over the company's entries whose padded account code
                ' starts with the given code, so a parent code covers every child account padded
                ' from it. An entry counts only if its date lies in both Desde–Hasta and
                ' Inicio–Fin. GROUP BY codempresa yields at most one row.
                sssQL = " DECLARE @Inicio datetime, @Fin datetime, " & _
                      " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, " & _
                      " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9)  " & _
                      "set @Empre 		= " & EmpCodigo & "      " & _
                      "set @Inicio		= @pInicio		 set @Fin		    = @pFin		     set @Desde		= @pDesde		 set @Hasta		= @pHasta	     " & _
                      "select sum(d.ImporteD) as SumasDebe, Sum(ImporteH) as SumasHaber   " & _
                      "from detasiento d, asientos a " & _
                      "where a.codempresa = @empre and a.codasiento = d.codasiento AND   " & _
                      "(select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = d.codplancuenta) " & _
                      " LIKE @pCuenta " & _
                      " + '%' AND (a.fechaasiento between @Desde and @hasta) AND (a.fechaasiento between @Inicio and @Fin) " & _
                      " GROUP BY a.codempresa "


                _accountCommand = New SqlCommand(sssQL, _detailConnection)
                ' Null arguments are sent as empty strings. The query assigns these strings to
                ' datetime variables, so SQL Server's string-to-date conversion decides which
                ' dates they become.
                _accountCommand.Parameters.AddWithValue("@pInicio", If(Inicio, ""))
                _accountCommand.Parameters.AddWithValue("@pFin", If(Fin, ""))
                _accountCommand.Parameters.AddWithValue("@pDesde", If(Desde, ""))
                _accountCommand.Parameters.AddWithValue("@pHasta", If(Hasta, ""))
                ' The '(-)' prefix only marks the sign of the shown amount, so it is removed
                ' before matching; e.g. '(-)1101' searches codes starting with '1101'.
                _accountCommand.Parameters.AddWithValue("@pCuenta", If(If(Cuenta2, "").StartsWith("(-)"), Cuenta2.Substring(3), If(Cuenta2, "")))
                _accountReader = _accountCommand.ExecuteReader
                Monto2A = 0
                Monto3A = 0
                ' If no entries match, Monto2A and Monto3A stay at zero.
                While _accountReader.Read
                    Monto2A = _accountReader.Item("SumasDebe")
                    Monto3A = _accountReader.Item("SumasHaber")
                End While
                _accountReader.Close()

            End If


            Select Case AccionLetra
                ' 'T' lines are headings. When the account equals the Activo or Pasivo group code,
                ' a row with only the level is added, the heading texts are kept for later
                ' annotation, and flagsi goes False. Any other heading adds a row with code,
                ' description, level and Numero4 = 100, but only while flagsi is True.
                Case "T"
                    If Cuenta2 = Activo Then

                        linea = _dataSet.Tables("Detalle").NewRow

                        linea.Item("Numero3") = NivelCuenta2
                        _dataSet.Tables("Detalle").Rows.Add(linea)
                        texto2 = Cuenta2
                        texto1 = Campo2
                        flagsi = False

                    End If
                    If Cuenta2 = Pasivo Then
                        linea = _dataSet.Tables("Detalle").NewRow

                        linea.Item("Numero3") = NivelCuenta2
                        _dataSet.Tables("Detalle").Rows.Add(linea)
                        texto2 = Cuenta2
                        texto1 = Campo2
                        flagsi = False

                    End If
                    If flagsi = True Then

                        linea = _dataSet.Tables("Detalle").NewRow
                        linea.Item("Campo1") = Cuenta2
                        linea.Item("Campo2") = Campo2
                        linea.Item("Numero3") = NivelCuenta2
                        linea.Item("Numero4") = 100
                        _dataSet.Tables("Detalle").Rows.Add(linea)
                    End If
                Case "S"
                    ' 'S' lines show an account balance; the sign convention depends on which
                    ' group code the account starts with.
                    OrdenCuenta = Cuenta2
                    ' The leading characters of Cuenta2 are compared numerically with each group
                    ' code. Cuenta2 must be at least as long as each group code, or Substring
                    ' throws outside any Try.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))

                    ' Example: Activo '1' and Cuenta2 '1101' compare Val('1') with 1, so Importe3
                    ' = debit minus credit, e.g. 800 - 300 = 500. The Patrimonio and Pasivo groups
                    ' use credit minus debit instead.
                    If Orden = Val(Activo) Then
                        Importe3 = Monto2A - Monto3A
                    End If

                    Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                    AuxPasivo = False
                    If Orden = Val(Patrimonio) Then
                        AuxPasivo = True
                        Importe3 = Monto3A - Monto2A
                    End If

                    Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))

                    If Orden = Val(Pasivo) And Not AuxPasivo Then
                        Importe3 = Monto3A - Monto2A
                    End If



                    ' Importe3 is not reset for each line: when no group matches, this row takes
                    ' the amount of the previous 'S' line, or zero if there was none.
                    linea = _dataSet.Tables("Detalle").NewRow
                    ' A '(-)' prefix negates the amount and is stripped, so Campo1 shows the plain
                    ' code.
                    If Cuenta2.StartsWith("(-)") Then
                        linea.Item("Numero1") = -Importe3
                        Cuenta2 = Cuenta2.Substring(3, Len(Cuenta2) - 3)
                    Else
                        linea.Item("Numero1") = Importe3
                    End If
                    ' Both totals add every 'S' amount, including negated ones; '(' resets
                    ' TotActivo and '((' resets TotPasivo.
                    TotActivo += Convert.ToDecimal(linea.Item("Numero1"))
                    TotPasivo += Convert.ToDecimal(linea.Item("Numero1"))
                    linea.Item("Campo1") = Cuenta2
                    linea.Item("Campo2") = Campo2
                    linea.Item("Numero3") = NivelCuenta2
                    _dataSet.Tables("Detalle").Rows.Add(linea)
                Case "E"
                    ' 'E' adds a blank spacer row at the current level and then moves NivelCuenta2
                    ' one step deeper, but only while flagsi is True.
                    If flagsi = True Then
                        linea = _dataSet.Tables("Detalle").NewRow

                        linea.Item("Campo1") = ""
                        linea.Item("Campo2") = ""
                        linea.Item("Numero3") = NivelCuenta2
                        _dataSet.Tables("Detalle").Rows.Add(linea)
                        NivelCuenta2 = NivelCuenta2 + 1
                    End If

                ' The bracket markers only change state used by later lines; '))))' is the only
                ' one that adds a row.
                Case "("
                    TotActivo = 0
                Case "(("
                    NivelCuentaN = NivelCuentaN + 1
                    flagsi = True
                    TotPasivo = 0
                Case "((("
                    monto = 0
                Case "(((("
                    suma = 0
                Case ")"
                    NivelCuenta2 = NivelCuenta2 + 1
                Case "))"
                    flagsi = False
                Case ")))"
                Case "))))"
                    ' '))))' closes a block with a row whose Numero4 takes suma, which is also
                    ' copied to Monto1A; in this method suma changes only when '((((' resets it to
                    ' zero.
                    linea = _dataSet.Tables("Detalle").NewRow
                    linea.Item("Campo2") = Campo2
                    linea.Item("Numero4") = suma
                    Monto1A = suma
                    linea.Item("Numero3") = NivelCuenta2
                    _dataSet.Tables("Detalle").Rows.Add(linea)

            End Select

            Try
                ' Keeps the description and code of the latest Activo or Pasivo line for the
                ' annotation below. Once the Pasivo header has been seen, flagcuenta stays True
                ' for the rest of the call.
                If Cuenta2 = Activo Then

                    texto2 = Cuenta2
                    texto1 = Campo2

                End If

                If Cuenta2 = Pasivo Then
                    texto2 = Cuenta2
                    texto1 = Campo2
                    flagcuenta = True
                End If

            Catch ex As Exception

            End Try

            Try
                ' Annotates linea, the last row built. That row is already in Detalle, so the
                ' edits show there; on lines that build no row, a row from an earlier line gets
                ' rewritten. Numero10 is 100 before the Pasivo header and 101 after it. VB's And
                ' evaluates every operand, so a non-numeric Activo or Pasivo makes CDbl throw;
                ' like a linea that is still Nothing, this skips the annotation through the Catch.
                If Not (Val(Cuenta2) = CDbl(Activo)) And Not (Val(Cuenta2) = CDbl(Pasivo)) And flagsi = True Then
                    If flagcuenta = False Then

                        linea.Item("Numero10") = 100 'TOTAL ACTIVO + PASIVO

                    Else

                        linea.Item("Numero10") = 101 'TOTAL ACTIVO + PASIVO

                    End If

                    linea.Item("Numero9") = NivelCuentaN
                    linea.Item("Campo10") = texto1
                    linea.Item("Campo11") = texto2
                    If IsDBNull(linea.Item("Numero1")) Then linea.Item("Numero1") = 1
                    linea.Item("Numero2") = 2
                End If
            Catch ex As Exception

            End Try


        End While
        ' The returned object is the same DataSet held in the _dataSet field.
        Return _dataSet
    End Function


End Class
