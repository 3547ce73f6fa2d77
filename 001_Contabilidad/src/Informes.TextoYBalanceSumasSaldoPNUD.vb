' Formats numeric strings with dot thousands separators and a comma decimal mark, and builds a
' trial balance (sums and balances) DataSet for one company. InfBalanceSumasSaldoPNUD loads the
' report's table layout from an XML file and reads the chart of accounts once. For each account it
' runs a second query over journal lines in the date range and converts each debit and credit
' through CalculoMoneda. Accounts are classified by number prefix into debit-balance or
' credit-balance groups to derive the period balance, and only accounts with a nonzero figure
' become Detalle rows. The account reader stays open on one connection while each movement query
' runs on another, and the connections are closed whether or not an error occurs.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.OleDb

Partial Public Class Informes


#Region "Texto"
    ''' <summary>
    ''' Returns Nothing for an empty input. Otherwise takes the part before the first dot, passes it
    ''' through SoloNumeros, regroups the result in threes from the right, and appends a comma plus
    ''' whatever Decimales returns. For example, with integer digits 1234567, a minus sign in the
    ''' input and Decimales giving 50, the result is -1.234.567,50.
    ''' </summary>
    Public Function Texto(ByVal numero As String) As String
        Dim resultado, temp, aux, Negativo, PD, SimboloDecimal As String
        Dim X, C, Cc As Integer
        Dim Seccion As String
        Dim cantidadDecimales As String : cantidadDecimales = 2
        If numero = "" Then
        Else
            numero = NumerosCompletos(numero)

            numero = Reemplazar(numero, ",", ".")

            'chequeo de negativo
            Negativo = ""
            ' A minus sign anywhere in the string, not only at the front, marks the value
            ' negative, and the result gets a single leading minus.
            For X = 0 To Len(numero) - 1
                If numero.Substring(X, 1) = "-" Then
                    Negativo = "-"
                    Exit For
                End If
            Next
            'chequeo de decimales
            PD = Decimales(numero)

            ' The comma is emitted only when Decimales returns something, so an input without
            ' decimals gets no trailing comma.
            If PD = "" Then
                SimboloDecimal = ""
            Else
                SimboloDecimal = ","
            End If
            ' Copies characters up to but not including the first dot; with no dot the whole
            ' string is copied.
            For X = 0 To Len(numero) - 1
                If numero.Substring(X, 1) = "." Then Exit For
                temp = temp & numero.Substring(X, 1)
            Next
            C = 0
            aux = SoloNumeros(temp)
            X = Len(aux)

            ' Walks aux from its last character back, prepending each one and inserting a dot
            ' before every fourth digit counted from the right. For 1234567 this gives 7, 67, 567,
            ' then C reaches 3 so .567, 4.567, 34.567, 234.567, .234.567 and finally 1.234.567.
            Do While X > 0
                If C = 3 Then
                    Seccion = "." & Seccion
                    C = 0
                End If
                Seccion = aux.Substring(X - 1, 1) & Seccion
                X = X - 1
                C = C + 1
            Loop
            resultado = Negativo & Seccion & SimboloDecimal & PD
            Texto = resultado
        End If
    End Function
#End Region

