' Builds the DataSets behind two reports: a general ledger with running balances per account, and
' a run of numbered pages headed by company data. InfLibroMayor loads the table layout from an XML
' file, reads the postable accounts on one connection, and for each account runs a second query on
' another connection for its entries. Each entry is converted to the report currency and
' classified by its account group. The result lands in one "Cabecera" row and many "Detalle" rows.
' The ds, cnn, cnn2, cmd, cmd2, dar, sql and Orden members are class fields shared by both report
' functions, so each function rebuilds ds before filling it. Every ledger command needs
' AgregarParametrosMayor, because the shared T-SQL declarations read its six parameters.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Informes

    ''' <summary>
    ''' Returns the class-level ds after refilling it. The group codes Activo, Pasivo, Patrimonio,
    ''' Ingresos, Egresos and Resultados are leading-digit prefixes that are compared against each
    ''' account number. Inicio/Fin and Desde/Hasta are date texts that SQL Server converts when it
    ''' assigns them to datetime variables.
    ''' </summary>
    Function InfLibroMayor(ByVal Direccion As String, ByVal EmpCodigo As Int64,
                           ByVal EmpDescripcion As String, ByVal SucCodigo As Int64,
                           ByVal SucDescripcion As String, ByVal Desde As String,
                           ByVal Hasta As String, ByVal Activo As String,
                           ByVal Pasivo As String, ByVal Ingresos As String,
                           ByVal Egresos As String, ByVal Resultados As String,
                           ByVal Patrimonio As String, ByVal Futuro1 As String,
                           ByVal Futuro2 As String, ByVal CodigoCuentaDesde As String,
                           ByVal CodigoCuentaHasta As String, ByVal Inicio As String,
                           ByVal Fin As String, ByVal Desde_Centro_De_Costos As Int64,
                           ByVal Hasta_Centro_De_Costos As Int64, ByVal Desde_Sucursal As Int64,
                           ByVal Hasta_Sucursal As Int64, ByVal Tamano_Titulo As String,
                           Optional ByVal Incluir_excluir_Cuentas As Boolean = True,
                           Optional ByVal Incluir_excluir_Movimientos As Boolean = True,
                           Optional ByVal MostrarCabecera As Boolean = True,
                           Optional ByVal FactorCambio As Integer = 0,
                           Optional ByVal MonInforme As Integer = 1,
                           Optional ByVal MonPrincipal As Integer = 0,
                           Optional ByVal MonSecundaria As Integer = 0,
                           Optional ByVal Redondeo As Integer = 0) As DataSet

        'Limpio el dataset si es que tuviera informacion previa
        ds.Dispose()
        ' ReadXml supplies the table layout, so the file at Direccion must define "Cabecera" and
        ' "Detalle". Otherwise ds.Tables returns Nothing and the first NewRow call throws.
        ds = New DataSet
        ds.ReadXml(Direccion)

        'Declaro las variables
        Dim f As Date
        Dim Aperturas As Int64
        Dim Str_Declaraciones, sql2, Str_cotizacion2 As String
        Dim Transporte_debitos_del_mes As Decimal
        Dim Transporte_creditos_del_mes As Decimal
        Dim Cotiz_Del_Calculo, Coti_Cabecera, Cotiz_Promediada As Decimal

        Dim Saldo_Cta_Anterior As Decimal
        Dim Transporte_Saldo_Anterior As Decimal
        Dim Str_Orden As String

        Dim Variacion_De_Activo As Decimal
        Dim Acumulado_De_Activo As Decimal

        Dim Variacion_De_Pasivo As Decimal
        Dim Acumulado_De_Pasivo As Decimal

        Dim Variacion_Debe As Decimal

        Dim Variacion_Haber As Decimal

        ' The amounts are held as String. Under Option Strict Off they are converted implicitly
        ' whenever they are divided, rounded, compared with 0 or passed to Convert.ToDecimal.
        Dim ImporteD, ImporteH As String
        Dim Moneda_Del_Encabezado As Decimal

        'Abro la base según los datos enviados por parámetros
        Dim oABD As New BD.ABD
        ' Two connections are opened because dar stays open on cnn for the whole account loop.
        ' Without MARS, a SqlConnection allows only one open reader, so each per-account query
        ' needs cnn2.
        cnn = oABD.Abrir
        oABD = New BD.ABD
        cnn2 = oABD.Abrir

        Try
            'Completo la cuenta con ceros atras
            If Len(CodigoCuentaDesde) < 14 Then
                For I As Integer = Len(CodigoCuentaDesde) To 12
                    CodigoCuentaDesde = CodigoCuentaDesde & "0"
                Next
            End If

            'Completo la cuenta con ceros atras
            If Len(CodigoCuentaHasta) < 14 Then
                For I As Integer = Len(CodigoCuentaHasta) To 12
                    CodigoCuentaHasta = CodigoCuentaHasta & "0"
                Next
            End If

            ' Prefixed to both the account query and every entry query, so each command using it
            ' must carry @pInicio through @pCuentaHasta. The company code is inlined as a literal
            ' rather than passed as a parameter.
            Str_Declaraciones = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),   " &
                   "@Inicio datetime, @Fin datetime,  @TransporteSaldoDebe decimal(13,5), " &
                   "@Desde datetime, @Hasta datetime, @TransporteSaldoHaber decimal(13,5),  " &
                   "@CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9)  " &
                   "set @Empre 		= " & EmpCodigo & "  " &
                   "set @Inicio		= @pInicio  " &
                   "set @Fin		    = @pFin  " &
                   "set @Desde		= @pDesde  " &
                   "set @Hasta		= @pHasta  " &
                   "set @CuentaDesde	= @pCuentaDesde  " &
                   "set @CuentaHasta	= @pCuentaHasta  "

            ' Lists the postable accounts whose 13-character padded code lies between the padded
            ' bounds, ordered by that code. The two carried totals sum the debits and credits
            ' dated before @Desde that also fall inside @Inicio to @Fin; an account with
            ' none gets 0. A plan number of any length other than 1, 3, 5, 7 or 10 yields NULL and
            ' falls outside the range.
            sql = Str_Declaraciones & " /*Todas las cuentas asentables de mi Plan de Cuentas*/  " &
                        "select c.codplancuenta, c.numplancuenta, rtrim(c.desplancuenta) as Desplancuenta,  " &
                        " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) " &
                        "+ '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 " &
                        "then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) " &
                        "+ '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta " &
                        "from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta,  " &
                        "isnull((select sum(d.ImporteD) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento " &
                        "AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento < @Desde) " &
                        "AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasDebe,   " &
                        "isnull((select sum(d.ImporteH) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento " &
                        "AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento < @Desde) " &
                        "AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasHaber  " &
                        "from plancuentas c where c.codempresa = @Empre  " &
                        " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta " &
                        "as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 " &
                        "then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) " &
                        "+ '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre " &
                        "and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " &
                        " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta " &
                        "as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 " &
                        "then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) " &
                        "+ '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre " &
                        "and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " &
                        " and asentable = 1  " &
                         " group by c.codplancuenta, c.NUMPLANCUENTA, c.DESPLANCUENTA " &
                        " Order by Cuenta "

            ' The parameters must be added before ExecuteReader, because the declaration block
            ' reads them on the server.
            cmd = New SqlCommand(sql, cnn)
            AgregarParametrosMayor(cmd, Inicio, Fin, Desde, Hasta, CodigoCuentaDesde, CodigoCuentaHasta)
            dar = cmd.ExecuteReader

            Try

                Dim drw2 As DataRow

                'Encabezado de la surcursal elegida
                drw2 = ds.Tables("Cabecera").NewRow
                ' Val returns 0 for empty or non-numeric text, so the title size falls back to 14.
                drw2.Item("Campo1") = EmpDescripcion
                'Cargo el tamao que viene como parámetro para el título
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                drw2.Item("Numero15") = Val(Tamano_Titulo)

                'Cargo las fechas en el dataset para ver en la parte superior del informe
                drw2.Item("Campo2") = Desde
                drw2.Item("Campo3") = Hasta
                Dim sq As String

                sq = ""

                ' Only RUCCONTRIBUYENTE is used from this row. If the company has several matching
                ' parameter rows, the last one read wins; with none, Campo4 is left unset.
                sq = " SELECT 							" &
                                         "                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         " &
                                         "RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 " &
                                         "RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 " &
                                         "RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 " &
                                         "RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 " &
                                         "RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " &
                                         "RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " &
                                         "RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " &
                                         "RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     " &
                                         "RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         " &
                                         "RTRIM(isnull(c.fin,		         ''))       AS FIN   			     " &
                                         "FROM empresa e, conparametro c                      			         " &
                                         "WHERE e.codempresa =  c.codempresa               				         " &
                                         "AND e.codempresa = " & EmpCodigo & "						            "

                ' Both empty Catch blocks swallow any failure of this lookup, so the ledger is
                ' still built without the tax number.
                Try
                    cmd2 = New SqlCommand(sq, cnn2)
                    Dim dar2 As SqlDataReader
                    dar2 = cmd2.ExecuteReader
                    Try
                        While dar2.Read
                            drw2.Item("Campo4") = dar2("RUCCONTRIBUYENTE")
                        End While

                        dar2.Close()
                    Catch ex As Exception

                    End Try
                Catch ex As Exception

                End Try
                ' The header carries the inverse of MostrarCabecera as a numeric flag: 1 when the
                ' header is hidden, 0 when shown.
                If MostrarCabecera = False Then
                    drw2.Item("Numero10") = 1
                Else
                    drw2.Item("Numero10") = 0
                End If

                ' The header row is added once, before any detail rows.
                ds.Tables("Cabecera").Rows.Add(drw2)

                ' One pass per account from the first query. Every statement from here on depends
                ' on dar staying positioned on the current account.
                While dar.Read

                    'Aquí leeré todos los asientos de la cuenta en la que estoy
                    Const Str_Asientos As String = " AND (a.fechaasiento between @Desde and @hasta) " &
                                         "AND (a.fechaasiento between @Inicio and @Fin)      "
                    ' ImporteDinforme and ImporteHinforme are the amounts multiplied by
                    ' cotizacion1 and passed through STR with length 12 and no decimals. They
                    ' arrive as right-aligned text rounded to whole units. cotizacion3 is the
                    ' average cotizacion2 over the company's entries in MonPrincipal, used later
                    ' as a fallback rate.
                    sql2 = Str_Declaraciones & "  select d.coddetasiento, a.numasiento, a.fechaasiento, " &
                                    "rtrim(d.comentario) as Comentario, d.ImporteD, d.ImporteH, " &
                                    "a.codmoneda, a.Cotizacion1, a.cotizacion2,   " &
                                    "str ((d.ImporteD * a.cotizacion1),12,0) as ImporteDinforme, " &
                                    "str ((d.ImporteH * a.cotizacion1),12,0) as ImporteHinforme,  " &
                                    "ISNULL ((select AVG (asie.cotizacion2) from detasiento d, plancuentas p, asientos asie  " &
                                    "where p.codplancuenta = d.codplancuenta and d.codasiento = asie.codasiento " &
                                    "and asie.codmoneda = " & MonPrincipal & "  " &
                                    "and asie.codempresa = " & EmpCodigo & " " & Str_cotizacion2 &
                                    " ),0) as cotizacion3  " &
                                    "from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento " &
                                    "AND d.codplancuenta = " & dar("codPlanCuenta") & " " & Str_Asientos
                    ' The cost-centre filter is added only when both bounds are non-zero. One
                    ' bound of 0 lists every centre. The branch filter below follows the same
                    ' rule.
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        sql2 = sql2 & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        sql2 = sql2 & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If

                    sql2 = sql2 & " order by a.numasiento, a.fechaasiento, d.comentario "

                    ' A fresh command on cnn2 needs its own copy of the parameters, since its SQL
                    ' starts with the same declaration block.
                    cmd2 = New SqlCommand(sql2, cnn2)
                    AgregarParametrosMayor(cmd2, Inicio, Fin, Desde, Hasta, CodigoCuentaDesde, CodigoCuentaHasta)
                    dar2 = cmd2.ExecuteReader

                    Transporte_debitos_del_mes = dar("TransporteSumasDebe")
                    Transporte_creditos_del_mes = dar("TransporteSumasHaber")

                    Try
                        Try

                            'Inicializo las variables que tienen las sumas por cuenta
                            ImporteD = 0
                            ImporteH = 0
                            ' The running balances restart at 0 for each account and do not
                            ' include the carried totals. Those go only into the variation fields.
                            Acumulado_De_Activo = 0
                            Acumulado_De_Pasivo = 0
                            Variacion_Debe = 0
                            Variacion_Haber = 0

                            ' The carried totals seed the variation only for the first entry row.
                            ' The variables are zeroed after every row, so later rows compute a
                            ' variation of 0. Example: carry 500 debit and 200 credit on an asset
                            ' account gives Numero9 = 300 on the first row only.
                            Variacion_Debe = dar("TransporteSumasDebe")
                            Variacion_Haber = dar("TransporteSumasHaber")

                            While dar2.Read

                                drw2 = ds.Tables("Detalle").NewRow


                                'Escribo en pantalla los datos del transporte
                                drw2.Item("Campo1") = dar("NumPlanCuenta")
                                drw2.Item("Campo2") = dar("DesPlanCuenta")
                                drw2.Item("Numero7") = dar("TransporteSumasDebe")
                                drw2.Item("Numero8") = dar("TransporteSumasHaber")

                                'Escribo en pantalla los asientos
                                drw2.Item("Numero1") = dar2("NumAsiento")
                                drw2.Item("Numero2") = dar2("codDetAsiento")
                                drw2.Item("Numero1") = dar2("NumAsiento")
                                drw2.Item("Numero2") = dar2("codDetAsiento")
                                drw2.Item("Campo3") = dar2("FechaAsiento")
                                drw2.Item("Campo4") = dar2("Comentario")

                                ' With a non-zero FactorCambio, entries already in the report
                                ' currency keep their raw amounts, unless that currency is also
                                ' MonSecundaria. Every other entry divides the converted amount by
                                ' the factor. Example: ImporteD 10 and cotizacion1 5000 give
                                ' "50000", and a factor of 5000 brings it back to 10.
                                If FactorCambio <> 0 Then
                                    If MonInforme = dar2("CODMONEDA") Then
                                        If MonSecundaria = dar2("CODMONEDA") Then
                                            ImporteD = dar2("ImporteDinforme") / FactorCambio
                                            ImporteH = dar2("ImporteHinforme") / FactorCambio
                                        Else
                                            ImporteD = dar2("ImporteD")
                                            ImporteH = dar2("ImporteH")
                                        End If
                                    Else
                                        ImporteD = dar2("ImporteDinforme") / FactorCambio
                                        ImporteH = dar2("ImporteHinforme") / FactorCambio
                                    End If
                                Else


                                    'Calculos con la cotizacion
                                    Moneda_Del_Encabezado = dar2("CODMONEDA")
                                    Coti_Cabecera = dar2("COTIZACION2")
                                    If Coti_Cabecera = 0 Then
                                        Coti_Cabecera = dar2("cotizacion3")
                                    End If

                                    ' Entries in the report currency keep their raw amounts.
                                    ' Entries in MonSecundaria take the converted figure without
                                    ' any division.
                                    If MonInforme = Moneda_Del_Encabezado Then
                                        ImporteD = dar2("imported")
                                        ImporteH = dar2("importeh")
                                    Else
                                        If MonSecundaria = Moneda_Del_Encabezado Then
                                            ImporteD = dar2("importedinforme")
                                            ImporteH = dar2("importehinforme")
                                        Else
                                            ImporteD = dar2("importedinforme") / Coti_Cabecera
                                            ImporteH = dar2("importehinforme") / Coti_Cabecera
                                        End If
                                    End If
                                End If
                                ' Math.Round uses banker's rounding by default, so with Redondeo 0
                                ' the value 2.5 becomes 2 and 3.5 becomes 4. Redondeo must lie
                                ' between 0 and 15 or Math.Round throws.
                                Dim db1, db2 As Double
                                db1 = ImporteD
                                ImporteD = Math.Round(db1, Redondeo)
                                db2 = ImporteH
                                ImporteH = Math.Round(db2, Redondeo)
                                'Escribo en pantalla los importes de los asientos

                                'Empiezo a decidir en que columnas se deben poner los saldos de las cuentas del asiento
                                Try
                                    Str_Orden = dar("NUMPLANCUENTA")
                                    ' Each account is classified by comparing its leading digits
                                    ' with a group code, taking as many digits as the group code
                                    ' has. Example: Activo "1" and NUMPLANCUENTA 10105 give prefix
                                    ' "1", so the account is treated as an asset. Groups are tried
                                    ' in this order and the first match wins. Exit Try leaves
                                    ' through the empty Finally and carries on with the rounding
                                    ' below. If a group code is longer than the account number,
                                    ' Substring throws, and the Catch further down passes the
                                    ' error on to the caller.
                                    Orden = Val(Str_Orden.Substring(0, Len(Activo)))
                                    If Orden = Val(Activo) Then
                                        'Si es el activo
                                        Variacion_De_Activo = Variacion_Debe - Variacion_Haber
                                        ' Assets and Egresos accumulate debit minus credit; the
                                        ' other groups accumulate credit minus debit into
                                        ' Acumulado_De_Pasivo. Example: entries with debit 100,
                                        ' then credit 30, give Numero11 values 100 and 70. An
                                        ' account matching no group leaves both accumulators and
                                        ' Numero11/Numero12 unchanged.
                                        Acumulado_De_Activo = Acumulado_De_Activo + (Convert.ToDecimal(ImporteD) - Convert.ToDecimal(ImporteH))
                                        drw2.Item("Numero11") = Acumulado_De_Activo - Acumulado_De_Pasivo
                                        Exit Try
                                    End If

                                    Orden = Val(Str_Orden.Substring(0, Len(Pasivo)))

                                    If Orden = Val(Pasivo) Then
                                        Variacion_De_Pasivo = Variacion_Haber - Variacion_Debe
                                        Acumulado_De_Pasivo = Acumulado_De_Pasivo + (Convert.ToDecimal(ImporteH) - Convert.ToDecimal(ImporteD))
                                        drw2.Item("Numero12") = Acumulado_De_Pasivo - Acumulado_De_Activo
                                        Exit Try
                                    End If

                                    Orden = Val(Str_Orden.Substring(0, Len(Patrimonio)))

                                    If Orden = Val(Patrimonio) Then
                                        Variacion_De_Pasivo = Variacion_Haber - Variacion_Debe
                                        Acumulado_De_Pasivo = Acumulado_De_Pasivo + (Convert.ToDecimal(ImporteH) - Convert.ToDecimal(ImporteD))
                                        drw2.Item("Numero12") = Acumulado_De_Pasivo - Acumulado_De_Activo

                                        Exit Try
                                    End If


                                    Orden = Val(Str_Orden.Substring(0, Len(Ingresos)))
                                    If Orden = Val(Ingresos) Then
                                        Variacion_De_Pasivo = Variacion_Haber - Variacion_Debe
                                        Acumulado_De_Pasivo = Acumulado_De_Pasivo + (Convert.ToDecimal(ImporteH) - Convert.ToDecimal(ImporteD))
                                        drw2.Item("Numero12") = Acumulado_De_Pasivo - Acumulado_De_Activo

                                        Exit Try
                                    End If

                                    Orden = Val(Str_Orden.Substring(0, Len(Egresos)))
                                    If Orden = Val(Egresos) Then
                                        Variacion_De_Activo = Variacion_Debe - Variacion_Haber
                                        Acumulado_De_Activo = Acumulado_De_Activo + (Convert.ToDecimal(ImporteD) - Convert.ToDecimal(ImporteH))
                                        drw2.Item("Numero11") = Acumulado_De_Activo - Acumulado_De_Pasivo

                                        Exit Try
                                    End If

                                    Orden = Val(Str_Orden.Substring(0, Len(Resultados)))
                                    If Orden = Val(Resultados) Then
                                        Variacion_De_Pasivo = Variacion_Haber - Variacion_Debe
                                        Acumulado_De_Pasivo = Acumulado_De_Pasivo + (Convert.ToDecimal(ImporteH) - Convert.ToDecimal(ImporteD))
                                        drw2.Item("Numero12") = Acumulado_De_Pasivo - Acumulado_De_Activo
                                        Exit Try
                                    End If
                                Finally


                                End Try

                                db1 = 0
                                db2 = 0
                                ' The accumulators are rounded after Numero11 or Numero12 has been
                                ' written, so those columns hold the value before this rounding.
                                db1 = Acumulado_De_Activo
                                Acumulado_De_Activo = Math.Round(db1, Redondeo)
                                db2 = Acumulado_De_Pasivo
                                Acumulado_De_Pasivo = Math.Round(db2, Redondeo)
                                ' Zero values are left unset, so the row holds DBNull in those
                                ' columns rather than 0.
                                If ImporteD <> 0 Then
                                    drw2.Item("Numero3") = ImporteD
                                End If
                                If ImporteH <> 0 Then
                                    drw2.Item("Numero4") = ImporteH
                                End If

                                If Acumulado_De_Activo <> 0 Then
                                    drw2.Item("Numero5") = Acumulado_De_Activo
                                End If
                                If Acumulado_De_Pasivo <> 0 Then
                                    drw2.Item("Numero6") = Acumulado_De_Pasivo
                                End If
                                If Variacion_De_Activo <> 0 Then
                                    drw2.Item("Numero9") = Variacion_De_Activo
                                    Transporte_Saldo_Anterior = Variacion_De_Activo
                                End If
                                If Variacion_De_Pasivo <> 0 Then
                                    drw2.Item("Numero10") = Variacion_De_Pasivo
                                    Saldo_Cta_Anterior = Variacion_De_Pasivo

                                End If

                                ' Zeroing here limits the carried-total variation to the first row
                                ' of the account.
                                Variacion_Debe = 0
                                Variacion_Haber = 0
                                Variacion_De_Activo = 0
                                Variacion_De_Pasivo = 0
                                'Todo bien, guardo el detalle del dataset si es que hizo el cálculo
                                ds.Tables("Detalle").Rows.Add(drw2)
                            End While
                        Catch ex As Exception
                            ' Rethrowing still runs the outer Finally first, which closes dar2
                            ' before the error leaves the account loop.
                            Throw
                        End Try

                    Finally

                        'Comienza a no mostrar las cuentas sin movimientos
                        Try
                            ' After an account, a row holding only the account number and name is
                            ' added in one of two cases. The first is when the last entry rounded
                            ' to 0 on both sides or the account had no entries. The second is when
                            ' the running balance ends at 0. Exit Try prevents adding both rows.
                            If Incluir_excluir_Movimientos = True Then
                                If ImporteD = 0 And ImporteH = 0 Then
                                    drw2 = ds.Tables("Detalle").NewRow
                                    drw2.Item("Campo1") = dar("NumPlanCuenta")
                                    drw2.Item("Campo2") = dar("DesPlanCuenta")
                                    drw2.Item("Campo3") = ""
                                    drw2.Item("Campo4") = ""
                                    ImporteD = 0
                                    ImporteH = 0
                                    ds.Tables("Detalle").Rows.Add(drw2)
                                    Exit Try
                                End If
                            End If
                            ' This second rule can follow the account's entries. Example: an asset
                            ' account with debit 100 and then credit 100 ends at 0, so it gets an
                            ' extra blank row after its two entries.
                            If Incluir_excluir_Cuentas = True And Incluir_excluir_Movimientos = True Then
                                If Acumulado_De_Activo = 0 And Acumulado_De_Pasivo = 0 Then
                                    drw2 = ds.Tables("Detalle").NewRow
                                    drw2.Item("Campo1") = dar("NumPlanCuenta")
                                    drw2.Item("Campo2") = dar("DesPlanCuenta")
                                    drw2.Item("Campo3") = ""
                                    drw2.Item("Campo4") = ""
                                    Acumulado_De_Activo = 0
                                    Acumulado_De_Pasivo = 0
                                    ds.Tables("Detalle").Rows.Add(drw2)
                                End If
                            End If
                        Finally

                        End Try

                        ' Closing the entry reader frees cnn2 for the next account's command.
                        dar2.Close()

                    End Try
                End While

            Finally

                ' SqlConnection.Close may be called more than once without error, so the outer
                ' Finally can close both connections again.
                dar.Close()
                cnn.Close()
                oABD.Cerrar(cnn)
            End Try

        Finally
            cnn.Close()
            cnn2.Close()
        End Try

        'Retorno el valor para el reporte
        Return (ds)
    End Function


    ''' <summary>
    ''' Appending "" turns Nothing into an empty string. AddWithValue with a Nothing value would
    ''' leave the parameter unsent and the query would fail. All six values travel as text, so the
    ''' dates must be in a format the server can convert.
    ''' </summary>
    Private Sub AgregarParametrosMayor(ByVal comando As SqlCommand, ByVal Inicio As String, ByVal Fin As String, ByVal Desde As String, ByVal Hasta As String, ByVal CuentaDesde As String, ByVal CuentaHasta As String)
        comando.Parameters.AddWithValue("@pInicio", Inicio & "")
        comando.Parameters.AddWithValue("@pFin", Fin & "")
        comando.Parameters.AddWithValue("@pDesde", Desde & "")
        comando.Parameters.AddWithValue("@pHasta", Hasta & "")
        comando.Parameters.AddWithValue("@pCuentaDesde", CuentaDesde & "")
        comando.Parameters.AddWithValue("@pCuentaHasta", CuentaHasta & "")
    End Sub


    ''' <summary>
    ''' Converts an amount into the report currency by matching the report and movement currencies
    ''' against the principal and secondary ones. The Do loop runs its body once, and Exit Do acts
    ''' as an early return. Example: a principal-currency report and a secondary-currency movement
    ''' of 10 with Cotizacion2 7000 and Cotizacion1 1 give 70000. The result is rounded to Redondear
    ''' decimals.
    ''' </summary>
    Private Function CalculoMoneda(ByVal Moneda_del_Informe As Integer, ByVal Cotizacion1 As Decimal, ByVal Cotizacion2 As Decimal, ByVal Importe_Del_Movimiento As Decimal, ByVal Moneda_Del_Movimiento As Integer, ByVal Redondear As Short, ByVal Moneda_Principal As Integer, ByVal Moneda_Secundaria As Decimal) As Decimal

        Dim rv As Decimal
        Dim i As Int32 = 0
        Do
            'Pregunto primero si la moneda del informe esta en Guaraníes, esto es para la cotizacion 1
            If Moneda_del_Informe = Moneda_Principal Then
                If Moneda_Del_Movimiento = Moneda_Principal Then
                    rv = Importe_Del_Movimiento
                    Exit Do
                Else
                    If Moneda_Del_Movimiento = Moneda_Secundaria Then
                        rv = (Importe_Del_Movimiento * Cotizacion2) / Cotizacion1
                        Exit Do
                    Else
                        If Moneda_Del_Movimiento <> Moneda_Principal Then
                            If Moneda_Del_Movimiento <> Moneda_Secundaria Then
                                rv = Importe_Del_Movimiento / Cotizacion1
                                Exit Do
                            End If
                        End If
                    End If
                End If
            End If

            'Pregunto primero si la moneda del informe esta en Dolares, esto es para la cotizacion 2
            If Moneda_del_Informe = Moneda_Secundaria Then
                If Moneda_Del_Movimiento = Moneda_Principal Then
                    rv = (Importe_Del_Movimiento * Cotizacion1) / Cotizacion2
                    Exit Do
                Else
                    If Moneda_Del_Movimiento = Moneda_Secundaria Then
                        rv = Importe_Del_Movimiento
                        Exit Do
                    Else
                        If Moneda_Del_Movimiento <> Moneda_Principal Then
                            If Moneda_Del_Movimiento <> Moneda_Secundaria Then
                                rv = (Importe_Del_Movimiento / Cotizacion2)
                            End If
                        End If
                    End If
                End If
            End If

            ' For a report in a third currency, the amount is multiplied by the rate of the
            ' movement's currency. Movements already in a third currency are kept unchanged.
            If Moneda_del_Informe <> Moneda_Principal Then
                If Moneda_del_Informe <> Moneda_Secundaria Then
                    If Moneda_Del_Movimiento = Moneda_Principal Then
                        rv = (Importe_Del_Movimiento * Cotizacion1)
                        Exit Do
                    Else
                        If Moneda_Del_Movimiento = Moneda_Secundaria Then
                            rv = (Importe_Del_Movimiento * Cotizacion2)
                            Exit Do
                        Else
                            If Moneda_Del_Movimiento <> Moneda_Principal Then
                                If Moneda_Del_Movimiento <> Moneda_Secundaria Then
                                    rv = Importe_Del_Movimiento
                                    Exit Do
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            i += 1
        Loop Until i > 0
        Return (Math.Round(rv, Redondear))
    End Function



    ''' <summary>
    ''' Builds the header from the company's parameters and one detail row per page, numbered from
    ''' NumeroInicio. Example: NumeroInicio 101 and Paginas 3 give 101, 102 and 103. Paginas of 0 or
    ''' less gives no pages. Any error is passed on to the caller after the connection is closed.
    ''' </summary>
    Function InfLibroRubricado(ByVal Direccion As String, ByVal EmpCodigo As Int64, ByVal EmpDescripcion As String, ByVal SucCodigo As Int64, ByVal SucDescripcion As String, ByVal NumeroInicio As Int64, ByVal Paginas As Int64, ByVal Titulo_de_Informe As String, ByVal Tamano_Titulo As String) As DataSet

        ds.Dispose()
        ds = New DataSet
        ' The XML file at Direccion must define "Cabecera" and "Detalle", as in the ledger.
        ds.ReadXml(Direccion)

        Try

            Dim drw As DataRow

            Dim oABD As New BD.ABD
            cnn = oABD.Abrir

            ' Only the contributor's name and tax number are used. One header row is added per
            ' returned row, so a company with no parameter row gets no header.
            sql = " SELECT 							" &
                                "                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         " &
                                "RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 " &
                                "RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 " &
                                "RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 " &
                                "RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 " &
                                "RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " &
                                "RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " &
                                "RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " &
                                "RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     " &
                                "RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         " &
                                "RTRIM(isnull(c.fin,		         ''))       AS FIN   			     " &
                                "FROM empresa e, conparametro c                      			         " &
                                "WHERE e.codempresa =  c.codempresa               				         " &
                                "AND e.codempresa = " & EmpCodigo & "						            "

            Try

                cmd = New SqlCommand(sql, cnn)
                dar = cmd.ExecuteReader
                Try

                    While dar.Read

                        drw = ds.Tables("Cabecera").NewRow
                        drw.Item("Campo1") = dar("NOMCONTRIBUYENTE")
                        drw.Item("Campo2") = dar("RUCCONTRIBUYENTE")
                        drw.Item("Campo3") = Titulo_de_Informe
                        'Cargo el tamao que viene como parámetro para el título
                        If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                        drw.Item("Numero15") = Val(Tamano_Titulo)

                        ds.Tables("Cabecera").Rows.Add(drw)

                    End While
                    dar.Close()

                Catch ex As Exception
                    Throw
                End Try


            Catch ex As Exception
                ' This closes the connection before rethrowing, because the normal close below is
                ' skipped on error.
                cnn.Close()
                oABD.Cerrar(cnn)
                Throw
            End Try

            ' The connection is released before the page loop, since numbering the pages needs no
            ' database access.
            cnn.Close()
            oABD.Cerrar(cnn)

            Dim i As Int64
            i = 1
            While i <= Paginas

                drw = ds.Tables("Detalle").NewRow
                drw.Item("Campo1") = NumeroInicio
                ds.Tables("Detalle").Rows.Add(drw)

                i += 1
                NumeroInicio += 1
            End While

        Catch
            Throw
        End Try

        Return (ds)
    End Function


End Class
