' Builds the income-statement report as a DataSet. It loads the table layout from an XML file,
' writes one header row, and then makes two passes, the first over the income root account and the
' second over the expense root account. In each pass an outer query lists the chart-of-accounts
' entries that fall within the padded account bounds. For each entry a second query on a separate
' connection sums the debits and credits posted under that account's code prefix. Entries with a
' nonzero signed balance, up to the requested level, become indented detail rows.
' AgregarParametrosCabecera binds the date and account-bound parameters that every command built
' from the shared DECLARE prefix needs.
Imports Database.ConnectionManager
Imports Database.Funciones
Imports sentAdecuacion
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas

Partial Public Class Informes



    '####################################################################################################
    Function InfCuandroResultado(Direccion As String, _
                               EmpCodigo As Long, EmpDescripcion As String, _
                               SucCodigo As Long, SucDescripcion As String, _
                               Desde As String, Hasta As String, _
                               Activo As String, Pasivo As String, Ingresos As String, Egresos As String, Resultados As String, Patrimonio As String, Futuro1 As String, Futuro2 As String, _
                               DesdeNivel As String, HastaNivel As String, _
                               Desde_Centro_De_Costos As Long, Hasta_Centro_De_Costos As Long, _
                               Desde_Sucursal As Long, Hasta_Sucursal As Long, _
                               Tamano_Titulo As String, _
                               Optional ByVal FactorCambio As Integer = 0, _
                               Optional ByVal MonInforme As Integer = 1, _
                               Optional ByVal MonPrincipal As Integer = 0, _
                               Optional ByVal MonSecundaria As Integer = 0, _
                               Optional ByVal Redondeo As Integer = 0) As DataSet


        ' Lower and upper account bounds for the current pass, both padded to 13 characters before
        ' they are compared with the expanded account codes in SQL.
        Dim Cuenta_Desde As String
        Dim Cuenta_Hasta As String
        Dim SumasDebe, SumasHaber As Decimal
        Dim Tipo_De_Cuenta As String
        Dim cad, Ssql As String
        Dim DesPlanCuenta As String
        Dim NumPlanCuenta As String 'Variable que recibe el numero de plan de cuentas para que me sirva de Ordenamiento
        ' sldo2 holds the current account's signed balance. sldo3 holds the first nonzero level-2
        ' balance of the pass, which is copied into Numero1 on level-5 rows.
        Dim sldo2, sldo3 As Decimal

        ' The sums are divided by FactorCambio, so a 0 would make the division fail; 0 is treated
        ' as 1, meaning no conversion.
        If FactorCambio = 0 Then
            FactorCambio = 1
        End If

        ' Each call discards the previous DataSet and rebuilds it from the XML at Direccion, which
        ' must define the Cabecera and Detalle tables used below.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)

        ' Two connections are opened because the per-account sum query runs while the outer reader
        ' still holds _connection open. ABD_conexion is replaced by a new instance, so the Cerrar
        ' calls in the final Finally go through the second instance.
        Dim ABD_conexion As New BD.ABD
        _connection = ABD_conexion.Abrir
        ABD_conexion = New BD.ABD
        _detailConnection = ABD_conexion.Abrir
        Try

        Dim pasada As Integer

        Dim dr As DataRow
        pasada = 0

        ' Clears any rows that came from the XML file, so the tables hold only rows produced by
        ' this run.
        _dataSet.Tables("Detalle").Clear()
        _dataSet.Tables("Cabecera").Clear()

        ' The single header row carries the company name, the date range and the level range for
        ' the report title.
        dr = _dataSet.Tables("Cabecera").NewRow
        dr.Item("Campo1") = EmpDescripcion
        dr.Item("Campo2") = Desde
        dr.Item("Campo3") = Hasta
        dr.Item("Campo4") = DesdeNivel
        dr.Item("Campo5") = HastaNivel

        ' Val returns 0 for an empty or non-numeric string. For example, "" gives 14 while "18"
        ' gives 18.
        If Val(Tamano_Titulo) = 0 Then
            Tamano_Titulo = 14
        End If
        dr.Item("Numero15") = Val(Tamano_Titulo)

        _dataSet.Tables("Cabecera").Rows.Add(dr)

        ' The loop runs twice. pasada 0 covers the income accounts and pasada 1 the expense accounts,
        ' each with its own bounds and section label.
        pasada = 0        '    |__________________  Esto es un Switch
        While pasada <= 1 '    |

            '    |

            Try
                ' Both bounds start from the same root code; the padding below turns them into the
                ' lowest and highest codes under that root.
                Select Case pasada
                    Case 0
                        Cuenta_Desde = Ingresos
                        Cuenta_Hasta = Ingresos
                        Tipo_De_Cuenta = "Ingresos"
                    Case 1
                        Cuenta_Desde = Egresos
                        Cuenta_Hasta = Egresos
                        Tipo_De_Cuenta = "Egresos"
                    Case 2
                        Cuenta_Desde = Patrimonio
                        Cuenta_Hasta = Patrimonio
                End Select


                ' Appends zeros until the string is 13 characters long. For example, Ingresos "4"
                ' becomes "4000000000000". A 13-character value is left as it is, because the loop
                ' from 13 to 12 does not run.
                If Len(Cuenta_Desde) < 14 Then
                    Dim i As Integer
                    For i = Len(Cuenta_Desde) To 12
                        Cuenta_Desde = Cuenta_Desde & "0"
                    Next
                End If

                ' Pads the upper bound with nines to 13 characters, so "4" becomes "4999999999999"
                ' and every code that starts with 4 falls inside the range.
                If Len(Cuenta_Hasta) < 14 Then
                    Dim i As Integer
                    For i = Len(Cuenta_Hasta) To 12
                        Cuenta_Hasta = Cuenta_Hasta & "9"
                    Next
                End If

                ' Shared prefix for both queries. The company code is inserted directly, while the
                ' dates and account bounds come from the parameters bound in
                ' AgregarParametrosCabecera.
                cad = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & _
                        " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, " & _
                        "@TransporteSaldoHaber decimal(13,5),  @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & _
                        " set @Empre 		= " & EmpCodigo & _
                        "		 set @Desde		= @ParamDesde " & _
                        "		 set @Hasta		= @ParamHasta" & _
                        "		 set @CuentaDesde	= @ParamCuentaDesde " & _
                        "	     set @CuentaHasta	= @ParamCuentaHasta        "

                '###################################################################################################
                'En el Select Obtengo todas las cuentas de mi plan de cuentas
                '###################################################################################################
                sql = cad & _
                      " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                     " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, " & _
                     "c.NIVELCUENTA as Nivel, " & _
                     " (select case len(ppp.numplancuenta) " & _
                     "when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' " & _
                     "when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' " & _
                     "when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' " & _
                     "when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' " & _
                     "when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' " & _
                     "end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta  " & _
                     "from plancuentas c where c.codempresa = @Empre   and " & _
                     "(select case len(p.numplancuenta) " & _
                     "when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
                     "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
                     "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
                     "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
                     "when 10 then cast(p.numplancuenta as varchar(18)) + '000' " & _
                     "end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde   and " & _
                     "(select case len(p.numplancuenta) " & _
                     "when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
                     "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
                     "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
                     "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
                     "when 10 then cast(p.numplancuenta as varchar(18)) + '000' " & _
                     "end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta " & _
                     "  group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA " & _
                     " Order by Cuenta " & _
                     "	"

                '###################################################################################################


                cmd = New SqlClient.SqlCommand(sql, _connection)
                ' The outer query expands each account number of length 1, 3, 5, 7 or 10 to 13
                ' characters with zeros. Any other length yields NULL, which fails both range
                ' tests, so that account is left out. Ordering by the expanded code puts "4"
                ' ("4000000000000") before "401" ("4010000000000").
                AgregarParametrosCabecera(cmd, Desde, Hasta, Cuenta_Desde, Cuenta_Hasta)
                ' This reader stays open on _connection for the whole pass while the detail
                ' commands run on _detailConnection.
                _reader = cmd.ExecuteReader

                Try
                    While _reader.Read

                        ' Totals are multiplied by each entry's cotizacion1. The LIKE prefix match
                        ' on the expanded code means an account's total includes every account
                        ' whose code starts with its number. For example, "401" also collects
                        ' "4012000000000". The date filter includes both ends of the range.
                        Ssql = cad & _
                        "  select sum(d.ImporteD * a.cotizacion1) as SumasDebe, Sum(ImporteH * a.cotizacion1) as SumasHaber  " & _
                        " from detasiento d, asientos a " & _
                        "where a.codempresa = " & EmpCodigo & _
                        " and a.codasiento = d.codasiento AND  " & _
                        " (select case len(ppp.numplancuenta) " & _
                        "when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' " & _
                        "when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' " & _
                        "when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' " & _
                        "when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' " & _
                        "when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' " & _
                        "end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = d.codplancuenta) " & _
                        " LIKE @ParamNumPlanCuenta + '%'" & _
                        " AND (a.fechaasiento between @Desde and @hasta) "


                        '#####Si existen Centros o Sucursales Desde/Hasta deben acotar el informe
                        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                            ' The cost-center range applies only when both bounds are nonzero; if
                            ' either is 0 the report covers all cost centers.
                            Ssql = Ssql & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                        End If
                        ' The same rule applies to branches: a single zero bound turns the branch
                        ' filter off.
                        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                            Ssql = Ssql & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                        End If

                        ' Grouping on the one company code yields at most one row. When nothing
                        ' matches, the query returns no row at all instead of a row of NULLs, so
                        ' that account produces no detail line.
                        Ssql = Ssql & " GROUP BY a.codempresa "

                        _detailCommand = New SqlClient.SqlCommand(Ssql, _detailConnection)
                        ' The four shared parameters must be bound again on this command because
                        ' the DECLARE prefix refers to them.
                        AgregarParametrosCabecera(_detailCommand, Desde, Hasta, Cuenta_Desde, Cuenta_Hasta)
                        _detailCommand.Parameters.AddWithValue("@ParamNumPlanCuenta", Convert.ToString(_reader.Item("NumPlanCuenta")))
                        _detailReader = _detailCommand.ExecuteReader


                        Try
                            ' Resets the totals to 0 for each account, in case the detail query
                            ' returns no row.
                            SumasDebe = Nothing
                            SumasHaber = Nothing

                            While _detailReader.Read

                                dr = _dataSet.Tables("Detalle").NewRow
                                DesPlanCuenta = _reader("DesPlanCuenta")
                                Dim Nivel As Integer = _reader("Nivel")

                                ' Converts the amounts by the exchange factor and then rounds them
                                ' to Redondeo decimals. For example, 1234.5678 with factor 1 and
                                ' Redondeo 2 gives 1234.57.
                                SumasDebe = _detailReader("SumasDebe") / FactorCambio
                                SumasHaber = _detailReader("SumasHaber") / FactorCambio

                                SumasDebe = Math.Round(Convert.ToDouble(SumasDebe), Redondeo)
                                SumasHaber = Math.Round(Convert.ToDouble(SumasHaber), Redondeo)

                                ' The sign follows the pass: income accounts get credit minus
                                ' debit, and expense accounts get debit minus credit. Any
                                ' exception in this block, such as an account number shorter than
                                ' the root code, is absorbed by the empty Catch.
                                Try
                                    NumPlanCuenta = _reader("NUMPLANCUENTA")
                                    If pasada = 0 Then
                                        ' Compares the account's leading digits with the root
                                        ' code. For example, Ingresos "4" and account "401" give
                                        ' Val("4") = 4, which matches. With Haber 1000 and Debe
                                        ' 200, sldo2 = 800.
                                        Orden = Val(NumPlanCuenta.Substring(0, Len(Ingresos)))
                                        If Orden = Val(Ingresos) Then
                                            sldo2 = SumasHaber - SumasDebe
                                            Exit Try
                                        End If
                                    End If

                                    If pasada = 2 Then ' Inicio del pasivo y patrimonio neto
                                        Orden = Val(NumPlanCuenta.Substring(0, Len(Patrimonio)))
                                        If Orden = Val(Patrimonio) Then
                                            sldo2 = SumasHaber - SumasDebe
                                            Exit Try
                                        End If
                                    End If

                                    If pasada = 1 Then
                                        Orden = Val(NumPlanCuenta.Substring(0, Len(Egresos)))
                                        If Orden = Val(Egresos) Then
                                            sldo2 = SumasDebe - SumasHaber
                                            Exit Try
                                        End If
                                    End If
                                Catch
                                Finally
                                End Try

                                ' HastaNivel is a string, and VB converts it to a number for this
                                ' comparison. Only accounts at or above that depth, and with a
                                ' nonzero balance, produce a row.
                                If Nivel <= HastaNivel Then
                                    If sldo2 = 0 Then
                                    Else
                                        SumasDebe = Nothing
                                        SumasHaber = Nothing
                                        ' FraseCompleta is a long run of spaces. The description
                                        ' is inserted at 0, 4, 8, 12 or 16 characters for levels 1
                                        ' to 5, which indents each level by four more spaces.
                                        Dim FraseCompleta As String = ("                                                                                                                                                                                                                                                               ")
                                        Dim tamano As Long = Len(Str(sldo2))

                                        ' Each level writes its balance to its own column (Numero2
                                        ' to Numero5), and level 1 writes no amount. A level above
                                        ' 5 matches no case, so its row carries only the fields
                                        ' set after the Select.
                                        Select Case Nivel
                                            Case Is = 1
                                                dr.Item("Campo1") = DesPlanCuenta
                                                ' From here on, every row in the pass is tagged in
                                                ' Campo1 with this level-1 description. Rows that
                                                ' come before it keep "Ingresos" or "Egresos".
                                                Tipo_De_Cuenta = DesPlanCuenta
                                                FraseCompleta = ("                                                                                                                                                                                                                                                               ")
                                                FraseCompleta = FraseCompleta.Insert(0, DesPlanCuenta)
                                                dr.Item("Campo2") = _reader("NUMPLANCUENTA")
                                                dr.Item("Campo3") = FraseCompleta

                                            Case Is = 2
                                                FraseCompleta = ("                                                                                                                                                                                                                                                               ")
                                                FraseCompleta = FraseCompleta.Insert(4, DesPlanCuenta)
                                                dr.Item("Campo2") = _reader("NUMPLANCUENTA")
                                                dr.Item("Campo3") = FraseCompleta
                                                dr.Item("Numero2") = sldo2
                                                dr.Item("Numero1") = sldo2
                                                ' Only the first nonzero level-2 balance of the pass
                                                ' is kept, because sldo3 stays set until it is reset
                                                ' at the end of the pass.
                                                If sldo3 = 0 Then
                                                    sldo3 = sldo2
                                                End If
                                            Case Is = 3
                                                FraseCompleta = ("                                                                                                                                                                                                                                                               ")
                                                FraseCompleta = FraseCompleta.Insert(8, DesPlanCuenta)
                                                dr.Item("Campo2") = _reader("NUMPLANCUENTA")
                                                dr.Item("Numero3") = sldo2
                                                dr.Item("Campo3") = FraseCompleta

                                            Case Is = 4
                                                FraseCompleta = ("                                                                                                                                                                                                                                                               ")
                                                FraseCompleta = FraseCompleta.Insert(12, DesPlanCuenta)
                                                dr.Item("Campo2") = _reader("NUMPLANCUENTA")
                                                dr.Item("Numero4") = sldo2
                                                dr.Item("Campo3") = FraseCompleta

                                            Case Is = 5
                                                FraseCompleta = ("                                                                                                                                                                                                                                                               ")
                                                FraseCompleta = FraseCompleta.Insert(16, DesPlanCuenta)
                                                dr.Item("Campo2") = _reader("NUMPLANCUENTA")
                                                dr.Item("Campo3") = FraseCompleta
                                                dr.Item("Numero5") = sldo2
                                                dr.Item("Numero1") = sldo3

                                        End Select
                                        dr.Item("Campo1") = Tipo_De_Cuenta
                                        ' The row is already in the table, so the assignments
                                        ' below still update it. Each detail row repeats the
                                        ' header data for the report layout.
                                        _dataSet.Tables("Detalle").Rows.Add(dr)

                                        dr.Item("Campo10") = EmpDescripcion
                                        If Val(Tamano_Titulo) = 0 Then
                                            Tamano_Titulo = 14
                                        End If
                                        dr.Item("Numero15") = Val(Tamano_Titulo)
                                        dr.Item("Campo11") = Desde
                                        dr.Item("Campo12") = Hasta
                                        dr.Item("Campo13") = DesdeNivel
                                        dr.Item("Campo14") = HastaNivel

                                        ' Clears the balance so the next account starts from 0. An
                                        ' account whose leading digits do not match the root code
                                        ' keeps 0 and is skipped by the check above.
                                        sldo2 = Nothing
                                    End If
                                End If

                            End While

                        Catch
                            ' Rethrows after the Finally below has closed the detail reader.
                            Throw
                        Finally
                            ' Closing the detail reader frees _detailConnection for the next
                            ' account's command.
                            _detailReader.Close()
                        End Try

                    End While
                Finally
                    ' The outer reader must be closed before the next pass runs a new command on
                    ' _connection.
                    _reader.Close()
                End Try

            Finally
            End Try

            ' Resets sldo3 so the expense section's level-5 rows use the expense pass's own
            ' level-2 balance.
            sldo3 = Nothing
            pasada = pasada + 1
        End While
        '    |
        '    |__________________  Se Cierra el Switch

        Finally
            ' Both connections are closed whether the report finishes or throws.
            _connection.Close()
            ABD_conexion.Cerrar(_connection)
            _detailConnection.Close()
            ABD_conexion.Cerrar(_detailConnection)
        End Try
        ' Returns the _dataSet field itself, which the next call to this function disposes and
        ' replaces.
        Return _dataSet
    End Function

    ''' <summary>
    ''' Binds the four parameters that the DECLARE prefix reads. A Nothing argument is sent as an
    ''' empty string instead of as a parameter with no value. The string dates are converted to
    ''' datetime by the set statements on the server.
    ''' </summary>
    Private Sub AgregarParametrosCabecera(Comando As SqlClient.SqlCommand, Desde As String, Hasta As String, Cuenta_Desde As String, Cuenta_Hasta As String)
        Comando.Parameters.AddWithValue("@ParamDesde", If(Desde, ""))
        Comando.Parameters.AddWithValue("@ParamHasta", If(Hasta, ""))
        Comando.Parameters.AddWithValue("@ParamCuentaDesde", If(Cuenta_Desde, ""))
        Comando.Parameters.AddWithValue("@ParamCuentaHasta", If(Cuenta_Hasta, ""))
    End Sub

    '####################################################################################################


End Class