#Region "Informe Pnud"
    ''' <summary>
    ''' Builds and returns the trial balance DataSet. The XML file at Direccion must define Cabecera
    ''' and Detalle tables with the columns written below. Any database or XML exception reaches the
    ''' caller after the connections are closed.
    ''' </summary>
    Public Function InfBalanceSumasSaldoPNUD(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                         ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                         ByVal Desde As String, ByVal Hasta As String, _
                                         ByVal Activo As String, ByVal Pasivo As String, _
                                         ByVal Ingresos As String, ByVal Egresos As String, _
                                         ByVal Resultados As String, ByVal Patrimonio As String, _
                                         Desde_Centro_De_Costos As Long, Hasta_Centro_De_Costos As Long, _
                                         Desde_Sucursal As Long, Hasta_Sucursal As Long, _
                                         ByVal Tamano_Titulo As String, _
                                         Optional ByVal Moneda_del_informe As Integer = 0, _
                                         Optional ByVal Moneda_Principal As Integer = 0, _
                                         Optional ByVal Moneda_Secundaria As Integer = 0, _
                                         Optional ByVal Redondear As Integer = 0, _
                                         Optional TipoDePlan As String = "BID" _
                                         ) As DataSet
        ' Replaces the class-level DataSet, so a DataSet returned by an earlier call is disposed
        ' when this runs again.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)
        Dim r As DataRow
        Dim nivel, primero, Cuenta As Long
        Dim sInicio, sFin, sDesde, sHasta, SQL_DETASIENTO, SQL_ASIENTOS As String
        Dim CuentaDescripcion, SCTA, DesCuenta, subCuenta, SubCuentaDescripcion As String
        Dim EncontroAlgo, EncontroAsientos As Boolean
        Dim A, L As Integer
        Dim ImporteD, ImporteH, Cotizacion1, Cotizacion2 As Decimal
        Dim Moneda As Integer
        Dim DebeActivo, HaberActivo As Decimal
        Dim DebeGastos, HaberGastos As Decimal
        Dim DebePatrimonio, HaberPatrimonio, Totaldebe, TotalHaber As Decimal
        Dim DebePasivo, HaberPasivo As Decimal
        Dim DebeIngreso, HaberIngreso As Decimal
        Dim DebeEgreso, HaberEgreso As Decimal
        Dim DebeResultado, HaberResultado As Decimal
        Dim Arreglo() As String
        Dim nivelCuenta As Integer
        Dim Gestion As Integer
        Dim Ejercicio1, Ejercicio2 As Decimal
        Dim DesdeAnterior, HastaAnterior As DateTime
        Dim acumuladoDEBEactivo, acumuladoHABERactivo, acumuladoDEBEpasivo, acumuladoHABERpasivo, acumuladoDEBEingreso, acumuladoHABERingreso _
       , acumuladoDEBEegreso, acumuladoHABEReGRESO As Decimal

        ' Each BD.ABD instance's Abrir result goes into its own connection field. cnn carries the
        ' account reader and cnn3 the per-account movement reader, because SqlClient allows only
        ' one open reader per connection unless MARS is enabled.
        Dim Conbase As New BD.ABD
        cnn = Conbase.Abrir
        Dim Consumas As New BD.ABD
        cnn2 = Consumas.Abrir
        Dim Consaldos As New BD.ABD
        cnn3 = Consaldos.Abrir

        Try
            DesdeAnterior = "01/01/" & CDate(Desde).Year - 1
            HastaAnterior = "31/12/" & CDate(Hasta).Year - 1
            sInicio = ""
            ' Shared T-SQL prelude prefixed to both queries. Dates are written as yyyyMMdd with
            ' the invariant culture, a form SQL Server reads the same under any language setting.
            ' The account bounds are fixed 13-character strings.
            sInicio = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & _
            " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime," & _
            " @TransporteSaldoHaber decimal(13,5),  @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & _
            " set @Empre 		= " & EmpCodigo & "		" & _
            " set @Desde		= '" & CDate(Desde).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' 		" & _
            " set @Hasta		= '" & CDate(Hasta).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'		" & _
            " set @CuentaDesde	= '1000000000000'	    " & _
            " set @CuentaHasta	= '9000000000000'        " & _
            ""
            ' Pads numplancuenta to 13 characters according to its length: 1 digit gets twelve
            ' zeros, 3 get ten, 5 eight, 7 six and 10 three, so 101 becomes 1010000000000. Any
            ' other length yields NULL, which fails both range tests and drops the account. The
            ' padded value is compared and ordered as text.
            sDesde = sInicio & " /*Todas las cuentas asentables de mi Plan de Cuentas*/ select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta , isnull(c.subcuenta, 0) as subcuenta, isnull(rtrim(c.dessubcuenta),'') as dessubcuenta, c.NIVELCUENTA as Nivel, " & _
                 " (select case len(ppp.numplancuenta) " & _
                     "when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' " & _
                     "when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' " & _
                     "when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' " & _
                     "when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' " & _
                     "when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' " & _
                     "end as Cuenta from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as " & _
                 " Cuenta " & _
                 " from plancuentas c" & _
                 " where c.codempresa = @Empre  " & _
                 " and (select case len(p.numplancuenta) " & _
                 "when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
                 "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
                 "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
                 "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
                 "when 10 then cast(p.numplancuenta as varchar(18)) + '000' " & _
                 "end as Cuenta " & _
                 "from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " & _
                 " and (select case len(p.numplancuenta) " & _
                 "when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
                 "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
                 "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
                 "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
                 "when 10 then cast(p.numplancuenta as varchar(18)) + '000' " & _
                 "end as Cuenta " & _
                 "from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & _
                 " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA, c.subcuenta, c.dessubcuenta " & _
                 " Order by Cuenta 	"
            cmd = New SqlCommand(sDesde, cnn)
            'PROCEDO A MOSTRAR LOS REGISTROS
            dar = cmd.ExecuteReader
            Try
                r = ds.Tables("Cabecera").NewRow
                r.Item("Campo1") = EmpDescripcion
                ' Val returns 0 for blank or non-numeric input, so such titles default to size 14.
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14

                r.Item("Numero15") = Val(Tamano_Titulo)

                r.Item("Campo2") = Desde
                r.Item("Campo3") = Hasta

                ds.Tables("Cabecera").Rows.Add(r)

                ' One Detalle row is prepared for each account returned, and it is added only when
                ' one of its figures is nonzero.
                While dar.Read()
                    EncontroAlgo = False
                    r = ds.Tables("Detalle").NewRow
                    'Vaciamos los datos del Reader
                    Cuenta = dar.Item("codplancuenta")
                    SCTA = dar.Item("numplancuenta")
                    DesCuenta = dar.Item("Desplancuenta")
                    subCuenta = dar.Item("subcuenta")
                    SubCuentaDescripcion = dar.Item("dessubcuenta")
                    'Sumas entre el desde y el hasta
                    sFin = ""
                    ' Cuenta is the numeric account key, concatenated directly into the movement
                    ' query.
                    sFin = sInicio & _
                    "  /*Sumas de la Cuenta entre el Desde y el Hasta*/  select d.coddetasiento, a.numasiento," & _
                    " a.codmoneda, a.cotizacion1, a.cotizacion2, " & _
                    " a.fechaasiento, rtrim(d.comentario) as Comentario, d.ImporteD, d.ImporteH  " & _
                    " from detasiento d, asientos a where a.codempresa = @Empre and a.codasiento = d.codasiento" & _
                    " AND d.codplancuenta = " & Cuenta & " " & _
                    " AND (a.fechaasiento between @Desde and @hasta) " & _
                    " /*AND (a.fechaasiento between @Inicio and @Fin) */  "
                    '***********FILTROS DEL CODIGO *****************
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        ' Applied only when both cost centre bounds are nonzero; a zero in either
                        ' bound leaves the centre unfiltered.
                        sFin &= " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        ' Same rule for the branch range, with inclusive BETWEEN bounds.
                        sFin &= " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If
                    '***********************************************

                    sFin &= " order by a.numasiento, a.fechaasiento, d.comentario "
                    ' Runs on cnn3 because dar is still open on cnn.
                    cmd3 = New SqlCommand(sFin, cnn3)
                    'PROCEDO A MOSTRAR LOS REGISTROS
                    dar3 = cmd3.ExecuteReader
                    DebeGastos = 0
                    HaberGastos = 0

                    ' Each movement's debit and credit are converted separately through
                    ' CalculoMoneda, using the entry's currency and its two rates, and added to
                    ' the account's period totals.
                    Do While dar3.Read()
                        Moneda = dar3("CODMONEDA")
                        Cotizacion1 = dar3("COTIZACION1")
                        Cotizacion2 = dar3("COTIZACION2")
                        ImporteD = 0 : ImporteD = dar3("ImporteD")

                        DebeGastos = DebeGastos + CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteD, Moneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                        ImporteD = 0 : ImporteD = dar3("ImporteH")
                        HaberGastos = HaberGastos + CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteD, Moneda, Redondear, Moneda_Principal, Moneda_Secundaria)

                    Loop

                    ' Must be closed before the next account's ExecuteReader on cnn3, which would
                    ' fail while this reader is still open.
                    dar3.Close()

                    Ejercicio1 = 0
                    Ejercicio2 = 0

                    OrdenCuenta = dar("NUMPLANCUENTA")
                    Try
                        ' Compares the leading digits of the account number, as many as the group
                        ' code has, against that code: Activo 1 and account 1010 give prefix 1, a
                        ' match. Groups are tested in this order and the first match wins. A blank
                        ' group code matches every account, since Val of an empty prefix equals
                        ' Val of the empty code.
                        Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))
                        If Orden = Val(Activo) Then
                            ' DebeActivo and HaberActivo start at zero and are only reassigned
                            ' from each other or zero, so they stay zero. Ejercicio1 therefore
                            ' equals period debits minus credits: a debit of 500 and a credit of
                            ' 200 give 300.
                            DebeActivo = DebeActivo - HaberActivo
                            Ejercicio1 = DebeActivo + DebeGastos - HaberGastos
                            HaberActivo = 0
                            GoTo siguiente
                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                        If Orden = Val(Patrimonio) Then
                            HaberActivo = HaberActivo - DebeActivo
                            ' Credit-balance groups put credits minus debits in Ejercicio2, so the
                            ' same 500/200 account shows -300 here.
                            Ejercicio2 = HaberActivo + HaberGastos - DebeGastos
                            DebeActivo = 0
                            GoTo siguiente
                        End If

                        ' Pasivo, Ingresos and Resultados use the same credit-minus-debit form as
                        ' Patrimonio.
                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))
                        If Orden = Val(Pasivo) Then
                            HaberActivo = HaberActivo - DebeActivo
                            Ejercicio2 = HaberActivo + HaberGastos - DebeGastos
                            DebeActivo = 0
                            GoTo siguiente
                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Ingresos)))
                        If Orden = Val(Ingresos) Then
                            HaberActivo = HaberActivo - DebeActivo
                            Ejercicio2 = HaberActivo + HaberGastos - DebeGastos
                            DebeActivo = 0
                            GoTo siguiente
                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Egresos)))
                        If Orden = Val(Egresos) Then
                            ' Egresos uses the debit-minus-credit form, like Activo.
                            DebeActivo = DebeActivo - HaberActivo
                            Ejercicio1 = DebeActivo + DebeGastos - HaberGastos
                            HaberActivo = 0
                            GoTo siguiente
                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Resultados)))
                        If Orden = Val(Resultados) Then
                            HaberActivo = HaberActivo - DebeActivo
                            Ejercicio2 = HaberActivo + HaberGastos - DebeGastos
                            DebeActivo = 0
                            GoTo siguiente
                        End If


                    Catch EsteError As Exception
                    End Try


' Reached after a match or by falling through. When no prefix matches, or Substring throws because
' the account number is shorter than a group code and the exception is swallowed, both Ejercicio
' values stay zero.
siguiente:

                    ' Only nonzero figures are written, so zero amounts stay empty in the row.
                    ' EncontroAlgo records whether any figure was set.
                    If DebeActivo <> 0 Then
                        r.Item("Numero1") = DebeActivo
                        EncontroAlgo = True
                    End If
                    If HaberActivo <> 0 Then
                        r.Item("Numero2") = HaberActivo
                        EncontroAlgo = True
                    End If
                    If DebeGastos <> 0 Then
                        r.Item("Numero3") = DebeGastos
                        EncontroAlgo = True
                    End If
                    If HaberGastos <> 0 Then
                        r.Item("Numero4") = HaberGastos
                        EncontroAlgo = True
                    End If
                    If Ejercicio1 <> 0 Then
                        r.Item("Numero5") = Ejercicio1
                        EncontroAlgo = True
                    End If
                    If Ejercicio2 <> 0 Then
                        r.Item("Numero6") = Ejercicio2
                        EncontroAlgo = True
                    End If
                    If EncontroAlgo = True Then
                        ' BID, the default, labels the row with the account description and
                        ' number. Any other plan type uses the subaccount, which the query turns
                        ' into 0 and an empty string when null.
                        If TipoDePlan = "BID" Then
                            r.Item("Campo1") = DesCuenta
                            r.Item("Campo2") = SCTA
                        Else
                            r.Item("Campo1") = SubCuentaDescripcion
                            r.Item("Campo2") = subCuenta
                        End If
                        ds.Tables("Detalle").Rows.Add(r)
                    End If
                End While
            Finally
                ' Closes the reader, then each connection, and passes each connection to Cerrar on
                ' the Consaldos instance.
                dar.Close()
                cnn.Close() : Consaldos.Cerrar(cnn)
                cnn2.Close() : Consaldos.Cerrar(cnn2)
                cnn3.Close() : Consaldos.Cerrar(cnn3)
            End Try
        Finally
            ' Runs even if the account query failed before the inner block was entered; closing an
            ' already closed SqlConnection does nothing.
            cnn.Close()
            cnn2.Close()
            cnn3.Close()
        End Try
        InfBalanceSumasSaldoPNUD = ds
    End Function
#End Region
End Class
