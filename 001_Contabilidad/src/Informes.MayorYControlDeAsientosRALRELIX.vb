' Builds two accounting report DataSets from SQL Server. Each starts from an XML file that must
' define the Cabecera and Detalle tables. InfLibroMayorRALRELIX keeps an account reader open on
' one connection and, for each account, runs a line query on a second connection. From those lines
' it derives per-row line, cumulative, carried-forward and balance figures.
' InfControlDeAsientosRALRELIX runs one parameterised query over entry lines chosen by entry
' number, entry date or recording date. Both work through the class-level ds, cnn, cmd, dar, sql
' (and cmd2, dar2, cnn2) fields, so one call must finish before another starts, and each call
' replaces ds.
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Fills Cabecera with one header row. It fills Detalle with one row per entry line of each
    ''' postable account in the code range. Each row holds line debit and credit (Numero3/4),
    ''' cumulative debit and credit (Numero5/6) and carried-forward sums (Numero7/8). It also holds
    ''' the carried-forward balance on the first line (Numero9 for debit-nature groups, Numero10 for
    ''' credit-nature ones) and the running balance (Numero11 for debit-nature groups, Numero12 for
    ''' credit-nature ones).
    ''' </summary>
    Function InfLibroMayorRALRELIX(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal CodigoCuentaDesde As String, ByVal CodigoCuentaHasta As String, ByVal Inicio As String, ByVal Fin As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal Incluir_excluir_Cuentas As Boolean = True, Optional ByVal Incluir_excluir_Movimientos As Boolean = True, Optional ByVal MostrarCabecera As Boolean = True, Optional ByVal Moneda_del_informe As Integer = 0, Optional ByVal Moneda_Principal As Integer = 0, Optional ByVal Moneda_Secundaria As Integer = 0, Optional ByVal Redondear As Integer = 0, Optional ByVal TipoDePlan As String = "BID") As DataSet

        ' These are Strings that hold the current line's debit and credit. They are compared with
        ' 0 numerically and converted with Convert.ToDecimal. They are reset to "0" per account,
        ' so an account with no lines keeps "0" and gets a placeholder row in the Finally block.
        Dim SumasDebe_ActivoNOTEXT As String
        Dim SumasHaber_ActivoNOTEXT As String
        ' Per-account accumulators of line amounts net of the opposite side. ImporteDActivo grows
        ' for debit-nature groups and ImporteHActivo for credit-nature ones. Because an account
        ' matches at most one group, the other accumulator stays 0 for that account.
        Dim ImporteDActivo As Decimal
        Dim ImporteHActivo As Decimal
        ' Opening balances computed from the carried-forward sums. After each row they are zeroed,
        ' so they are non-zero only while the account's first line is processed.
        Dim ImporteDEgreso As Decimal
        Dim ImporteHEgreso As Decimal

        ' The shared ds is replaced on every call and re-read from Direccion. The returned DataSet
        ' is therefore this field, holding only this report's rows.
        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim SqlDeclaraciones As String
        Dim Detalle As String

        ' Two connections are opened because the account reader on cnn stays open while the
        ' company query and each account's line query run on cnn2.
        Dim loc As New BD.ABD
        cnn = loc.Abrir()
        loc = New BD.ABD
        cnn2 = loc.Abrir()

        Dim darEmpresa As SqlDataReader
        Dim DebeEgreso As Decimal
        Dim HaberEgreso As Decimal
        Dim TransporteSumasDebe As Decimal
        Dim TransporteSumasHaber As Decimal
        ' These hold the account's carried-forward debit and credit only until the first line is
        ' written. They are then zeroed, so later lines compute an opening balance of 0.
        Dim TransporteSumasDebeSuperiorIF As Decimal
        Dim TransporteSumasHaberSuperiorIF As Decimal
        Dim NumPlanCuenta As String
        Dim drC As DataRow
        Dim CodMoneda As Integer
        Dim Cotizacion1 As Decimal
        Dim Cotizacion2 As Decimal
        Dim i As Integer

        Try

            ' This pads the bound with zeros to 13 characters to match the padded codes compared
            ' in SQL. For example, "105" runs i from 3 to 12, appending ten zeros to give
            ' "1050000000000". Codes of 13 or more characters are left unchanged.
            If Len(CodigoCuentaDesde) < 14 Then
                For i = Len(CodigoCuentaDesde) To 12
                    CodigoCuentaDesde = CodigoCuentaDesde & "0"
                Next
            End If

            If Len(CodigoCuentaHasta) < 14 Then
                For i = Len(CodigoCuentaHasta) To 12
                    CodigoCuentaHasta = CodigoCuentaHasta & "0"
                Next
            End If

            ' This DECLARE/SET prefix is shared by the account query and every line query. Text
            ' values have single quotes doubled, and EmpCodigo is inserted as a number. The dates
            ' are cast by SQL Server, so their parsing follows the session's date settings.
            SqlDeclaraciones = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & _
           " @Inicio datetime, @Fin datetime, " & _
           " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime," & _
           " @TransporteSaldoHaber decimal(13,5),  @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & _
           " set @Empre = " & EmpCodigo & " " & _
           " set @Inicio        = '" & Replace(Inicio, "'", "''") & "' " & _
           " set @Fin           = '" & Replace(Fin, "'", "''") & "' " & _
           " set @Desde         = '" & Replace(Desde, "'", "''") & "' " & _
           " set @Hasta         = '" & Replace(Hasta, "'", "''") & "' " & _
           " set @CuentaDesde   = '" & Replace(CodigoCuentaDesde, "'", "''") & "' " & _
           " set @CuentaHasta   = '" & Replace(CodigoCuentaHasta, "'", "''") & "' " & _
            " "

            ' Lists the postable accounts (asentable = 1) whose code, zero-padded to 13
            ' characters, lies between the bounds, ordered by that padded code. Only code lengths
            ' 1, 3, 5, 7 and 10 are padded. Any other length gives NULL, which fails both range
            ' tests, so such accounts never appear. The Transporte columns total the account's
            ' debits and credits dated before @Desde inside the period @Inicio to @Fin, or 0 when
            ' there are none.
            sql = SqlDeclaraciones & " /*Todas las cuentas asentables de mi Plan de Cuentas*/ " & _
                        " select c.codplancuenta,(c.NUMPLANCUENTA) AS NUMPLANCUENTA, " & _
                        "(c.SUBCUENTA) AS SUBCUENTA,ISNULL(rtrim(c.Desplancuenta), '') as Desplancuenta, " & _
                        "ISNULL(rtrim(c.DESSUBCUENTA), '') as DESSUBCUENTA,  " & _
                        "   (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                        " from plancuentas ppp where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta,  " & _
                        "isnull((select sum(d.ImporteD) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento < @Desde) AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasDebe,  " & _
                        " isnull((select sum(d.ImporteH) from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = c.codplancuenta AND (a.fechaasiento < @Desde) AND (a.fechaasiento between @Inicio and @Fin)), 0) as TransporteSumasHaber  from plancuentas c where c.codempresa = @Empre  " & _
                       " and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                        " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde " & _
                        "  and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' when 7 then cast(p.numplancuenta as varchar(18)) + '000000' when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                        " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta " & _
                        "  and asentable = 1  " & _
                        " group by c.codplancuenta, c.NUMPLANCUENTA, c.SUBCUENTA,c.Desplancuenta, c.DESSUBCUENTA  " & _
                        " Order by Cuenta "

            cmd = New SqlCommand(sql, cnn)

            dar = cmd.ExecuteReader

            Try

                ' The single Cabecera row holds the company name, title size and the Desde/Hasta
                ' range as text. It is added before any Detalle rows are built.
                drC = ds.Tables("Cabecera").NewRow
                drC.Item("Campo1") = EmpDescripcion
                ' A title size that Val reads as 0, such as "" or "abc", falls back to 14.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                drC.Item("Numero15") = Val(Tamano_Titulo)
                drC.Item("Campo2") = Desde
                drC.Item("Campo3") = Hasta

                ' The company's taxpayer number comes from empresa joined with conparametro. Only
                ' RUCCONTRIBUYENTE is used from the columns read.
                Dim SqlRucContribuyente = ""
                SqlRucContribuyente = " SELECT " & _
                                        "								 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & _
                                        "	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	" & _
                                        " RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	" & _
                                        " RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	" & _
                                        " RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	" & _
                                        " RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " & _
                                        " RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " & _
                                        " RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " & _
                                        " RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,	     " & _
                                        " RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		     " & _
                                        " RTRIM(isnull(c.fin,		         ''))       AS FIN   			     " & _
                                        " FROM empresa e, conparametro c                      			         " & _
                                        " WHERE e.codempresa =  c.codempresa               				         " & _
                                        " AND e.codempresa = " & EmpCodigo & "						            "

                ' This runs on cnn2 with its own reader. Any error here is swallowed, leaving
                ' Campo4 unset while the report continues.
                Try
                    cmd2 = New SqlCommand(SqlRucContribuyente, cnn2)

                    darEmpresa = cmd2.ExecuteReader

                    Try

                        ' If several conparametro rows match, the last one read sets Campo4.
                        While darEmpresa.Read = True
                            drC.Item("Campo4") = darEmpresa.Item("RUCCONTRIBUYENTE")
                        End While
                        ' The reader must be closed before cnn2 can run the per-account line
                        ' queries below.
                        darEmpresa.Close()

                    Catch


                    End Try
                Catch

                End Try


                ' Numero10 holds the inverse of MostrarCabecera: 1 hides the header, 0 shows it.
                If MostrarCabecera = False Then
                    drC.Item("Numero10") = 1
                Else
                    drC.Item("Numero10") = 0
                End If

                ds.Tables("Cabecera").Rows.Add(drC)

                ' Accounts arrive in padded-code order. Each produces its line rows and, in some
                ' cases, a placeholder row before the next account is read.
                While dar.Read = True

                    ' A line is kept only when its entry date lies in both Desde..Hasta and
                    ' Inicio..Fin. The account id from the outer reader is inserted directly.
                    ' ImporteDinforme and ImporteHinforme are selected but not read below.
                    Detalle = SqlDeclaraciones & "  select d.coddetasiento, a.numasiento, a.fechaasiento, rtrim(d.comentario) as Comentario, d.ImporteD, d.ImporteH, a.codmoneda, a.Cotizacion1, a.cotizacion2, " & _
                        "  str ((d.ImporteD * a.cotizacion1),12,0) as ImporteDinforme, str ((d.ImporteH * a.cotizacion1),12,0) as ImporteHinforme  from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND d.codplancuenta = " & dar.Item("codPlanCuenta") & " " & " AND (a.fechaasiento between @Desde and @hasta) AND (a.fechaasiento between @Inicio and @Fin)      "

                    ' Each filter applies only when both bounds are non-zero. For example, centres
                    ' 0 to 5 add no centre filter at all.
                    If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                        Detalle = Detalle & " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
                    End If
                    If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                        Detalle = Detalle & " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
                    End If

                    ' Lines are ordered by entry number, then date, then comment, which fixes the
                    ' order in which the running balance builds up.
                    Detalle = Detalle & " order by a.numasiento, a.fechaasiento, d.comentario "

                    cmd2 = New SqlCommand(Detalle, cnn2)

                    dar2 = cmd2.ExecuteReader

                    TransporteSumasDebe = dar.Item("TransporteSumasDebe")
                    TransporteSumasHaber = dar.Item("TransporteSumasHaber")

                    Try


                        ' Per-account state resets here, so accumulated balances never carry over
                        ' from one account to the next.
                        SumasDebe_ActivoNOTEXT = 0
                        SumasHaber_ActivoNOTEXT = 0
                        ImporteDActivo = 0
                        ImporteHActivo = 0

                        TransporteSumasDebeSuperiorIF = 0
                        TransporteSumasHaberSuperiorIF = 0

                        TransporteSumasDebeSuperiorIF = dar.Item("TransporteSumasDebe")
                        TransporteSumasHaberSuperiorIF = dar.Item("TransporteSumasHaber")


                        ' Each line of the account becomes one Detalle row.
                        While dar2.Read = True

                            drC = ds.Tables("Detalle").NewRow

                            ' With the "BID" plan the row shows the account number and
                            ' description. Any other TipoDePlan value shows the sub-account fields
                            ' instead.
                            If TipoDePlan = "BID" Then
                                drC.Item("Campo1") = dar.Item("NumPlanCuenta")
                                drC.Item("Campo2") = dar.Item("DesPlanCuenta")
                            Else
                                drC.Item("Campo1") = dar.Item("SUBCUENTA")
                                drC.Item("Campo2") = dar.Item("DESSUBCUENTA")
                            End If


                            ' The carried-forward sums are written raw, without CalculoMoneda, on
                            ' every row of the account.
                            drC.Item("Numero7") = dar.Item("TransporteSumasDebe")
                            drC.Item("Numero8") = dar.Item("TransporteSumasHaber")

                            drC.Item("Numero1") = dar2.Item("NumAsiento")
                            drC.Item("Numero2") = dar2.Item("codDetAsiento")

                            drC.Item("Numero1") = dar2.Item("NumAsiento")
                            drC.Item("Numero2") = dar2.Item("codDetAsiento")

                            drC.Item("Campo3") = dar2.Item("FechaAsiento")
                            drC.Item("Campo4") = dar2.Item("Comentario")

                            ' String holders receive the numeric amounts, which are converted back
                            ' later in the group branches and CalculoMoneda calls.
                            SumasDebe_ActivoNOTEXT = dar2.Item("ImporteD")
                            SumasHaber_ActivoNOTEXT = dar2.Item("ImporteH")

                            CodMoneda = dar2.Item("CODMONEDA")
                            Cotizacion1 = dar2.Item("Cotizacion1")
                            Cotizacion2 = dar2.Item("Cotizacion2")

                            Try

                                ' The group is chosen by comparing the account number's leading
                                ' characters, as many as the group code has, numerically with that
                                ' code. For example, Activo "1" and account "10203" give Val("1")
                                ' = 1, a match. The checks run in the order Activo, Pasivo,
                                ' Patrimonio, Ingresos, Egresos, Resultados, and the first match
                                ' jumps to 11. An exception here, such as a group code longer than
                                ' the account number, ends this account's lines in the Catch
                                ' below.
                                NumPlanCuenta = dar.Item("NUMPLANCUENTA")
                                'LENGTH
                                Orden = Val(NumPlanCuenta.Substring(0, Len(Activo)))
                                If Orden = Val(Activo) Then

                                    ' For debit-nature groups the opening balance is carried debit
                                    ' minus carried credit. Carried 500 debit and 200 credit give
                                    ' 300, written to Numero9 on the first row.
                                    ImporteDEgreso = TransporteSumasDebeSuperiorIF - TransporteSumasHaberSuperiorIF

                                    ' Numero11 is the running net of this account's lines only,
                                    ' without the carried-forward balance. For lines of 100 debit
                                    ' and then 30 credit, it shows 100 and then 70.
                                    ImporteDActivo = ImporteDActivo + (Convert.ToDecimal(SumasDebe_ActivoNOTEXT) - Convert.ToDecimal(SumasHaber_ActivoNOTEXT))
                                    Dim TotalImporteActivoSaldo As Decimal
                                    TotalImporteActivoSaldo = ImporteDActivo - ImporteHActivo
                                    drC.Item("Numero11") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, TotalImporteActivoSaldo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                    GoTo 11
                                End If

                                'length
                                Orden = Val(NumPlanCuenta.Substring(0, Len(Pasivo)))
                                ' For credit-nature groups the signs reverse. With carried 500
                                ' debit and 200 credit, Numero10 shows -300, and the lines
                                ' accumulate credit minus debit into Numero12.
                                If Orden = Val(Pasivo) Then

                                    ImporteHEgreso = TransporteSumasHaberSuperiorIF - TransporteSumasDebeSuperiorIF

                                    ImporteHActivo = ImporteHActivo + (Convert.ToDecimal(SumasHaber_ActivoNOTEXT) - Convert.ToDecimal(SumasDebe_ActivoNOTEXT))
                                    Dim TotalImporteActivoSaldo As Decimal
                                    TotalImporteActivoSaldo = ImporteHActivo - ImporteDActivo
                                    drC.Item("Numero12") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, TotalImporteActivoSaldo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                    GoTo 11
                                End If

                                'length
                                Orden = Val(NumPlanCuenta.Substring(0, Len(Patrimonio)))
                                ' Patrimonio is treated as credit-nature, like Pasivo.
                                If Orden = Val(Patrimonio) Then

                                    ImporteHEgreso = TransporteSumasHaberSuperiorIF - TransporteSumasDebeSuperiorIF

                                    ImporteHActivo = ImporteHActivo + (Convert.ToDecimal(SumasHaber_ActivoNOTEXT) - Convert.ToDecimal(SumasDebe_ActivoNOTEXT))
                                    Dim TotalImporteActivoSaldo As Decimal
                                    TotalImporteActivoSaldo = ImporteHActivo - ImporteDActivo
                                    drC.Item("Numero12") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, TotalImporteActivoSaldo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                    GoTo 11
                                End If

                                'length
                                Orden = Val(NumPlanCuenta.Substring(0, Len(Ingresos)))
                                ' Ingresos is treated as credit-nature.
                                If Orden = Val(Ingresos) Then

                                    ImporteHEgreso = TransporteSumasHaberSuperiorIF - TransporteSumasDebeSuperiorIF

                                    ImporteHActivo = ImporteHActivo + (Convert.ToDecimal(SumasHaber_ActivoNOTEXT) - Convert.ToDecimal(SumasDebe_ActivoNOTEXT))
                                    Dim TotalImporteActivoSaldo As Decimal
                                    TotalImporteActivoSaldo = ImporteHActivo - ImporteDActivo
                                    drC.Item("Numero12") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, TotalImporteActivoSaldo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                    GoTo 11
                                End If

                                'length
                                Orden = Val(NumPlanCuenta.Substring(0, Len(Egresos)))
                                ' Egresos is treated as debit-nature, like Activo, writing Numero9
                                ' and Numero11.
                                If Orden = Val(Egresos) Then

                                    ImporteDEgreso = TransporteSumasDebeSuperiorIF - TransporteSumasHaberSuperiorIF

                                    ImporteDActivo = ImporteDActivo + (Convert.ToDecimal(SumasDebe_ActivoNOTEXT) - Convert.ToDecimal(SumasHaber_ActivoNOTEXT))
                                    Dim TotalImporteActivoSaldo As Decimal
                                    TotalImporteActivoSaldo = ImporteDActivo - ImporteHActivo
                                    drC.Item("Numero11") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, TotalImporteActivoSaldo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                    GoTo 11
                                End If

                                'length
                                Orden = Val(NumPlanCuenta.Substring(0, Len(Resultados)))
                                ' Resultados is credit-nature. An account matching no group falls
                                ' through with Numero9 to Numero12 unset and both accumulators
                                ' still 0.
                                If Orden = Val(Resultados) Then

                                    ImporteHEgreso = TransporteSumasHaberSuperiorIF - TransporteSumasDebeSuperiorIF

                                    ImporteHActivo = ImporteHActivo + (Convert.ToDecimal(SumasHaber_ActivoNOTEXT) - Convert.ToDecimal(SumasDebe_ActivoNOTEXT))
                                    Dim TotalImporteActivoSaldo As Decimal
                                    TotalImporteActivoSaldo = ImporteHActivo - ImporteDActivo
                                    drC.Item("Numero12") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, TotalImporteActivoSaldo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                    GoTo 11
                                End If

                            Finally

                            End Try
11:                         If SumasDebe_ActivoNOTEXT <> 0 Then
                                ' Each figure is written only when non-zero. A zero amount leaves
                                ' the cell empty instead of storing 0.
                                drC.Item("Numero3") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, SumasDebe_ActivoNOTEXT, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                            End If

                            If SumasHaber_ActivoNOTEXT <> 0 Then
                                drC.Item("Numero4") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, SumasHaber_ActivoNOTEXT, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                            End If


                            If ImporteDActivo <> 0 Then

                                ' Numero5 and Numero6 show the accumulators, i.e. net cumulative
                                ' amounts, not gross debit and credit totals.
                                drC.Item("Numero5") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteDActivo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)

                            End If


                            If ImporteHActivo <> 0 Then

                                drC.Item("Numero6") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteHActivo, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                            End If

                            '////////EGRESOS
                            If ImporteDEgreso <> 0 Then
                                ' DebeEgreso and HaberEgreso keep the last opening balance
                                ' written, but nothing below reads them.
                                drC.Item("Numero9") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteDEgreso, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                DebeEgreso = ImporteDEgreso
                            End If

                            If ImporteHEgreso <> 0 Then
                                drC.Item("Numero10") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteHEgreso, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                                HaberEgreso = ImporteHEgreso
                            End If


                            ' Zeroing the carried sums and opening balances limits Numero9 and
                            ' Numero10 to the account's first row.
                            TransporteSumasDebeSuperiorIF = 0
                            TransporteSumasHaberSuperiorIF = 0

                            ImporteDEgreso = 0
                            ImporteHEgreso = 0

                            ds.Tables("Detalle").Rows.Add(drC)

                        End While


                    Catch

                    Finally

                        Try
                            ' This block runs after the line loop even when it ended by an error.
                            ' The first check matches an account with no lines, since the holders
                            ' are still "0", and also one whose last line has both amounts zero.
                            ' It adds a row with just the account number and description and skips
                            ' the second check.
                            If Incluir_excluir_Movimientos = True Then
                                If SumasDebe_ActivoNOTEXT = 0 And SumasHaber_ActivoNOTEXT = 0 Then
                                    drC = ds.Tables("Detalle").NewRow
                                    drC.Item("Campo1") = dar.Item("NumPlanCuenta")
                                    drC.Item("Campo2") = dar.Item("DesPlanCuenta")
                                    drC.Item("Campo3") = ""
                                    drC.Item("Campo4") = ""
                                    SumasDebe_ActivoNOTEXT = 0
                                    SumasHaber_ActivoNOTEXT = 0
                                    ds.Tables("Detalle").Rows.Add(drC)
                                    GoTo 50
                                End If
                            End If

                            ' The second check needs both flags. It matches accounts whose lines
                            ' net to zero, for example 50 debit then 50 credit, and accounts
                            ' matching no group. Those accounts get an extra blank row after their
                            ' lines. These placeholders use NumPlanCuenta even when TipoDePlan is
                            ' not "BID".
                            If Incluir_excluir_Cuentas = True And Incluir_excluir_Movimientos = True Then

                                If ImporteDActivo = 0 And ImporteHActivo = 0 Then
                                    drC = ds.Tables("Detalle").NewRow
                                    drC.Item("Campo1") = dar.Item("NumPlanCuenta")
                                    drC.Item("Campo2") = dar.Item("DesPlanCuenta")
                                    drC.Item("Campo3") = ""
                                    drC.Item("Campo4") = ""
                                    ImporteDActivo = 0
                                    ImporteHActivo = 0

                                    ds.Tables("Detalle").Rows.Add(drC)
                                End If
                            End If
                        Finally

                        End Try
