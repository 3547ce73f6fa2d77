' Builds the data for a ledger-style report. For every account flagged asentable = 1 whose padded
' code lies in the requested range, it lists that account's journal lines in a date window, with
' an opening amount carried from earlier entries and a running balance. InfLibroMayor loads the
' table layout from an XML file and fills one Cabecera row with company data. It then walks an
' outer reader of accounts and, for each one, runs a second query for that account's lines on a
' separate connection and appends Detalle rows. AgregarParametrosLibroMayor has to be applied to
' every command that starts with the shared DECLARE prefix, because that prefix reads all six date
' and account parameters; the class-level fields _dataSet, _connection, _detailConnection,
' _reader, _detailReader, _detailCommand and Orden carry state between the steps.
Imports System.Data.SqlClient

Imports Funcion.Funciones
Imports TxtMoneda.NumeroATexto
Imports sentAdecuacion.sentConfigAdecuacion

Partial Public Class Informes

#Region "CÓDIGO"

    ''' <summary>
    ''' Returns _dataSet filled with one Cabecera row and the Detalle rows. A non-zero FactorCambio
    ''' divides converted amounts by it; otherwise MonInforme is compared with each entry's
    ''' currency, MonPrincipal and MonSecundaria. Activo, Pasivo, Patrimonio, Ingresos, Egresos and
    ''' Resultados are account code prefixes that decide whether a balance grows with debits or with
    ''' credits. arrastre = 0 adds the opening amount into the running balance. Redondeo is the
    ''' decimal count passed to Math.Round and must lie between 0 and 15.
    ''' </summary>
    Public Function InfLibroMayor(ByVal Direccion As String, _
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
                                    ByVal Futuro1 As String, _
                                    ByVal Futuro2 As String, _
                                    ByVal CodigoCuentaDesde As String, _
                                    ByVal CodigoCuentaHasta As String, _
                                    ByVal Inicio As String, _
                                    ByVal Fin As String, _
                                    ByVal Desde_Centro_De_Costos As Long, _
                                    ByVal Hasta_Centro_De_Costos As Long, _
                                    ByVal Desde_Sucursal As Long, _
                                    ByVal Hasta_Sucursal As Long, _
                                    ByVal Tamano_Titulo As String, _
                                    ByVal ordenar As Short, _
                                    ByVal arrastre As Short, _
                                    Optional ByVal Incluir_excluir_Cuentas As Boolean = True, _
                                    Optional ByVal Incluir_excluir_Movimientos As Boolean = True, _
                                    Optional ByVal MostrarCabecera As Boolean = True, _
                                    Optional ByVal FactorCambio As Integer = 0, _
                                    Optional ByVal MonInforme As Integer = 1, _
                                    Optional ByVal MonPrincipal As Integer = 0, _
                                    Optional ByVal MonSecundaria As Integer = 0, _
                                    Optional ByVal Redondeo As Integer = 0) As DataSet

        Dim STRrptDoc, detalle As String
        ' ImporteDebe and ImporteHaber are typed String, so each numeric assignment is stored as
        ' text. Visual Basic's implicit conversion turns them back into numbers whenever they are
        ' rounded, compared with 0 or passed to Convert.ToDecimal.
        Dim FuncionBalanceGeneral, ImporteDebe, ImporteHaber As String
        Dim Acumulador1, Acumulador2 As Decimal
        Dim negrita As Short
        Dim Campo_Cuenta As String
        ' TransporteSaldo* hold the opening amount only for an account's first line, because they
        ' are zeroed after every row. TotalesSumas* keep the last non-zero net opening amount, so
        ' later lines of the same account can still add it to the running balance.
        Dim TransporteSumasDebe, TransporteSumasHaber, TotalesSumasDebe, TotalesSumasHaber, TransporteSaldoDebe, TransporteSaldoHaber As Decimal
        Dim Fila As DataRow
        Dim TDin, THin, TotalTDin, TotalTHin As Decimal

        ' The DataSet is replaced on every call. The XML at Direccion must define the Cabecera and
        ' Detalle tables with the Campo and Numero columns written below, or the column
        ' assignments throw.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)

        ' Two connections are opened because the account reader stays open while each account's
        ' line query runs. A SqlConnection without MARS cannot run a second command while a reader
        ' is open on it.
        Dim BD As New BD.ABD()
        _connection = BD.Abrir()
        BD = New BD.ABD()
        _detailConnection = BD.Abrir()

        Try

            Dim i As Integer

            ' Pads the lower account code with zeros so it compares as text against the padded
            ' plan codes built in SQL. The loop runs from the current length to 12, adding 13
            ' minus the length in zeros, so "11" gains 11 zeros and becomes 13 characters. This
            ' matches the SQL padding (1+12, 3+10, 5+8, 7+6, 10+3). A 13-character code is left as
            ' it is, and codes of 14 or more are not touched.
            If Len(CodigoCuentaDesde) < 14 Then
                For i = Len(CodigoCuentaDesde) To 12
                    CodigoCuentaDesde = CodigoCuentaDesde & "0"
                Next
            End If

            ' Same 13-character padding for the upper bound. The bound is the padded code itself,
            ' so a plan code whose padded text sorts higher, such as "51" followed by zeros
            ' against a bound of "5", falls outside the range.
            If Len(CodigoCuentaHasta) < 14 Then
                For i = Len(CodigoCuentaHasta) To 12
                    CodigoCuentaHasta = CodigoCuentaHasta & "0"
                Next
            End If

            ' Shared T-SQL prefix placed at the start of both the account query and every line
            ' query. It copies the parameters into local variables and writes the company code
            ' straight into the text. It also computes @cot as the average cotizacion2 of the
            ' company's entries dated between @Inicio and @Fin; @cot is NULL when there are no
            ' such entries.
            STRrptDoc = " " & _
                        "DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),   @Inicio datetime, @Fin datetime,  @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, @TransporteSaldoHaber decimal(13,5), " & _
                        " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9),@cot as numeric(18,5) " & _
                        " set @Empre 		= " & EmpCodigo & _
                        " set @Inicio		= @pInicio " & _
                        " set @Fin		    = @pFin " & _
                        " set @Desde		= @pDesde " & _
                        " set @Hasta		= @pHasta " & _
                        " set @CuentaDesde	= @pCuentaDesde " & _
                        " set @CuentaHasta	= @pCuentaHasta " & _
                        " set @cot = (select  avg(cotizacion2) " & _
                        " from asientos where  codempresa = @empre  " & _
                        "   AND ( fechaasiento between @Inicio and @Fin))  "

            ' Account query: one row per account flagged asentable whose 13-character padded code
            ' lies between the padded bounds, ordered by that padded code. Each opening column
            ' sums entries dated before @Desde but still inside @Inicio..@Fin, which is the amount
            ' carried into the report window. The converted columns come back as text through
            ' str/ltrim, and isnull turns an account with no such entries into 0.
            sql = STRrptDoc & " " & _
                     "/*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                     " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, @cot as promcot2, " & _
                     " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" & _
                     " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' " & _
                     " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta, " & _
                     " isnull((select sum(d.ImporteD" & ") from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasDebe, " & _
                     " isnull((select sum(d.ImporteH" & ") from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasHaber, " & _
                     " isnull((select  ltrim (str(sum(d.ImporteD * a.cotizacion1),12,4)) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasDebeInf, " & _
                     " isnull((select ltrim(str(sum(d.ImporteH * a.cotizacion1),12,4)) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasHaberInf, " & _
                     " isnull((select ltrim (str(sum(d.ImporteH / a.cotizacion2 ),12,3)) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND a.cotizacion1 = 1 AND a.cotizacion2 > 1 and (a.fechaasiento between @Inicio and @Fin)),0) HaberInfGsDl, " & _
                     " isnull((select ltrim(str(sum(d.ImporteH / @cot),12,3)) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND a.cotizacion1 = 1 AND a.cotizacion2 <= 1 and (a.fechaasiento between @Inicio and @Fin)),0) HaberInfGsDlCero, " & _
                     " isnull((select sum(d.ImporteH ) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND a.cotizacion1 <> 1 AND (a.fechaasiento between @Inicio and @Fin)), 0)  as HaberInfDl, " & _
                     " isnull((select ltrim (str(sum(d.ImporteD/a.cotizacion2 ),12,3)) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND a.cotizacion1 = 1 AND a.cotizacion2 > 1 AND (a.fechaasiento between @Inicio and @Fin)),0) DebeInfGsDl , " & _
                     " isnull((select ltrim(str (sum(d.ImporteD /  @cot),12,3)) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND a.cotizacion1 = 1 AND a.cotizacion2 <= 1 and (a.fechaasiento between @Inicio and @Fin)),0) DebeInfGsDlCero , " & _
                     " isnull((select sum(d.ImporteD) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento <  @Desde) AND a.cotizacion1 <> 1  AND (a.fechaasiento between @Inicio and @Fin)), 0) as  DebeInfDl " & _
                     " from plancuentas c where c.codempresa = @Empre " & _
                     " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde " & _
                     " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta " & _
                     " and asentable = 1 " & _
                     " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA  " & _
                     " Order by Cuenta "

            ' This command and its reader stay on _connection for the whole outer loop.
            cmd = New SqlCommand(sql, _connection)
            AgregarParametrosLibroMayor(cmd, Inicio, Fin, Desde, Hasta, CodigoCuentaDesde, CodigoCuentaHasta)
            cmd.CommandTimeout = 999999999
            _reader = cmd.ExecuteReader

            Try

                ' The single header row carries the company name, title size, report window, tax
                ' id and the header-visibility flag.
                Fila = _dataSet.Tables("Cabecera").NewRow

                Fila("Campo1") = EmpDescripcion
                ' Val returns 0 for an empty or non-numeric size, so the title size falls back to
                ' 14.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If

                Fila("Numero15") = Val(Tamano_Titulo)

                Fila("Campo2") = Desde
                Fila("Campo3") = Hasta

                Dim strSql As String = ""

                ' Joins empresa with conparametro on codempresa for the company; only
                ' RUCCONTRIBUYENTE is read below.
                strSql = "" _
                        & " SELECT " _
                        & "                                             " _
                        & " RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	" _
                        & " RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	" _
                        & " RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	" _
                        & " RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	" _
                        & " RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	" _
                        & " RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	" _
                        & " RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	" _
                        & " RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	" _
                        & " RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		" _
                        & " RTRIM(isnull(c.inicio,		     ''))    	AS INICIO," _
                        & " RTRIM(isnull(c.fin,		         ''))       AS FIN   			" _
                        & " FROM empresa e, conparametro c                      			" _
                        & " WHERE e.codempresa =  c.codempresa               				" _
                        & " AND e.codempresa = " & EmpCodigo & "						" _
                        & "" _
                        & "        "

                ' Runs on _detailConnection before any line query exists. If the query or its
                ' reading fails, the exception is absorbed, Campo4 stays unset and the header row
                ' is still added.
                Try
                    'Abrimos el comando
                    _detailCommand = New SqlCommand(strSql, _detailConnection)
                    _detailCommand.CommandTimeout = 600000000
                    'Abrimos el lector
                    Dim dr2 As SqlClient.SqlDataReader = _detailCommand.ExecuteReader
                    'Recorremos el lector que tiene los datos agregados al lector
                    Try
                        ' When several rows match the company, the value from the last row read is
                        ' kept.
                        While dr2.Read

                            Fila("Campo4") = dr2.Item("RUCCONTRIBUYENTE")

                        End While

                        dr2.Close()
                    Catch ex As Exception
                    End Try
                Catch ex As Exception

                End Try


                ' Numero10 is inverted here: 1 means the header is hidden and 0 means it is shown.
                If MostrarCabecera = False Then
                    Fila("Numero10") = 1
                Else
                    Fila("Numero10") = 0
                End If

                _dataSet.Tables("Cabecera").Rows.Add(Fila)


                ' Outer loop, one pass per account row from _reader, in padded-code order.
                Do While _reader.Read() '    - Aqui empieza el bucle principal

                    ' Line query for the current account, covering entries inside both the report
                    ' window @Desde..@Hasta and the period @Inicio..@Fin. ImporteDinforme and
                    ' ImporteHinforme are the amounts times cotizacion1, and COMENTARIO2 is the
                    ' greatest non-empty comment from the same entry. cotizacion3 is an average
                    ' cotizacion2, used when a line's own rate is 0 or 1. The account id is
                    ' written into the text from the outer reader.
                    detalle = STRrptDoc & " " & _
                     " select d.coddetasiento, a.numasiento, a.fechaasiento, rtrim(d.comentario) as Comentario, d.ImporteD, d.ImporteH, a.codmoneda, a.Cotizacion1, a.cotizacion2,  " & _
                     " isnull (((d.ImporteD * a.cotizacion1" & ")),0) as ImporteDinforme, isnull(((d.ImporteH * a.cotizacion1" & ")),0) as ImporteHinforme, " & _
                     " case D.COMENTARIO when '' then (SELECT MAX(DT.COMENTARIO) AS CODMENT FROM DETASIENTO DT WHERE DT.COMENTARIO <> ''  AND DT.CODASIENTO = D.CODASIENTO ) else D.COMENTARIO end as COMENTARIO2, " & _
                     " ISNULL ((select AVG (asie.cotizacion2) from detasiento d, plancuentas p, asientos asie  " & _
                     " where p.codplancuenta = d.codplancuenta " & _
                     " and d.codasiento = asie.codasiento " & _
                     " and asie.codempresa = " & EmpCodigo & " " & _
                     " and asie.codempresa = " & EmpCodigo & " " & _
                     " " & FuncionBalanceGeneral & " ),0) as cotizacion3 " & _
                     " from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = " & _reader("codPlanCuenta") & " " & _
                     " AND (a.fechaasiento between @Desde and @hasta) AND (a.fechaasiento between @Inicio and @Fin)      "

                    ' The cost-centre and branch filters apply only when both bounds are non-zero;
                    ' a single zero bound means no filter.
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        detalle = detalle & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos
                    End If

                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        detalle = detalle & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal
                    End If

                    ' ordenar = 0 sorts by entry number first; any other value sorts by date
                    ' first. The running balance follows this order.
                    If ordenar = 0 Then
                        detalle = detalle & " order by a.numasiento, a.fechaasiento, d.comentario "
                    Else
                        detalle = detalle & " order by a.fechaasiento, a.numasiento,  d.comentario "
                    End If

                    _detailCommand = New SqlCommand(detalle, _detailConnection)
                    ' The line query starts with the same DECLARE prefix, so it needs the same six
                    ' parameters.
                    AgregarParametrosLibroMayor(_detailCommand, Inicio, Fin, Desde, Hasta, CodigoCuentaDesde, CodigoCuentaHasta)
                    _detailCommand.CommandTimeout = 999999999

                    _detailReader = _detailCommand.ExecuteReader

                    TransporteSumasDebe = _reader("TransporteSumasDebe")
                    TransporteSumasHaber = _reader("TransporteSumasHaber")

                    Try

                        ' Per-account reset, so the running balances start at zero for each
                        ' account.
                        ImporteDebe = 0
                        ImporteHaber = 0
                        Acumulador1 = 0
                        Acumulador2 = 0
                        TransporteSaldoDebe = 0
                        TransporteSaldoHaber = 0

                        ' Opening amount in report currency. With FactorCambio set, the converted
                        ' sums are divided by it; for example, 1000 with FactorCambio 4 gives 250.
                        ' Val parses those strings with "." as the decimal separator whatever the
                        ' culture.
                        If FactorCambio <> 0 Then
                            TransporteSaldoDebe = Val(_reader("TransporteSumasDebeInf")) / FactorCambio
                            TransporteSaldoHaber = Val(_reader("TransporteSumasHaberInf")) / FactorCambio
                        Else
                            If MonInforme = MonPrincipal Then
                                TransporteSaldoDebe = Val(_reader("TransporteSumasDebeInf"))
                                TransporteSaldoHaber = Val(_reader("TransporteSumasHaberInf"))
                            Else
                                ' Otherwise the opening amount is built from three separate groups
                                ' of entries. Entries with cotizacion1 = 1 and cotizacion2 > 1 are
                                ' divided by their own cotizacion2. Entries with cotizacion1 = 1
                                ' and cotizacion2 <= 1 are divided by the period average @cot.
                                ' Entries with cotizacion1 <> 1 are taken as recorded. For
                                ' example, a debit of 7000 at cotizacion2 7 adds 1000.
                                TransporteSaldoDebe = Val(_reader("DebeInfGsDl")) + Val(_reader("DebeInfGsDlCero")) + Val(_reader("DebeInfDl"))
                                TransporteSaldoHaber = Val(_reader("HaberInfGsDl")) + Val(_reader("HaberInfGsDlCero")) + Val(_reader("HaberInfDl"))
                            End If
                        End If

                        TotalesSumasDebe = 0
                        TotalesSumasHaber = 0
                        ' One Detalle row per journal line; each row repeats the account number,
                        ' the account name and the opening amounts.
                        While _detailReader.Read()

                            Fila = _dataSet.Tables("Detalle").NewRow

                            Fila("Campo1") = _reader("NumPlanCuenta")
                            Fila("Campo2") = _reader("DesPlanCuenta")

                            ' Numero7 and Numero8 repeat on every row of the account the same
                            ' opening-amount choice made above.
                            If FactorCambio <> 0 Then
                                Fila("Numero7") = Val(_reader("TransporteSumasDebeInf")) / FactorCambio
                                Fila("Numero8") = Val(_reader("TransporteSumasHaberInf")) / FactorCambio
                            Else
                                If MonInforme = MonPrincipal Then
                                    Fila("Numero7") = Val(_reader("TransporteSumasDebeInf"))
                                    Fila("Numero8") = Val(_reader("TransporteSumasHaberInf"))
                                Else
                                    Fila("Numero7") = Val(_reader("DebeInfGsDl")) + Val(_reader("DebeInfGsDlCero")) + Val(_reader("DebeInfDl"))
                                    Fila("Numero8") = Val(_reader("HaberInfGsDl")) + Val(_reader("HaberInfGsDlCero")) + Val(_reader("HaberInfDl"))
                                End If
                            End If

                            Fila("Numero1") = _detailReader("NumAsiento")
                            Fila("Numero2") = _detailReader("codDetAsiento")

                            Fila("Numero1") = _detailReader("NumAsiento")
                            Fila("Numero2") = _detailReader("codDetAsiento")
                            Fila("Campo3") = _detailReader("FechaAsiento")

                            Dim resul, resul2 As Double

                            ' Campo5 is a year-month key. Str gives the month with a leading
                            ' space, Trim removes it, and one-digit months get a "0" in front.
                            ' Month 3 is written as the year followed by "03" and month 11 as the
                            ' year followed by "11", so the keys sort correctly as text.
                            If Len(Str(CDate(_detailReader("FechaAsiento")).Month).Trim) = 1 Then
                                Fila("Campo5") = CDate(_detailReader("FechaAsiento")).Year & "0" & CDate(_detailReader("FechaAsiento")).Month
                            Else
                                Fila("Campo5") = CDate(_detailReader("FechaAsiento")).Year & CDate(_detailReader("FechaAsiento")).Month
                            End If


                            ' Str also puts a leading space before the year, which lands after the
                            ' " / ".
                            Fila("Campo6") = textomes(_detailReader("FechaAsiento")) & " / " & Str(CDate(_detailReader("FechaAsiento")).Year)


                            ' Mostrar Comentarios

                            Fila("Campo4") = _detailReader("Comentario")

                            ' A line without its own comment shows the fallback comment that SQL
                            ' took from another line of the same entry.
                            If _detailReader("Comentario") = "" Then
                                Fila("Campo4") = _detailReader("Comentario2")
                            End If

                            ' With FactorCambio set, a line recorded in the report currency is
                            ' shown as recorded. If that currency is also MonSecundaria, its
                            ' converted amount is divided by the factor instead. Lines in any
                            ' other currency are converted and then divided.
                            If FactorCambio <> 0 Then

                                ' Muestra en Informe Principal al cambio de la moneda Principal tomada del periodo

                                If MonInforme = _detailReader("CODMONEDA") Then

                                    If MonSecundaria = _detailReader("CODMONEDA") Then

                                        ImporteDebe = _detailReader("ImporteDinforme") / FactorCambio
                                        ImporteHaber = _detailReader("ImporteHinforme") / FactorCambio

                                    Else

                                        ImporteDebe = _detailReader("ImporteD")
                                        ImporteHaber = _detailReader("ImporteH")

                                    End If
                                Else

                                    ImporteDebe = _detailReader("ImporteDinforme") / FactorCambio
                                    ImporteHaber = _detailReader("ImporteHinforme") / FactorCambio

                                End If
                            Else

                                ' Without FactorCambio, lines in the report currency keep their
                                ' amounts and lines in MonSecundaria use amount times cotizacion1.
                                ' All other lines use that product divided by the line's
                                ' cotizacion2.
                                Dim Moneda As Decimal
                                Dim Cotizacion As Decimal

                                Moneda = _detailReader("CODMONEDA")

                                Cotizacion = _detailReader("COTIZACION2")

                                ' A rate of 0 or 1 is treated as missing and replaced by
                                ' cotizacion3. If that is also 0, the division below throws, and
                                ' the handler below ends this account's lines.
                                If Cotizacion = 0 Or Cotizacion = 1 Then
                                    Cotizacion = _detailReader("cotizacion3")
                                End If

                                If MonInforme = Moneda Then
                                    ImporteDebe = Convert.ToDecimal(_detailReader("imported"))
                                    ImporteHaber = Convert.ToDecimal(_detailReader("importeh"))
                                Else
                                    If MonSecundaria = Moneda Then
                                        ImporteDebe = Convert.ToDecimal(_detailReader("importedinforme"))
                                        ImporteHaber = Convert.ToDecimal(_detailReader("importehinforme"))
                                    Else
                                        ImporteDebe = Convert.ToDecimal(_detailReader("importedinforme")) / Cotizacion
                                        ImporteHaber = Convert.ToDecimal(_detailReader("importehinforme")) / Cotizacion
                                    End If
                                End If
                            End If

                            ' Redondedamos
                            resul = ImporteDebe
                            ' Math.Round rounds to Redondeo decimals with banker's rounding, so
                            ' with Redondeo 0 a value of 2.5 becomes 2 and 3.5 becomes 4.
                            ImporteDebe = Math.Round(resul, Redondeo)

                            resul2 = ImporteHaber
                            ImporteHaber = Math.Round(resul2, Redondeo)

                            Try
                                ' The account number's leading digits decide which balance the
                                ' line feeds. Each check takes as many leading characters as the
                                ' group code has and compares them as numbers, and the first match
                                ' wins through Exit Try. Asset and expense accounts, and accounts
                                ' starting with 5, add debit minus credit to Acumulador1;
                                ' liability, equity, income and result accounts add credit minus
                                ' debit to Acumulador2. A group code longer than the account
                                ' number makes Substring throw, which ends the account's lines.
                                Campo_Cuenta = _reader("NUMPLANCUENTA")

                                ' Orden is class-level state, not a local. Its value after these
                                ' checks is reused below to fill Numero9 and Numero10.
                                Orden = Val(Campo_Cuenta.Substring(0, Len(Activo)))

                                If Orden = Val(Activo) Then
                                    negrita = 0
                                    ' Example with Activo "1": account "1101" gives prefix 1, so a
                                    ' line with debit 100 and credit 0 raises Acumulador1 by 100.
                                    ' The opening debit minus credit is netted into
                                    ' TransporteSaldoDebe, but only the first line still has a
                                    ' non-zero opening amount.
                                    TransporteSaldoDebe = TransporteSaldoDebe - TransporteSaldoHaber
                                    Acumulador1 = Acumulador1 + (Convert.ToDecimal(ImporteDebe) - Convert.ToDecimal(ImporteHaber))
                                    Fila("Numero11") = Acumulador1 - Acumulador2
                                    Exit Try
                                End If
                                Orden = Val(Campo_Cuenta.Substring(0, Len(Pasivo)))

                                If Orden = Val(Pasivo) Then
                                    negrita = 1
                                    ' Credit-side mirror: the opening credit minus debit goes to
                                    ' TransporteSaldoHaber, and the line adds credit minus debit
                                    ' to Acumulador2. Numero12 shows the net of both accumulators.
                                    TransporteSaldoHaber = TransporteSaldoHaber - TransporteSaldoDebe
                                    Acumulador2 = Acumulador2 + (Convert.ToDecimal(ImporteHaber) - Convert.ToDecimal(ImporteDebe))
                                    Fila("Numero12") = Acumulador2 - Acumulador1
                                    Exit Try
                                End If

                                Orden = Val(Campo_Cuenta.Substring(0, Len(Patrimonio)))
                                If Orden = Val(Patrimonio) Then
                                    TransporteSaldoHaber = TransporteSaldoHaber - TransporteSaldoDebe
                                    Acumulador2 = Acumulador2 + (Convert.ToDecimal(ImporteHaber) - Convert.ToDecimal(ImporteDebe))
                                    Fila("Numero12") = Acumulador2 - Acumulador1
                                    Exit Try
                                End If

                                Orden = Val(Campo_Cuenta.Substring(0, Len(Ingresos)))
                                If Orden = Val(Ingresos) Then
                                    TransporteSaldoHaber = TransporteSaldoHaber - TransporteSaldoDebe
                                    Acumulador2 = Acumulador2 + (Convert.ToDecimal(ImporteHaber) - Convert.ToDecimal(ImporteDebe))
                                    Fila("Numero12") = Acumulador2 - Acumulador1
                                    Exit Try
                                End If

                                Orden = Val(Campo_Cuenta.Substring(0, Len(Egresos)))
                                If Orden = Val(Egresos) Then
                                    TotalTDin = TransporteSaldoDebe - TransporteSaldoHaber
                                    TransporteSaldoDebe = TransporteSaldoDebe - TransporteSaldoHaber
                                    Acumulador1 = Acumulador1 + (Convert.ToDecimal(ImporteDebe) - Convert.ToDecimal(ImporteHaber))
                                    Fila("Numero11") = Acumulador1 - Acumulador2
                                    Exit Try
                                End If

                                ' Accounts whose first digit is 5 are treated on the debit side
                                ' even when no group code above matched.
                                Orden = Val(Campo_Cuenta.Substring(0, 1))
                                If Orden = 5 Then
                                    TotalTDin = TransporteSaldoDebe - TransporteSaldoHaber
                                    TransporteSaldoDebe = TransporteSaldoDebe - TransporteSaldoHaber
                                    Acumulador1 = Acumulador1 + (Convert.ToDecimal(ImporteDebe) - Convert.ToDecimal(ImporteHaber))
                                    Fila("Numero11") = Acumulador1 - Acumulador2
                                    Exit Try
                                End If

                                ' Resultados is checked last, so an account that matches an
                                ' earlier group code never reaches it.
                                Orden = Val(Campo_Cuenta.Substring(0, Len(Resultados)))
                                If Orden = Val(Resultados) Then
                                    TransporteSaldoHaber = TransporteSaldoHaber - TransporteSaldoDebe
                                    Acumulador2 = Acumulador2 + (Convert.ToDecimal(ImporteHaber) - Convert.ToDecimal(ImporteDebe))
                                    Fila("Numero12") = Acumulador2 - Acumulador1
                                    Exit Try
                                End If
                            Finally
                            End Try

                            resul = 0
                            resul2 = 0

                            resul = Acumulador1
                            Acumulador1 = Math.Round(resul, Redondeo)

                            resul2 = Acumulador2
                            Acumulador2 = Math.Round(resul2, Redondeo)

                            ' Both TransporteSaldo values are zeroed at the end of each row, so
                            ' only an account's first line has a non-zero opening amount; these
                            ' checks keep it in TotalesSumas* for the later lines. Example: an
                            ' asset account with opening debit 500 and credit 200 nets to 300. A
                            ' first line with debit 100 shows Numero5 = 400, and a second line
                            ' with credit 50 brings Acumulador1 to 50 and Numero5 to 350.
                            If TransporteSaldoDebe <> 0 Then
                                TotalesSumasDebe = TransporteSaldoDebe
                            End If

                            If TransporteSaldoHaber <> 0 Then
                                TotalesSumasHaber = TransporteSaldoHaber
                            End If

                            ' Zero amounts and zero balances leave their columns unset in the row.
                            If ImporteDebe <> 0 Then
                                Fila("Numero3") = Convert.ToDecimal(ImporteDebe)
                            End If

                            If ImporteHaber <> 0 Then
                                Fila("Numero4") = Convert.ToDecimal(ImporteHaber)
                            End If

                            If Acumulador1 <> 0 Then

                                ' arrastre = 0 shows the balance including the opening amount; any
                                ' other value shows only the movement inside the window.
                                If arrastre = 0 Then
                                    Fila("Numero5") = Acumulador1 + TotalesSumasDebe
                                Else
                                    Fila("Numero5") = Acumulador1
                                End If

                            End If

                            If Acumulador2 <> 0 Then

                                If arrastre = 0 Then
                                    Fila("Numero6") = Acumulador2 + TotalesSumasHaber
                                Else
                                    Fila("Numero6") = Acumulador2
                                End If

                            End If

                            ' Orden holds the prefix from the last check made above, so these
                            ' opening columns are set only for rows classified under Activo or
                            ' Pasivo. They carry the opening amount on the first line and 0 on
                            ' later lines.
                            If Orden = Val(Activo) Then
                                Fila("Numero9") = TransporteSaldoDebe
                                TDin = TotalTDin
                                Fila("numero10") = 0
                                THin = TotalTHin
                            ElseIf Orden = Val(Pasivo) Then
                                Fila("Numero10") = TransporteSaldoHaber
                                THin = TotalTHin
                                Fila("numero9") = 0
                            End If

                            ' Reset so the opening amount is counted only once per account.
                            TransporteSaldoDebe = 0
                            TransporteSaldoHaber = 0
                            TotalTDin = 0
                            TotalTHin = 0

                            _dataSet.Tables("Detalle").Rows.Add(Fila)

                        End While
                    Catch ex As Exception
                        ' Any error while reading this account's lines is shown in a message box.
                        ' The Finally below still runs, and the outer loop then moves to the next
                        ' account.
                        MsgBox(ex.ToString)
                    Finally

                        ' Runs after the lines, even after an error. If placeholder rows are
                        ' enabled and the last line's amounts are both 0, a row with only the
                        ' account number and name is added so the account still appears; this is
                        ' always the case for an account with no lines, because the amounts were
                        ' reset above. Exit Try then skips the second check.
                        Try
                            If Incluir_excluir_Movimientos = True Then
                                If ImporteDebe = 0 And ImporteHaber = 0 Then
                                    Fila = _dataSet.Tables("Detalle").NewRow

                                    Fila("Campo1") = _reader("NumPlanCuenta")
                                    Fila("Campo2") = _reader("DesPlanCuenta")
                                    Fila("Campo3") = ""

                                    Fila("Campo4") = ""

                                    ImporteDebe = 0
                                    ImporteHaber = 0


                                    _dataSet.Tables("Detalle").Rows.Add(Fila)
                                    Exit Try
                                End If
                            End If

                            ' With both flags set, an account whose running balances ended at 0
                            ' also gets a name-only row, even when it had lines.
                            If Incluir_excluir_Cuentas = True And Incluir_excluir_Movimientos = True Then
                                If Acumulador1 = 0 And Acumulador2 = 0 Then
                                    Fila = _dataSet.Tables("Detalle").NewRow

                                    Fila("Campo1") = _reader("NumPlanCuenta")
                                    Fila("Campo2") = _reader("DesPlanCuenta")

                                    Fila("Campo3") = ""

                                    Fila("Campo4") = ""

                                    Acumulador1 = 0
                                    Acumulador2 = 0

                                    _dataSet.Tables("Detalle").Rows.Add(Fila)

                                End If
                            End If
                        Finally
                        End Try
                        ' Closing the line reader frees _detailConnection for the next account's
                        ' query.
                        _detailReader.Close()

                    End Try

                Loop
            Finally
                ' Closes the account reader and its connection after the loop. The outer Finally
                ' closes both connections again; calling Close on an already closed SqlConnection
                ' raises no error.
                _reader.Close()
                _connection.Close()
                BD.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
            _detailConnection.Close()
        End Try

        Return _dataSet

    End Function

    ''' <summary>
    ''' Adds the six values named by the shared DECLARE prefix. If(x, "") replaces Nothing with an
    ''' empty string, so AddWithValue always gets a string. The values are sent as text and SQL
    ''' Server converts them when assigning to the datetime and varchar variables, so the date
    ''' strings must be in a form the server's date settings accept. Call this on every new command
    ''' that starts with the prefix, before ExecuteReader.
    ''' </summary>
    Private Shared Sub AgregarParametrosLibroMayor(ByVal comando As SqlCommand, _
                                                   ByVal Inicio As String, _
                                                   ByVal Fin As String, _
                                                   ByVal Desde As String, _
                                                   ByVal Hasta As String, _
                                                   ByVal CuentaDesde As String, _
                                                   ByVal CuentaHasta As String)
        comando.Parameters.AddWithValue("@pInicio", If(Inicio, ""))
        comando.Parameters.AddWithValue("@pFin", If(Fin, ""))
        comando.Parameters.AddWithValue("@pDesde", If(Desde, ""))
        comando.Parameters.AddWithValue("@pHasta", If(Hasta, ""))
        comando.Parameters.AddWithValue("@pCuentaDesde", If(CuentaDesde, ""))
        comando.Parameters.AddWithValue("@pCuentaHasta", If(CuentaHasta, ""))
    End Sub

#End Region

End Class
