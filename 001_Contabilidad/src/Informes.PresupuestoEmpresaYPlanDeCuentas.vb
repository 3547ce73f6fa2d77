' Builds DataSets for Crystal Reports budget, company and chart-of-accounts reports. Each method
' loads a schema-bearing DataSet from the XML file at Direccion, runs one SQL query and copies
' reader rows into the DataSet's detail table by fixed column names. Most methods also add one
' header row carrying the company name, a title size that defaults to 14, and sometimes a row
' count. The connection, command, reader and SQL text live in shared class-level fields (cnn, cmd,
' dar, sql), so these methods must not run interleaved on one instance.
Imports System.Data.SqlClient
Imports BD
Imports BD.ABD
Imports Funcion.Funciones
Imports System.Drawing.Color
Imports System.Drawing.Printing
Imports System.Drawing.Font
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class Informes

    ''' <summary>
    ''' Returns the XML DataSet with one "Detalle" row per budget account and one "Cabecera" row.
    ''' Only month columns mes to ames are filled; the others stay at zero. If mes is greater than
    ''' ames, the month loops do not run and every amount is zero. FactorCambio, MonInforme and
    ''' MonSecundaria together decide whether each amount is copied as stored, multiplied by the
    ''' row's rate, or divided by a rate.
    ''' </summary>
    Public Function InfPresupuesto(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal fecini As String, ByVal fecfin As String, ByVal mes As Integer, ByVal ames As Integer, ByVal Ingresos As String, ByVal Egresos As String, ByVal texmes As String, ByVal texames As String, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        Dim ds As New DataSet
        Dim genero As String = " "
        ' The XML must define "Detalle" and "Cabecera" tables with the Campo/Numero columns used
        ' below, or the row assignments throw.
        ds.ReadXml(Direccion)
        Dim dr As DataRow
        Dim i As Long
        Dim num As Long
        Dim tempCotizacion2 As Decimal
        Dim ser As New ABD
        ' Opens the shared connection; both exit paths below close it again.
        cnn = ser.Abrir

        sql = ""
        ' Each account is grouped into one row, so MAX picks the monthly amount and rates across
        ' branches and currencies, and AVG(cotizacion2) gives a fallback rate. Each mesInfN is
        ' that month's amount times cotizacion1. An account is tagged INGRESOS when its number
        ' starts with the Ingresos prefix and GASTOS otherwise. Only accounts starting with either
        ' prefix, in the budget year of fecini, are read.
        sql = "select pr.codpresupuesto, pl.numplancuenta, pl.desplancuenta,avg(pr.cotizacion2) as cotizacion3,  max (pr.cotizacion1) as cotizacion1, max (pr.cotizacion2) as cotizacion2, max (pr.codmoneda) as codmoneda, (CASE when Substring(cast(pl.numplancuenta as VARCHAR(13)),1, len(@Ingresos)) = @Ingresos then 'INGRESOS' else 'GASTOS' End) as tipo, max(pr.mes1) as mes1, max(pr.mes2) as mes2, max(pr.mes3) as mes3, max(pr.mes4) as mes4, max(pr.mes5) as mes5, max(pr.mes6) as mes6, max(pr.mes7) as mes7, max(pr.mes8) as mes8, max(pr.mes9) as mes9, max(pr.mes10) as mes10, max(pr.mes11) as mes11, max(pr.mes12) as mes12, (max(pr.mes1) * max (pr.cotizacion1)) as mesInf1, (max(pr.mes2) * max (pr.cotizacion1)) as mesInf2, (max(pr.mes3) * max (pr.cotizacion1)) as mesInf3, (max(pr.mes4) * max (pr.cotizacion1)) as mesInf4, (max(pr.mes5) * max (pr.cotizacion1)) as mesInf5,  (max(pr.mes6) * max (pr.cotizacion1)) as mesInf6,  (max(pr.mes7) * max (pr.cotizacion1)) as mesInf7,  (max(pr.mes8) * max (pr.cotizacion1)) as mesInf8,  (max(pr.mes9) * max (pr.cotizacion1)) as mesInf9,  (max(pr.mes10) * max (pr.cotizacion1)) as mesInf10, (max(pr.mes11) * max (pr.cotizacion1)) as mesInf11,  (max(pr.mes12) * max (pr.cotizacion1)) as mesInf12 from plancuentas pl, presupuesto pr WHERE pr.codempresa = " & EmpCodigo & " and pr.codpresupuesto = pl.codplancuenta and pr.codanho = year(@fecini) and (Substring(cast(numplancuenta as VARCHAR(13)),1, len(@Ingresos)) = @Ingresos or Substring(cast(numplancuenta as VARCHAR(13)),1, len(@Egresos)) = @Egresos) "
        ' The branch range applies only when both bounds are non-zero; if either is 0, every
        ' branch is included.
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            sql = sql & " AND pr.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If
        ' The text needs its leading space only when the branch clause was appended; the earlier
        ' fragment already ends with one.
        sql = sql & "group by pr.codpresupuesto, pl.numplancuenta, pl.desplancuenta order by pr.codpresupuesto, pl.numplancuenta, pl.desplancuenta "
        Try
            Try
                cmd = New SqlCommand(sql, cnn)
                ' A Nothing prefix is sent as an empty string, because AddWithValue with Nothing
                ' leaves the parameter without a value.
                cmd.Parameters.AddWithValue("@Ingresos", If(Ingresos, ""))
                cmd.Parameters.AddWithValue("@Egresos", If(Egresos, ""))
                cmd.Parameters.AddWithValue("@fecini", If(fecini, ""))
                dar = cmd.ExecuteReader
            Catch ex As Exception
                MsgBox(ex.ToString)
                cnn.Close()
                Return ds
            End Try
            Try
                i = 0
                Dim TotalMes As Integer = 0
                Dim TotaldelMes As Decimal = 0
                Dim TotaldelMes1 As Decimal = 0
                Dim TotaldelMes2 As Decimal = 0
                Dim TotaldelMes3 As Decimal = 0
                Dim TotaldelMes4 As Decimal
                Dim TotaldelMes5 As Decimal
                num = 0
                Dim factor As Decimal = 0
                Dim TotaldelMes6 As Decimal
                Dim TotaldelMes7 As Decimal
                Dim TotaldelMes8 As Decimal
                Dim TotaldelMes9 As Decimal
                Dim TotaldelMes10 As Decimal
                Dim TotaldelMes11 As Decimal
                Dim TotaldelMes12 As Decimal
                Dim TotaldelMesInf1 As Decimal
                Dim TotaldelMesInf2 As Decimal
                Dim TotaldelMesInf3 As Decimal
                Dim TotaldelMesInf4 As Decimal
                Dim TotaldelMesInf5 As Decimal
                Dim TotaldelMesInf6 As Decimal
                Dim TotaldelMesInf7 As Decimal
                ' This initial value is overwritten inside every month loop before use.
                Dim mesnombre As String = "mes" & Str(mes).Trim
                Dim cuenta As String
                Dim descripcion As String
                While dar.Read
                    ' Columns are written here as "Numero1".. but as "numero"&N in the loops.
                    ' DataRow column lookup falls back to a case-insensitive match, so both
                    ' spellings reach the same column.
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = dar.Item("numplancuenta")
                    dr("Campo2") = dar.Item("desplancuenta")
                    dr("Campo3") = dar.Item("tipo")
                    ' Zeros keep months outside mes..ames from staying DBNull in the report.
                    dr("Numero1") = 0
                    dr("Numero2") = 0
                    dr("Numero3") = 0
                    dr("Numero4") = 0
                    dr("Numero5") = 0
                    dr("Numero6") = 0
                    dr("Numero7") = 0
                    dr("Numero8") = 0
                    dr("Numero9") = 0
                    dr("Numero10") = 0
                    dr("Numero11") = 0
                    dr("Numero12") = 0

                    ' The row's currency code decides which branch below converts the amounts.
                    tempCODMONEDA = CInt(dar.Item("CODMONEDA"))

                    Dim aux2 As Integer = 0
                    Dim numero As String
                    ' With a fixed exchange factor, the row's stored rates are ignored except
                    ' through mesInf.
                    If FactorCambio <> 0 Then
                        If MonInforme = tempCODMONEDA Then
                            ' Row currency matches both the report currency and the secondary
                            ' currency: the rate-multiplied amount is divided by the factor.
                            ' Example: mes3 = 50, cotizacion1 = 7000, FactorCambio = 7000 gives
                            ' 350000 / 7000 = 50.
                            If MonSecundaria = tempCODMONEDA Then
                                For aux2 = mes To ames
                                    mesnombre = "mesInf" & Str(aux2).Trim
                                    numero = "numero" & Str(aux2).Trim
                                    aux.Text = 0
                                    ' The month value passes through aux's Text before being
                                    ' converted with CDbl.
                                    aux.Text = dar.Item(mesnombre)
                                    aux.TextoSQL(aux.Text)
                                    dr(numero) = CDbl(aux.Text) / FactorCambio
                                Next
                            Else
                                For aux2 = mes To ames
                                    mesnombre = "mes" & Str(aux2).Trim
                                    numero = "numero" & Str(aux2).Trim
                                    dr(numero) = dar.Item(mesnombre)
                                Next
                            End If
                        Else
                            ' Row currency differs from the report currency: mesInf divided by the
                            ' factor. Example: mes1 = 10, cotizacion1 = 5000, FactorCambio = 1000
                            ' gives 50000 / 1000 = 50.
                            For aux2 = mes To ames
                                mesnombre = "mesInf" & Str(aux2).Trim
                                numero = "numero" & Str(aux2).Trim
                                aux.Text = 0
                                aux.Text = dar.Item(mesnombre)
                                aux.TextoSQL(aux.Text)
                                dr(numero) = CDbl(aux.Text) / FactorCambio
                            Next
                        End If
                    Else
                        ' Without a factor, the row's own rate is used. When the highest rate is
                        ' zero, the average rate is used instead.
                        tempCotizacion2 = CDec(dar.Item("COTIZACION2"))
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = CDec(dar.Item("cotizacion3"))
                        End If
                        ' Same currency as the report: amounts are copied without any rate.
                        If MonInforme = tempCODMONEDA Then
                            For aux2 = mes To ames
                                mesnombre = "mes" & Str(aux2).Trim
                                numero = "numero" & Str(aux2).Trim
                                dr(numero) = dar.Item(mesnombre)
                            Next
                        Else
                            ' Row in the secondary currency: the amount times cotizacion1 is
                            ' stored as is, with no division. For example, 20 at cotizacion1 6500
                            ' becomes 130000.
                            If MonSecundaria = tempCODMONEDA Then
                                For aux2 = mes To ames
                                    mesnombre = "mesInf" & Str(aux2).Trim
                                    numero = "numero" & Str(aux2).Trim

                                    aux.Text = 0
                                    aux.Text = dar.Item(mesnombre)
                                    aux.TextoSQL(aux.Text)
                                    dr(numero) = aux.Text
                                Next
                            Else
                                ' Other currencies: mesInf divided by the rate. With
                                ' amount 100, cotizacion1 7000 and cotizacion2 7000, this gives
                                ' 700000 / 7000 = 100.
                                aux2 = 0
                                For aux2 = mes To ames
                                    mesnombre = "mesInf" & Str(aux2).Trim
                                    numero = "numero" & Str(aux2).Trim

                                    aux.Text = 0
                                    aux.Text = dar.Item(mesnombre)
                                    aux.TextoSQL(aux.Text)
                                    dr(numero) = CDbl(aux.Text) / tempCotizacion2
                                Next
                            End If
                        End If
                    End If
                    ' i counts detail rows and is written to the header as Numero1.
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                ' The header row is added only after every detail row has been read, so Numero1
                ' equals the detail count.
                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    ' Val of a blank or non-numeric size is 0, so the title size falls back to 14
                    ' (stored in the String parameter as "14").
                    Tamano_Titulo = 14
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Campo2") = texmes
                dr("Campo3") = texames
                dr("Campo4") = fecini
                dr("Campo5") = fecfin
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' Reader and connection are closed whether the copy succeeded or not; a copy error
                ' is only shown, and a partial DataSet is still returned.
                dar.Close()
                cnn.Close()
            End Try
        Finally
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Lists every row of the EMPRESA table, whatever EmpCodigo holds, in the order the server
    ''' returns them. Each company becomes a "Detalle" row with trimmed text fields, followed by one
    ''' "Cabecera" row holding the company name, the title size and the number of companies.
    ''' </summary>
    Public Function InfEmpresa(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        Dim dr As DataRow
        Dim i As Long
        ' This uses the class-level ser, unlike InfPresupuesto, which creates its own ABD.
        cnn = ser.Abrir()

        sql = ""
        ' RTRIM removes the trailing padding of fixed-width columns before the values reach the
        ' report.
        sql = "SELECT CODEMPRESA, RTRIM(NOMFANTASIA) AS NOMFANTASIA, RTRIM(NOMCONTRIBUYENTE) AS NOMCONTRIBUYENTE, RTRIM(RUCCONTRIBUYENTE) AS RUCCONTRIBUYENTE, " & _
              " RTRIM(DESEMPRESA) AS DESEMPRESA, RTRIM(DIRECCION) AS DIRECCION, RTRIM(TELEFONO) AS TELEFONO FROM EMPRESA"
        Try
            cmd = New SqlCommand(sql, cnn)
            ' A failure here skips the inner Try, so dar is not closed by this method; only the
            ' outer Finally closes the connection.
            dar = cmd.ExecuteReader
            Try
                i = 0
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = dar.Item("CODEMPRESA")
                    dr("Campo2") = dar.Item("NOMFANTASIA")
                    dr("Campo3") = dar.Item("NOMCONTRIBUYENTE")
                    dr("Campo4") = dar.Item("RUCCONTRIBUYENTE")
                    dr("Campo5") = dar.Item("DESEMPRESA")
                    dr("Campo6") = dar.Item("DIRECCION")
                    dr("Campo7") = dar.Item("TELEFONO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dar.Close()
                cnn.Close()
                ' Cerrar is called after Close; the outer Finally then closes cnn once more.
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Builds the chart-of-accounts report. Table 0 gets one header row with company, branch and
    ''' title size. Table 1 gets one row per account of the company, sorted by padded account
    ''' number, with the description indented by level after the reader is closed.
    ''' </summary>
    Public Function InfPlanDeCuentas(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        Dim dr As DataRow
        Dim i As Long
        i = 0
        ' Loop While i <= 0 lets the body run exactly once, so table 0 always gets one header row.
        Do
            dr = ds.Tables(0).NewRow
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion
            ds.Tables(0).Rows.Add(dr)
            i = i + 1
        Loop While i <= 0
        Dim j As Integer
        Dim num As Long
        num = 0
        cnn = ser.Abrir

        sql = ""
        ' Pads account numbers so they sort as a hierarchy: lengths 1, 3, 5 and 7 are padded with
        ' zeros to 13 characters, and length 10 is kept as is. So "1" gives "1000000000000" and
        ' "101" gives "1010000000000", and a parent sorts before its children. Any other length
        ' gives NULL, which SQL Server sorts first.
        sql = "select codplancuenta, numplancuenta, case len(numplancuenta) when 1 then cast(numplancuenta as varchar(18)) + '000000000000'" & _
                " when 3 then cast(numplancuenta as varchar(18)) + '0000000000'" & _
                " when 5 then cast(numplancuenta as varchar(18)) + '00000000'" & _
                " when 7 then cast(numplancuenta as varchar(18)) + '000000'" & _
                " when 10 then cast(numplancuenta as varchar(18)) + '' end as Cuenta," & _
                " '    ' + cast(nivelcuenta as varchar(1)) as NivelCuenta, rtrim(desplancuenta) as desplancuenta," & _
                " case tipocuenta when 1 then '   Sí' else '   No'" & _
                " end as Orden, " & _
                " case asentable when 1 then '      Sí' else '      No'" & _
                " end as Imputable" & _
                " from plancuentas where codempresa = " & EmpCodigo & _
                " order by Cuenta"
        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                num = 0
                While dar.Read
                    dr = ds.Tables(1).NewRow
                    ' CodCuenta shows the real account number, not the padded sort key.
                    dr("CodCuenta") = dar.Item("NumPlanCuenta")
                    dr("DesCuenta") = dar.Item("DesPlanCuenta")
                    dr("Orden") = dar.Item("Orden")
                    dr("Imputable") = dar.Item("Imputable")
                    dr("Nivel") = dar.Item("NivelCuenta")
                    ds.Tables(1).Rows.Add(dr)
                    num = num + 1
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()
        End Try
        ' Indentation runs on the filled table, so it also applies when the query threw and only
        ' some rows were read.
        j = 0
        For j = 0 To ds.Tables(1).Rows.Count - 1
            ' Nivel holds text like "    2", and late-bound comparison with the integer cases
            ' turns it into a number. Levels 2 to 5 get 3, 7, 11 and 15 spaces; level 1 and any
            ' other level stay unindented.
            Select Case ds.Tables(1).Rows(j).Item("Nivel")
                Case 2
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "   " & ds.Tables(1).Rows(j).Item("DesCuenta")
                Case 3
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "       " & ds.Tables(1).Rows(j).Item("DesCuenta")
                Case 4
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "           " & ds.Tables(1).Rows(j).Item("DesCuenta")
                Case 5
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "               " & ds.Tables(1).Rows(j).Item("DesCuenta")
            End Select
        Next
        Return ds
    End Function

    ''' <summary>
    ''' Same report as InfPlanDeCuentas, but only for accounts with a non-zero SUBCUENTA. Each
    ''' detail row shows the sub-account code and trimmed description in place of the account's,
    ''' while the sort still follows the padded account number and the level indentation comes from
    ''' the parent account.
    ''' </summary>
    Public Function InfPlanDeCuentasRALRELIX(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        Dim dr As DataRow
        Dim i As Long
        i = 0
        Do
            dr = ds.Tables(0).NewRow
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            dr("Numero15") = Val(Tamano_Titulo)
            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion
            ds.Tables(0).Rows.Add(dr)
            i = i + 1
        Loop While i <= 0
        Dim j As Integer
        Dim num As Long
        num = 0
        cnn = ser.Abrir

        sql = ""
        sql = "select codplancuenta, numplancuenta, case len(numplancuenta) when 1 then cast(numplancuenta as varchar(18)) + '000000000000'" & _
                " when 3 then cast(numplancuenta as varchar(18)) + '0000000000'" & _
                " when 5 then cast(numplancuenta as varchar(18)) + '00000000'" & _
                " when 7 then cast(numplancuenta as varchar(18)) + '000000'" & _
                " when 10 then cast(numplancuenta as varchar(18)) + '' end as Cuenta," & _
                " '    ' + cast(nivelcuenta as varchar(1)) as NivelCuenta, rtrim(desplancuenta) as desplancuenta," & _
                " case tipocuenta when 1 then '   Sí' else '   No'" & _
                " end as Orden, " & _
                " case asentable when 1 then '      Sí' else '      No'" & _
                " end as Imputable, " & _
                " subcuenta, rtrim(dessubcuenta) as dessubcuenta" & _
                " from plancuentas where codempresa = " & EmpCodigo & " AND SUBCUENTA <> 0 order by Cuenta"
        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                num = 0
                While dar.Read
                    dr = ds.Tables(1).NewRow
                    ' CodCuenta and DesCuenta take the sub-account's values, while Orden,
                    ' Imputable and Nivel still come from the account row.
                    dr("CodCuenta") = dar.Item("Subcuenta")
                    dr("DesCuenta") = dar.Item("dessubcuenta")
                    dr("Orden") = dar.Item("Orden")
                    dr("Imputable") = dar.Item("Imputable")
                    dr("Nivel") = dar.Item("NivelCuenta")
                    ds.Tables(1).Rows.Add(dr)
                    num = num + 1
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()
        End Try
        j = 0
        For j = 0 To ds.Tables(1).Rows.Count - 1
            ' Indentation uses the account's level, so sub-accounts under the same account share
            ' one indent.
            Select Case ds.Tables(1).Rows(j).Item("Nivel")
                Case 2
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "   " & ds.Tables(1).Rows(j).Item("DesCuenta")
                Case 3
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "       " & ds.Tables(1).Rows(j).Item("DesCuenta")
                Case 4
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "           " & ds.Tables(1).Rows(j).Item("DesCuenta")
                Case 5
                    ds.Tables(1).Rows(j).Item("DesCuenta") = "               " & ds.Tables(1).Rows(j).Item("DesCuenta")
            End Select
        Next
        Return ds
    End Function




End Class
