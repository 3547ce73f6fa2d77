' Fills report DataSets whose table layout is read from an XML file: a trial balance of sums and
' balances per posting account, and simple listings of product rubros, families, lines, units of
' measure and product states. Each method loads the XML named by Direccion, which must hold the
' tables Cabecera and Detalle with columns such as Campo1 and Numero1. It then adds one Cabecera
' row and Detalle rows built from the query results. Connections come from BD.ABD or ser through
' Abrir and go back through Cerrar, and the commands and readers live in cmd, dar, cmd3 and dar3,
' which these methods do not declare. Every method closes its readers and connections in Finally
' blocks before returning the DataSet.
#Region "Imports"

Imports System.Data.SqlClient
Imports MetroFramework

#End Region

Partial Public Class Informes

#Region "Variables"

#End Region

    ''' <summary>
    ''' Returns the trial balance for company EmpCodigo between Desde and Hasta. For each posting
    ''' account it sums the debits and credits of the movements in that range, converted into the
    ''' report currency. It then turns those sums into a debit or a credit balance, depending on
    ''' which nature code (Activo, Pasivo and the others) prefixes the account number. Desde and
    ''' Hasta must parse with CDate. The cost-center and branch ranges filter movements only when
    ''' both of their bounds are nonzero. Redondeo is the number of decimals kept after each
    ''' movement.
    ''' </summary>
    Public Function InfBalanceSumasSaldo(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet


        ' ds is not declared in this method, so each call disposes it and replaces it; ReadXml
        ' then loads the table layout that the rows below are added to.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        ' cnn carries the account reader and cnn3 the per-account movement reader, which must be
        ' open at the same time; a SqlConnection without multiple active result sets serves only
        ' one open reader at a time.
        Dim Servidor As New BD.ABD
        cnn = Servidor.Abrir()
        Servidor = New BD.ABD
        cnn2 = Servidor.Abrir()
        Servidor = New BD.ABD
        cnn3 = Servidor.Abrir()

        Try

            Dim cod_moneda As Long
            Dim cod As String
            Dim CodCuenta As Long

            Dim nombre_moneda As String
            Dim nombrecuenta As String

            Dim Hay_Datos As Boolean

            Dim Sum_Debe As Decimal
            Dim Sum_Haber As Decimal

            Dim Sdo_Debe As Decimal
            Dim Sdo_Haber As Decimal

            Dim TotalDebe As Decimal
            Dim TotalHaber As Decimal

            Dim SqlVariables As String
            Dim SqlMovimientos As String

            Dim CuentaInicial As String
            Dim CuentaFinal As String

            Dim Inicio As Date = "01/01/" & CDate(Desde).Year - 1
            Dim Fin As Date = "31/12/" & CDate(Hasta).Year - 1

            SqlVariables = ""
            ' @Desde and @Hasta are written as text in the form yyyyMMdd, which SQL Server reads the
            ' same under any date setting. The account bounds are 13-digit strings matching the
            ' padded account numbers built below.
            SqlVariables = SqlVariables & " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5), " &
            "  @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, @TransporteSaldoHaber decimal(13,5), " &
            " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " &
            " set @Empre 		= " & EmpCodigo &
            "		 set @Desde		= '" & CDate(Desde).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' 		 set @Hasta		= '" & CDate(Hasta).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'		 set @CuentaDesde	= '1000000000000'	     set @CuentaHasta	= '9000000000000'        "

            ' Todas las cuentas asentables en Plan de Cuentas
            CuentaInicial = SqlVariables & " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " &
            " select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta, c.NIVELCUENTA as Nivel, " &
            " (select case len(ppp.numplancuenta)" &
            " when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000'" &
            " when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000'" &
            " when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000'" &
            " when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000'" &
            " when 10 then cast(ppp.numplancuenta as varchar(18)) + '000'" &
            " end as Cuenta" &
            " from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta " &
            " from plancuentas c where c.codempresa = @Empre  " &
            " and (select case len(p.numplancuenta)" &
            " when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" &
            " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" &
            " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" &
            " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" &
            " when 10 then cast(p.numplancuenta as varchar(18)) + '000'" &
            " end as Cuenta" &
            " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde " &
            "  and (select case len(p.numplancuenta)" &
            " when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000'" &
            " when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" &
            " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" &
            " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" &
            " when 10 then cast(p.numplancuenta as varchar(18)) + '000'" &
            " end as Cuenta" &
            " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " &
            " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA, c.NIVELCUENTA " &
            " Order by Cuenta 	"

            ' The account query pads each account number to 13 digits according to its length, so
            ' that numbers of 1, 3, 5, 7 and 10 digits compare as text against @CuentaDesde and
            ' @CuentaHasta. For example, "101" becomes "1010000000000" and is kept, and "9"
            ' becomes "9000000000000", which equals the upper bound and is kept. "901" becomes
            ' "9010000000000" and falls above the bound. A number of any other length pads to
            ' NULL, fails both comparisons and is left out. GROUP BY with no aggregates returns
            ' each account once.
            cmd = New SqlCommand(CuentaInicial, cnn)
            dar = cmd.ExecuteReader

            Try

                Dim dr As DataRow
                ' One header row per call: Campo1 is the company name, Numero15 the title size,
                ' and Campo2 and Campo3 the date range exactly as the caller passed it.
                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion

                ' Val returns 0 for an empty or non-numeric string, so both cases fall back to a
                ' size of 14.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If

                dr("Numero15") = Val(Tamano_Titulo)

                dr("Campo2") = Desde
                dr("Campo3") = Hasta

                ds.Tables("Cabecera").Rows.Add(dr)

                'EL mayor de cuentas (cuenta asentables)

                While dar.Read
                    ' Hay_Datos decides whether this account's row is added; it starts False for
                    ' every account and turns True as soon as any amount below is nonzero.
                    Hay_Datos = False

                    dr = ds.Tables("Detalle").NewRow

                    'Cod de la cuenta
                    CodCuenta = CLng(dar.Item("codplancuenta"))
                    ' cod keeps the unpadded account number, which is what the Detalle row shows
                    ' in Campo2.
                    cod = dar.Item("numplancuenta")
                    nombrecuenta = dar.Item("Desplancuenta")

                    'Consultamos si la cuenta tiene movimiento

                    SqlMovimientos = ""
                    ' Reads every movement of this account for the company between @Desde and
                    ' @Hasta. The server computes ImporteDinf and ImporteHinf as the debit and
                    ' credit times the entry's cotizacion1; for example, ImporteD 100 with
                    ' cotizacion1 7000 gives 700000.
                    SqlMovimientos = SqlVariables & "  /*Sumas de la Cuenta entre el Desde y el Hasta*/ " &
                   " select d.coddetasiento, a.numasiento, a.fechaasiento,a.cotizacion1,a.cotizacion2,a.codmoneda, rtrim(d.comentario) as Comentario,d.ImporteD,d.ImporteH, (d.ImporteD * a.cotizacion1) as ImporteDinf, (a.cotizacion1 * d.ImporteH ) as ImporteHinf  from detasiento d, asientos a where a.codempresa = @Empre and a.codasiento = d.codasiento AND d.codplancuenta = " & CodCuenta & " " &
                   " AND (a.fechaasiento between @Desde and @hasta) " &
                   " /*AND (a.fechaasiento between @Inicio and @Fin) */  "

                    ' The cost-center filter is added only when both bounds are nonzero; with
                    ' either bound at 0, every cost center is included.
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        SqlMovimientos = SqlMovimientos & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If

                    ' Same rule for the branch range: a 0 in either bound leaves branches
                    ' unfiltered.
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        SqlMovimientos = SqlMovimientos & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If

                    SqlMovimientos = SqlMovimientos & " order by a.numasiento, a.fechaasiento, d.comentario "

                    'Todos los asientos que afectan esa cuenta

                    cmd3 = New SqlCommand(SqlMovimientos, cnn3)
                    ' dar3 must be closed before the next account opens another reader on cnn3.
                    dar3 = cmd3.ExecuteReader

                    ' The sums restart for each account, so Numero3 and Numero4 cover this account
                    ' alone.
                    Sum_Debe = 0
                    Sum_Haber = 0
                    While dar3.Read

                        ' With a nonzero FactorCambio, every conversion divides by that single
                        ' factor instead of by the entry's own cotizacion2.
                        If FactorCambio <> 0 Then
                            'Conversion con Factor de cambio

                            If MonInforme = dar3.Item("CODMONEDA") Then

                                ' The entry is already in the report currency, so its raw amounts
                                ' are used; they are divided by FactorCambio only when that
                                ' currency is also MonSecundaria.
                                If MonSecundaria = dar3.Item("CODMONEDA") Then
                                    Sum_Debe = Sum_Debe + (dar3.Item("ImporteD") / FactorCambio)
                                    Sum_Haber = Sum_Haber + (dar3.Item("ImporteH") / FactorCambio)
                                Else
                                    Sum_Debe = Sum_Debe + dar3.Item("ImporteD")
                                    Sum_Haber = Sum_Haber + dar3.Item("ImporteH")
                                End If

                            Else
                                ' The entry is in another currency, so the amount scaled by
                                ' cotizacion1 is divided by FactorCambio; for example, ImporteD
                                ' 100, cotizacion1 7000 and FactorCambio 7000 add 100.
                                Sum_Debe = Sum_Debe + (dar3.Item("ImporteDinf") / FactorCambio)
                                Sum_Haber = Sum_Haber + (dar3.Item("ImporteHinf") / FactorCambio)
                            End If

                        Else
                            'Conversion normal
                            tempCODMONEDA = dar3.Item("CODMONEDA")
                            ' tempCODMONEDA and tempCotizacion2 are not declared in this method;
                            ' they hold this movement's currency code and second rate for the
                            ' tests below.
                            tempCotizacion2 = dar3.Item("COTIZACION2")
                            If tempCotizacion2 = Nothing Then
                            End If

                            ' Raw amounts are kept when the entry's currency is the report
                            ' currency or MonSecundaria; only other currencies are converted.
                            If MonInforme = dar3.Item("CODMONEDA") Then  'Si la moneda de emision = moneda deseada
                                'si la moneda de cada asciento es en guaranies 

                                Sum_Debe = Sum_Debe + dar3.Item("ImporteD")
                                Sum_Haber = Sum_Haber + dar3.Item("ImporteH")

                            Else
                                'convertimos a la moneda que se selecciono en el informe 
                                If MonSecundaria = tempCODMONEDA Then 'si mi moneda secundaria es = a la moneda del asiento que estoy calculando, no convierto , los dejo tal cual
                                    Sum_Debe = Sum_Debe + dar3.Item("ImporteD")
                                    Sum_Haber = Sum_Haber + dar3.Item("ImporteH")
                                Else 'si mi moneda secundaria es <> a la moneda del asiento que estoy calculando, la convierto 

                                    ' The conversion divides the cotizacion1-scaled amount by
                                    ' cotizacion2; for example, ImporteD 700000, cotizacion1 1 and
                                    ' cotizacion2 7000 add 100.
                                    Sum_Debe = Sum_Debe + (dar3.Item("ImporteDinf") / tempCotizacion2)
                                    Sum_Haber = Sum_Haber + (dar3.Item("ImporteHinf") / tempCotizacion2)

                                End If

                            End If

                        End If

                        ' The running sums, not each movement, are rounded to Redondeo decimals
                        ' after every line. Math.Round on a Double rounds midpoints to even, so
                        ' 2.5 becomes 2 with Redondeo 0. Math.Round throws if Redondeo is outside
                        ' 0 to 15.
                        Sum_Debe = Math.Round(CDbl(Sum_Debe), Redondeo)
                        Sum_Haber = Math.Round(CDbl(Sum_Haber), Redondeo)
                    End While

                    ' Closing dar3 frees cnn3 for the next account's movement query.
                    dar3.Close()

                    ' Only one of the two balances is set below, chosen by the account's nature;
                    ' if no nature code matches, both stay 0.
                    Sdo_Debe = 0
                    Sdo_Haber = 0

                    ' OrdenCuenta is not declared in this method; it holds the raw account number,
                    ' whose leading digits are matched against each nature code.
                    OrdenCuenta = CStr(dar.Item("NUMPLANCUENTA"))

                    Try

                        'el Debe va a ser la suma de la Columna 1 del Reporte,

                        Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))

                        ' Codes are tried in the order Activo, Patrimonio, Pasivo, Ingresos,
                        ' Egresos, Resultados. The first match jumps to NATURALEZAENCONTRADA, so
                        ' an account that matches two codes takes the earlier one.
                        If Orden = Val(Activo) Then

                            ' Debit-nature account. Both totals start at 0 and are only netted
                            ' against each other, so the balance is debits minus credits. For
                            ' example, Sum_Debe 500 and Sum_Haber 200 give Sdo_Debe 300, and more
                            ' credits than debits give a negative Sdo_Debe.
                            TotalDebe = TotalDebe - TotalHaber

                            Sdo_Debe = (TotalDebe + Sum_Debe) - Sum_Haber

                            TotalHaber = 0

                            GoTo NATURALEZAENCONTRADA

                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))

                        If Orden = Val(Patrimonio) Then

                            ' Credit-nature account: the balance is credits minus debits; for
                            ' example, Sum_Haber 500 and Sum_Debe 200 give Sdo_Haber 300.
                            TotalHaber = TotalHaber - TotalDebe

                            Sdo_Haber = (TotalHaber + Sum_Haber) - Sum_Debe

                            TotalDebe = 0

                            GoTo NATURALEZAENCONTRADA
                        End If

                        ' Pasivo, Ingresos and Resultados take the same credit-side path as
                        ' Patrimonio, while Egresos takes the debit-side path of Activo.
                        Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))

                        If Orden = Val(Pasivo) Then

                            TotalHaber = TotalHaber - TotalDebe

                            Sdo_Haber = (TotalHaber + Sum_Haber) - Sum_Debe

                            TotalDebe = 0

                            GoTo NATURALEZAENCONTRADA
                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Ingresos)))

                        If Orden = Val(Ingresos) Then

                            TotalHaber = TotalHaber - TotalDebe

                            Sdo_Haber = (TotalHaber + Sum_Haber) - Sum_Debe

                            TotalDebe = 0

                            GoTo NATURALEZAENCONTRADA
                        End If

                        Orden = Val(OrdenCuenta.Substring(0, Len(Egresos)))

                        If Orden = Val(Egresos) Then

                            TotalDebe = TotalDebe - TotalHaber

                            Sdo_Debe = (TotalDebe + Sum_Debe) - Sum_Haber

                            TotalHaber = 0

                            GoTo NATURALEZAENCONTRADA
                        End If
                        Orden = Val(OrdenCuenta.Substring(0, Len(Resultados)))

                        If Orden = Val(Resultados) Then

                            TotalHaber = TotalHaber - TotalDebe

                            Sdo_Haber = (TotalHaber + Sum_Haber) - Sum_Debe

                            TotalDebe = 0

                            GoTo NATURALEZAENCONTRADA
                        End If

                    Catch ex As Exception

                    End Try

' This label is reached through a matching nature code, by falling through when no code matches,
' or after an exception in the checks. In the last two cases both balances are 0, but the sums are
' still written.
NATURALEZAENCONTRADA:

                    ' Only nonzero amounts are written, so a zero leaves its column unset; each
                    ' value written marks the row as having data.
                    If TotalDebe <> 0 Then
                        dr("Numero1") = TotalDebe
                        Hay_Datos = True
                    End If

                    If TotalHaber <> 0 Then
                        dr("Numero2") = TotalHaber
                        Hay_Datos = True
                    End If

                    If Sum_Debe <> 0 Then
                        dr("Numero3") = Sum_Debe
                        Hay_Datos = True
                    End If

                    If Sum_Haber <> 0 Then
                        dr("Numero4") = Sum_Haber
                        Hay_Datos = True
                    End If

                    If Sdo_Debe <> 0 Then
                        dr("Numero5") = Sdo_Debe
                        Hay_Datos = True
                    End If

                    If Sdo_Haber <> 0 Then
                        dr("Numero6") = Sdo_Haber
                        Hay_Datos = True
                    End If

                    'La sentencia Datareader no soporta la propiedad de solo lectura asi que antes del cierre del datareader
                    'guardo los datos qeu luego escribo en el datatable

                    'Si tiene datos grabo la cabecera

                    If Hay_Datos Then
                        'cuenta o rubro
                        dr("Campo1") = nombrecuenta
                        'Numero o codigo
                        dr("Campo2") = cod

                        ' Rows are added only here, so an account whose sums and balances are all
                        ' zero never reaches Detalle.
                        ds.Tables("Detalle").Rows.Add(dr)

                    End If

                End While

            Finally
                ' The inner Finally closes the account reader and all three connections, whether
                ' or not the loop failed.
                dar.Close()

                cnn.Close()
                Servidor.Cerrar(cnn)

                cnn2.Close()
                Servidor.Cerrar(cnn2)

                cnn3.Close()
                Servidor.Cerrar(cnn3)

            End Try


        Finally
            ' The outer Finally covers failures before the inner Try, such as ExecuteReader
            ' failing on the account query, by closing any connection still open.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                Servidor.Cerrar(cnn)
            End If
            If cnn2.State <> ConnectionState.Closed Then
                cnn2.Close()
                Servidor.Cerrar(cnn2)
            End If
            If cnn3.State <> ConnectionState.Closed Then
                cnn3.Close()
                Servidor.Cerrar(cnn3)
            End If
        End Try

        ' The returned object is ds, which the next call to this method disposes and replaces.
        Return ds

    End Function

    'INFORME DEL RUBRO DE ITEMS (PRODUCTO) 
    Public Function InfRubro(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet

        'Iniciamos la variable ds
        Dim ds As New DataSet
        ' Lists the rubros of company EmpCodigo, each with its line and the user who recorded it,
        ' as one Detalle row per rubro. ds is local here, so each call returns a new DataSet. The
        ' comma joins act as inner joins, so a rubro whose CODUSUARIO or CODLINEA has no match in
        ' USUARIO or LINEA is not listed.
        ds.ReadXml(Direccion)
        'RUBRO C, USUARIO U, LINEA L
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMRUBRO) AS NUMRUBRO, RTRIM(C.DESRUBRO) AS DESRUBRO, RTRIM(L.DESLINEA) AS LINEA, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
            " FROM RUBRO C, USUARIO U, LINEA L" &
            " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO AND C.CODLINEA = L.CODLINEA"

        ' The code range applies only when menu is 1; any other value lists every rubro of the
        ' company.
        If menu = 1 Then
            sql = sql & " AND C.NUMRUBRO >= @DesdeCodigo " &
                " AND C.NUMRUBRO <= @HastaCodigo"
        End If

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            If menu = 1 Then
                ' If(x, "") turns a Nothing argument into an empty string, so each parameter
                ' always carries a value when the command runs.
                cmd.Parameters.AddWithValue("@DesdeCodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@HastaCodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try

                Dim Dr As DataRow
                Dim Cantidad As Long = 0

                'Lectura de los productos
                While dar.Read

                    ' Each column is copied as read; FECGRA passes through RTRIM in the query and
                    ' so arrives as text.
                    Dr = ds.Tables("Detalle").NewRow
                    Dr("Campo1") = dar("NUMRUBRO")
                    Dr("Campo2") = dar("DESRUBRO")
                    Dr("Campo3") = dar("LINEA")
                    Dr("Campo4") = dar("FECGRA")
                    Dr("Campo5") = dar("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(Dr)
                    Cantidad = Cantidad + 1

                End While

                ' The Cabecera row is added after the loop so that Numero1 holds the number of
                ' Detalle rows. If reading throws, the error is passed on to the caller once the
                ' reader and connection are closed.
                Dr = ds.Tables("Cabecera").NewRow
                Dr("Campo1") = EmpDescripcion
                Dr("Numero1") = Cantidad
                ds.Tables("Cabecera").Rows.Add(Dr)

            Catch ex As Exception
                Throw
            Finally
                ' Closes the reader and the connection on success and on failure alike.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally
            ' Covers a failure before the inner Try, such as ExecuteReader throwing, by closing
            ' the connection if it is still open.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds
    End Function
    ''' <summary>
    ''' Lists the families of company EmpCodigo with the user who recorded each, following the same
    ''' steps as InfRubro. It loads the layout from Direccion, applies a NUMFAMILIA range when menu
    ''' is 1, adds one Detalle row per family and adds a Cabecera row that counts them. A family
    ''' whose CODUSUARIO has no USUARIO row is left out by the join.
    ''' </summary>
    Public Function InfFamilia(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet

        'Iniciamos la variable ds
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        'FAMILIA C, USUARIO U
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMFAMILIA) AS NUMFAMILIA, RTRIM(C.DESFAMILIA) AS DESFAMILIA, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
            " FROM FAMILIA C, USUARIO U" &
            " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "

        ' With menu other than 1, no range is added and every family of the company is listed.
        If menu = 1 Then
            sql = sql & " AND C.NUMFAMILIA >= @DesdeCodigo " &
                " AND C.NUMFAMILIA <= @HastaCodigo"
        End If

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@DesdeCodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@HastaCodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try

                Dim Dr As DataRow
                Dim Cantidad As Long = 0

                'Lectura de los productos
                While dar.Read

                    Dr = ds.Tables("Detalle").NewRow
                    Dr("Campo1") = dar("NUMFAMILIA")
                    Dr("Campo2") = dar("DESFAMILIA")
                    Dr("Campo3") = dar("FECGRA")
                    Dr("Campo4") = dar("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(Dr)
                    Cantidad = Cantidad + 1

                End While

                ' Numero1 is the number of Detalle rows added above; it is 0 when the query
                ' returns nothing.
                Dr = ds.Tables("Cabecera").NewRow
                Dr("Campo1") = EmpDescripcion
                Dr("Numero1") = Cantidad
                ds.Tables("Cabecera").Rows.Add(Dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally
            ' Closes the connection if a failure happened before the inner Try was entered.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds
    End Function
    'INFORME DE LA LINEA DE ITEMS (PRODUCTO) 
    Public Function InfLinea(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet

        'Iniciamos la variable ds
        Dim ds As New DataSet
        ' Lists product lines with their family name and recording user, following the same steps
        ' as InfRubro. A line whose CODFAMILIA or CODUSUARIO finds no match is not listed, because
        ' the joins are inner joins.
        ds.ReadXml(Direccion)
        'LINEA C, USUARIO U, FAMILIA F
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMLINEA) AS NUMLINEA, RTRIM(C.DESLINEA) AS DESLINEA, RTRIM(F.DESFAMILIA) AS FAMILIA, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
            " FROM LINEA C, USUARIO U, FAMILIA F" &
            " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO AND C.CODFAMILIA = F.CODFAMILIA"

        ' The NUMLINEA range is applied only when menu is 1, using the parameters bound below.
        If menu = 1 Then
            sql = sql & " AND C.NUMLINEA >= @DesdeCodigo " &
                " AND C.NUMLINEA <= @HastaCodigo"
        End If

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@DesdeCodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@HastaCodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try

                Dim Dr As DataRow
                Dim Cantidad As Long = 0

                'Lectura de los productos
                While dar.Read

                    Dr = ds.Tables("Detalle").NewRow
                    Dr("Campo1") = dar("NUMLINEA")
                    Dr("Campo2") = dar("DESLINEA")
                    Dr("Campo3") = dar("FAMILIA")
                    Dr("Campo4") = dar("FECGRA")
                    Dr("Campo5") = dar("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(Dr)
                    Cantidad = Cantidad + 1

                End While

                ' The header row counts the Detalle rows so the report can show the total number
                ' of lines.
                Dr = ds.Tables("Cabecera").NewRow
                Dr("Campo1") = EmpDescripcion
                Dr("Numero1") = Cantidad
                ds.Tables("Cabecera").Rows.Add(Dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds
    End Function
    'INFORME DE LAS UNIDADES DE MEDIDA DE LOS ITEMS (PRODUCTO) 
    Public Function InfUnidadMedida(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet

        'Iniciamos la variable ds
        Dim ds As New DataSet
        ' Lists the units of measure of company EmpCodigo with their recording user, following the
        ' same steps as InfFamilia. The range on NUMMEDIDA applies only when menu is 1, and a unit
        ' with no matching USUARIO row is left out.
        ds.ReadXml(Direccion)
        'UNIDAD DE MEDIDA C, USUARIO U
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMMEDIDA) AS NUMMEDIDA, RTRIM(C.DESMEDIDA) AS DESMEDIDA, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
            " FROM UNIDADMEDIDA C, USUARIO U" &
            " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "

        If menu = 1 Then
            sql = sql & " AND C.NUMMEDIDA >= @DesdeCodigo " &
                " AND C.NUMMEDIDA <= @HastaCodigo"
        End If

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@DesdeCodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@HastaCodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try

                Dim Dr As DataRow
                Dim Cantidad As Long = 0

                'Lectura de los productos
                While dar.Read

                    Dr = ds.Tables("Detalle").NewRow
                    Dr("Campo1") = dar("NUMMEDIDA")
                    Dr("Campo2") = dar("DESMEDIDA")
                    Dr("Campo3") = dar("FECGRA")
                    Dr("Campo4") = dar("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(Dr)
                    Cantidad = Cantidad + 1

                End While

                ' Numero1 receives the count of units listed.
                Dr = ds.Tables("Cabecera").NewRow
                Dr("Campo1") = EmpDescripcion
                Dr("Numero1") = Cantidad
                ds.Tables("Cabecera").Rows.Add(Dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds
    End Function
    'INFORME DE LAS CONDICIONES DE LOS ITEMS (PRODUCTO) 
    Public Function InfEstadoProducto(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal menu As Long = 0) As DataSet

        'Iniciamos la variable ds
        Dim ds As New DataSet
        ' Lists the product states of company EmpCodigo with their recording user, following the
        ' same steps as InfFamilia. The range on NUMESTADOPRODUCTO applies only when menu is 1,
        ' and a state with no matching USUARIO row is left out.
        ds.ReadXml(Direccion)
        'ESTADOPRODUCTO C, USUARIO U
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMESTADOPRODUCTO) AS NUMESTADOPRODUCTO, RTRIM(C.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
            " FROM ESTADOPRODUCTO C, USUARIO U" &
            " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "

        If menu = 1 Then
            sql = sql & " AND C.NUMESTADOPRODUCTO >= @DesdeCodigo " &
                " AND C.NUMESTADOPRODUCTO <= @HastaCodigo"
        End If

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@DesdeCodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@HastaCodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try

                Dim Dr As DataRow
                Dim Cantidad As Long = 0

                'Lectura de los productos
                While dar.Read

                    Dr = ds.Tables("Detalle").NewRow
                    Dr("Campo1") = dar("NUMESTADOPRODUCTO")
                    Dr("Campo2") = dar("DESESTADOPRODUCTO")
                    Dr("Campo3") = dar("FECGRA")
                    Dr("Campo4") = dar("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(Dr)
                    Cantidad = Cantidad + 1

                End While

                ' Numero1 receives the count of product states listed.
                Dr = ds.Tables("Cabecera").NewRow
                Dr("Campo1") = EmpDescripcion
                Dr("Numero1") = Cantidad
                ds.Tables("Cabecera").Rows.Add(Dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try

        Finally
            ' Closes the connection if a failure happened before the inner Try was entered.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds
    End Function

End Class
