' Builds the data set for a purchase VAT book report. InfLibroCompraMIVA loads a report layout
' from an XML file into the class-level _dataSet and runs one filtered query over the company's
' purchases. It turns each purchase into a Detalle row with taxed base, 10% VAT, 5% VAT, exempt
' amount and total, in the currency the caller chooses, and then adds one Cabecera row of company
' data and layout flags. For purchases whose VAT is split into lines, it reads those lines through
' DsRecorrerDescripcionMIVA and rebuilds base and tax line by line. All work goes through class
' fields (_dataSet, _connection, _reader, cmd, sql and three amount boxes), so each call replaces
' their state, and the purchase reader must be closed before the header query reuses _reader.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math

Imports System.Drawing.Color
Imports System.Data.OleDb

Imports Database.ADatos
Imports Database.ConnectionManager
Imports Funcion.Funcion
Imports Database.Cripto

Imports sentAdecuacion.ClsLibro

Partial Public Class Informes

#Region "Libro Compra MIVA"

    ''' <summary>
    ''' Returns _dataSet after filling it. If an error is raised inside the main Try, the method
    ''' shows the exception text in a message box and still returns the rows added so far. Nulo,
    ''' Filtro_No_Generar and GeneranNo choose which purchases are read. The cost centre and branch
    ''' ranges apply only when both of their bounds are non-zero. A non-zero FactorCambio makes
    ''' converted amounts get divided by that fixed integer. When it is zero, each purchase's
    ''' COTIZACION2 is the divisor instead. MonInforme and MonSecundaria are compared with each
    ''' purchase's CODMONEDA to choose stored, converted or divided amounts.
    ''' </summary>
    Public Function InfLibroCompraMIVA(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Fecha_Desde As String, ByVal Fecha_Hasta As String, ByVal Nulo As Integer, ByVal MostrarCabecera As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, ByVal candecimales As Integer, ByVal GeneranNo As Integer, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' siva supplies DsRecorrerDescripcionMIVA. Its result is read as a data set whose "Table"
        ' table has one row per VAT line of a purchase, with the PORCENTAJEIVA, IMPORTE and
        ' COHEFICIENTE columns used below.
        Dim siva As New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
        Dim Func As New Funcion.Funcion

        ' ds2 holds the VAT lines of the purchase being read. Each place that reads it first
        ' assigns a fresh DsRecorrerDescripcionMIVA result.
        Dim ds2 As DataSet

        Try
            ds2 = New DataSet
        Catch ex As Exception

        End Try

        ' The data set from any earlier call is disposed here, so a caller still holding that
        ' earlier return value ends up with a disposed object.
        _dataSet.Dispose()
        _dataSet = New DataSet
        ' ReadXml runs before the main Try, so a missing or unreadable layout file throws to the
        ' caller instead of reaching the message box. The file has to define the Detalle and
        ' Cabecera tables with the Campo and Numero columns written below. Any rows it already
        ' carries stay ahead of the new ones.
        _dataSet.ReadXml(Direccion)

        ' The connection manager and connection are set up outside the main Try too. On success
        ' the connection is returned through Cerrar, while the outer Catch only closes it.
        _connectionManager = New BD.ABD

        ' This same connection serves both the purchase query and the header query, one after the
        ' other.
        _connection = _connectionManager.Abrir

        ' gimporte1 holds the taxed base of the purchase being processed. Each branch sets it
        ' again before using it, either zeroed ahead of a VAT-line loop or taken from the header
        ' amounts.
        Dim gimporte1 As Decimal = 0
        Dim gimporte2 As Decimal = 0
        Dim gimporte As Decimal = 0
        ' tempCotizacion2 is the divisor used when FactorCambio is zero. It is the purchase's
        ' COTIZACION2, or the period average COTIZACION3 when COTIZACION2 is 0.
        Dim tempCotizacion2 As Decimal

        ' All three boxes get the report's decimal count before any amount passes through them.
        ' Here they act as scratch holders that turn numbers and padded strings into Text, which
        ' is then divided through implicit conversion or parsed with Val.
        _currencyBox.TxtMonedaDecimales = candecimales
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales

        Try

            ' COTIZACION3 averages COTIZACION2 over all of the company's purchases in the date
            ' range whose voucher type has OTROS = 0. It ignores the Nulo, ACCION, cost centre and
            ' branch filters appended later. AVG skips NULLs, so rates 6400, 6600 and NULL give
            ' 6500, and with no matching rows ISNULL gives 0. EmpCodigo is written into the text
            ' as a number, while both dates are sent as parameters.
            sql = ""

            ' The INF columns come from STR(value, 15, 3), so they reach the code as right-aligned
            ' strings, not numbers. A product that needs more than 15 characters (100000000000.000
            ' or more) comes back as asterisks. EXENTASINF uses STR with 0 decimals, so converted
            ' exempt amounts are whole units while the other INF columns keep three decimals. Each
            ' INF column takes a NULL COM.COTIZACION1 as 1, as the COTIZACION1 column itself
            ' reads it. CONVERT style 103 turns FECCOMPROBANTE into a dd/mm/yyyy string.
            ' A purchase with VAT lines (MAGICIVA), as every purchase book writes them, is read by its
            ' lines as one without CODIVA, so its total holds its VAT and a 5% VAT shows under 5%.
            sql = "  SELECT COM.NUMCOMPROBANTE, ISNULL(COM.COTIZACION1,1) AS COTIZACION1, ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA, CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, CASE WHEN EXISTS (SELECT 1 FROM MAGICIVA M WHERE M.CODCONCOMPRA = COM.CODCONCOMPRA) THEN NULL ELSE COM.CODIVA END AS CODIVA, COM.NUMCOMPRA,    (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC,  COM.IMPORTEBASEIMPO AS GRAVADAS, COM.IMPORTEIVA  AS IMPUESTOS, COM.IMPORTEEXENTA  AS EXENTAS,  (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, COM.ACCION , ISNULL (STR ((COM.IMPORTEBASEIMPO * ISNULL(COM.COTIZACION1,1)),15,3),0) AS GRAVADASINF,ISNULL(STR((COM.IMPORTEIVA * ISNULL(COM.COTIZACION1,1)),15,3),0) AS IMPUESTOSINF,   ISNULL (STR ((((ISNULL(COM.COTIZACION1,1) * COM.IMPORTEBASEIMPO) + (ISNULL(COM.COTIZACION1,1) * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * ISNULL(COM.COTIZACION1,1)))),15,3),0) AS TOTALINF,   ISNULL (STR ((COM.IMPORTEEXENTA * ISNULL(COM.COTIZACION1,1)),15,0),0)  AS EXENTASINF, ISNULL ((SELECT AVG (COM.COTIZACION2)  FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE T  WHERE COM.CODCOMPROBANTE=T.CODCOMPROBANTE AND COM.CODEMPRESA =" & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR  AND T.OTROS = 0  AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN   (CAST(@FechaDesde AS DATETIME)) AND   (CAST(@FechaHasta AS DATETIME))),0) AS COTIZACION3 " &
                  "FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE T   WHERE COM.CODCOMPROBANTE=T.CODCOMPROBANTE AND  COM.CODEMPRESA = " & EmpCodigo & " AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR AND T.OTROS = 0 "

            ' Nulo 1 keeps only purchases that have a CODASIENTO, and 2 keeps only those without
            ' one. Any other value adds no condition.
            Select Case Nulo
                Case 1 ' es la opcion &(No Tomados en Cuenta)
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "

                Case 2 ' es la opcion (Solo Nulos) 
                    sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select

            ' When GeneranNo is 0, Filtro_No_Generar decides which ACCION values pass. Any
            ' non-zero GeneranNo ignores that filter and drops only ACCION 1, so ACCION 0 and 2
            ' rows still appear.
            Select Case GeneranNo '0=Muestran Los no Tomados en Cuentas y 1 = Omiten  
                Case 0
                    ' 2 keeps ACCION 1 or 2, and 3 keeps ACCION 0. The value 1, or any other
                    ' value, adds no ACCION condition.
                    Select Case Filtro_No_Generar '( "1 - Todos"," ,"2 - Unico Generados"," ,"3 - No Generados" )
                        Case 2 ' es la opcion &(No Tomados en Cuenta)
                            sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"

                        Case 3 ' es la opcion (Solo Nulos) 
                            sql = sql & " AND COM.ACCION = 0 "
                    End Select
                Case Else
                    sql = sql & " AND COM.ACCION <> 1 "
            End Select


            ' The range applies only when both bounds are non-zero. Desde 5 with Hasta 0 adds no
            ' cost centre filter at all. BETWEEN includes both ends.
            If Not Desde_Centro_De_Costos = 0 And Not Hasta_Centro_De_Costos = 0 Then
                sql = sql & " AND COM.CODCENTRO between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            ' The branch range follows the same rule: if either bound is 0, every branch of the
            ' company is read.
            If Not Desde_Sucursal = 0 And Not Hasta_Sucursal = 0 Then
                sql = sql & " AND COM.CODSUCURSAL between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If


            ' The date condition and ORDER BY go last so they follow whatever filters came before.
            ' Rows come sorted by voucher date and then by NUMCOMPROBANTE, and the Detalle rows
            ' keep that order because they are added as they are read.
            sql = sql & " AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) BETWEEN (CAST(@FechaDesde AS DATETIME)) AND (CAST(@FechaHasta AS DATETIME))  ORDER BY CONVERT(DATETIME, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "


            ' Fecha_Desde and Fecha_Hasta are sent as strings and cast to DATETIME on the server,
            ' so the session's date settings decide how they are read. The same two parameters
            ' also feed the COTIZACION3 subquery.
            cmd = New SqlClient.SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Desde)
            cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Hasta)
            ' CommandTimeout is counted in seconds.
            cmd.CommandTimeout = 300000
            ' While this reader is open, the loop below calls DsRecorrerDescripcionMIVA for
            ' purchases that have VAT lines.
            _reader = cmd.ExecuteReader

            Dim fr As DataRow

            ' lgimpuesto10 and lgimpuesto5 sum the 10% and 5% VAT of one purchase. Every branch
            ' resets both to 0 before it fills them.
            Dim lgimpuesto10 As Decimal = 0
            Dim lgimpuesto5 As Decimal = 0
            Dim Fecha As Date
            ' lgaccion holds the purchase's ACCION. The value 2 sends the taxed base to Numero6,
            ' and any other value sends it to Numero1. ACCION 1 or 2 can also add the Campo15
            ' marker.
            Dim lgaccion As Integer

#Region "MIVA"

            ' coeficiente and porcentaje are reloaded from each VAT line. A line's base is IMPORTE
            ' divided by COHEFICIENTE, and its tax is that base times PORCENTAJEIVA over 100.
            Dim coeficiente As Decimal
            Dim porcentaje As Decimal

#End Region

            ' Each purchase read yields one Detalle row. The nested Ifs below choose how its
            ' amounts are computed from ACCION, FactorCambio, CODMONEDA, MonInforme and
            ' MonSecundaria, and whether its VAT comes from the header IMPUESTOS or from its VAT
            ' lines.
            While _reader.Read

                ' The new row is filled column by column and only joins the table at the end of
                ' the pass.
                fr = _dataSet.Tables("Detalle").NewRow

                ' Campo1 gets the purchase number and Campo2 the voucher number, as they come from
                ' the database.
                fr.Item("Campo1") = _reader("NUMCOMPRA")
                Dim numero_compra As String = _reader("NUMCOMPRA")
                fr.Item("Campo2") = _reader("NUMCOMPROBANTE")
                ' FECCOMPROBANTE arrives as a dd/mm/yyyy string. Assigning it to the Date Fecha
                ' converts it under the current culture, which therefore decides which part is
                ' taken as the month for Campo6, Campo7 and Numero5.
                fr.Item("Campo3") = _reader("FECCOMPROBANTE")
                Fecha = _reader("FECCOMPROBANTE")

                ' PROVEEDOR is surname and name trimmed and joined in SQL. Under SQL Server's
                ' default null handling, a NULL in either part makes the whole value DBNull.
                fr.Item("Campo4") = _reader("PROVEEDOR")
                If _reader("RUC") = " " Then
                    fr.Item("Campo5") = "XXXXX"
                Else
                    fr.Item("Campo5") = _reader("RUC")
                End If
                fr.Item("Campo5") = _reader("RUC")
                ' Campo6 gets the full month name in the current culture's language, and Campo7
                ' the four-digit year.
                fr.Item("Campo6") = Format(Fecha, "MMMM")
                fr.Item("Campo7") = Format(Fecha, "yyyy")
                ' Numero2 (10% VAT) and Numero7 (5% VAT) start at 0, so a purchase with no lines
                ' at one of the rates still shows zero there.
                fr.Item("Numero2") = 0
                fr.Item("Numero7") = 0

                ' Val reads ACCION through its text form. The filters and the branch below tell
                ' apart the values 0, 1 and 2.
                lgaccion = Val(_reader("ACCION"))


                ' The raw ACCION is also kept in Numero8.
                fr.Item("Numero8") = lgaccion
                ' ACCION 2 puts the taxed base in Numero6 and 0 in Numero1. The Else part, for any
                ' other ACCION, does the reverse, so one purchase never has a base in both
                ' columns.
                If lgaccion = 2 Then
                    ' A non-zero FactorCambio divides converted amounts by that integer. A zero
                    ' leaves the rate to each purchase in the Else part. Because the parameter is
                    ' an Integer, no fractional rate can be passed.
                    If FactorCambio <> 0 Then 'Un Tipo de Moneda solo
                        ' Purchase in the report currency. If it is also the secondary currency,
                        ' amounts are converted with COTIZACION1 and divided by FactorCambio.
                        ' Otherwise the stored amounts are used unchanged.
                        If MonInforme = _reader("CODMONEDA") Then
                            If MonSecundaria = _reader("CODMONEDA") Then
                                _currencyBox.Text = 0
                                ' GRAVADASINF is a right-aligned string. It goes through the box
                                ' and TextoSQL, and the resulting Text is divided through implicit
                                ' conversion to a number.
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' Numero6 is stored here without Round. GRAVADASINF "
                                ' 1000000.000" with FactorCambio 3 keeps all the digits of
                                ' 333333.33… that the division produces.
                                fr.Item("Numero6") = _currencyBox.Text / FactorCambio
                                fr.Item("Numero1") = 0

                                ' Both tax sums are cleared so the previous purchase's VAT cannot
                                ' leak into this row.
                                lgimpuesto10 = 0
                                lgimpuesto5 = 0

                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()  
                                If IsDBNull(_reader("CODIVA")) Then

                                    ' CODIVA is NULL when the purchase has MAGICIVA lines or has
                                    ' no CODIVA of its own. In that case base and tax are rebuilt
                                    ' from the VAT lines instead of the header columns.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False
                                    ' fin is the last row index, so an empty VAT-line table gives
                                    ' -1. The loop then never runs, and base and both taxes stay 0
                                    ' for this purchase. fin and cont are Decimal, and Rows(cont)
                                    ' accepts them through implicit conversion under Option Strict
                                    ' Off.
                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0


                                    While cont <= fin
                                        lgimp_iva = 0
                                        ' gporcen is a String compared with the numbers 10 and 5.
                                        ' Option Strict Off turns it into a number, so "10" and
                                        ' "10.00" both match. A line at any other rate, such as 0,
                                        ' matches neither block and adds no tax.
                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        ' COHEFICIENTE is the divisor that takes a line's IMPORTE
                                        ' down to its base. A 0 there would make the division
                                        ' below raise an error, which the outer Catch reports.
                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        ' porcentaje is loaded from PORCENTAJEIVA, not from a
                                        ' fixed 10. The same formula therefore multiplies by 10 on
                                        ' 10% rows and by 5 on 5% rows.
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            ' Worked numbers: with IMPORTE 110000, COTIZACION1 1,
                                            ' COHEFICIENTE 1.1 and PORCENTAJEIVA 10, Detalle_Iva
                                            ' is 100000 and lgimpuesto10 is 10000. The division
                                            ' by COHEFICIENTE comes before the percentage. Both
                                            ' results are rounded separately to candecimales, so
                                            ' their sum can differ from IMPORTE by the rounding
                                            ' step.
                                            lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            ' The running 10% sum is rounded again and passed
                                            ' through the box before it is divided.
                                            _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' Numero2 is rewritten on every 10% line with the
                                            ' running total, so after the loop it holds the sum of
                                            ' all 10% lines, converted by COTIZACION1 and divided
                                            ' by FactorCambio. Two lines giving 50000 tax each,
                                            ' with FactorCambio 5000, leave Numero2 at 20.
                                            fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0


                                        End If
                                        ' 5% lines follow the same steps into lgimpuesto5 and
                                        ' Numero7. Each line is tested against both rates, but it
                                        ' can match only one.
                                        If gporcen = 5 Then

                                            ' Round sends a midpoint to the even neighbour: a 5%
                                            ' tax of 12.5 with candecimales 0 becomes 12, and one
                                            ' of 13.5 becomes 14.
                                            lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            fr.Item("Numero7") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        ' gimporte1 adds up the line bases, already converted by
                                        ' COTIZACION1 and rounded, and becomes the taxed base used
                                        ' in the total.
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While

                                Else

                                    ' With a CODIVA the header amounts are used: all of
                                    ' IMPUESTOSINF counts as 10% VAT, Numero7 stays 0, and
                                    ' GRAVADASINF becomes the taxed base.
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    ' Val skips blanks, so "     10000.000" gives 10000. An
                                    ' over-wide STR result made of asterisks gives 0.
                                    lgimpuesto10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    ' Example: IMPUESTOSINF "10000.000" with FactorCambio 2 and
                                    ' candecimales 0 puts 5000 in Numero2.
                                    fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                    _currencyBox.Text = _reader("GRAVADASINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    ' Text is converted back into a Decimal under the current
                                    ' culture, so gimporte1 ends up holding the converted base.
                                    gimporte1 = _currencyBox.Text 'para la columna exentas
                                    fr.Item("Numero7") = 0
                                End If

                                ' EXENTASINF has no decimals, so Numero3 is a whole converted
                                ' exempt amount divided by FactorCambio and then rounded.
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                fr.Item("Numero3") = Round(_currencyBox.Text / FactorCambio, candecimales)

                                ' The three boxes hold the tax sum, the base and the exempt string
                                ' so the total can be rebuilt from their Text values.
                                _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                                _taxedAmountBox.Text = gimporte1
                                _exemptAmountBox.Text = _reader("EXENTASINF")

                                ' Val takes only a period as the decimal point and ignores blanks.
                                ' Example: taxes 100000, exempt "  50000" and base 1000000 add up
                                ' to 1150000.
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)


                                ' With FactorCambio 5000 that total becomes Numero4 = 230. Because
                                ' rounding happens once more after the division, Numero4 can
                                ' differ slightly from the sum of the rounded columns.
                                fr.Item("Numero4") = Round(_currencyBox.Text / FactorCambio, candecimales)
                            Else


                                ' Purchase in the report currency but not the secondary one.
                                ' GRAVADAS goes to Numero6 as stored, with no COTIZACION1 and no
                                ' division.
                                fr.Item("Numero6") = _reader("GRAVADAS")
                                fr.Item("Numero1") = 0

                                lgimpuesto10 = 0
                                lgimpuesto5 = 0

                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                                If IsDBNull(_reader("CODIVA")) Then
                                    ' The VAT lines are read exactly as in the converted branch,
                                    ' but their amounts are not multiplied by COTIZACION1.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False
                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0

                                    While cont <= fin

                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            ' Without COTIZACION1 the line amounts stay in the
                                            ' purchase's own currency. IMPORTE 550 at 10% with
                                            ' COHEFICIENTE 1.1 gives a base of 500 and a tax of
                                            ' 50.
                                            lgimpuesto10 = lgimpuesto10 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)
                                            ' Numero2 takes the rounded running sum directly, with
                                            ' no box and no division.
                                            fr.Item("Numero2") = Round(lgimpuesto10, candecimales)
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0
                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)

                                            fr.Item("Numero7") = Round(lgimpuesto5, candecimales)
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        ' gimporte1 adds up the line bases in the purchase's own
                                        ' currency.
                                        gimporte1 = gimporte1 + (Detalle_Iva)

                                        cont = cont + 1

                                    End While

                                Else
                                    ' Header path: all of IMPUESTOS counts as 10%, and GRAVADAS is
                                    ' the base.
                                    fr.Item("Numero2") = _reader("IMPUESTOS")
                                    lgimpuesto10 = _reader("IMPUESTOS")

                                    gimporte1 = _reader("GRAVADAS")
                                    fr.Item("Numero7") = 0

                                End If

                                ' EXENTAS is copied as stored, keeping whatever decimals the
                                ' database holds, unlike the whole-unit EXENTASINF.
                                fr.Item("Numero3") = _reader("EXENTAS")
                                ' For a header purchase lgimpuesto5 is 0, so the total equals
                                ' IMPUESTOS + EXENTAS + GRAVADAS. For a line-based purchase it
                                ' uses the rebuilt taxes and base.
                                fr.Item("Numero4") = lgimpuesto5 + lgimpuesto10 + _reader("EXENTAS") + gimporte1
                            End If
                        Else
                            ' Purchase in a currency other than the report's. Amounts are
                            ' converted with COTIZACION1 and divided by FactorCambio.
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            ' Unlike the same-currency converted branch above, Numero6 is rounded
                            ' to candecimales here.
                            fr.Item("Numero6") = Round(_currencyBox.Text / FactorCambio, candecimales)
                            fr.Item("Numero1") = 0

                            lgimpuesto10 = 0
                            lgimpuesto5 = 0


                            'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                            'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()  
                            If IsDBNull(_reader("CODIVA")) Then

                                ' The VAT-line loop that follows matches the first converted
                                ' branch, so a purchase gives the same taxes whichever of the two
                                ' converted branches handles it.
                                ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim iva5 As Decimal = 0
                                Dim iva10 As Decimal = 0
                                Dim ivas As Decimal = 0
                                Dim lgimp_iva As Decimal = 0
                                gimporte1 = 0
                                Dim Detalle_Iva As Decimal = 0
                                Dim EnIf As Boolean = False
                                Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                Dim cont As Decimal = 0


                                While cont <= fin
                                    Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                    lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                    coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                    porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                    If gporcen = 10 Then

                                        ' Example: IMPORTE 220 at 10%, COTIZACION1 5000 and
                                        ' COHEFICIENTE 1.1 give a base of 1000000 and a tax of
                                        ' 100000, and with FactorCambio 5000 Numero2 becomes 20.
                                        lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                        _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                        If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                    End If
                                    If gporcen = 5 Then

                                        lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                        _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        fr.Item("Numero7") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                        If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                    End If
                                    gimporte1 = gimporte1 + (Detalle_Iva)
                                    cont = cont + 1

                                End While

                            Else
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                ' lgimpuesto10 takes the converted header VAT, not divided. The
                                ' total below adds it before dividing once.
                                lgimpuesto10 = Val(_reader("IMPUESTOSINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                gimporte1 = _currencyBox.Text 'para la columna exentas
                                fr.Item("Numero7") = 0
                            End If

                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            ' The exempt amount is divided and rounded on its own, so Numero3 can
                            ' be off from the exempt share of Numero4 by a rounding step.
                            fr.Item("Numero3") = Round(_currencyBox.Text / FactorCambio, candecimales)

                            _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                            _taxedAmountBox.Text = gimporte1
                            _exemptAmountBox.Text = _reader("EXENTASINF")

                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)


                            ' The total is divided by FactorCambio only after the three parts are
                            ' added together.
                            fr.Item("Numero4") = Round(_currencyBox.Text / FactorCambio, candecimales)
                        End If
                    Else
                        ' With FactorCambio 0 the divisor is the purchase's own COTIZACION2. A 0
                        ' there, which is also what ISNULL gives for NULL, falls back to the
                        ' period average COTIZACION3.
                        tempCotizacion2 = _reader("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If


                        ' Purchase already in the report currency: stored amounts go into the row
                        ' with no conversion and no division.
                        If MonInforme = _reader("CODMONEDA") Then
                            ' In this branch tempCotizacion2 is worked out but not used.
                            fr.Item("Numero6") = _reader("GRAVADAS")
                            fr.Item("Numero1") = 0

                            lgimpuesto10 = 0
                            lgimpuesto5 = 0

                            'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                            'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                            If IsDBNull(_reader("CODIVA")) Then
                                ' The VAT lines are read without COTIZACION1, like the other
                                ' same-currency raw branches.
                                ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim iva5 As Decimal = 0
                                Dim iva10 As Decimal = 0
                                Dim ivas As Decimal = 0
                                Dim Detalle_Iva As Decimal = 0
                                gimporte1 = 0
                                Dim lgimp_iva As Decimal = 0
                                Dim EnIf As Boolean = False

                                Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                Dim cont As Decimal = 0

                                While cont <= fin

                                    Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                    lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                    coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                    porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                    If gporcen = 10 Then

                                        ' The line amount is divided by COHEFICIENTE before the
                                        ' percentage is applied, and that order is kept in every
                                        ' VAT-line loop.
                                        lgimpuesto10 = lgimpuesto10 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)
                                        fr.Item("Numero2") = Round(lgimpuesto10, candecimales)
                                        If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                    End If
                                    If gporcen = 5 Then

                                        ' Worked numbers: with IMPORTE 105, COHEFICIENTE 1.05 and
                                        ' PORCENTAJEIVA 5, Detalle_Iva is 100 and lgimpuesto5 is
                                        ' 5.
                                        lgimpuesto5 = lgimpuesto5 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)

                                        fr.Item("Numero7") = Round(lgimpuesto5, candecimales)
                                        If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                    End If

                                    gimporte1 = gimporte1 + (Detalle_Iva)

                                    cont = cont + 1

                                End While


                            Else
                                fr.Item("Numero2") = _reader("IMPUESTOS")
                                lgimpuesto10 = _reader("IMPUESTOS")

                                gimporte1 = _reader("GRAVADAS")
                                fr.Item("Numero7") = 0
                            End If

                            ' Numero3 and Numero4 use the stored EXENTAS, so this row stays
                            ' entirely in the purchase's currency.
                            fr.Item("Numero3") = _reader("EXENTAS")
                            fr.Item("Numero4") = lgimpuesto5 + lgimpuesto10 + _reader("EXENTAS") + gimporte1

                        Else

                            ' Purchase in the secondary currency. Amounts are converted with
                            ' COTIZACION1 but not divided, so they stay in converted units.
                            If MonSecundaria = _reader("CODMONEDA") Then

                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' Numero6 takes the box Text without division or Round.
                                ' GRAVADASINF "   6500000.000" is stored as that converted amount.
                                fr.Item("Numero6") = _currencyBox.Text
                                fr.Item("Numero1") = 0

                                lgimpuesto10 = 0
                                lgimpuesto5 = 0


                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                                If IsDBNull(_reader("CODIVA")) Then
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim EnIf As Boolean = False

                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0

                                    While cont <= fin

                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            lgimpuesto10 = lgimpuesto10 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' Numero2 takes the running sum straight from the box,
                                            ' with no division.
                                            fr.Item("Numero2") = _currencyBox.Text
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            fr.Item("Numero7") = _currencyBox.Text
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While


                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    lgimpuesto10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    fr.Item("Numero2") = _currencyBox.Text
                                    _currencyBox.Text = _reader("GRAVADASINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    gimporte1 = _currencyBox.Text
                                    fr.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' The whole-unit EXENTASINF goes into Numero3 as is.
                                fr.Item("Numero3") = _currencyBox.Text

                                _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                                _taxedAmountBox.Text = gimporte1
                                _exemptAmountBox.Text = _reader("EXENTASINF")

                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)


                                ' The total is stored without division, like the rest of this
                                ' branch.
                                fr.Item("Numero4") = _currencyBox.Text

                            Else

                                ' Any other currency: converted amounts are divided by
                                ' tempCotizacion2 and rounded.
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' Example: GRAVADASINF "   100000000.000" with tempCotizacion2
                                ' 6500 and candecimales 2 gives Numero6 = 15384.62.
                                fr.Item("Numero6") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                fr.Item("Numero1") = 0

                                lgimpuesto10 = 0
                                lgimpuesto5 = 0


                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()  
                                If IsDBNull(_reader("CODIVA")) Then

                                    ' The VAT-line loop here also divides each running sum by
                                    ' tempCotizacion2.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False


                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0


                                    While cont <= fin
                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' Each running total is divided by the same
                                            ' tempCotizacion2, so one purchase uses a single rate
                                            ' for all of its lines.
                                            fr.Item("Numero2") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            fr.Item("Numero7") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While
                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    lgimpuesto10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    fr.Item("Numero2") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                    _currencyBox.Text = _reader("GRAVADASINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    gimporte1 = _currencyBox.Text 'para la columna exentas
                                    fr.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' The exempt amount uses the same divisor as base and taxes, so
                                ' the row stays in one unit.
                                fr.Item("Numero3") = Round(_currencyBox.Text / tempCotizacion2, candecimales)

                                _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                                _taxedAmountBox.Text = gimporte1
                                _exemptAmountBox.Text = _reader("EXENTASINF")


                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)

                                ' The total is the sum of converted tax, exempt and base, divided
                                ' once by tempCotizacion2 and rounded.
                                fr.Item("Numero4") = Round(_currencyBox.Text / tempCotizacion2, candecimales)

                            End If
                        End If

                    End If
                Else

                    ' Every ACCION other than 2 lands here. The taxed base goes to Numero1 and
                    ' Numero6 is set to 0, while the currency choices follow those of the ACCION 2
                    ' part.
                    If FactorCambio <> 0 Then 'Un Tipo de Moneda solo
                        Dim MonComp As Long = _reader("CODMONEDA")

                        If MonInforme = _reader("CODMONEDA") Then
                            ' MonInforme already equals CODMONEDA at this point, so this test is
                            ' the same as comparing MonSecundaria with the purchase currency, as
                            ' the ACCION 2 part does.
                            If MonSecundaria = MonInforme Then

                                lgimpuesto10 = 0
                                lgimpuesto5 = 0


                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                                If IsDBNull(_reader("CODIVA")) Then
                                    ' The VAT lines are converted with COTIZACION1 and each
                                    ' running tax sum is divided by FactorCambio.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False

                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0

                                    While cont <= fin

                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' Numero2 is rounded after the division, as in the
                                            ' ACCION 2 converted branches.
                                            fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)

                                            _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            fr.Item("Numero7") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While


                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    lgimpuesto10 = Val(_reader("IMPUESTOSINF"))

                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                    fr.Item("Numero7") = 0



                                    _currencyBox.Text = _reader("GRAVADASINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    gimporte1 = _currencyBox.Text


                                End If


                                ' The converted base is passed through the box once more before it
                                ' is divided into Numero1.
                                _currencyBox.Text = 0
                                _currencyBox.Text = gimporte1
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' Example: base 1000000 with FactorCambio 5000 and candecimales 0
                                ' gives Numero1 = 200.
                                fr.Item("Numero1") = Round(_currencyBox.Text / FactorCambio, candecimales)

                                fr.Item("Numero6") = 0

                                ' The exempt string from the query is divided and rounded into
                                ' Numero3.
                                _currencyBox.Text = _reader("EXENTASINF")

                                _currencyBox.TextoSQL(_currencyBox.Text)
                                fr.Item("Numero3") = Round(_currencyBox.Text / FactorCambio, candecimales)

                                _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                                _taxedAmountBox.Text = gimporte1
                                _exemptAmountBox.Text = _reader("EXENTASINF")

                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)


                                ' The total is divided once by FactorCambio after adding tax,
                                ' exempt and base.
                                fr.Item("Numero4") = Round(_currencyBox.Text / FactorCambio, candecimales)
                            Else

                                ' Same currency but not the secondary one: stored amounts, with no
                                ' conversion.
                                lgimpuesto10 = 0
                                lgimpuesto5 = 0

                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                                If IsDBNull(_reader("CODIVA")) Then
                                    ' The VAT lines are read without COTIZACION1.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False

                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0

                                    While cont <= fin

                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            lgimpuesto10 = lgimpuesto10 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)
                                            fr.Item("Numero2") = Round(lgimpuesto10, candecimales)
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)

                                            fr.Item("Numero7") = Round(lgimpuesto5, candecimales)
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While


                                Else
                                    ' Only Numero2 is set from IMPUESTOS here. lgimpuesto10 stays
                                    ' 0 because the total below reads IMPUESTOS directly.
                                    fr.Item("Numero2") = _reader("IMPUESTOS")

                                    gimporte1 = _reader("GRAVADAS")
                                    fr.Item("Numero7") = 0
                                End If

                                ' Numero1 gets the base, rebuilt from the lines or stored, and
                                ' Numero6 is set to 0.
                                fr.Item("Numero1") = gimporte1
                                fr.Item("Numero6") = 0
                                fr.Item("Numero3") = _reader("EXENTAS")
                                ' This total uses the header IMPUESTOS rather than the tax sums,
                                ' so for a line-based purchase it pairs the stored VAT with the
                                ' base rebuilt from those lines.
                                fr.Item("Numero4") = _reader("IMPUESTOS") + _reader("EXENTAS") + gimporte1
                            End If


                        Else

                            ' Other currency with a fixed rate: the same steps as the ACCION 2
                            ' case, but the base goes to Numero1.
                            lgimpuesto10 = 0
                            lgimpuesto5 = 0


                            'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                            'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                            If IsDBNull(_reader("CODIVA")) Then
                                ' The VAT lines are converted by COTIZACION1 before each running
                                ' sum is divided by FactorCambio.
                                ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim iva5 As Decimal = 0
                                Dim iva10 As Decimal = 0
                                Dim ivas As Decimal = 0
                                Dim lgimp_iva As Decimal = 0
                                gimporte1 = 0
                                Dim Detalle_Iva As Decimal = 0
                                Dim EnIf As Boolean = False

                                Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                Dim cont As Decimal = 0

                                While cont <= fin

                                    Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                    lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                    coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                    porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                    If gporcen = 10 Then

                                        lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                        _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                        If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                    End If
                                    If gporcen = 5 Then

                                        lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                        _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                        _currencyBox.TextoSQL(_currencyBox.Text)
                                        fr.Item("Numero7") = Round(_currencyBox.Text / FactorCambio, candecimales)
                                        If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                    End If
                                    gimporte1 = gimporte1 + (Detalle_Iva)
                                    cont = cont + 1

                                End While


                            Else
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                lgimpuesto10 = Val(_reader("IMPUESTOSINF"))

                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' The converted header VAT is divided by FactorCambio and rounded
                                ' into Numero2.
                                fr.Item("Numero2") = Round(_currencyBox.Text / FactorCambio, candecimales)


                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                gimporte1 = _currencyBox.Text
                                fr.Item("Numero7") = 0
                            End If


                            _currencyBox.Text = 0
                            _currencyBox.Text = gimporte1
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            ' The base divided by FactorCambio goes into Numero1, and Numero6 is
                            ' set to 0.
                            fr.Item("Numero1") = Round(_currencyBox.Text / FactorCambio, candecimales)
                            fr.Item("Numero6") = 0

                            _currencyBox.Text = _reader("EXENTASINF")

                            _currencyBox.TextoSQL(_currencyBox.Text)
                            fr.Item("Numero3") = Round(_currencyBox.Text / FactorCambio, candecimales)

                            _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                            _taxedAmountBox.Text = gimporte1
                            _exemptAmountBox.Text = _reader("EXENTASINF")

                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)


                            ' The total is divided by FactorCambio once, after the three parts are
                            ' added together.
                            fr.Item("Numero4") = Round(_currencyBox.Text / FactorCambio, candecimales)
                        End If
                    Else
                        'Tipo de Moneda Dolar
                        tempCODMONEDA = _reader("CODMONEDA")
                        ' The divisor is chosen as in the ACCION 2 part: COTIZACION2, or
                        ' COTIZACION3 when COTIZACION2 is 0.
                        tempCotizacion2 = _reader("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If

                        ' Purchase in the report currency: stored amounts, with no conversion.
                        If MonInforme = _reader("CODMONEDA") Then

                            lgimpuesto10 = 0
                            lgimpuesto5 = 0

                            'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                            'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                            If IsDBNull(_reader("CODIVA")) Then
                                ' The VAT lines are read without COTIZACION1.
                                ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                Dim iva5 As Decimal = 0
                                Dim iva10 As Decimal = 0
                                Dim ivas As Decimal = 0
                                Dim lgimp_iva As Decimal = 0
                                gimporte1 = 0
                                Dim Detalle_Iva As Decimal = 0
                                Dim EnIf As Boolean = False

                                Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                Dim cont As Decimal = 0

                                While cont <= fin

                                    Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                    lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                    coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                    porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                    If gporcen = 10 Then

                                        lgimpuesto10 = lgimpuesto10 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)
                                        fr.Item("Numero2") = Round(lgimpuesto10, candecimales)
                                        If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                    End If
                                    If gporcen = 5 Then

                                        lgimpuesto5 = lgimpuesto5 + Round(((lgimp_iva / coeficiente * porcentaje) / 100), candecimales)
                                        Detalle_Iva = Round((lgimp_iva / coeficiente), candecimales)

                                        fr.Item("Numero7") = Round(lgimpuesto5, candecimales)
                                        If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                    End If
                                    gimporte1 = gimporte1 + (Detalle_Iva)

                                    cont = cont + 1

                                End While


                            Else
                                ' The header VAT counts entirely as 10%.
                                fr.Item("Numero2") = _reader("IMPUESTOS")
                                lgimpuesto10 = _reader("IMPUESTOS")

                                gimporte1 = _reader("GRAVADAS")
                                fr.Item("Numero7") = 0

                            End If

                            ' Numero1 gets the stored or rebuilt base, and Numero6 is set to 0.
                            fr.Item("Numero1") = gimporte1
                            fr.Item("Numero6") = 0
                            fr.Item("Numero3") = _reader("EXENTAS")
                            ' The total adds both tax sums, the stored exempt amount and the base.
                            fr.Item("Numero4") = lgimpuesto5 + lgimpuesto10 + _reader("EXENTAS") + gimporte1

                        Else
                            ' Secondary currency: amounts are converted by COTIZACION1 but not
                            ' divided.
                            If MonSecundaria = _reader("CODMONEDA") Then


                                lgimpuesto10 = 0
                                lgimpuesto5 = 0

                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                                If IsDBNull(_reader("CODIVA")) Then
                                    ' The VAT lines are converted by COTIZACION1, and their sums
                                    ' are stored without division.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False


                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0

                                    While cont <= fin

                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' Numero2 takes the converted running sum from the
                                            ' box.
                                            fr.Item("Numero2") = _currencyBox.Text
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            fr.Item("Numero7") = _currencyBox.Text
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While


                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    lgimpuesto10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    fr.Item("Numero2") = _currencyBox.Text

                                    _currencyBox.Text = _reader("GRAVADASINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    gimporte1 = _currencyBox.Text
                                    fr.Item("Numero7") = 0
                                End If


                                ' The box is reused to carry the converted base into Numero1
                                ' unchanged.
                                _currencyBox.Text = 0

                                _currencyBox.Text = gimporte1
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' Example: a converted base of 6500000 is stored as 6500000.
                                fr.Item("Numero1") = _currencyBox.Text
                                fr.Item("Numero6") = 0

                                _currencyBox.Text = _reader("EXENTASINF")

                                _currencyBox.TextoSQL(_currencyBox.Text)
                                fr.Item("Numero3") = _currencyBox.Text

                                _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                                _taxedAmountBox.Text = gimporte1
                                _exemptAmountBox.Text = _reader("EXENTASINF")

                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                ' In both FactorCambio 0 conversion branches of this part, the
                                ' total passes through TextoSQL before it is stored. The ACCION 2
                                ' part does not do this.
                                _currencyBox.TextoSQL(_currencyBox.Text)


                                fr.Item("Numero4") = _currencyBox.Text

                            Else

                                ' Any other currency: converted amounts are divided by
                                ' tempCotizacion2.
                                lgimpuesto10 = 0
                                lgimpuesto5 = 0

                                'Este se usa para recorrer el detalle de conceptos de iva y sacar los importes de los conceptos
                                'de iva de cada comprobante. Tambien es el que invoca al DsRecorreDescripcion()

                                If IsDBNull(_reader("CODIVA")) Then
                                    ' The VAT lines are converted by COTIZACION1, and each running
                                    ' sum is divided by tempCotizacion2.
                                    ds2 = siva.DsRecorrerDescripcionMIVA(_reader("CODCONCOMPRA"), "")
                                    Dim iva5 As Decimal = 0
                                    Dim iva10 As Decimal = 0
                                    Dim ivas As Decimal = 0
                                    Dim lgimp_iva As Decimal = 0
                                    gimporte1 = 0
                                    Dim Detalle_Iva As Decimal = 0
                                    Dim EnIf As Boolean = False

                                    Dim fin As Decimal = ds2.Tables("Table").Rows.Count - 1
                                    Dim cont As Decimal = 0

                                    While cont <= fin

                                        Dim gporcen As String = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")
                                        lgimp_iva = ds2.Tables("Table").Rows(cont).Item("IMPORTE")

                                        coeficiente = ds2.Tables("Table").Rows(cont).Item("COHEFICIENTE")
                                        porcentaje = ds2.Tables("Table").Rows(cont).Item("PORCENTAJEIVA")

                                        If gporcen = 10 Then

                                            lgimpuesto10 = lgimpuesto10 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto10, candecimales)
                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            ' Example: a running 10% tax of 65000 with
                                            ' tempCotizacion2 6500 gives Numero2 = 10.
                                            fr.Item("Numero2") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                            If IsDBNull(fr.Item("Numero7")) Then fr.Item("Numero7") = 0

                                        End If
                                        If gporcen = 5 Then

                                            lgimpuesto5 = lgimpuesto5 + Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente * porcentaje) / 100), candecimales)
                                            Detalle_Iva = Round((((lgimp_iva * _reader("COTIZACION1")) / coeficiente)), candecimales)
                                            _currencyBox.Text = Round(lgimpuesto5, candecimales)

                                            _currencyBox.TextoSQL(_currencyBox.Text)
                                            fr.Item("Numero7") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                            If IsDBNull(fr.Item("Numero2")) Then fr.Item("Numero2") = 0

                                        End If
                                        gimporte1 = gimporte1 + (Detalle_Iva)
                                        cont = cont + 1

                                    End While


                                Else
                                    _currencyBox.Text = _reader("IMPUESTOSINF")
                                    lgimpuesto10 = Val(_reader("IMPUESTOSINF"))
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    ' The converted header VAT is divided by tempCotizacion2 and
                                    ' rounded.
                                    fr.Item("Numero2") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                    _currencyBox.Text = _reader("GRAVADASINF")
                                    _currencyBox.TextoSQL(_currencyBox.Text)
                                    gimporte1 = _currencyBox.Text 'para la columna exentas
                                    fr.Item("Numero7") = 0
                                End If

                                _currencyBox.Text = 0

                                _currencyBox.Text = gimporte1
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' The base is divided by the same rate into Numero1.
                                fr.Item("Numero1") = Round(_currencyBox.Text / tempCotizacion2, candecimales)
                                fr.Item("Numero6") = 0

                                _currencyBox.Text = _reader("EXENTASINF")

                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' The exempt amount is divided by the same rate and rounded.
                                fr.Item("Numero3") = Round(_currencyBox.Text / tempCotizacion2, candecimales)

                                _currencyBox.Text = lgimpuesto5 + lgimpuesto10
                                _taxedAmountBox.Text = gimporte1
                                _exemptAmountBox.Text = _reader("EXENTASINF")

                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                _currencyBox.TextoSQL(_currencyBox.Text)


                                ' The total is rounded after the division, so it can differ from
                                ' the sum of the rounded columns by a rounding step.
                                fr.Item("Numero4") = Round(_currencyBox.Text / tempCotizacion2, candecimales)

                            End If
                        End If

                    End If
                End If

                ' Rows with ACCION 1 or 2 get "*" in Campo15 only when Mostrar_Marca_No_Generar is
                ' True. Other rows leave Campo15 unset.
                If lgaccion = 1 Or lgaccion = 2 Then
                    If Mostrar_Marca_No_Generar = True Then fr.Item("Campo15") = "*"
                End If

                ' Numero5 gets the month number as two-digit text, for example "03" for the third
                ' month, converted to the column's type.
                fr.Item("Numero5") = Format(Fecha, "MM") 'Esta linea averigua el mes del comprobante y lo ordena.
                ' Every Detalle row gets Campo20 = 1.
                fr.Item("Campo20") = 1
                ' The row is added only after all its columns are set. An error earlier in this
                ' pass leaves it out and jumps to the outer Catch.
                _dataSet.Tables("Detalle").Rows.Add(fr)

            End While

#Region "Cabecera del Reporte"

            ' The Cabecera row is created before the header query, so the layout flags can still
            ' be set if that query fails.
            fr = _dataSet.Tables("Cabecera").NewRow

            ' The purchase reader has to be closed before _reader and cmd are reused for the
            ' header query on the same connection.
            _reader.Close()

            sql = ""
            ' Reads company and accounting parameter data for EmpCodigo. ISNULL and RTRIM turn
            ' missing values into empty strings and drop trailing blanks. Only NOMCONTRIBUYENTE
            ' and RUCCONTRIBUYENTE are read below.
            sql = " SELECT " & _
                    "                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,          RTRIM(isnull(e.nomcontribuyente,   ''))   AS NOMCONTRIBUYENTE,  " & _
                    " RTRIM(isnull(e.ruccontribuyente,   ''))   AS RUCCONTRIBUYENTE,  " & _
                    " RTRIM(isnull(e.nomrepresentante,   ''))   AS NOMREPRESENTANTE,  " & _
                    " RTRIM(isnull(e.rucrepresentante,   ''))  AS RUCREPRESENTANTE,  " & _
                    " RTRIM(isnull(c.nomcontador,        ''))   AS NOMCONTADOR,       " & _
                    "      RTRIM(isnull(c.ruccontador,        ''))   AS RUCONTADOR,        " & _
                    "      RTRIM(isnull(c.formularionro,      ''))   AS FORMULARIONRO,    " & _
                    " RTRIM(isnull(c.nroorden2,          ''))      AS NROORDEN,       " & _
                    "      RTRIM(isnull(c.inicio,       ''))     AS INICIO,          " & _
                    "      RTRIM(isnull(c.fin,           ''))       AS FIN         " & _
                    "      FROM empresa e, conparametro c                         " & _
                    "      WHERE e.codempresa =  c.codempresa                     " & _
                    "      AND e.codempresa = " & EmpCodigo & "                    "

            ' Both nested Try blocks swallow errors, so a failed header query leaves Campo1,
            ' Campo2 and Numero15 unset, but the row is still added.
            Try
                cmd = New SqlClient.SqlCommand(sql, _connection)
                cmd.CommandTimeout = 300000
                _reader = cmd.ExecuteReader

                Try


                    ' If the company has several conparametro rows, each pass overwrites the same
                    ' fields and the last row read wins. With no rows, the fields stay unset.
                    While _reader.Read

                        ' Campo1 gets the taxpayer name and Campo2 its RUC.
                        fr.Item("Campo1") = _reader("NOMCONTRIBUYENTE")
                        fr.Item("Campo2") = _reader("RUCCONTRIBUYENTE")
                        ' Val of an empty or non-numeric title size is 0, which falls back to 14.
                        ' "16pt" is read as 16.
                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                        fr.Item("Numero15") = Val(Tamano_Titulo)

                    End While

                    ' The reader is closed only when reading succeeds. After a swallowed error it
                    ' is left as it was.
                    _reader.Close()


                Catch ex As Exception
                End Try

            Catch ex As Exception
            End Try

            ' Numero10 is 1 when the caller hides the header and 0 when it shows it.
            If MostrarCabecera = False Then fr.Item("Numero10") = 1 Else fr.Item("Numero10") = 0

            ' The connection is closed and handed to Cerrar before the Cabecera row is added. The
            ' detail rows are already in memory.
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            ' One Cabecera row is added per successful call, after all Detalle rows.
            _dataSet.Tables("Cabecera").Rows.Add(fr)

#End Region

        Catch ex As Exception
            ' On failure the reader and the connection are closed, but Cerrar is not called. If
            ' the error came before it was added, the Cabecera row is missing.
            If _reader IsNot Nothing Then _reader.Close()
            _connection.Close()
            ' The message shows ex.ToString, so it includes the stack trace, and it blocks until
            ' the user dismisses it.
            MsgBox(ex.ToString)
        End Try

        ' The method returns the class-level _dataSet itself, not a copy, so the next call
        ' disposes and replaces it.
        Return _dataSet

    End Function

#End Region

End Class
