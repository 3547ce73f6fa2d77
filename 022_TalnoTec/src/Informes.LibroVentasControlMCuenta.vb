' Builds the data for a sales-book report that shows one row per ledger-account line of each sale.
' It loads an empty DataSet layout from an XML file and opens a connection. It then builds one SQL
' query that joins sales headers, clients, voucher types, the chart of accounts and sale detail
' lines, adding optional filters to it. Each result row is copied into the "Detalle" table, with
' its amounts converted to the report currency. A single "Cabecera" row then echoes the filters
' used. The date fragment RangoFecha must be built before the SQL text because it is placed in two
' parts of the query, and the date parameters are added under the same conditions.
Imports Database
Imports System.Data.SqlClient
Imports Funcion.Funciones

Partial Public Class Informes

#Region " Declaracion de Variables Globales "

#End Region


#Region "Libro de Ventas - Informes por multiples cuentas"

    ''' <summary>
    ''' Parameters that come in pairs (Desde/Hasta) act as a filter only when both are set: both
    ''' strings non-empty, or both numbers non-zero. If only one bound is given, that filter is
    ''' ignored in the query and in the header. FactorCambio, MonInforme and MonSecundaria choose
    ''' how amounts are converted; MonPrincipal is not read here.
    ''' </summary>
    Public Function InfLibroVentasControlMCuenta(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, ByVal Desde_Numero_Comprobante As Long, ByVal Hasta_Numero_Comprobante As Long, ByVal Desde_Numero_Compra As Long, ByVal Hasta_Numero_Compra As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Nulo As Integer, ByVal NumeroDePagina As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, ByVal candecimales As Integer, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        ' _dataSet is a class field, so each call disposes the DataSet returned by the previous
        ' call before replacing it.
        _dataSet.Dispose()
        _dataSet = New DataSet
        ' The XML file must define the "Detalle" and "Cabecera" tables with the CampoN/NumeroN
        ' columns written below; otherwise Tables(...) returns Nothing and the row code fails.
        _dataSet.ReadXml(Direccion)
        _connectionManager = New BD.ABD
        _connection = _connectionManager.Abrir
        'Creamos los select de las busquedas
        _currencyBox.TxtMonedaDecimales = candecimales
        ' The amount boxes get the report's decimal count before any value passes through them in
        ' the loop.
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales
        ' Holds the per-row rate used when FactorCambio is 0; it is set again on every row.
        Dim tempCotizacion2 As Decimal

        Try

            ' RangoFecha is a shared field, so it is cleared before it is built for this call.
            RangoFecha = ""

            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                ' Style 103 reads the stored date as dd/mm/yyyy. The parameters arrive as strings
                ' and are cast by the server, so how they are read depends on the server's date
                ' settings.
                RangoFecha = RangoFecha & "AND CONVERT(DATETIME, VEN.FECCOMPROBANTE, 103) BETWEEN (cast(@DESDE_FECCOMPROBANTE AS DATETIME)) AND (cast(@HASTA_FECCOMPROBANTE AS DATETIME)) "
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                RangoFecha = RangoFecha & "AND CONVERT(DATETIME, VEN.FECGRA, 103) BETWEEN (CAST(@DESDE_FECGRA AS DATETIME)) AND (CAST(@HASTA_FECGRA AS DATETIME)) "
            End If

            sql = ""

            ' EmpCodigo is a Long, so only digits are placed into the @EMPRE declaration. Every
            ' other filter value is concatenated the same way, except the dates, which are passed
            ' as parameters.
            sql = " DECLARE @EMPRE AS NUMERIC(9)   SET @EMPRE =   " & EmpCodigo & "     SELECT  VEN.NUMCOMPROBANTE, VEN.CODCOMPROBANTE, RTRIM(COMPRO.DESCOMPROBANTE) AS DESCOMPROBANTE,  " &
    "ISNULL (VEN.COTIZACION1,0) AS COTIZACION1,ISNULL (VEN.COTIZACION2,0) AS COTIZACION2, ISNULL (VEN.CODMONEDA,0) AS CODMONEDA,  " &
    "CONVERT(CHAR(10), VEN.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, VEN.CODCONVENTAS, VEN.NUMVENTA,   " & _
    "(RTRIM(CLI.APELLIDO) + ' ' + RTRIM(CLI.NOMBRE)) AS CLIENTE, CLI.RUC,  "
            ' The *INF columns multiply by COTIZACION1, and ISNULL turns a missing rate into 0.
            ' For example, base 100 × COTIZACION1 7000 gives GRAVADASINF 700000. COTIZACION3 is
            ' the average COTIZACION2 across the company's sales, limited only by the same
            ' RangoFecha dates, so it has the same value on every row.
            sql = sql & "VEN.IMPORTEBASEIMPO AS GRAVADAS, VEN.IMPORTEIVA AS IMPUESTOS, VEN.IMPORTEEXENTA AS EXENTAS,   " & _
            "(VEN.IMPORTEBASEIMPO + VEN.IMPORTEIVA + VEN.IMPORTEEXENTA) AS TOTAL,   " & _
            "PLA.NUMPLANCUENTA AS NUMPLANCUENTA, PLA.DESPLANCUENTA AS DESPLANCUENTA,   " & _
            "CD.CONLINEA, ISNULL(CD.IMPORTEEXENTO,0) AS IMPORTEEXENTO,ISNULL(CD.IMPORTENETOGRAVADO,0)  AS IMPORTENETOGRAVADO,RTRIM(CD.COMENTARIO)AS COMENTARIO,  " & _
            "ISNULL(CD.IMPORTEEXENTO*VEN.COTIZACION1,0) AS IMPORTEEXENTOINF,ISNULL(CD.IMPORTENETOGRAVADO*VEN.COTIZACION1,0)  AS IMPORTENETOGRAVADOINF,RTRIM(CD.COMENTARIO)AS COMENTARIO,   " & _
                    "CD.TIPOMOVIMIENTO AS TIPOMOVIMIENTO, " & _
            "ISNULL((SELECT A.NUMASIENTO FROM ASIENTOS A WHERE A.CODEMPRESA = @EMPRE AND A.CODASIENTO = VEN.CODASIENTO),0) AS NRO, VEN.ACCION,  " & _
               "ISNULL (((VEN.IMPORTEBASEIMPO * VEN.COTIZACION1)),0) AS GRAVADASINF,ISNULL (((VEN.IMPORTEIVA * VEN.COTIZACION1)),0) AS IMPUESTOSINF,  " & _
              "ISNULL ((((VEN.IMPORTEBASEIMPO + VEN.IMPORTEIVA + VEN.IMPORTEEXENTA)* (VEN.COTIZACION1))),0) AS TOTALINF,  " & _
          "ISNULL (((VEN.IMPORTEEXENTA * VEN.COTIZACION1)),0)  AS EXENTASINF,   " & _
             "ISNULL ((SELECT AVG (VEN.COTIZACION2)FROM CONVENTAS VEN, CLIENTES CLI WHERE VEN.CODEMPRESA = @EMPRE " & _
                   "AND VEN.CODCLIENTE = VEN.CODCLIENTE " & RangoFecha & " ),0) AS COTIZACION3   " & _
              "FROM CONVENTAS VEN, CLIENTES CLI, TIPOCOMPROBANTE COMPRO, PLANCUENTAS PLA, CONVENTASDETALLE CD  " & _
   "WHERE VEN.CODEMPRESA = @EMPRE AND CLI.CODCLIENTE = VEN.CODCLIENTE AND CD.CODCONVENTAS=VEN.CODCONVENTAS AND PLA.CODPLANCUENTA=CD.CODPLANCUENTA   " & _
   "AND COMPRO.CODCOMPROBANTE = VEN.CODCOMPROBANTE" & vbTab

            ' Any other value of Nulo leaves posted and unposted sales together.
            Select Case Nulo
                Case 1 'No nulo
                    sql = sql + " AND VEN.CODASIENTO IS NOT NULL "
                Case 2 '2 = Nulo
                    sql = sql + " AND VEN.CODASIENTO IS NULL "
            End Select

            ' Filter values other than 2 and 3 add no condition on ACCION.
            Select Case Filtro_No_Generar
                Case 2
                    sql = sql + " AND (VEN.ACCION = 1 OR VEN.ACCION = 2 )"
                Case 3
                    sql = sql + " AND VEN.ACCION = 0 "
            End Select

            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & " AND VEN.CODCENTRO BETWEEN " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & " AND VEN.CODSUCURSAL BETWEEN " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                sql = sql & " AND VEN.NUMCOMPROBANTE BETWEEN " & Desde_Numero_Comprobante & "  AND " & Hasta_Numero_Comprobante & ""
            End If

            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                sql = sql & " AND VEN.NUMVENTA      BETWEEN " & Desde_Numero_Compra & " AND " & Hasta_Numero_Compra & "   "
            End If
            ' Annulled sales are always excluded, whatever the other filters are.
            sql = sql & " AND VEN.ANULADO = 0 "
            ' RangoFecha is added here as well as in the COTIZACION3 subquery, so one set of date
            ' parameters serves both places.
            sql = sql & RangoFecha & " ORDER BY VEN.FECCOMPROBANTE, VEN.CODCOMPROBANTE, VEN.NUMVENTA  "

            cmd = New SqlCommand(sql, _connection)
            ' The parameters are added under exactly the conditions that added their placeholders.
            ' A placeholder without its parameter would make the server reject the query.
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                cmd.Parameters.AddWithValue("@DESDE_FECCOMPROBANTE", Desde_Fecha_Comprobante)
                cmd.Parameters.AddWithValue("@HASTA_FECCOMPROBANTE", Hasta_Fecha_Comprobante)
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                cmd.Parameters.AddWithValue("@DESDE_FECGRA", Desde_Fecha_Grabacion)
                cmd.Parameters.AddWithValue("@HASTA_FECGRA", Hasta_Fecha_Grabacion)
            End If
            _reader = cmd.ExecuteReader

            Dim row As DataRow
            While _reader.Read
                row = _dataSet.Tables("Detalle").NewRow()

                Dim fecha As Date
                ' FECCOMPROBANTE comes back as CHAR(10) text, and VB converts it to a Date using
                ' the current culture.
                fecha = _reader.Item("FECCOMPROBANTE")

                ' "MM" gives a two-digit month number such as "03", and "MMMM" gives the month
                ' name in the current culture.
                row("Numero10") = Format(fecha, "MM")
                row("Campo10") = Format(fecha, "MMMM")
                row("Numero11") = _reader.Item("CODCOMPROBANTE")
                row("Campo11") = _reader.Item("DESCOMPROBANTE")
                row("Campo1") = _reader.Item("NUMCOMPROBANTE")
                row("Campo2") = _reader.Item("FECCOMPROBANTE")
                row("Campo3") = _reader.Item("CLIENTE")
                row("Campo4") = _reader.Item("RUC")
                row("Campo5") = _reader.Item("NUMVENTA")
                row("Numero6") = _reader.Item("NRO")
                row("Campo9") = EmpDescripcion

                ' The account number and description go into one of two column pairs, chosen by
                ' TIPOMOVIMIENTO. The other pair is left unset for that row.
                If _reader.Item("TIPOMOVIMIENTO") = 0 Then
                    row("Numero4") = _reader.Item("NUMPLANCUENTA")
                    row("Campo19") = _reader.Item("DESPLANCUENTA")
                Else
                    row("Numero5") = _reader.Item("NUMPLANCUENTA")
                    row("Campo20") = _reader.Item("DESPLANCUENTA")
                End If

                row("Campo6") = _reader.Item("COMENTARIO") 'Descripcion de la transaccion
                row("Campo7") = _reader.Item("CONLINEA")

                ' A non-zero FactorCambio uses one fixed divisor for every row. Zero uses each
                ' voucher's own COTIZACION2, or COTIZACION3 as a fallback.
                If FactorCambio <> 0 Then
                    ' If the transaction is already in the report currency, the raw amounts are
                    ' copied unchanged.
                    If MonInforme = _reader.Item("CODMONEDA") Then 'Si moneda es del informe es igual a la moneda de la transaccion

                        row("Numero1") = _reader.Item("GRAVADAS")
                        row("Numero2") = _reader.Item("IMPUESTOS")
                        row("Numero3") = _reader.Item("EXENTAS")
                        row("Numero9") = _reader.Item("TOTAL")
                        row("Numero7") = _reader.Item("IMPORTEEXENTO")
                        row("Numero8") = _reader.Item("IMPORTENETOGRAVADO")

                    Else 'De lo contrario multiplicamos

                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("GRAVADASINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        ' Each *INF amount is the original amount times COTIZACION1, then divided
                        ' by the fixed factor. For example, 700000 / 7000 gives 100.
                        row("Numero1") = _currencyBox.Text / FactorCambio

                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        row("Numero2") = _currencyBox.Text / FactorCambio

                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("EXENTASINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        row("Numero3") = _currencyBox.Text / FactorCambio

                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("TOTALINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        row("Numero9") = _currencyBox.Text / FactorCambio

                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("IMPORTEEXENTOINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        row("Numero7") = _currencyBox.Text / FactorCambio

                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("IMPORTENETOGRAVADOINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        row("Numero8") = _currencyBox.Text / FactorCambio

                    End If
                Else

                    ' A voucher without its own rate falls back to COTIZACION3. If both
                    ' are 0, the divisions below divide by zero.
                    tempCotizacion2 = _reader.Item("COTIZACION2")
                    If tempCotizacion2 = 0 Then
                        tempCotizacion2 = _reader.Item("COTIZACION3")
                    End If

                    ' The same currency check as above, used here on the per-voucher rate path.
                    If MonInforme = _reader.Item("CODMONEDA") Then 'Si moneda es del informe es igual a la moneda de la transaccion

                        row("Numero1") = _reader.Item("GRAVADAS")
                        row("Numero2") = _reader.Item("IMPUESTOS")
                        row("Numero3") = _reader.Item("EXENTAS")
                        row("Numero9") = _reader.Item("TOTAL")
                        row("Numero7") = _reader.Item("IMPORTEEXENTO")
                        row("Numero8") = _reader.Item("IMPORTENETOGRAVADO")

                    Else
                        ' For the secondary currency, the *INF amounts are kept as they are: only
                        ' multiplied by COTIZACION1, with no division.
                        If MonSecundaria = _reader.Item("CODMONEDA") Then 'Si moneda es secundaria es cuando realizamos conversion Manual
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero1") = _currencyBox.Text

                            _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero2") = _currencyBox.Text

                            _currencyBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero3") = _currencyBox.Text

                            _currencyBox.Text = _reader.Item("TOTALINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero9") = _currencyBox.Text

                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("IMPORTEEXENTOINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero7") = _currencyBox.Text

                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("IMPORTENETOGRAVADOINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero8") = _currencyBox.Text
                        Else

                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            ' For any other currency, the amount is multiplied by COTIZACION1 and
                            ' divided by the voucher's rate. For example, 700000 / COTIZACION2
                            ' 7000 gives 100.
                            row("Numero1") = _currencyBox.Text / tempCotizacion2

                            _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero2") = _currencyBox.Text / tempCotizacion2

                            _currencyBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero3") = _currencyBox.Text / tempCotizacion2

                            _currencyBox.Text = _reader.Item("TOTALINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero9") = _currencyBox.Text / tempCotizacion2

                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("IMPORTEEXENTOINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero7") = _currencyBox.Text / tempCotizacion2

                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("IMPORTENETOGRAVADOINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            row("Numero8") = _currencyBox.Text / tempCotizacion2

                        End If
                    End If
                End If

                ' Val reads ACCION as a number. The "*" mark appears only when the caller asks for
                ' it and ACCION is 1 or 2, which are the same values that Filtro_No_Generar 2
                ' selects.
                If Val(_reader.Item("ACCION")) = 1 Or Val(_reader.Item("ACCION")) = 2 Then 'Verificamos si realmente no se a generado el informe
                    If Mostrar_Marca_No_Generar = True Then
                        row("Campo15") = "*"
                    End If
                End If

                ' Only rows that pass every filter reach "Detalle"; if the query returns nothing,
                ' this table gets no rows.
                _dataSet.Tables("Detalle").Rows.Add(row)
            End While

            ' Exactly one header row is added per call, even when no detail rows were found.
            row = _dataSet.Tables("Cabecera").NewRow()

            row("Campo9") = EmpDescripcion
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                row("Campo1") = Desde_Fecha_Comprobante
                row("Campo2") = Hasta_Fecha_Comprobante
            End If
            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                row("Campo3") = Desde_Numero_Comprobante
                row("Campo4") = Hasta_Numero_Comprobante
            End If
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                row("Campo5") = Desde_Numero_Compra
                row("Campo6") = Hasta_Numero_Compra
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                row("Campo7") = Desde_Fecha_Grabacion
                row("Campo8") = Hasta_Fecha_Grabacion
            End If
            ' Numero10 is set to 1 only when NumeroDePagina is False; otherwise it is left unset.
            If NumeroDePagina = False Then
                row("Numero10") = 1
            End If

            ' Val reads leading digits, so "12pt" gives 12. An empty or non-numeric size gives 0,
            ' which is replaced by 14.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            row("Numero15") = Val(Tamano_Titulo)

            _dataSet.Tables("Cabecera").Rows.Add(row)
        Catch ex As Exception
            ' The exception is rethrown unchanged, so the caller gets it and no DataSet is
            ' returned.
            Throw

        End Try
        ' The class field itself is returned, so the next call to this method disposes this same
        ' object.
        Return _dataSet
    End Function

#End Region

End Class
