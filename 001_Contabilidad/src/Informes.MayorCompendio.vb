' Builds the dataset for a purchase ledger report. It loads the table layout from an XML file and
' runs one SQL query over one company's purchases, narrowed by optional filters. It then fills
' "Detalle" with one row per purchase and "Cabecera" with a single header row. Amounts are copied
' as stored when the purchase currency matches the report currency. Otherwise they are taken from
' COTIZACION1-scaled strings and divided by FactorCambio or by the row's rate. The method shares
' the class-level cnn, cmd, dar, sql, RangoFecha and aux fields across calls.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Informes

#Region "RANGOFECHA"
#End Region

#Region "Libro Mayor Compendio"
    'Compras Contabilizadas
    Public Function InfMayorCompendio(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal CodigoCuentaDesde As String, ByVal CodigoCuentaHasta As String, ByVal SucDescripcion As String, ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, ByVal Desde_Numero_Comprobante As Long, ByVal Hasta_Numero_Comprobante As Long, ByVal Desde_Numero_Compra As Long, ByVal Hasta_Numero_Compra As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Nulo As Integer, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        Dim Ds As New DataSet
        ' The XML must define the "Detalle" and "Cabecera" tables with the Campo and Numero
        ' columns written below, otherwise NewRow has no table to work on.
        Ds.ReadXml(Direccion)
        Dim Dr As DataRow
        Dim cont As Long
        Dim tempCotizacion2 As Decimal
        cnn = ser.Abrir
        'Manipular longitud de los Codigos de Cuentas '
        If Len(CodigoCuentaDesde) < 14 Then
            ' Shorter codes are padded with zeros to 13 characters. For example, "1101" (length 4)
            ' runs i = 4..12, adds nine zeros and ends at length 13. A 13-character code gets no
            ' zeros, because the loop from 13 to 12 never runs.
            For i As Integer = Len(CodigoCuentaDesde) To 12
                CodigoCuentaDesde = CodigoCuentaDesde & "0"
            Next
        End If
        If Len(CodigoCuentaHasta) < 14 Then
            For i As Integer = Len(CodigoCuentaHasta) To 12
                CodigoCuentaHasta = CodigoCuentaHasta & "0"
            Next
        End If
        '---------------------------------------------'
        'Rango Fechas 
        RangoFecha = ""
        ' Each date filter applies only when both of its ends are given. The stored columns are
        ' converted with style 103 (dd/mm/yyyy) before comparing. RangoFecha is inserted twice, in
        ' the COTIZACION3 subquery and in the main WHERE, so both use the same parameters.
        If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then RangoFecha = RangoFecha + "AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN (cast(@DESDEFECCOMPROBANTE AS DATETIME)) AND (cast(@HASTAFECCOMPROBANTE AS DATETIME)) "
        'Rango de Fechas'
        If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then RangoFecha = RangoFecha + "AND CONVERT(DATETIME, COM.FECGRA, 103) BETWEEN (CAST(@DESDEFECGRA AS DATETIME)) AND (CAST(@HASTAFECGRA AS DATETIME)) "
        sql = ""
        ' The company code is a Long, so concatenating it puts only digits into the @EMPRE
        ' declaration. STR(x,15,3) returns text with three decimals, and the exempt amount uses
        ' zero decimals. For example, base 100 × COTIZACION1 7000 gives "700000.000". COTIZACION3
        ' averages COTIZACION2 under the date filters only, and ISNULL turns an empty set into 0.
        sql = " DECLARE @EMPRE AS NUMERIC(9) " & _
        " SET @EMPRE = " & EmpCodigo & "	 " & _
        " SELECT COM.NUMCOMPROBANTE, COM.CODCOMPROBANTE, RTRIM(COMPRO.DESCOMPROBANTE) AS DESCOMPROBANTE,   ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA,   " & _
        " CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA,  " & _
        " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " & _
        " COM.IMPORTEGRABADA AS GRAVADAS, COM.IMPORTEIVA AS IMPUESTOS, COM.IMPORTEEXENTA AS EXENTAS,  (COM.IMPORTEGRABADA + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL,  " & _
        " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF,ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF, " & _
        " ISNULL (STR ((((COM.IMPORTEBASEIMPO * COM.COTIZACION1) + (COM.IMPORTEIVA * COM.COTIZACION1) + (COM.COTIZACION1 * COM.IMPORTEEXENTA))),15,3),0) AS TOTALINF, " & _
        " ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0) " & _
        " AS EXENTASINF,  " & _
        " ISNULL ((select AVG (com.cotizacion2)  " & _
        " FROM CONCOMPRAS COM, PROVEEDOR PRO  " & _
        " WHERE COM.CODEMPRESA = @EMPRE And PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " & _
        " " & RangoFecha & " ),0) AS COTIZACION3 , " & _
        " ISNULL((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD AND PLA.CODEMPRESA = @EMPRE),0) AS DEBITO, " & _
        " ISNULL((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH AND PLA.CODEMPRESA = @EMPRE),0) AS CREDITO, " & _
        " RTRIM(COMENTARIOD) AS COMENTARIOD, " & _
        " RTRIM(COMENTARIOH) AS COMENTARIOH,  " & _
        " ISNULL((SELECT A.NUMASIENTO FROM ASIENTOS A WHERE A.CODEMPRESA = @EMPRE AND A.CODASIENTO = COM.CODASIENTO)              ,0) AS NRO	 " & _
        " FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE COMPRO  " & _
        " WHERE COM.CODEMPRESA = @EMPRE AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR	  " & _
        " AND COM.CODCOMPROBANTE = COMPRO.CODCOMPROBANTE "
        'Nulo"
        Select Case Nulo
            ' Nulo 1 keeps only purchases with an accounting entry, and 2 keeps only those without
            ' one. Any other value adds no filter.
            Case 1 'Solo los Asentados'
                sql = sql & " AND COM.CODASIENTO IS NOT NULL "
            Case 2 'Solo los Sin Asentar'
                sql = sql & " AND COM.CODASIENTO IS  NULL 	                                                                            "
        End Select
        ' Each numeric range filter is added only when both bounds are nonzero, so a 0 on either
        ' side turns that range off.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then sql = sql & " AND COM.NUMCOMPROBANTE BETWEEN " & Desde_Numero_Comprobante & "  AND " & Hasta_Numero_Comprobante & ""
        ' NUMCOMPRA is cast to NUMERIC(25) so the range compares numbers, not text.
        If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then sql = sql & " AND CAST(COM.NUMCOMPRA AS NUMERIC(25))     BETWEEN " & Desde_Numero_Compra & " AND " & Hasta_Numero_Compra & ""
        ' The date filters go after the other conditions and just before ORDER BY, which sorts by
        ' date, voucher type and voucher number.
        sql = sql & RangoFecha & " ORDER BY COM.FECCOMPROBANTE, COM.CODCOMPROBANTE,  COM.NUMCOMPROBANTE"
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            ' All four parameters are always added, even when RangoFecha does not reference them.
            ' If(...,"") turns Nothing into an empty string so AddWithValue always has a value.
            cmd.Parameters.AddWithValue("@DESDEFECCOMPROBANTE", If(Desde_Fecha_Comprobante, ""))
            cmd.Parameters.AddWithValue("@HASTAFECCOMPROBANTE", If(Hasta_Fecha_Comprobante, ""))
            cmd.Parameters.AddWithValue("@DESDEFECGRA", If(Desde_Fecha_Grabacion, ""))
            cmd.Parameters.AddWithValue("@HASTAFECGRA", If(Hasta_Fecha_Grabacion, ""))
            dar = cmd.ExecuteReader
            Try
                cont = 0
                While dar.Read = True
                    Dr = Ds.Tables("Detalle").NewRow
                    Dr.Item("Campo1") = dar("NUMCOMPRA")
                    Dr.Item("Campo2") = dar("NRO")
                    Dr.Item("Campo3") = dar("NUMCOMPROBANTE")
                    Dr.Item("Campo4") = dar("FECCOMPROBANTE")
                    Dr.Item("Campo5") = dar("COMENTARIOD")
                    ' A nonzero FactorCambio is the divisor for every converted row. With zero,
                    ' each row's own rate is used.
                    If FactorCambio <> 0 Then
                        ' When the purchase currency equals the report currency, the stored
                        ' amounts are copied unchanged, without conversion.
                        If MonInforme = dar("CODMONEDA") Then
                            Dr.Item("Numero1") = dar("GRAVADAS")
                            Dr.Item("Numero2") = dar("IMPUESTOS")
                            Dr.Item("Numero3") = dar("EXENTAS")
                            Dr.Item("Numero5") = dar("TOTAL")
                        Else
                            ' Each INF string passes through aux.Text and aux.TextoSQL, and the
                            ' resulting text is then divided numerically. For example, TOTALINF
                            ' "700000.000" with FactorCambio 7000 gives 100.
                            aux.Text = 0
                            aux.Text = dar("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero1") = aux.Text / FactorCambio
                            aux.Text = dar("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero2") = aux.Text / FactorCambio
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero3") = aux.Text / FactorCambio
                            aux.Text = dar("TOTALINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero5") = aux.Text / FactorCambio
                        End If
                    Else
                        tempCODMONEDA = CInt(dar("CODMONEDA"))
                        tempCotizacion2 = CDec(dar("COTIZACION2"))
                        ' A zero rate on the row falls back to COTIZACION3, the average
                        ' COTIZACION2 over the company's purchases that pass the same date
                        ' filters.
                        If tempCotizacion2 = 0 Then tempCotizacion2 = CDec(dar("cotizacion3"))
                        ' This uses the same currency test as the FactorCambio branch. Only the
                        ' divisor differs.
                        If MonInforme = dar("CODMONEDA") Then
                            Dr.Item("Numero1") = dar("GRAVADAS")
                            Dr.Item("Numero2") = dar("IMPUESTOS")
                            Dr.Item("Numero3") = dar("EXENTAS")
                            Dr.Item("Numero5") = dar("TOTAL")
                        Else
                            aux.Text = 0
                            aux.Text = dar("GRAVADASINF")
                            aux.TextoSQL(aux.Text)
                            ' For example, with base 100, COTIZACION1 7000 and COTIZACION2 5,
                            ' GRAVADASINF 700000 divided by 5 gives 140000.
                            Dr.Item("Numero1") = aux.Text / tempCotizacion2
                            aux.Text = dar("IMPUESTOSINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero2") = aux.Text / tempCotizacion2
                            aux.Text = dar("EXENTASINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero3") = aux.Text / tempCotizacion2
                            aux.Text = dar("TOTALINF")
                            aux.TextoSQL(aux.Text)
                            Dr.Item("Numero5") = aux.Text / tempCotizacion2
                        End If
                    End If
                    Ds.Tables("Detalle").Rows.Add(Dr)
                    cont = cont + 1
                End While
                ' The header row is added only after every detail row has been read. If reading
                ' fails, the error is passed on to the caller and Ds is not returned.
                Dr = Ds.Tables("Cabecera").NewRow
                Dr.Item("Campo1") = EmpDescripcion
                ' Val returns 0 for empty or non-numeric text, so any such title size becomes 14.
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                Dr.Item("Numero15") = Val(Tamano_Titulo)
                ' The header carries the number of detail rows written.
                Dr.Item("Numero1") = cont
                Ds.Tables("Cabecera").Rows.Add(Dr)
            Catch ex As Exception
                ' Rethrowing keeps the original stack trace, and the Finally blocks still release
                ' the reader and the connection.
                Throw
            Finally
                ' This closes the reader before the connection. Once it has run, the outer Finally
                ' finds the connection closed and does nothing.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)

            End Try
        Finally
            ' This covers failures before the reader loop, such as command creation or
            ' ExecuteReader, where the inner Finally is never reached.
            If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        Return Ds
    End Function

#End Region

End Class
