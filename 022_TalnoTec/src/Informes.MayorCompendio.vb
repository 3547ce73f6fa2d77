' Builds a purchase-voucher ledger report as a DataSet. It loads the table layout from an XML
' file, then queries CONCOMPRAS joined with PROVEEDOR and TIPOCOMPROBANTE for one company,
' narrowed by optional ranges. It adds one "Detalle" row per voucher, with amounts either in the
' voucher's own currency or converted, and then one "Cabecera" row holding the company
' description, title size and row count. The work relies on class fields (_connection, _reader,
' cmd, sql, RangoFecha, _currencyBox), so calls to it must not overlap on one instance.
Imports Database
Imports Funcion
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports TxtMoneda
Partial Public Class Informes
    ''' <summary>
    ''' Each numeric range is applied only when both of its bounds are nonzero, and each date range
    ''' only when both of its strings are non-empty. FactorCambio, when nonzero, replaces the
    ''' per-voucher exchange rate as the divisor for converted amounts.
    ''' </summary>
    Public Function InfMayorCompendio(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, _
                          ByVal CodigoCuentaDesde As String, ByVal CodigoCuentaHasta As String, ByVal SucDescripcion As String, ByVal Desde_Fecha_Comprobante As String, _
                          ByVal Hasta_Fecha_Comprobante As String, ByVal Desde_Numero_Comprobante As Long, ByVal Hasta_Numero_Comprobante As Long, ByVal Desde_Numero_Compra As Long, _
                          ByVal Hasta_Numero_Compra As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Nulo As Integer, _
                          ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, _
                          ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, _
                          Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet

        Dim Ds As New DataSet
        Dim R1 As DataRow
        Dim NumAsiento As Long
        Dim tempCotizacion2 As Decimal
        ' The XML must define "Detalle" and "Cabecera" tables with the Campo and Numero columns
        ' used below, or NewRow and the column assignments fail at run time.
        Ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        With Ds
            ' Codes shorter than 13 characters are right-padded with zeros to exactly 13, since
            ' the loop runs 13 - Len times. For example, "1101" gets nine zeros. A 13-character
            ' code gets none, and codes of 14 or more are left unchanged.
            If Len(CodigoCuentaDesde) < 14 Then
                For i As Integer = Len(CodigoCuentaDesde) To 12
                    CodigoCuentaDesde = CodigoCuentaDesde & "0"

                Next

            End If
            If Len(CodigoCuentaHasta) < 14 Then
                For i As Integer = Len(CodigoCuentaHasta) To 12
                    CodigoCuentaHasta = CodigoCuentaHasta & "0"

                Next

            End If


            ' RangoFecha is used twice: inside the COTIZACION3 subquery and at the end of the main
            ' WHERE clause. Style 103 parses the stored text as dd/mm/yyyy, while the dates
            ' themselves go in as parameters.
            RangoFecha = ""
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                RangoFecha = RangoFecha + "AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN (cast(@DesdeFechaComprobante" & _
                " AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "
            End If

            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                RangoFecha = RangoFecha + "AND CONVERT(DATETIME, COM.FECGRA, 103) BETWEEN (CAST(@DesdeFechaGrabacion" & _
                " AS DATETIME)) AND (CAST(@HastaFechaGrabacion AS DATETIME)) "
            End If


            ' COTIZACION3 is the average COTIZACION2 over all of the company's vouchers that match
            ' only the date filter, used later as a fallback rate. DEBITO, CREDITO and NRO turn
            ' the voucher's account and entry codes into their plan or entry numbers, giving 0
            ' when no match exists.
            sql = ""
            ' STR turns the converted amounts into 15-character text with 3 decimals, or 0
            ' decimals for EXENTASINF. For example, IMPORTEBASEIMPO 1000 with COTIZACION1 7000
            ' gives "    7000000.000".
            sql = " DECLARE @EMPRE AS NUMERIC(9)  SET @EMPRE = " & EmpCodigo & vbTab & "  SELECT COM.NUMCOMPROBANTE, COM.CODCOMPROBANTE, RTRIM(COMPRO.DESCOMPROBANTE) AS DESCOMPROBANTE,  " & _
            " ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA,   " & _
            " CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA,  " & _
            " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " & _
            " COM.IMPORTEGRABADA AS GRAVADAS, COM.IMPORTEIVA AS IMPUESTOS, COM.IMPORTEEXENTA AS EXENTAS, " & _
            " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL,  " & _
            " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF,ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " & _
            " ISNULL (STR ((((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.COTIZACION1 * COM.IMPORTEEXENTA))),15,3),0) AS TOTALINF, " & _
            " ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF,  " & _
            " ISNULL ((select AVG (com.cotizacion2)   FROM CONCOMPRAS COM, PROVEEDOR PRO   WHERE COM.CODEMPRESA = @EMPRE And PRO.CODPROVEEDOR = COM.CODPROVEEDOR    " & _
           RangoFecha & " ),0) AS COTIZACION3 , " & _
            " ISNULL((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD AND PLA.CODEMPRESA = @EMPRE),0) AS DEBITO, " & _
            " ISNULL((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH AND PLA.CODEMPRESA = @EMPRE),0) AS CREDITO, " & _
            " RTRIM(COMENTARIOD) AS COMENTARIOD, " & _
            " RTRIM(COMENTARIOH) AS COMENTARIOH,  " & _
            " ISNULL((SELECT A.NUMASIENTO FROM ASIENTOS A WHERE A.CODEMPRESA = @EMPRE AND A.CODASIENTO = COM.CODASIENTO) " & _
             "             ,0) AS NRO" & vbTab & "  FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE COMPRO  " & _
            " WHERE COM.CODEMPRESA = @EMPRE AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR" & vbTab & "   AND COM.CODCOMPROBANTE = COMPRO.CODCOMPROBANTE "
            ' A value of 1 keeps only vouchers linked to an accounting entry, and 2 keeps only
            ' those without one. Any other value applies no filter.
            Select Case Nulo
                Case 1
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql = sql & " AND COM.CODASIENTO IS  NULL " & vbTab & "                                                                            "
            End Select
            ' Range bounds are Long values joined into the text, so only digits can reach the SQL
            ' here.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                sql = sql & " AND COM.NUMCOMPROBANTE BETWEEN " & Desde_Numero_Comprobante & "  AND " & Hasta_Numero_Comprobante & ""
            End If

            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                ' NUMCOMPRA is cast to NUMERIC(25) so the range compares numerically rather than
                ' as text.
                sql = sql & " AND CAST(COM.NUMCOMPRA AS NUMERIC(25)) " & _
                "    BETWEEN " & Desde_Numero_Compra & " AND " & Hasta_Numero_Compra & ""
            End If

            ' The date conditions come after the other filters. Rows are sorted by voucher date,
            ' then voucher type, then voucher number.
            sql = sql & RangoFecha & " ORDER BY COM.FECCOMPROBANTE, COM.CODCOMPROBANTE, " & _
            " COM.NUMCOMPROBANTE"
            Try
                cmd = New SqlCommand(sql, _connection)
                ' All four parameters are always added, even when RangoFecha does not reference
                ' them. If(x, "") passes an empty string when the caller gives Nothing.
                cmd.Parameters.AddWithValue("@DesdeFechaComprobante", If(Desde_Fecha_Comprobante, ""))
                cmd.Parameters.AddWithValue("@HastaFechaComprobante", If(Hasta_Fecha_Comprobante, ""))
                cmd.Parameters.AddWithValue("@DesdeFechaGrabacion", If(Desde_Fecha_Grabacion, ""))
                cmd.Parameters.AddWithValue("@HastaFechaGrabacion", If(Hasta_Fecha_Grabacion, ""))
                ' CommandTimeout is in seconds, so this allows a very long-running query.
                cmd.CommandTimeout = 300000
                _reader = cmd.ExecuteReader
                Try
                    ' NumAsiento counts the Detalle rows added and ends up in the header's
                    ' Numero1.
                    NumAsiento = 0
                    Do While _reader.Read = True
                        R1 = Ds.Tables("Detalle").NewRow

                        ' Campo1 to Campo5 receive the purchase number, the entry number (0 if
                        ' none), the voucher number, the voucher date and the debit comment.
                        R1("Campo1") = _reader("NUMCOMPRA")
                        R1("Campo2") = _reader("NRO")
                        R1("Campo3") = _reader("NUMCOMPROBANTE")
                        R1("Campo4") = _reader("FECCOMPROBANTE")
                        R1("Campo5") = _reader("COMENTARIOD")

                        ' With a nonzero FactorCambio, every converted amount is divided by that
                        ' fixed factor. Otherwise each voucher uses its own COTIZACION2, or
                        ' COTIZACION3 as a fallback.
                        If FactorCambio <> 0 Then


                            ' When the voucher's currency already equals MonInforme, the raw
                            ' amounts are copied without conversion. The Integer-to-Object
                            ' comparison is resolved at run time.
                            If (MonInforme) = (_reader("CODMONEDA")) Then
                                R1("Numero1") = _reader("GRAVADAS")
                                R1("Numero2") = _reader("IMPUESTOS")
                                R1("Numero3") = _reader("EXENTAS")
                                R1("Numero5") = _reader("TOTAL")
                            Else
                                ' _currencyBox serves as a parsing buffer: the STR text from SQL
                                ' is loaded, TextoSQL is called on it, and CDbl reads the
                                ' resulting Text. For example, a Text of 7000000 with FactorCambio
                                ' 7000 gives Numero1 = 1000.
                                _currencyBox.Text = CStr(0)

                                _currencyBox.Text = CStr(_reader("GRAVADASINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                R1("Numero1") = CDbl(_currencyBox.Text) / FactorCambio
                                _currencyBox.Text = CStr(_reader("IMPUESTOSINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                R1("Numero2") = CDbl(_currencyBox.Text) / FactorCambio

                                _currencyBox.Text = CStr(_reader("EXENTASINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                ' EXENTASINF was formatted with 0 decimals in SQL, so exempt
                                ' amounts are rounded before this division, unlike the other
                                ' three.
                                R1("Numero3") = CDbl(_currencyBox.Text) / FactorCambio

                                _currencyBox.Text = CStr(_reader("TOTALINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                R1("Numero5") = CDbl(_currencyBox.Text) / FactorCambio

                            End If
                        Else
                            tempCODMONEDA = CInt(_reader("CODMONEDA"))
                            ' COTIZACION2 was already turned to 0 by ISNULL in SQL, so a missing
                            ' rate reaches the fallback below.
                            tempCotizacion2 = CDec(_reader("COTIZACION2"))
                            ' For example, COTIZACION2 = 0 with COTIZACION3 = 6950 makes every
                            ' converted amount of this voucher divide by 6950. If both are 0, the
                            ' Double division yields infinity or NaN instead of raising an error.
                            If tempCotizacion2 = 0 Then
                                tempCotizacion2 = CDec(_reader("cotizacion3"))
                            End If

                            If (MonInforme) = (_reader("CODMONEDA")) Then
                                R1("Numero1") = _reader("GRAVADAS")
                                R1("Numero2") = _reader("IMPUESTOS")
                                R1("Numero3") = _reader("EXENTAS")
                                R1("Numero5") = _reader("TOTAL")
                            Else
                                _currencyBox.Text = CStr(0)

                                _currencyBox.Text = CStr(_reader("GRAVADASINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                ' The INF value is the amount times COTIZACION1, so dividing by
                                ' COTIZACION2 gives amount × COTIZACION1 / COTIZACION2. For
                                ' example, 1000 × 7000 / 7000 = 1000.
                                R1("Numero1") = CDbl(_currencyBox.Text) / tempCotizacion2
                                _currencyBox.Text = CStr(_reader("IMPUESTOSINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                R1("Numero2") = CDbl(_currencyBox.Text) / tempCotizacion2

                                _currencyBox.Text = CStr(_reader("EXENTASINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                R1("Numero3") = CDbl(_currencyBox.Text) / tempCotizacion2

                                _currencyBox.Text = CStr(_reader("TOTALINF"))
                                _currencyBox.TextoSQL(_currencyBox.Text)

                                R1("Numero5") = CDbl(_currencyBox.Text) / tempCotizacion2

                            End If
                        End If
                        ' The row is added only after all columns are set, so a conversion failure
                        ' leaves no partial row.
                        .Tables("Detalle").Rows.Add(R1)

                        NumAsiento = NumAsiento + 1
                    Loop

                    ' Exactly one header row is added, after the loop and only if reading finished
                    ' without an exception.
                    R1 = Ds.Tables("Cabecera").NewRow
                    R1("Campo1") = EmpDescripcion
                    ' Val returns 0 for an empty or non-numeric title size, so the size then
                    ' defaults to 14.
                    If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                    R1("Numero15") = Val(Tamano_Titulo)
                    R1("Numero1") = NumAsiento
                    .Tables("Cabecera").Rows.Add(R1)
                Catch
                    Throw
                Finally
                    _reader.Close()
                    _connection.Close()
                    _connectionManager.Cerrar(_connection)
                End Try
            Finally
                ' On the normal path the connection is closed and Cerrar is called a second time
                ' here. If ExecuteReader fails, only this block runs.
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        End With

        ' The returned DataSet holds whatever the XML contained plus the rows added above.
        Return Ds

    End Function

End Class