50:                     dar2.Close()

                    End Try

                End While

            Finally
                ' The account reader on cnn is closed even if a detail step throws an exception
                ' that escapes the inner blocks.
                dar.Close()
            End Try

        Finally
            ' Both connections are released whatever happened above.
            cnn.Close()
            loc.Cerrar(cnn)
            cnn2.Close()
        End Try


        Return ds
    End Function

    ''' <summary>
    ''' Lists every entry line selected by Criterio (1 entry number, 2 entry date, 3 recording
    ''' date), together with the account and the debit and credit amounts. It returns the shared ds,
    ''' rebuilt from the XML template at Direccion.
    ''' </summary>
    Function InfControlDeAsientosRALRELIX(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Criterio As Short, ByVal Desde As String, ByVal Hasta As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal Desde_Fecha As String = "", Optional ByVal Hasta_Fecha As String = "", Optional ByVal Moneda_del_informe As Integer = 0, Optional ByVal Moneda_Principal As Integer = 0, Optional ByVal Moneda_Secundaria As Integer = 0, Optional ByVal Redondear As Integer = 0, Optional ByVal TipoDePlan As String = "BID") As DataSet

        ds.Dispose()
        ds = New DataSet
        ds.ReadXml(Direccion)

        Dim i As Long = 0
        Dim dr As DataRow
        Dim contador As Long


        ' The loop condition fails once i reaches 1, so the body runs exactly once and adds a
        ' single Cabecera row.
        Do

            dr = ds.Tables("Cabecera").NewRow
            dr.Item("EmpCodigo") = EmpCodigo
            dr.Item("EmpDescripcion") = EmpDescripcion
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            dr.Item("Numero15") = Val(Tamano_Titulo)

            dr.Item("SucCodigo") = SucCodigo
            dr.Item("SucDescripcion") = SucDescripcion

            ' Criterio values other than 1 to 3 leave the header's Criterio column unset.
            Select Case Criterio
                Case 1
                    dr.Item("Criterio") = "Nro. de Asiento"
                Case 2
                    dr.Item("Criterio") = "Fecha de Asiento"
                Case 3
                    dr.Item("Criterio") = "Fecha de Grabación"
            End Select

            dr.Item("Desde") = Desde
            dr.Item("Hasta") = Hasta
            ds.Tables("Cabecera").Rows.Add(dr)
            i = i + 1
        Loop While i <= 0

        contador = 0
        cnn = ser.Abrir()
        sql = ""

        ' FECHAASIENTO is returned as dd/mm/yyyy text (style 103), so the Fecha column receives a
        ' string. The company code is concatenated into the query as a number.
        sql = "SELECT " & _
            "CONVERT(char(10), ASIE.FECHAASIENTO, 103) AS FECHAASIENTO, " & _
            "d.codasiento, asie.numasiento, d.coddetasiento, " & _
            "p.numplancuenta, p.subcuenta, isnull(RTRIM(p.dessubcuenta), '') as DESSUBCUENTA, rtrim(p.desplancuenta) as desplancuenta, " & _
            "rtrim(d.comentario) as comentario, d.imported, " & _
            "d.importeh, ASIE.CODMONEDA, ASIE.COTIZACION1, ASIE.COTIZACION2  " & _
            "from detasiento d, plancuentas p, asientos asie where p.codplancuenta = d.codplancuenta " & _
            "and d.codasiento = asie.codasiento  and asie.codempresa = " & EmpCodigo & " "


        Select Case Criterio
            Case 1
                ' With Criterio 1, Desde and Hasta bound entry numbers, and Desde_Fecha and
                ' Hasta_Fecha must also bound the entry date. For any other Criterio no range
                ' filter is added.
                sql = sql + "  AND ASIE.NUMASIENTO BETWEEN @Desde AND @Hasta "
                sql = sql & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@Desde_Fecha AS DATETIME)) AND (CAST(@Hasta_Fecha AS DATETIME))"
            Case 2
                sql = sql & " AND CONVERT(DATETIME, ASIE.FECHAASIENTO, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
            Case 3
                ' The recording date is cut to its day by converting it to dd/mm/yyyy text and
                ' back, so every time on the Hasta day still matches.
                sql = sql & " AND (CAST(CONVERT(char(10), ASIE.FECGRA, 103) AS DATETIME)) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
        End Select

        ' As in the ledger, each filter applies only when both bounds are non-zero.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            sql = sql & " AND asie.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND asie.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If

        ' The ordering follows the selection criterion, and the line id breaks ties. An unlisted
        ' Criterio gets no ORDER BY.
        Select Case Criterio
            Case 1
                sql = sql & "  ORDER BY asie.numasiento, CONVERT(DATETIME, asie.fechaasiento, 103), d.coddetasiento"
            Case 2
                sql = sql & "  ORDER BY CONVERT(DATETIME, asie.fechaasiento, 103), asie.numasiento, d.coddetasiento"
            Case 3
                sql = sql & "  ORDER BY CONVERT(DATETIME, CONVERT(char(10), ASIE.FECGRA, 103), 103), asie.numasiento, d.coddetasiento"
        End Select

        Try
            cmd = New SqlCommand(sql, cnn)
            ' Nothing is replaced by "" so that every parameter has a value. A blank date
            ' parameter cast to DATETIME then gives SQL Server's base date.
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@Desde_Fecha", If(Desde_Fecha, ""))
            cmd.Parameters.AddWithValue("@Hasta_Fecha", If(Hasta_Fecha, ""))
            dar = cmd.ExecuteReader
            Try

                Dim CodMoneda As Integer
                Dim Cotizacion1 As Decimal
                Dim Cotizacion2 As Decimal

                Try

                    contador = 0

                    ' Each result row becomes one Detalle row. A read or conversion error ends the
                    ' loop in the empty Catch, and the rows added so far are still returned.
                    While dar.Read = True

                        dr = ds.Tables("Detalle").NewRow

                        dr.Item("Fecha") = dar.Item("fechaasiento")

                        dr.Item("NroAsiento") = dar.Item("numasiento")
                        dr.Item("Linea") = dar.Item("coddetasiento")
                        ' As in the ledger, "BID" shows the account number and description, and
                        ' any other plan shows the sub-account fields.
                        If TipoDePlan = "BID" Then
                            dr.Item("Codigo") = dar.Item("numplancuenta")
                            dr.Item("Descripcion") = dar.Item("desplancuenta")
                        Else
                            dr.Item("Codigo") = dar.Item("SUBCUENTA")
                            dr.Item("Descripcion") = dar.Item("DESSUBCUENTA")
                        End If
                        dr.Item("DetalleAsiento") = dar.Item("comentario")
                        Cotizacion1 = dar.Item("Cotizacion1")
                        Cotizacion2 = dar.Item("Cotizacion2")
                        CodMoneda = dar.Item("CODMONEDA")

                        Dim ImporteMoneda As Decimal

                        ImporteMoneda = 0
                        ImporteMoneda = dar.Item("imported")
                        ' The debit and credit are each passed through CalculoMoneda with the
                        ' entry's own currency code and rates and the report currency options.
                        dr.Item("Debito") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteMoneda, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)

                        ImporteMoneda = 0
                        ImporteMoneda = dar.Item("importeh")
                        dr.Item("Haber") = CalculoMoneda(Moneda_del_informe, Cotizacion1, Cotizacion2, ImporteMoneda, CodMoneda, Redondear, Moneda_Principal, Moneda_Secundaria)
                        ImporteMoneda = 0

                        ds.Tables("Detalle").Rows.Add(dr)
                        ' contador counts the rows added but is not returned.
                        contador = contador + 1
                    End While

                Catch

                End Try

            Finally
                ' The reader is closed before the connection so that the connection can be
                ' released cleanly.
                dar.Close()
            End Try
        Finally
            ' The connection is closed and handed to ser.Cerrar even when the query fails.
            cnn.Close()
            ser.Cerrar(cnn)
        End Try

        ' The returned object is the class-level ds, which the next report call will replace.
        Return ds
    End Function

End Class
