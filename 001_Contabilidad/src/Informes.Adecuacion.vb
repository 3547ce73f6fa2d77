' Builds balance-sheet adjustment reports from ledger data in SQL Server. AdecuacionBalanceGeneral
' walks the configured lines of adjustment 1 in order. For each line it looks up an account
' pattern and an action code, sums debits and credits for "S" lines, and writes title, amount,
' blank and subtotal rows into the Detalle table of a DataSet loaded from XML. CalculoAuxiliar
' combines two-period balances from Saldo for one account, and Cuentas returns a reader over part
' of the chart of accounts. The methods share the class fields cnn, cmd, dar and ds, and each call
' overwrites what an earlier call left in them.
Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Generar Adecuacion"

    ''' <summary>
    ''' Returns a three-slot array: index 0 stays 0, index 1 holds the figure for the newer period
    ''' and index 2 the figure for the older one. Accion picks the periods. "Anterior" uses ranges 2
    ''' and 3, "Actual" uses ranges 1 and 2, and "Variacion" uses the differences 1−2 and 2−3. Any
    ''' other Accion leaves both slots at 0. Each figure is element 1 of the array Saldo returns for
    ''' that range.
    ''' </summary>
    Public Function CalculoAuxiliar(ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal UsuCodigo As Long, _
                                                ByVal Desde1 As String, ByVal Hasta1 As String, ByVal Desde2 As String, _
                                                ByVal Hasta2 As String, ByVal Desde3 As String, ByVal Hasta3 As String, _
                                                ByVal Activo As String, ByVal Pasivo As String, ByVal Ingresos As String, _
                                                ByVal Egresos As String, ByVal Resultados As String, ByVal Patrimonio As String, _
                                                ByVal Cuenta As String, ByVal Accion As String, ByVal Simbolo As String, _
                                                ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, _
                                                ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, _
                                                Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, _
                                                Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, _
                                                Optional ByVal Redondeo As Integer = 0) As Decimal()

        Dim dc1 As Decimal = 0
        Dim dc2 As Decimal = 0

        Dim cu1 As String
        Dim sy1 As String
        Dim ac1 As String

        ' The bounds run from 0 to 2, but only indices 1 and 2 are filled below.
        Dim Arreglo(2) As Decimal

        cu1 = Cuenta
        sy1 = Simbolo

        ac1 = Accion

        Select Case ac1
            Case "Anterior"

                ' A trimmed "+" adds the figure and every other symbol subtracts it. Because dc1
                ' and dc2 start at 0, this only chooses the sign: a Saldo of 250 gives 250 or
                ' -250.
                If sy1.Trim = "+" Then
                    dc1 = dc1 + Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    dc2 = dc2 + Saldo(cu1, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                Else
                    dc1 = dc1 - Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    dc2 = dc2 - Saldo(cu1, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                End If

            Case "Actual"

                If sy1.Trim = "+" Then
                    dc1 = dc1 + Saldo(cu1, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    dc2 = dc2 + Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                Else
                    dc1 = dc1 - Saldo(cu1, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                    dc2 = dc2 - Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1)
                End If

            Case "Variacion"

                If sy1.Trim = "+" Then
                    ' Example: a balance of 900 for range 1 and 700 for range 2 gives dc1 = 200,
                    ' or -200 with a non-"+" symbol. Each difference calls Saldo twice, so this
                    ' case queries four times.
                    dc1 = dc1 + (Saldo(cu1, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                    dc2 = dc2 + (Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(cu1, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                Else
                    dc1 = dc1 - (Saldo(cu1, EmpCodigo, SucCodigo, Desde1, Hasta1, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                    dc2 = dc2 - (Saldo(cu1, EmpCodigo, SucCodigo, Desde2, Hasta2, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1) - Saldo(cu1, EmpCodigo, SucCodigo, Desde3, Hasta3, Activo, Pasivo, Patrimonio, Ingresos, Egresos, Resultados, 1, 1, Desde_Centro_De_Costos, Hasta_Centro_De_Costos, Desde_Sucursal, Hasta_Sucursal, FactorCambio, Redondeo)(1))
                End If

        End Select

        Arreglo(1) = dc1
        Arreglo(2) = dc2

        Return Arreglo

    End Function

#End Region

#Region "Funciones Secundarias"

    ''' <summary>
    ''' Returns an open reader over the company's accounts whose codes, padded to 13 characters, lie
    ''' between the two bounds built below, ordered by padded code. The reader runs on the shared
    ''' connection cnn and is also kept in the shared field dar. Both stay open until the caller
    ''' closes them.
    ''' </summary>
    Public Function Cuentas(ByVal EmpCodigo As Long, ByVal Desde As String, ByVal Hasta As String) As SqlDataReader

        cnn = ser.Abrir

        Dim str As String

        '>>>>Preparamos los extremos para que utilizar cuelquier cuenta
        Dim Cue1 As String = 1
        ' Cue1 and Cue2 are strings made from the integers 1 and 2 by implicit conversion.
        Dim Cue2 As String = 2

        ' The loop runs from Len (1) to 12 and appends 12 characters. Cue1 becomes "1" plus twelve
        ' zeros and Cue2 "2" plus twelve nines, both 13 characters long, the same width the query
        ' pads account codes to.
        If Len(Cue1) < 14 Then
            For i As Integer = Len(Cue1) To 12
                Cue1 = Cue1 & "0"
            Next
        End If

        If Len(Cue2) < 14 Then
            For i As Integer = Len(Cue2) To 12
                Cue2 = Cue2 & "9"
            Next
        End If

        ' The CASE pads numplancuenta by its length (1, 3, 5, 7 or 10 characters) to 13
        ' characters, e.g. "110" plus ten zeros. Codes of any other length give NULL, so the range
        ' test is never true for them and they drop out. The comparison is between strings, so the
        ' bounds keep codes beginning with 1 or 2.
        str = " DECLARE @TransporteDebe decimal(13,5), @TransporteHaber decimal(13,5),  " & _
        "  @Inicio datetime, @Fin datetime,   @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, " & _
        "@TransporteSaldoHaber decimal(13,5),   @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9)  " & _
        " set @Empre 		= " & EmpCodigo & "	 set @CuentaDesde	= '" & Cue1 & "'  	 set @CuentaHasta	= '" & Cue2 & "'  	       " & _
        "/*Todas las cuentas asentables de mi Plan de Cuentas*/  " & _
        " select c.codplancuenta, " & _
        "c.numplancuenta, " & _
        "rtrim(c.desplancuenta) as Desplancuenta," & _
        "  c.NivelCuenta, " & _
        "  (select case len(ppp.numplancuenta) when 1" & _
        " then cast(ppp.numplancuenta as varchar(18)) + '000000000000' " & _
        "when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' " & _
        "when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' " & _
        "when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' " & _
        "when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp" & _
        " where ppp.codempresa = @Empre and ppp.codplancuenta = c.codplancuenta) as  Cuenta  " & _
        " from plancuentas c where c.codempresa = @Empre " & _
        "						    and " & _
        "(select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
        "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
        "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
        "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
        "when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) >= @CuentaDesde  " & _
        " and " & _
        "(select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' " & _
        "when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000' " & _
        "when 5 then cast(p.numplancuenta as varchar(18)) + '00000000' " & _
        "when 7 then cast(p.numplancuenta as varchar(18)) + '000000' " & _
        "when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) <= @CuentaHasta  " & _
        " Order by Cuenta "

        cmd = New SqlCommand(str, cnn)
        ' The connection stays busy with this reader until the caller closes it.
        dar = cmd.ExecuteReader

        Return dar

    End Function

#End Region

#Region "Adecuacion"

    ''' <summary>
    ''' Fills and returns the shared DataSet ds. Direccion names an XML file whose Detalle table
    ''' must exist with the columns written here: Campo1, Campo2, Campo10, Campo11, Numero1 to
    ''' Numero4, Numero9 and Numero10. An entry counts only if its date lies inside both Desde–Hasta
    ''' and Inicio–Fin. Activo, Pasivo and Patrimonio are account prefixes that decide the sign of
    ''' each sum.
    ''' </summary>
    Public Function AdecuacionBalanceGeneral(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                       ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                       ByVal Desde As String, ByVal Hasta As String, ByVal Inicio As String, ByVal Fin As String, _
                                       ByVal Activo As String, ByVal Pasivo As String, ByVal Patrimonio As String) As DataSet

        '>>>>>>>>>>>>>>>>>>>>>>>
        Dim ConsultaCuentas As String
        Dim TituloAdecuacion As String
        '>>>>>>>>>>>>>>>>>>>>>>>

        Dim Texto As String
        ' Becomes True once the line whose text equals Pasivo is seen and is not reset during the
        ' call. It switches the group tag written at the end of the loop from 100 to 101.
        Dim Segundo As Boolean

        Dim Simbolo As String

        ' Linea numbers report rows (Numero3) and advances on ")" and on written "E" rows. Linea2
        ' counts groups opened by "((" and is stored in Numero9.
        Dim Linea As Long = 1
        Dim Linea2 As Long = 1

        Dim Cadena As String

        ' TotalSumando and SumarCeros accumulate the signed amounts of "S" rows. "(" resets
        ' TotalSumando and "((" resets SumarCeros, while "(((" and "((((" reset TotalParcial and
        ' SubTotal.
        Dim TotalSumando As Decimal
        Dim TotalRestando As Decimal
        Dim TotalParcial As Decimal
        Dim TotalFinal As Decimal
        Dim SubTotal As Decimal
        ' While SoloUno is True, title rows, "E" blank rows and group tags are written. Title
        ' lines for Activo or Pasivo and the "))" marker set it False, and "((" sets it True
        ' again.
        Dim SoloUno As Boolean = True

        Dim SumarCeros As Decimal
        Dim CuentaSaldo As Decimal = 0
        Dim SaldoHaber As Decimal

        Dim CuentaConLinea As String
        Dim DescripcionConLinea As String

        ' Arr3 keeps its value between iterations. The tagging after the Select therefore acts on
        ' the last row created, even if that row came from an earlier line.
        Dim Arr3 As DataRow

        Dim Existe As Boolean

        ' The previous DataSet is disposed, so a DataSet returned by an earlier call is no longer
        ' usable once this runs.
        ds.Dispose()
        ds = New DataSet

        ds.ReadXml(Direccion)

        ' Only the data is cleared, so the schema read from the XML stays in place for the rows
        ' added below.
        ds.Tables("Detalle").Clear()

        ' Two connections are opened because the outer reader on cnn stays open for the whole loop
        ' while each line runs its own queries on cnn2.
        cnn = ser.Abrir
        cnn2 = ser.Abrir

        ' Only adjustment 1 is read. The LINEA order matters because each opening marker must come
        ' before the rows whose counters it resets.
        Dim Consulta As String = "SELECT * FROM DETADECUACION WHERE CODADECUACION = 1 ORDER BY LINEA"

        cmd = New SqlCommand(Consulta, cnn)
        dar = cmd.ExecuteReader

        Do While dar.Read

            ConsultaCuentas = ""

            ConsultaCuentas = "SELECT rtrim(CUENTA) AS CUENTA, RTRIM(ACCION) AS ACCION FROM DET2ADECUACION WHERE LINEA = @Linea  AND CODADECUACION = @CodAdecuacion  AND COLADECUACION = @ColAdecuacion "

            cmd2 = New SqlCommand(ConsultaCuentas, cnn2)
            cmd2.Parameters.AddWithValue("@Linea", dar("LINEA"))
            cmd2.Parameters.AddWithValue("@CodAdecuacion", dar("CODADECUACION"))
            cmd2.Parameters.AddWithValue("@ColAdecuacion", dar("COLADECUACION"))
            dar2 = cmd2.ExecuteReader

            ' If several rows match, the last one wins. If none match, Simbolo and Texto are left
            ' empty.
            Simbolo = ""
            Texto = ""
            Do While dar2.Read
                Simbolo = dar2("ACCION")
                Texto = dar2("CUENTA")
            Loop

            dar2.Close()

            TituloAdecuacion = dar("Descripcion")

            If Simbolo = "S" Then

                Cadena = ""
                ' Sums debits and credits of entry lines whose account code, padded to 13
                ' characters as in Cuentas, starts with the line's text. GROUP BY codempresa, with
                ' a single company in the filter, yields at most one row.
                Cadena = " DECLARE @Inicio datetime, @Fin datetime, " & _
                             " @TransporteSaldoDebe decimal(13,5), @Desde datetime, @Hasta datetime, " & _
                             " @CuentaDesde varchar(25), @CuentaHasta varchar(25), @Empre  numeric(9) " & _
                             " set @Empre 		= " & EmpCodigo & "      set @Inicio		= @pInicio		 set @Fin		    = @pFin		     set @Desde		= @pDesde		 set @Hasta		= @pHasta	     select sum(d.ImporteD) as SumasDebe, Sum(ImporteH) as SumasHaber  " & _
                             " from detasiento d, asientos a where a.codempresa = @empre and a.codasiento = d.codasiento AND  " & _
               " (select case len(ppp.numplancuenta) when 1 then cast(ppp.numplancuenta as varchar(18)) + '000000000000' " & _
                             "when 3 then cast(ppp.numplancuenta as varchar(18)) + '0000000000' " & _
                             "when 5 then cast(ppp.numplancuenta as varchar(18)) + '00000000' " & _
                             "when 7 then cast(ppp.numplancuenta as varchar(18)) + '000000' " & _
                             "when 10 then cast(ppp.numplancuenta as varchar(18)) + '000' end as Cuenta from plancuentas ppp " & _
                             "where ppp.codempresa = @Empre and ppp.codplancuenta = d.codplancuenta) " & _
                             " LIKE @pTexto  + '%' " & _
                             "AND (a.fechaasiento between @Desde and @hasta) AND (a.fechaasiento between @Inicio and @Fin) " & _
                             " GROUP BY a.codempresa "

                cmd3 = New SqlCommand(Cadena, cnn2)
                cmd3.Parameters.AddWithValue("@pInicio", If(Inicio, ""))
                cmd3.Parameters.AddWithValue("@pFin", If(Fin, ""))
                cmd3.Parameters.AddWithValue("@pDesde", If(Desde, ""))
                cmd3.Parameters.AddWithValue("@pHasta", If(Hasta, ""))
                ' The "(-)" sign marker is removed so only the account prefix is matched, e.g.
                ' "(-)1101" matches codes starting with 1101.
                cmd3.Parameters.AddWithValue("@pTexto", If(Texto, "").Replace("(-)", ""))
                dar3 = cmd3.ExecuteReader

                ' With no matching entries, CuentaSaldo and SaldoHaber stay at 0.
                CuentaSaldo = 0
                SaldoHaber = 0
                Do While dar3.Read
                    CuentaSaldo = dar3("SumasDebe")
                    SaldoHaber = dar3("SumasHaber")
                Loop

                dar3.Close()

            End If

            ' The action code selects the row kind: "T" writes titles, "S" writes amounts, "E"
            ' writes blank rows, and runs of parentheses reset or advance the counters.
            Select Case Simbolo
                Case "T"
                    ' A title equal to Activo or Pasivo writes only a positioned row and becomes
                    ' the header carried into Campo10 and Campo11 of later tagged rows.
                    If Texto = Activo Then
                        Arr3 = ds.Tables("Detalle").NewRow()
                        Arr3.Item("Numero3") = Linea
                        ds.Tables("Detalle").Rows.Add(Arr3)
                        CuentaConLinea = Texto
                        DescripcionConLinea = TituloAdecuacion
                        SoloUno = False
                    End If

                    If Texto = Pasivo Then
                        Arr3 = ds.Tables("Detalle").NewRow()
                        Arr3.Item("Numero3") = Linea
                        ds.Tables("Detalle").Rows.Add(Arr3)
                        CuentaConLinea = Texto
                        DescripcionConLinea = TituloAdecuacion
                        SoloUno = False
                    End If

                    ' Other titles are written with Numero4 = 100 unless a group has been closed
                    ' by "))" or by an Activo/Pasivo title.
                    If SoloUno = True Then
                        Arr3 = ds.Tables("Detalle").NewRow()
                        Arr3.Item("Campo1") = Texto
                        Arr3.Item("Campo2") = TituloAdecuacion
                        Arr3.Item("Numero3") = Linea
                        Arr3.Item("Numero4") = 100
                        ds.Tables("Detalle").Rows.Add(Arr3)
                    End If

                Case "S"

                    OrdenCuenta = Texto.Replace("(-)", "")
                    ' The first Len(Activo) characters of the code are compared numerically. With
                    ' Activo "1" and code "1101", Val("1") = 1 matches, so the amount is debit
                    ' minus credit, e.g. 500 − 200 = 300.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Activo)))

                    If Orden = Val(Activo) Then
                        TotalRestando = CuentaSaldo - SaldoHaber
                    End If

                    ' A Patrimonio or Pasivo match uses credit minus debit. Existe keeps a line
                    ' that already matched Patrimonio from being evaluated again as Pasivo. If no
                    ' prefix matches, TotalRestando keeps its value from an earlier line.
                    Orden = Val(OrdenCuenta.Substring(0, Len(Patrimonio)))
                    Existe = False

                    If Orden = Val(Patrimonio) Then
                        Existe = True
                        TotalRestando = SaldoHaber - CuentaSaldo
                    End If

                    Orden = Val(OrdenCuenta.Substring(0, Len(Pasivo)))

                    If Orden = Val(Pasivo) And Existe = False Then
                        TotalRestando = SaldoHaber - CuentaSaldo
                    End If

                    Arr3 = ds.Tables("Detalle").NewRow()

                    ' A leading "(-)" negates the amount and is stripped from the stored text.
                    If Texto.StartsWith("(-)") Then
                        Arr3.Item("Numero1") = -TotalRestando
                        Texto = Texto.Substring(3, Len(Texto) - 3)
                    Else
                        Arr3.Item("Numero1") = TotalRestando
                    End If

                    ' The sign applied above is already part of Numero1, so "(-)1101" with 300
                    ' adds -300 to both running totals.
                    TotalSumando = TotalSumando + Convert.ToDecimal(Arr3.Item("Numero1"))
                    SumarCeros = SumarCeros + Convert.ToDecimal(Arr3.Item("Numero1"))
                    Arr3.Item("Campo1") = Texto
                    Arr3.Item("Campo2") = TituloAdecuacion
                    Arr3.Item("Numero3") = Linea

                    ds.Tables("Detalle").Rows.Add(Arr3)

                Case "E"

                    ' A blank row takes the current Linea and moves Linea forward by one, so the
                    ' next row is numbered after it.
                    If SoloUno = True Then
                        Arr3 = ds.Tables("Detalle").NewRow()
                        Arr3.Item("Campo1") = ""
                        Arr3.Item("Campo2") = ""
                        Arr3.Item("Numero3") = Linea
                        ds.Tables("Detalle").Rows.Add(Arr3)
                        Linea = Linea + 1
                    End If

                Case "("
                    TotalSumando = 0

                Case "(("
                    Linea2 = Linea2 + 1
                    SoloUno = True
                    SumarCeros = 0

                Case "((("
                    TotalParcial = 0

                Case "(((("
                    SubTotal = 0

                Case ")"
                    Linea = Linea + 1

                Case "))"
                    SoloUno = False

                Case ")))"

                Case "))))"
                    ' Writes a closing row that carries SubTotal in Numero4 and copies it into
                    ' TotalFinal.
                    Arr3 = ds.Tables("Detalle").NewRow()
                    Arr3.Item("Campo2") = TituloAdecuacion
                    Arr3.Item("Numero4") = SubTotal
                    TotalFinal = SubTotal
                    Arr3.Item("Numero3") = Linea
                    ds.Tables("Detalle").Rows.Add(Arr3)
            End Select

            Try

                ' Records the latest Activo or Pasivo header even on lines whose Select branch did
                ' not handle it.
                If Texto = Activo Then
                    CuentaConLinea = Texto
                    DescripcionConLinea = TituloAdecuacion
                End If

                If Texto = Pasivo Then
                    CuentaConLinea = Texto
                    DescripcionConLinea = TituloAdecuacion
                    Segundo = True
                End If

            Catch ex As Exception

            End Try

            Try

                ' Val(Texto) is compared with the Activo and Pasivo strings converted to numbers,
                ' so header lines are excluded. Any failure here, including the case where Arr3 is
                ' still Nothing because no row has been created yet, is absorbed by the Catch and
                ' the line goes untagged.
                If Val(Texto) <> Activo And Val(Texto) <> Pasivo And SoloUno = True Then
                    If Segundo = False Then
                        Arr3.Item("Numero10") = 100
                    Else
                        Arr3.Item("Numero10") = 101
                    End If
                    Arr3.Item("Numero9") = Linea2
                    Arr3.Item("Campo10") = DescripcionConLinea
                    Arr3.Item("Campo11") = CuentaConLinea
                    ' Rows without an amount get 1 in Numero1, while every tagged row gets 2 in
                    ' Numero2.
                    If IsDBNull(Arr3.Item("Numero1")) Then Arr3.Item("Numero1") = 1
                    Arr3.Item("Numero2") = 2
                End If
            Catch ex As Exception

            End Try

        Loop

        ' The outer reader is closed before the connections; cnn2 has no open reader left because
        ' every inner reader was closed inside the loop.
        dar.Close()
        cnn.Close()
        cnn2.Close()

        Return ds

    End Function

#End Region

End Class
