' Builds a balance-sheet DataSet for a report. It has one header row, plus one detail row for each
' chart-of-accounts entry with a nonzero balance, grouped into Activo, Pasivo and Patrimonio
' sections. InfBalandeDeSituacion loads the dataset layout from an XML file and then runs three
' passes. Each pass lists the accounts in a padded code range on one connection, and for every
' listed account sums its postings and those of its sub-accounts on a second connection. The
' second connection is needed because the outer reader stays open while each balance query runs.
' The section and the account level decide the sign, the indentation and which Numero column gets
' the amount.
Imports Database.ConnectionManager
Imports Funcion.Cadena
Imports Funcion.Cfecha
Imports Funcion.Num2Text
Imports TxtMoneda.Cls_TextoMoneda
Imports sentAdecuacion.Adecuaciones
Imports SentLibroCompra.LibroCompras
Imports SentLibroVentas.LibroVentas
Imports SentLibroVentasMultiCuentas.LibroVentasMultiCuentas.LibroVentasMultiCuentas
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports TalnoTec.ClassTiempo

Partial Public Class Informes

#Region " Declaraciones "

#End Region

#Region " Informes Balance "
    ''' <summary>
    ''' Returns the shared _dataSet after refilling its Cabecera and Detalle tables. Desde and Hasta
    ''' reach SQL as strings that are set into datetime variables, so they must be text SQL Server
    ''' can convert. Activo, Pasivo, Patrimonio and Ingresos are account-number prefixes. Patrimonio
    ''' is also used in arithmetic, so it must be numeric. FactorCambio divides every amount, and
    ''' Redondeo is the number of decimals kept.
    ''' </summary>
    Public Function InfBalandeDeSituacion(ByVal Direccion As String, _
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
                                        ByVal DesdeNivel As String, _
                                        ByVal HastaNivel As String, _
                                        ByVal Desde_Centro_De_Costos As Long, _
                                        ByVal Hasta_Centro_De_Costos As Long, _
                                        ByVal Desde_Sucursal As Long, _
                                        ByVal Hasta_Sucursal As Long, _
                                        ByVal Tamano_Titulo As String, _
                                        Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet

        ' The previous dataset is disposed and replaced. ReadXml then fills the new one from the
        ' file at Direccion, which must define Cabecera and Detalle tables with the Campo and
        ' Numero columns written below; if a table is missing, the Clear calls fail.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)

        '--------------------------------------------------------------------------------------------------------------------------------
        'Declaro Variables
        '--------------------------------------------------------------------------------------------------------------------------------
        Dim Nombre As String

        ' Signed balance of the current account. It is reset to zero after each written row.
        Dim TotalDestino As Decimal
        Dim declaraciones As String
        Dim Desde_Numplancuenta As String
        Dim Hasta_Numplancuenta As String

        '--------------------------------------------------------------------------------------------------------------------------------
        Dim pasada As Integer
        ' Level of the current account, read from NIVELCUENTA. It picks the indentation and the
        ' Numero column and is compared with HastaNivel.
        Dim Muestra As Integer
        ' First nonzero level-2 balance of the current pass. Level-5 rows copy it into Numero1,
        ' and it is cleared at the end of each pass.
        Dim TotalGeneral As Decimal

        '--------------------------------------------------------------------------------------------------------------------------------

        Dim GrupoCuenta As Integer
        Dim co As New BD.ABD
        ' A zero factor would make the divisions below fail, so it becomes 1, which leaves amounts
        ' unchanged.
        If FactorCambio = 0 Then FactorCambio = 1

        ' Two connections are opened. _connection carries the account list reader, which stays
        ' open while each balance query runs on _detailConnection.
        _connection = co.Abrir
        co = New BD.ABD
        _detailConnection = co.Abrir
        Try

        '--------------------------------------------------------------------------------------------------------------------------------
        Dim CantidadNiveles As Integer = 0
        ' Both tables are emptied so rows from an earlier call never mix with this report.
        _dataSet.Tables("Detalle").Clear()
        _dataSet.Tables("Cabecera").Clear()
        '--------------------------------------------------------------------------------------------------------------------------------
        'Cargo Cabecera
        '--------------------------------------------------------------------------------------------------------------------------------
        Dim irow2 As DataRow
        irow2 = _dataSet.Tables("Cabecera").NewRow

        irow2("Campo1") = EmpDescripcion
        irow2("Campo2") = Desde
        irow2("Campo3") = Hasta
        irow2("Campo4") = DesdeNivel
        irow2("Campo5") = HastaNivel

        ' Val returns 0 for empty or non-numeric text, so a missing title size falls back to 14.
        ' Assigning 14 to the String parameter stores "14".
        If Val(Tamano_Titulo) = 0 Then
            Tamano_Titulo = 14
        End If
        irow2("Numero15") = Val(Tamano_Titulo)


        '--------------------------------------------------------------------------------------------------------------------------------
        'Fin Cabecera
        '--------------------------------------------------------------------------------------------------------------------------------
        _dataSet.Tables("Cabecera").Rows.Add(irow2)

        '--------------------------------------------------------------------------------------------------------------------------------
        pasada = 0

        '--------------------------------------------------------------------------------------------------------------------------------
        'Ciclo Activo , Pasivo y Patrimonio                
        '--------------------------------------------------------------------------------------------------------------------------------

        Do
            Try
                '--------------------------------------------------------------------------------------------------------------------------------
                Select Case pasada
                    ' Pass 0 covers every account starting with the Activo prefix, once the upper
                    ' bound is padded with nines below.
                    Case 0
                        Desde_Numplancuenta = Activo
                        Hasta_Numplancuenta = Activo
                        GrupoCuenta = 1
                    ' Pass 1 runs from Pasivo up to the prefix just below Patrimonio. Patrimonio -
                    ' 1 converts the string to a number and back, so with Patrimonio "3" the upper
                    ' bound is "2", and after padding it is "2999999999999".
                    Case 1
                        Desde_Numplancuenta = Pasivo
                        Hasta_Numplancuenta = Patrimonio - 1
                        GrupoCuenta = 2
                    ' Pass 2 covers only accounts starting with the Patrimonio prefix.
                    Case 2
                        Desde_Numplancuenta = Patrimonio
                        Hasta_Numplancuenta = Patrimonio
                        GrupoCuenta = 2
                End Select

                If Len(Desde_Numplancuenta) < 14 Then
                    For H As Integer = Len(Desde_Numplancuenta) To 12
                    Next
                End If
                ' The upper bound is padded with nines to 13 characters, the width of the padded
                ' codes the query compares. With "1", H runs from 1 to 12, adding twelve nines to
                ' give "1999999999999", so every padded code starting with 1 falls inside the
                ' range.
                If Len(Hasta_Numplancuenta) < 14 Then
                    For H As Integer = Len(Hasta_Numplancuenta) To 12
                        Hasta_Numplancuenta &= "9"
                    Next
                End If

                '--------------------------------------------------------------------------------------------------------------------------------
                'Declaro en SQL las variables
                '--------------------------------------------------------------------------------------------------------------------------------
                declaraciones = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & _
                " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, @TransporteSaldoHaber decimal(13,5), " & _
                " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & _
                " set @Empre " & vbTab & vbTab & "= " & EmpCodigo & _
                vbTab & vbTab & " set @Desde" & vbTab & vbTab & "= @pDesde " & _
                vbTab & vbTab & " set @Hasta" & vbTab & vbTab & "= @pHasta" & _
                vbTab & vbTab & " set @CuentaDesde" & vbTab & "= @pCuentaDesde " & _
                vbTab & "     set @CuentaHasta" & vbTab & "= @pCuentaHasta        "
                '--------------------------------------------------------------------------------------------------------------------------------
                Dim Numero_Cuenta As String

                '--------------------------------------------------------------------------------------------------------------------------------
                'Busco todas las cuentas grupo y centralizadoras de mi plancuentas
                '--------------------------------------------------------------------------------------------------------------------------------
                Dim sql_num As String = declaraciones & _
                 " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " & vbCrLf & _
                 " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, c.NIVELCUENTA as Nivel, " & vbCrLf & _
                 " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" & _
                 " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" & _
                 " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                 " from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta " & vbCrLf & _
                 " from plancuentas c where c.codempresa = @Empre  " & vbCrLf & _
                 " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                 " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                 " when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                 " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " & vbCrLf & _
                 " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" & _
                 " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                 " when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                 " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & vbCrLf & _
                 " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA " & vbCrLf & _
                 " Order by Cuenta " & vbCrLf & _
                 vbTab & vbCrLf


                '--------------------------------------------------------------------------------------------------------------------------------
                'Armo las 3 secciones del informe Activo, Pasivo,Patrimonio
                '--------------------------------------------------------------------------------------------------------------------------------
                sql = sql_num
                ' The account list query pads each numplancuenta with zeros to 13 characters
                ' according to its length (1, 3, 5, 7 or 10). So "1" becomes "1000000000000" and
                ' "101" becomes "1010000000000". Codes of any other length pad to NULL and fail
                ' the range test. Ordering by the padded code puts each parent account just before
                ' its sub-accounts.
                cmd = New SqlClient.SqlCommand(sql, _connection)
                ' CommandTimeout is in seconds, so this value leaves the query with no practical
                ' time limit.
                cmd.CommandTimeout = 2000000000
                cmd.Parameters.AddWithValue("@pDesde", If(Desde, String.Empty))
                cmd.Parameters.AddWithValue("@pHasta", If(Hasta, String.Empty))
                cmd.Parameters.AddWithValue("@pCuentaDesde", If(Desde_Numplancuenta, String.Empty))
                cmd.Parameters.AddWithValue("@pCuentaHasta", If(Hasta_Numplancuenta, String.Empty))
                ' The outer reader walks accounts in padded-code order. For each one, a separate
                ' query on the second connection totals its movements.
                _reader = cmd.ExecuteReader
                Try
                    Do While _reader.Read
                        ' Postings are matched by prefix: the posted account's padded code must be
                        ' LIKE the listed account number followed by %, so a parent's sums include
                        ' every sub-account. Each amount is multiplied by its entry's cotizacion1
                        ' before summing, and the date range is inclusive at both ends.
                        Numero_Cuenta = declaraciones & "  select sum(d.ImporteD * a.cotizacion1) as SumasDebe, Sum(ImporteH * a.cotizacion1) as SumasHaber  " & vbCrLf & _
                        " from detasiento d, asientos a where a.codempresa = " & EmpCodigo & " and a.codasiento = d.codasiento AND  " & vbCrLf & _
                        " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" & _
                        " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" & _
                        " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end" & _
                        " as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = d.codplancuenta) " & vbCrLf & _
                        " LIKE @pCuenta  + '%' AND (a.fechaasiento between @Desde and @hasta) " & vbCrLf

                        ' The cost-centre and branch filters apply only when both bounds are
                        ' nonzero; a single nonzero bound is ignored. The bounds are Long values
                        ' inserted as numeric literals.
                        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                            Numero_Cuenta &= " AND a.codcentro between " & Desde_Centro_De_Costos & _
                                             " AND " & Hasta_Centro_De_Costos & vbCrLf
                        End If
                        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                            Numero_Cuenta &= " AND a.codsucursal between " & Desde_Sucursal & _
                                             " AND " & Hasta_Sucursal & vbCrLf
                        End If
                        ' Grouping by company gives one row when any posting matches and no row
                        ' when none does. So accounts with no movement in the period produce no
                        ' detail row.
                        Numero_Cuenta &= " GROUP BY a.codempresa " & vbCrLf

                        _detailCommand = New SqlClient.SqlCommand(Numero_Cuenta, _detailConnection)
                        _detailCommand.CommandTimeout = 2000000000
                        _detailCommand.Parameters.AddWithValue("@pDesde", If(Desde, String.Empty))
                        _detailCommand.Parameters.AddWithValue("@pHasta", If(Hasta, String.Empty))
                        ' @pCuentaDesde and @pCuentaHasta are not used by this query. They must
                        ' still be supplied, because the SET statements in declaraciones read them.
                        _detailCommand.Parameters.AddWithValue("@pCuentaDesde", If(Desde_Numplancuenta, String.Empty))
                        _detailCommand.Parameters.AddWithValue("@pCuentaHasta", If(Hasta_Numplancuenta, String.Empty))
                        ' @pCuenta is the raw account number, not the padded code, which is what
                        ' turns the LIKE into a prefix match.
                        _detailCommand.Parameters.AddWithValue("@pCuenta", _reader("NumPlanCuenta").ToString())

                        ' Because of the grouping, the inner read loop runs at most once per
                        ' account.
                        _detailReader = _detailCommand.ExecuteReader
                        Try   'dar2
                            Dim DebCuenta As Decimal = 0
                            Dim HabCuenta As Decimal = 0
                            Do While _detailReader.Read
                                irow2 = _dataSet.Tables("Detalle").NewRow
                                Nombre = _reader("DesPlanCuenta")
                                Muestra = _reader("Nivel")

                                If Muestra = 1 Then
                                    Dim chau As String
                                    chau = "hola"
                                End If

                                ' FactorCambio is 1 when none is given. For example,
                                ' 1234567.891 / 1000 = 1234.567891.
                                DebCuenta = _detailReader("SumasDebe") / FactorCambio
                                HabCuenta = _detailReader("SumasHaber") / FactorCambio

                                Dim nombre_nivel As String

                                ' Rounding happens after the factor division and keeps Redondeo
                                ' decimals. With Redondeo 2, 1234.567891 becomes 1234.57. CDbl
                                ' makes the rounding work on a Double before the result is stored
                                ' back as Decimal.
                                DebCuenta = Math.Round(CDbl(DebCuenta), Redondeo)
                                HabCuenta = Math.Round(CDbl(HabCuenta), Redondeo)
                                Try
                                    Numero_Cuenta = _reader("NUMPLANCUENTA")

                                    ' Accounts starting with the Ingresos prefix take Haber minus
                                    ' Debe in every pass and skip the section checks. Val on both
                                    ' sides compares the prefix numerically. With Ingresos "4" and
                                    ' account "401", the first character "4" matches.
                                    Orden = Val(Numero_Cuenta.Substring(0, Len(Ingresos)))
                                    If Orden = Val(Ingresos) Then
                                        TotalDestino = HabCuenta - DebCuenta
                                        GoTo Bloque1
                                    End If

                                    Numero_Cuenta = _reader("NUMPLANCUENTA")

                                    ' Checking pasada makes each pass test only its own
                                    ' section's prefix. An account that matches none of them
                                    ' leaves TotalDestino unchanged.
                                    If pasada = 0 Then
                                        ' With Activo "1" and account "10102", the one-character
                                        ' prefix matches. The balance is Debe minus Haber, so an
                                        ' asset with more debits than credits comes out positive.
                                        Orden = Val(Numero_Cuenta.Substring(0, Len(Activo)))
                                        If Orden = Val(Activo) Then
                                            TotalDestino = DebCuenta - HabCuenta
                                            GoTo Bloque1
                                        End If

                                    End If

                                    ' Patrimonio here, and Pasivo in the next block, take Haber
                                    ' minus Debe, so credit balances come out positive.
                                    If pasada = 2 Then
                                        Orden = Val(Numero_Cuenta.Substring(0, Len(Patrimonio)))
                                        If Orden = Val(Patrimonio) Then
                                            TotalDestino = HabCuenta - DebCuenta
                                            GoTo Bloque1
                                        End If

                                    End If
                                    If pasada = 1 Then
                                        Orden = Val(Numero_Cuenta.Substring(0, Len(Pasivo)))
                                        If Orden = Val(Pasivo) Then
                                            TotalDestino = HabCuenta - DebCuenta
                                            GoTo Bloque1
                                        End If

                                    End If

                                Catch ex As Exception
                                    ' Any exception in this block is shown in a message box, for
                                    ' example Substring on an account number shorter than the
                                    ' prefix. Execution then falls through to Bloque1 with
                                    ' TotalDestino as it was.
                                    MsgBox(ex.ToString)
                                Finally

                                End Try
' Every branch above ends here. Muestra is compared with HastaNivel after numeric conversion, so
' with HastaNivel "3" only levels 1 to 3 are written. Accounts with a zero balance are never
' written.
Bloque1:
                                '-----------------------------------------------------------------------------------------------------------------------------------------------
                                '-----------------------------------------------------------------------------------------------------------------------------------------------
                                If Muestra <= HastaNivel Then
                                    If TotalDestino <> 0 Then
                                        DebCuenta = 0
                                        HabCuenta = 0
                                        ' TextoNombre is a long run of spaces. Inserting the name
                                        ' at 0, 4, 8, 12 or 16 for levels 1 to 5 indents it four
                                        ' spaces per level in Campo3. Levels 2 to 5 put the
                                        ' balance in their own NumeroN column, level 1 gets a name
                                        ' but no amount, and other levels get only the shared
                                        ' fields.
                                        Dim TextoNombre As String = "                                                                                                                                                                                                                                                               "
                                        Dim NumerotamNivel As Long = Len(Str(TotalDestino))
                                        Select Case Muestra
                                            Case 1
                                                irow2("Campo1") = Nombre
                                                ' nombre_nivel is assigned only here. A VB local
                                                ' declared without an initializer keeps its value
                                                ' between loop iterations, so deeper rows carry the
                                                ' most recent level-1 name into Campo1 after the
                                                ' Select.
                                                nombre_nivel = Nombre
                                                TextoNombre = "                                                                                                                                                                                                                                                               "
                                                TextoNombre = TextoNombre.Insert(0, Nombre)
                                                irow2("Campo2") = _reader("NUMPLANCUENTA")
                                                irow2("Campo3") = TextoNombre
                                            Case 2
                                                TextoNombre = "                                                                                                                                                                                                                                                               "
                                                TextoNombre = TextoNombre.Insert(4, Nombre)
                                                irow2("Campo2") = _reader("NUMPLANCUENTA")
                                                irow2("Campo3") = TextoNombre
                                                irow2("Numero2") = TotalDestino
                                                irow2("Numero1") = TotalDestino
                                                ' Only the first nonzero level-2 balance of the pass
                                                ' is kept; later level-2 rows leave it alone.
                                                If TotalGeneral = 0 Then
                                                    TotalGeneral = TotalDestino
                                                End If
                                            Case 3
                                                TextoNombre = "                                                                                                                                                                                                                                                               "
                                                TextoNombre = TextoNombre.Insert(8, Nombre)
                                                irow2("Campo2") = _reader("NUMPLANCUENTA")
                                                irow2("Numero3") = TotalDestino
                                                irow2("Campo3") = TextoNombre
                                            Case 4
                                                TextoNombre = "                                                                                                                                                                                                                                                               "
                                                TextoNombre = TextoNombre.Insert(12, Nombre)
                                                irow2("Campo2") = _reader("NUMPLANCUENTA")
                                                irow2("Numero4") = TotalDestino
                                                irow2("Campo3") = TextoNombre
                                            Case 5
                                                TextoNombre = "                                                                                                                                                                                                                                                               "
                                                TextoNombre = TextoNombre.Insert(16, Nombre)
                                                irow2("Campo2") = _reader("NUMPLANCUENTA")
                                                irow2("Campo3") = TextoNombre
                                                irow2("Numero5") = TotalDestino
                                                irow2("Numero1") = TotalGeneral
                                        End Select

                                        irow2("Campo1") = nombre_nivel
                                        ' The row is added before its remaining fields are set.
                                        ' Those assignments still land in the table because irow2
                                        ' is the same DataRow object.
                                        _dataSet.Tables("Detalle").Rows.Add(irow2)

                                        ' The header values are repeated on every detail row, in
                                        ' Campo10 to Campo14 and Numero15.
                                        irow2("Campo10") = EmpDescripcion
                                        If Val(Tamano_Titulo) = 0 Then
                                            Tamano_Titulo = 14
                                        End If
                                        irow2("Numero15") = Val(Tamano_Titulo)
                                        irow2("Campo11") = Desde
                                        irow2("Campo12") = Hasta
                                        irow2("Campo13") = DesdeNivel
                                        irow2("Campo14") = HastaNivel
                                        ' Resets the balance so the next account starts from zero.
                                        ' This runs only when a row was written.
                                        TotalDestino = 0

                                    End If
                                End If

                            Loop
                        Catch ex As Exception
                            ' The detail reader is closed in Finally, even when an error is
                            ' rethrown, so _detailConnection is free for the next account's query.
                            Throw
                        Finally
                            _detailReader.Close()
                        End Try
                    Loop
                Finally
                    ' The outer reader is closed at the end of each pass so _connection can run
                    ' the next pass's account list.
                    _reader.Close()
                End Try
            Finally

            End Try
            ' Clearing this lets each section capture its own level-2 total.
            TotalGeneral = 0
            ' The three passes run as Activo, Pasivo, Patrimonio, which is also the order of the
            ' rows in Detalle.
            pasada += 1
        Loop Until pasada = 3
        '--------------------------------------------------------------------------------------------------------------------------------
        'Fin Ciclo Activo ,Pasivo y Patrimonio
        '--------------------------------------------------------------------------------------------------------------------------------
        Finally
        ' Both connections are closed whether the passes finish or an exception escapes. co is the
        ' second ABD instance at this point, and it receives both Cerrar calls.
        _connection.Close()
        co.Cerrar(_connection)
        _detailConnection.Close()
        co.Cerrar(_detailConnection)
        End Try

        ' Returns the same _dataSet instance; the next call disposes it and builds a new one.
        Return _dataSet

    End Function

#End Region

End Class
