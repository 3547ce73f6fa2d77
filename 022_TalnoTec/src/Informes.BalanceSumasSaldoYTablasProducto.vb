' Builds report data for a trial balance of sums and balances, and listings of rubros, families,
' lines, units of measure and product states. Each function loads a report template from the XML
' at Direccion into a DataSet with Cabecera and Detalle tables. It then queries SQL Server, writes
' one header row and detail rows from the results, and returns the DataSet. The balance reads the
' account list on one connection and runs a movement query per account on another while the first
' reader stays open. The functions share the non-local _connection, _reader, cmd and sql, which
' every call overwrites, and close their connections in Finally blocks.
Imports System.Data.SqlClient
Imports System.Math
Imports Database

Partial Public Class Informes
    ''' <summary>
    ''' Returns the template filled with one Cabecera row, plus one Detalle row per account that has
    ''' a nonzero amount in the Desde to Hasta range. Activo, Pasivo, Ingresos, Egresos, Resultados
    ''' and Patrimonio are account-number prefixes that choose the side of the net balance. The
    ''' centre and branch ranges filter movements only when both bounds are nonzero. FactorCambio,
    ''' MonInforme and MonSecundaria choose how amounts are converted, and Redondeo is the number of
    ''' decimals kept.
    ''' </summary>
    Public Function InfBalanceSumasSaldo(ByVal Direccion As String, _
                                         ByVal EmpCodigo As Long, _
                                         ByVal EmpDescripcion As String, _
                                         ByVal SucCodigo As Long, _
                                         ByVal SucDescripcion As String, _
                                         ByVal Desde As String, _
                                         ByVal Hasta As String, _
                                         ByVal Activo As String, _
                                         ByVal Pasivo As String, _
                                         ByVal Ingresos As String, _
                                         ByVal Egresos As String, _
                                         ByVal Resultados As String, _
                                         ByVal Patrimonio As String, _
                                         ByVal Desde_Centro_De_Costos As Long, _
                                         ByVal Hasta_Centro_De_Costos As Long, _
                                         ByVal Desde_Sucursal As Long, _
                                         ByVal Hasta_Sucursal As Long, _
                                         ByVal Tamano_Titulo As String, _
                                         Optional ByVal FactorCambio As Integer = 0, _
                                         Optional ByVal MonInforme As Integer = 1, _
                                         Optional ByVal MonPrincipal As Integer = 0, _
                                         Optional ByVal MonSecundaria As Integer = 0, _
                                         Optional ByVal Redondeo As Integer = 0) As DataSet

        ' sum and sumCof are declared outside the account loop, so whatever one account leaves in
        ' them is carried into the next account's classification.
        Dim sum, sumCof As Decimal
        ' _dataSet is non-local and reused between calls; it is disposed and replaced so rows from
        ' an earlier report are not returned again. The XML it is loaded from must define Cabecera
        ' and Detalle with the Campo and Numero columns written below.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        Dim sql As String
        Dim NumPlanCuenta, Desplancuenta As String
        Dim Cuenta As Long
        Dim sumSaldoDebe As Decimal
        Dim sumSaldoHaber As Decimal
        Dim sumOtraMaDeb, sumOtraMaHab As Decimal
        ' Separate connections are needed because an open SqlDataReader keeps its connection busy:
        ' _reader walks the account list on _connection while _accountReader reads each account's
        ' movements on _accountConnection. ser is replaced before each Abrir, so every Cerrar call
        ' in the Finally goes through the last instance.
        Dim ser As New BD.ABD
        _connection = ser.Abrir()
        ser = New BD.ABD
        _detailConnection = ser.Abrir()
        ser = New BD.ABD
        _accountConnection = ser.Abrir()
        Try
            Dim dr As DataRow
            Dim primerdiadelano As Date = "01/01/" & CDate(Desde).Year - 1
            Dim ultimodiadelano As Date = "31/12/" & CDate(Hasta).Year - 1
            Dim sql3 As String = ""
            ' sql3 is a T-SQL variable header prefixed to the account query and to every movement
            ' query, so company, dates and account bounds are set once here and read as @Empre,
            ' @Desde, @Hasta, @CuentaDesde and @CuentaHasta in each batch.
            sql3 = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5), "
            sql3 = sql3 + "  @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, @TransporteSaldoHaber decimal(13,5), "
            sql3 = sql3 + " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) "
            ' Dates go into the script as text in the form yyyyMMdd, which the server reads the same
            ' under any date setting. The account bounds cover every padded
            ' 13-digit number starting 1 to 8, plus 9000000000000 itself.
            sql3 = sql3 + " set @Empre " & vbTab & vbTab & "= " & EmpCodigo _
            & vbTab & vbTab & " set @Desde" & vbTab & vbTab & "= '" & CDate(Desde).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) _
            & "' " & vbTab & vbTab & " set @Hasta" & vbTab & vbTab & "= '" & CDate(Hasta).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) _
            & "'" & vbTab & vbTab & " set @CuentaDesde" & vbTab & "= '1000000000000'" & vbTab & "     set @CuentaHasta" & vbTab & "= '9000000000000'        "
            ' Pads each account number to 13 characters according to its length, so accounts of
            ' every level compare and sort as one string: lengths 1, 3, 5, 7 and 10 get 12, 10, 8,
            ' 6 and 3 zeros. For example 1 becomes 1000000000000 and 11101 becomes 1110100000000,
            ' so a parent sorts before its children. Any other length yields NULL, which fails
            ' both bound tests and drops the account. The GROUP BY only removes duplicate rows.
            sql = sql3 & " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                         " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, c.NIVELCUENTA as Nivel, " & _
                         " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as " & _
                         " Cuenta " & _
                         " from plancuentas c where c.codempresa = @Empre  " & _
                         " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde " & _
                         "  and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & _
                         " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA " & _
                  " Order by Cuenta " & vbTab
            ' This reader stays open for the whole account loop and is closed only in the inner
            ' Finally.
            cmd = New SqlCommand(sql, _connection)
            cmd.CommandTimeout = 2000000000
            _reader = cmd.ExecuteReader
            Try
                ' The header row holds the company name, the title size, and the period as the
                ' text passed in.
                dr = _dataSet.Tables("Cabecera").NewRow()
                dr.Item("Campo1") = EmpDescripcion
                ' Val returns 0 for an empty or non-numeric Tamano_Titulo, so "abc" falls back to
                ' 14 while "16" stays 16.
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                dr.Item("Numero15") = Val(Tamano_Titulo)
                dr.Item("Campo2") = Desde
                dr.Item("Campo3") = Hasta
                _dataSet.Tables("Cabecera").Rows.Add(dr)
                Dim tieneImporte As Boolean
                Do While _reader.Read
                    tieneImporte = False
                    ' A Detalle row is created for every account but added only at Sigue when some
                    ' amount is nonzero. Otherwise it is dropped without touching the table.
                    dr = _dataSet.Tables("Detalle").NewRow()
                    Cuenta = _reader.Item("codplancuenta")
                    NumPlanCuenta = _reader.Item("numplancuenta")
                    Desplancuenta = _reader.Item("Desplancuenta")
                    Dim sql3a As String = ""
                    ' Movement query for one account, taken from the open outer reader. It joins
                    ' entries to their headers for the company and keeps dates between @Desde and
                    ' @Hasta inclusive. It returns the raw debit and credit, plus both multiplied
                    ' by COTIZACION1 as the INF columns.
                    sql3a = sql3 & _
                        "  /*SUMAS DE LA CUENTA ENTRE EL DESDE Y EL HASTA*/ " & _
                        " SELECT D.CODDETASIENTO, A.NUMASIENTO, A.FECHAASIENTO,A.COTIZACION1,A.COTIZACION2, " & _
                        " A.CODMONEDA, RTRIM(D.COMENTARIO) AS COMENTARIO,D.IMPORTED, D.IMPORTEH, " & _
                        " (D.IMPORTED * A.COTIZACION1) AS IMPORTEDINF, (A.COTIZACION1 * D.IMPORTEH ) AS IMPORTEHINF " & _
                        " FROM DETASIENTO D, ASIENTOS A WHERE A.CODEMPRESA = @EMPRE AND A.CODASIENTO = D.CODASIENTO " & _
                        " AND D.CODPLANCUENTA = " & Cuenta & " " & _
                        " AND A.FECHAASIENTO BETWEEN @DESDE AND @HASTA " & _
                        " /*AND (A.FECHAASIENTO BETWEEN @INICIO AND @FIN) */ " & _
                        " "
                    ' The cost-centre filter is added only when both bounds are nonzero, and
                    ' BETWEEN includes both ends; 0 for either bound includes every centre. The
                    ' branch filter below follows the same rule.
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        sql3a = sql3a + " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        sql3a = sql3a + " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If
                    sql3a = sql3a + " order by a.numasiento, a.fechaasiento, d.comentario "
                    ' A new command and reader is built per account on _accountConnection. It is
                    ' closed after the loop below so the connection is free for the next account.
                    _accountCommand = New SqlCommand(sql3a, _accountConnection)
                    _accountCommand.CommandTimeout = 2000000000
                    _accountReader = _accountCommand.ExecuteReader
                    ' The debit and credit totals restart at zero for each account, unlike sum and
                    ' sumCof.
                    sumSaldoDebe = 0
                    sumSaldoHaber = 0
                    Do While _accountReader.Read()
                        ' With a nonzero FactorCambio every amount is divided by the factor,
                        ' except entries in the report currency that are not also the secondary
                        ' currency. Example: FactorCambio 4 and an entry in another currency with
                        ' IMPORTED 100 and COTIZACION1 2 give IMPORTEDINF 200, which adds 50 to
                        ' the debit total.
                        If FactorCambio <> 0 Then
                            If MonInforme = _accountReader.Item("CODMONEDA") Then
                                If MonSecundaria = _accountReader.Item("CODMONEDA") Then
                                    sumSaldoDebe = sumSaldoDebe + (_accountReader.Item("ImporteD") / (FactorCambio))
                                    sumSaldoHaber = sumSaldoHaber + (_accountReader.Item("ImporteH") / (FactorCambio))
                                Else
                                    sumSaldoDebe = sumSaldoDebe + _accountReader.Item("ImporteD")
                                    sumSaldoHaber = sumSaldoHaber + _accountReader.Item("ImporteH")
                                End If
                            Else
                                sumSaldoDebe = sumSaldoDebe + (_accountReader.Item("ImporteDinf") / FactorCambio)
                                sumSaldoHaber = sumSaldoHaber + (_accountReader.Item("ImporteHinf") / FactorCambio)
                            End If
                        Else
                            ' Without a factor, entries in the report currency or the secondary
                            ' currency are added unconverted, and the others are converted with
                            ' their own rates, amount times COTIZACION1 divided by COTIZACION2.
                            tempCODMONEDA = _accountReader.Item("CODMONEDA")
                            tempCotizacion2 = _accountReader.Item("COTIZACION2")
                            If MonInforme = _accountReader.Item("CODMONEDA") Then
                                sumSaldoDebe = sumSaldoDebe + _accountReader.Item("ImporteD")
                                sumSaldoHaber = sumSaldoHaber + _accountReader.Item("ImporteH")
                            Else
                                If MonSecundaria = tempCODMONEDA Then
                                    sumSaldoDebe = sumSaldoDebe + _accountReader.Item("ImporteD")
                                    sumSaldoHaber = sumSaldoHaber + _accountReader.Item("ImporteH")
                                Else
                                    ' Example: IMPORTED 100, COTIZACION1 6 and COTIZACION2 3 give
                                    ' IMPORTEDINF 600, and 600 / 3 adds 200 to the debit total.
                                    sumSaldoDebe = sumSaldoDebe + (_accountReader.Item("ImporteDinf") / _accountReader.Item("COTIZACION2"))
                                    sumSaldoHaber = sumSaldoHaber + (_accountReader.Item("ImporteHinf") / _accountReader.Item("COTIZACION2"))
                                End If
                            End If
                        End If
                        ' The running totals are rounded after each entry, not once at the end.
                        ' Math.Round on a Double rounds midpoints to even, so with Redondeo 0
                        ' totals of 2.5 and 3.5 become 2 and 4. Redondeo must lie between 0 and 15
                        ' or Round throws.
                        sumSaldoDebe = Round(CDbl(sumSaldoDebe), Redondeo)
                        sumSaldoHaber = Round(CDbl(sumSaldoHaber), Redondeo)
                    Loop
                    ' Closing the inner reader frees _accountConnection for the next account's
                    ' query.
                    _accountReader.Close()
                    sumOtraMaDeb = 0
                    sumOtraMaHab = 0
                    ' Classification uses the account number as stored, not the padded one, and
                    ' compares its leading characters with each prefix.
                    OrdenCuenta = _reader.Item("NUMPLANCUENTA")
                    ' Prefixes are tried in a fixed order: Activo, Resultados, Patrimonio, Pasivo,
                    ' Ingresos, Egresos, then a first digit of 5, and the first match wins. The
                    ' Activo, Egresos and 5 branches put debit minus credit into sumOtraMaDeb; the
                    ' others put credit minus debit into sumOtraMaHab. Example: Activo "1" and
                    ' account 1101 with debit 500 and credit 200 give sumOtraMaDeb 300 while sum
                    ' is zero.
                    Try
                        ' Prefixes are compared as numbers through Val, so "01" matches "1". An
                        ' empty prefix gives length 0 and Val 0 on both sides, which matches every
                        ' account. An account number shorter than a prefix makes Substring throw;
                        ' the empty Catch then leaves both net amounts at zero for that account.
                        Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))
                        If Orden = Val(Activo) Then
                            sum = sum - sumCof
                            sumOtraMaDeb = (sum + sumSaldoDebe) - sumSaldoHaber
                            sumCof = 0
                            GoTo Sigue
                        End If
                        Orden = Val(OrdenCuenta.Substring(0, Len(Resultados)))
                        If Orden = Val(Resultados) Then
                            sumCof = sumCof - sum
                            sumOtraMaHab = (sumCof + sumSaldoHaber) - sumSaldoDebe
                            sum = 0
                            GoTo Sigue
                        End If
                        Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                        If Orden = Val(Patrimonio) Then
                            sumCof = sumCof - sum
                            sumOtraMaHab = (sumCof + sumSaldoHaber) - sumSaldoDebe
                            sum = 0
                            GoTo Sigue
                        End If
                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))
                        If Orden = Val(Pasivo) Then
                            sumCof = sumCof - sum
                            sumOtraMaHab = (sumCof + sumSaldoHaber) - sumSaldoDebe
                            sum = 0
                            GoTo Sigue
                        End If
                        Orden = Val(OrdenCuenta.Substring(0, Len(Ingresos)))
                        If Orden = Val(Ingresos) Then
                            sumCof = sumCof - sum
                            sumOtraMaHab = (sumCof + sumSaldoHaber) - sumSaldoDebe
                            sum = 0
                            GoTo Sigue
                        End If
                        Orden = Val(OrdenCuenta.Substring(0, Len(Egresos)))
                        If Orden = Val(Egresos) Then
                            sum = sum - sumCof
                            sumOtraMaDeb = (sum + sumSaldoDebe) - sumSaldoHaber
                            sumCof = 0
                            GoTo Sigue
                        End If
                        ' An account matching no prefix falls back to its first digit: 5 is
                        ' handled like the debit side. Any other account gets no net amount, and
                        ' only its period debit and credit can appear.
                        Orden = Val(OrdenCuenta.Substring(0, 1))
                        If Orden = 5 Then
                            sum = sum - sumCof
                            sumOtraMaDeb = (sum + sumSaldoDebe) - sumSaldoHaber
                            sumCof = 0
                            GoTo Sigue
                        End If
                    Catch ex As Exception
                    End Try
' Only nonzero amounts are written, and the other columns keep their default. Numero1 and Numero2
' take sum and sumCof, Numero3 and Numero4 the period debit and credit, and Numero5 and Numero6
' the debit-side or credit-side net.
Sigue:
                    If sum <> 0 Then
                        dr.Item("Numero1") = sum
                        tieneImporte = True
                    End If
                    If sumCof <> 0 Then
                        dr.Item("Numero2") = sumCof
                        tieneImporte = True
                    End If
                    If sumSaldoDebe <> 0 Then
                        dr.Item("Numero3") = sumSaldoDebe
                        tieneImporte = True
                    End If
                    If sumSaldoHaber <> 0 Then
                        dr.Item("Numero4") = sumSaldoHaber
                        tieneImporte = True
                    End If
                    If sumOtraMaDeb <> 0 Then
                        dr.Item("Numero5") = sumOtraMaDeb
                        tieneImporte = True
                    End If
                    If sumOtraMaHab <> 0 Then
                        dr.Item("Numero6") = sumOtraMaHab
                        tieneImporte = True
                    End If
                    ' Accounts whose amounts are all zero after rounding are left out of the
                    ' report.
                    If tieneImporte = True Then
                        dr.Item("Campo1") = Desplancuenta
                        dr.Item("Campo2") = NumPlanCuenta
                        _dataSet.Tables("Detalle").Rows.Add(dr)
                    End If
                Loop
            Finally
                ' Runs even when the account loop throws. It closes the account list reader and
                ' all three connections and passes each connection to ser.Cerrar.
                _reader.Close()
                _connection.Close()
                ser.Cerrar(_connection)
                _detailConnection.Close()
                ser.Cerrar(_detailConnection)
                _accountConnection.Close()
                ser.Cerrar(_accountConnection)
            End Try
        Finally
            ' Closing again covers a failure while the first query is built or executed, before
            ' the inner Try starts. Close on an already closed SqlConnection does nothing.
            _connection.Close()
            _detailConnection.Close()
            _accountConnection.Close()
        End Try
        ' Returns the _dataSet object itself; the next call to this function replaces the field
        ' with a new DataSet.
        Return _dataSet
    End Function

    ''' <summary>
    ''' Lists the company's rubros into Detalle with their line name, FECGRA and user name, then
    ''' writes one Cabecera row with the company name and the row count. The joins in the WHERE
    ''' clause exclude rubros without a matching user or line. With menu 1 only codes from
    ''' desdecodigo to hastacodigo inclusive are kept; any other value lists all of them.
    ''' </summary>
    Public Function InfRubro(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                             ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
                             ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", _
                             Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet
        ' Each listing loads its template into a new local DataSet, so results from earlier calls
        ' are not affected.
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        ' _connectionManager supplies the connection here and takes it back through Cerrar in the
        ' Finally.
        _connection = _connectionManager.Abrir()
        sql = ""

        sql = " SELECT RTRIM(C.NUMRUBRO) AS NUMRUBRO, RTRIM(C.DESRUBRO) AS DESRUBRO, RTRIM(L.DESLINEA) AS LINEA, " & _
              " RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO "

        ' The company code is written into the text as a number, while the optional code range is
        ' passed as parameters.
        sql = sql & " FROM RUBRO C, USUARIO U, LINEA L WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO AND C.CODLINEA = L.CODLINEA"

        If menu = 1 Then
            ' The bounds are compared as NUMRUBRO values, so for a text column the order follows
            ' the collation: bounds "1" and "2" keep "10" and "199" but not "3".
            sql = sql + " AND C.NUMRUBRO >= @desdecodigo AND C.NUMRUBRO <= @hastacodigo"
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                ' If turns a Nothing bound into an empty string, because a parameter added with a
                ' Nothing value is sent without a value and the command fails.
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            ' If ExecuteReader throws, the inner Try is never entered and only the outer Finally
            ' closes the connection.
            _reader = cmd.ExecuteReader
            Try
                Dim cont As Long = 0
                Do While _reader.Read
                    Dim dr As DataRow = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = _reader("NUMRUBRO")
                    dr.Item("Campo2") = _reader("DESRUBRO")
                    dr.Item("Campo3") = _reader("LINEA")
                    dr.Item("Campo4") = _reader("FECGRA")
                    dr.Item("Campo5") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    cont = cont + 1
                Loop
                ' The header is written after the loop because it carries the final count; an
                ' empty result still gives a header with Numero1 0.
                Dim dr1 As DataRow = ds.Tables("Cabecera").NewRow()
                dr1.Item("Campo1") = EmpDescripcion
                dr1.Item("Numero1") = cont
                ds.Tables("Cabecera").Rows.Add(dr1)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            ' Closing again is harmless and covers failures before the inner Try.
            _connection.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Same flow as InfRubro for families, with four detail columns. A family is listed only if it
    ''' has a matching user row.
    ''' </summary>
    Public Function InfFamilia(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                               ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
                               ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", _
                               Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""

        sql = " SELECT RTRIM(C.NUMFAMILIA) AS NUMFAMILIA, RTRIM(C.DESFAMILIA) AS DESFAMILIA, " & _
              " RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO "

        ' Only the user join remains, so this listing writes no Campo5.
        sql = sql & " FROM FAMILIA C, USUARIO U WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "

        If menu = 1 Then
            ' Range filter on NUMFAMILIA, added only with menu 1 and filled by the parameters
            ' below.
            sql = sql + " AND C.NUMFAMILIA >= @desdecodigo AND C.NUMFAMILIA <= @hastacodigo"
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim cont As Long = 0
                Do While _reader.Read
                    Dim dr As DataRow = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = _reader("NUMFAMILIA")
                    dr.Item("Campo2") = _reader("DESFAMILIA")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    cont = cont + 1
                Loop
                Dim dr1 As DataRow = ds.Tables("Cabecera").NewRow()
                dr1.Item("Campo1") = EmpDescripcion
                dr1.Item("Numero1") = cont
                ' The header row count equals the number of families written to Detalle.
                ds.Tables("Cabecera").Rows.Add(dr1)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Same flow as InfRubro for product lines, joining each line to its family and user. Lines
    ''' whose family or user is missing are not listed.
    ''' </summary>
    Public Function InfLinea(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                             ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
                             ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", _
                             Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""

        sql = " SELECT RTRIM(C.NUMLINEA) AS NUMLINEA, RTRIM(C.DESLINEA) AS DESLINEA, RTRIM(F.DESFAMILIA) AS FAMILIA, " & _
              " RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO "

        sql = sql & " FROM LINEA C, USUARIO U, FAMILIA F WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO AND C.CODFAMILIA = F.CODFAMILIA"

        If menu = 1 Then
            sql = sql + " AND C.NUMLINEA >= @desdecodigo AND C.NUMLINEA <= @hastacodigo"
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim cont As Long = 0
                Do While _reader.Read
                    Dim dr As DataRow = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = _reader("NUMLINEA")
                    dr.Item("Campo2") = _reader("DESLINEA")
                    ' In this listing Campo3 carries the family name, where InfRubro puts the line
                    ' name.
                    dr.Item("Campo3") = _reader("FAMILIA")
                    dr.Item("Campo4") = _reader("FECGRA")
                    dr.Item("Campo5") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    cont = cont + 1
                Loop
                Dim dr1 As DataRow = ds.Tables("Cabecera").NewRow()
                dr1.Item("Campo1") = EmpDescripcion
                dr1.Item("Numero1") = cont
                ds.Tables("Cabecera").Rows.Add(dr1)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Same flow as InfFamilia for units of measure: code, description, FECGRA and user name,
    ''' optionally limited to a code range with menu 1.
    ''' </summary>
    Public Function InfUnidadMedida(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                                    ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
                                    ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", _
                                    Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""

        sql = " SELECT RTRIM(C.NUMMEDIDA) AS NUMMEDIDA, RTRIM(C.DESMEDIDA) AS DESMEDIDA, " & _
              " RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO "

        sql = sql & " FROM UNIDADMEDIDA C, USUARIO U WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "

        If menu = 1 Then
            ' Range filter on NUMMEDIDA, added only with menu 1; other menu values list every unit
            ' of the company.
            sql = sql + " AND C.NUMMEDIDA >= @desdecodigo AND C.NUMMEDIDA <= @hastacodigo"
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim cont As Long = 0
                Do While _reader.Read
                    Dim dr As DataRow = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = _reader("NUMMEDIDA")
                    dr.Item("Campo2") = _reader("DESMEDIDA")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    cont = cont + 1
                Loop
                ' The header is added once after all detail rows and holds the count of units
                ' listed.
                Dim dr1 As DataRow = ds.Tables("Cabecera").NewRow()
                dr1.Item("Campo1") = EmpDescripcion
                dr1.Item("Numero1") = cont
                ds.Tables("Cabecera").Rows.Add(dr1)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Same flow for product states, listing code, description, FECGRA and user name for each state
    ''' of the company.
    ''' </summary>
    Public Function InfEstadoProducto(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                            ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
                            ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", _
                            Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""

        sql = " SELECT RTRIM(C.NUMESTADOPRODUCTO) AS NUMESTADOPRODUCTO, RTRIM(C.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO, " & _
              " RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO "

        sql = sql & " FROM ESTADOPRODUCTO C, USUARIO U WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "

        If menu = 1 Then
            ' Range filter on NUMESTADOPRODUCTO, added only with menu 1 and bound through the two
            ' parameters below.
            sql = sql + " AND C.NUMESTADOPRODUCTO >= @desdecodigo AND C.NUMESTADOPRODUCTO <= @hastacodigo"
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim cont As Long = 0
                Do While _reader.Read
                    Dim dr As DataRow = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = _reader("NUMESTADOPRODUCTO")
                    dr.Item("Campo2") = _reader("DESESTADOPRODUCTO")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    cont = cont + 1
                Loop
                ' The header row takes the company name and the number of states written to
                ' Detalle.
                Dim dr1 As DataRow = ds.Tables("Cabecera").NewRow()
                dr1.Item("Campo1") = EmpDescripcion
                dr1.Item("Numero1") = cont
                ds.Tables("Cabecera").Rows.Add(dr1)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
        End Try
        Return ds
    End Function
End Class
