' Builds a purchase sub-journal report as a DataSet: it loads a table layout from an XML file,
' adds one header row from the arguments and the company's stored data, and then fills a detail
' table with one debit or credit line per purchase account and per tax amount. The header query
' and the detail query share `_connection`, which the function opens at the start and closes at
' the end. The WHERE fragment built from `Criterio`, cost centre and branch is added to both
' halves of the detail UNION, so both halves cover the same purchases. Amounts are converted with
' each purchase's `COTIZACION1`, divided by `FactorCambio` and rounded to `Redondeo` decimals.
Imports System.Data.SqlClient

Partial Public Class Informes



#Region "Libro Venta Multi Cuentas"
    ''' <summary>
    ''' Returns the class-level `_dataSet`, filled with a "Cabecera" row and "Detalle" rows.
    ''' `Criterio` picks the filter: 1 is purchase number plus voucher date, 2 is voucher date, 3 is
    ''' recording date, and 4 is voucher date plus supplier. Day arguments are plain date strings,
    ''' and the code adds the time of day itself for criteria 1 to 3. `Ordenar` 0 sorts by date and
    ''' 1 by number.
    ''' </summary>
    Public Function InfSubDiarioCompraMIMC(
                                        ByVal Direccion As String _
                                        , ByVal EmpCodigo As Long,
                                        ByVal EmpDescripcion As String _
                                        , ByVal SucCodigo As Long,
                                        ByVal SucDescripcion As String _
                                        , ByVal Criterio As Short _
                                        , ByVal Desde_Numero As Long _
                                        , ByVal Hasta_Numero As Long _
                                        , ByVal Desde_Fecha_Grabacion As String _
                                        , ByVal Hasta_Fecha_Grabacion As String _
                                        , ByVal Desde_Fecha_Comprobante As String _
                                        , ByVal Hasta_Fecha_Comprobante As String _
                                        , ByVal Codigo_De_Proveedor As Long _
                                        , ByVal Nulo As Integer _
                                        , ByVal Ordenar As Integer _
                                        , ByVal Filtro_No_Generar As Integer _
                                        ,
                                        ByVal Mostrar_Marca_No_Generar As Boolean _
                                        , ByVal Desde_Centro_De_Costos As Long _
                                        , ByVal Hasta_Centro_De_Costos As Long _
                                        , ByVal Desde_Sucursal As Long _
                                        , ByVal Hasta_Sucursal As Long _
                                        , ByVal Tamano_Titulo As String _
                                        , Optional ByVal FactorCambio As Integer = 0 _
                                        , Optional ByVal MonInforme As Integer = 1 _
                                        , Optional ByVal MonPrincipal As Integer = 0 _
                                        , Optional ByVal MonSecundaria As Integer = 0 _
                                        , Optional Redondeo As Integer = 0) As DataSet

        Dim Repo As New SentLibroVentasMultiCuentas.LibroVentasMC
        Dim objFuncion As New Global.Funcion.Funcion
        Dim Aux As Long = 0
        Dim Detalle As Long
        Dim strMarcaFin As String
        Dim Establecimiento As String
        Dim TieneMarca As Boolean
        Dim FilaD As DataRow
        Dim Monto As Double
        Dim desdeFiltro As String = ""
        Dim hastaFiltro As String = ""



        Try
            'ver si esta existe
            Dim Ds As New DataSet
        Catch ex As Exception

        End Try


        ' The previous result is disposed and replaced. A caller that keeps the DataSet from an
        ' earlier call should not expect it to stay current after another call.
        Me._dataSet.Dispose()


        Me._dataSet = New DataSet()

        ' The XML at `Direccion` must define the "Cabecera" and "Detalle" tables with every column
        ' written below. Otherwise the row assignments throw.
        _dataSet.ReadXml(Direccion)

        strMarcaFin = ""

        ' The report connection is opened from the current manager before the manager is replaced.
        ' `Cerrar` at the end is therefore called on the new `BD.ABD` instance.
        _connection = _connectionManager.Abrir
        _connectionManager = New BD.ABD
        _detailConnection = _connectionManager.Abrir


        ' The two amount boxes get the same number of decimals that `Math.Round` uses for the
        ' detail amounts.
        _taxedAmountBox.TxtMonedaDecimales = Redondeo
        _exemptAmountBox.TxtMonedaDecimales = Redondeo

        ' The range 0 To 0 makes this body run exactly once, so the header table gets a single
        ' row.
        For Instacia As Long = 0 To 0

            FilaD = _dataSet.Tables("Cabecera").NewRow()

            FilaD("EmpCodigo") = EmpCodigo
            FilaD("EmpDescripcion") = EmpDescripcion

            ' `Val` gives 0 for an empty or non-numeric string, so the title size falls back to
            ' 14. For example, "" becomes 14 and "16" stays 16.
            If Val(Tamano_Titulo) = 0 Then
                Tamano_Titulo = 14
            End If
            FilaD("Numero15") = Val(Tamano_Titulo)

            FilaD("SucCodigo") = SucCodigo
            FilaD("SucDescripcion") = SucDescripcion

            ' For any `Criterio` other than 1 to 4, the label and range columns stay unset.
            ' Criterion 4 shows the voucher dates, because the supplier filter is also bounded by
            ' voucher date.
            Select Case Criterio
                Case 1
                    FilaD("Criterio") = "Nro. de Compra"
                    FilaD("Desde") = Desde_Numero
                    FilaD("Hasta") = Hasta_Numero
                Case 2
                    FilaD("Criterio") = "Fecha de Compra"
                    FilaD("Desde") = Desde_Fecha_Comprobante
                    FilaD("Hasta") = Hasta_Fecha_Comprobante

                Case 3
                    FilaD("Criterio") = "Fecha de Grabación"
                    FilaD("Desde") = Desde_Fecha_Grabacion
                    FilaD("Hasta") = Hasta_Fecha_Grabacion

                Case 4
                    FilaD("Criterio") = "Por Proveedor"
                    FilaD("Desde") = Desde_Fecha_Comprobante
                    FilaD("Hasta") = Hasta_Fecha_Comprobante
            End Select


            sql = ""

            ' Only `NOMCONTRIBUYENTE` and `RUCCONTRIBUYENTE` are read back. The inner join with
            ' `conparametro` means a company without a parameter row returns nothing, and
            ' `EmpDescripcion` then keeps the caller's value.
            sql = " SELECT " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & _
                vbTab & "         RTRIM(isnull(e.nomcontribuyente,   '')) " & vbTab & vbTab & "AS NOMCONTRIBUYENTE," & _
                vbTab & " RTRIM(isnull(e.ruccontribuyente,   '')) " & vbTab & vbTab & "AS RUCCONTRIBUYENTE, " & _
                vbTab & " RTRIM(isnull(e.nomrepresentante,   '')) " & vbTab & vbTab & "AS NOMREPRESENTANTE, " & _
                vbTab & " RTRIM(isnull(e.rucrepresentante,   ''))" & vbTab & vbTab & "AS RUCREPRESENTANTE, " & _
                vbTab & " RTRIM(isnull(c.nomcontador,        '')) " & vbTab & vbTab & "AS NOMCONTADOR,    " & _
                vbTab & "     RTRIM(isnull(c.ruccontador,        '')) " & vbTab & vbTab & "AS RUCONTADOR,     " & _
                vbTab & "     RTRIM(isnull(c.formularionro,      '')) " & vbTab & vbTab & "AS FORMULARIONRO,   " & _
                vbTab & " RTRIM(isnull(c.nroorden2,          ''))    " & vbTab & "AS NROORDEN," & _
                vbTab & vbTab & "     RTRIM(isnull(c.inicio," & vbTab & vbTab & "     ''))" & vbTab & "    AS INICIO," & _
                vbTab & vbTab & "         RTRIM(isnull(c.fin," & vbTab & vbTab & "         ''))       AS FIN   " & _
                vbTab & vbTab & vbTab & "     FROM empresa e, conparametro c                      " & _
                vbTab & vbTab & vbTab & "         WHERE e.codempresa =  c.codempresa               " & _
                vbTab & vbTab & vbTab & vbTab & "         AND e.codempresa = " & EmpCodigo & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "            "
            ' Any failure in the header query is swallowed, so the header row is still added using
            ' the argument values.
            Try
                cmd = New SqlCommand(sql, _connection)
                _reader = cmd.ExecuteReader
                Try
                    ' If several parameter rows match the company, the last one read wins.
                    While _reader.Read()
                        FilaD("EmpDescripcion") = _reader("NOMCONTRIBUYENTE")
                        FilaD("RUC") = _reader("RUCCONTRIBUYENTE")
                    End While
                    _reader.Close()
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try


            FilaD("Numero10") = 0
            FilaD("Numero11") = 0


            _dataSet.Tables("Cabecera").Rows.Add(FilaD)
        Next

        ' A zero factor would make every `Monto` divide by zero, so 0 is treated as 1, meaning no
        ' scaling.
        If FactorCambio = 0 Then FactorCambio = 1

        Detalle = 0

        ' `strMarcaFin` collects the WHERE conditions for both UNION branches. The date bounds go
        ' through `@DesdeFecha` and `@HastaFecha`, while `RangoFecha` gets the same range written
        ' as literals.
        Select Case Criterio
            Case 1 '### Nro de factura
                strMarcaFin += "  AND CV.NUMCOMPRA BETWEEN " & Desde_Numero & " AND " & Hasta_Numero & " "
                ' Adding " 00:00:00.000" and " 23:59:59.000" makes BETWEEN cover the whole last
                ' day. Without the suffix, purchases later than midnight on the final day would be
                ' left out.
                Desde_Fecha_Comprobante = Desde_Fecha_Comprobante & " 00:00:00.000"
                Hasta_Fecha_Comprobante = Hasta_Fecha_Comprobante & " 23:59:59.000"
                strMarcaFin += " AND Cv.FECCOMPROBANTE BETWEEN @DesdeFecha AND @HastaFecha  "
                desdeFiltro = Desde_Fecha_Comprobante
                hastaFiltro = Hasta_Fecha_Comprobante


                RangoFecha = RangoFecha & " AND CV.FECCOMPROBANTE BETWEEN '" & Desde_Fecha_Comprobante & "' AND '" & Hasta_Fecha_Comprobante & "'  "

            Case 2 '### Fecha de factura
                Desde_Fecha_Comprobante = Desde_Fecha_Comprobante & " 00:00:00.000"
                Hasta_Fecha_Comprobante = Hasta_Fecha_Comprobante & " 23:59:59.000"
                strMarcaFin += " AND CV.FECCOMPROBANTE BETWEEN @DesdeFecha AND @HastaFecha  "
                desdeFiltro = Desde_Fecha_Comprobante
                hastaFiltro = Hasta_Fecha_Comprobante

                RangoFecha = RangoFecha & " AND CV.FECCOMPROBANTE BETWEEN '" & Desde_Fecha_Comprobante & "' AND '" & Hasta_Fecha_Comprobante & "'  "

            Case 3 '### Fecha de Grabacion
                Desde_Fecha_Grabacion = Desde_Fecha_Grabacion & " 00:00:00.000"
                Hasta_Fecha_Grabacion = Hasta_Fecha_Grabacion & " 23:59:59.000"

                strMarcaFin += "  and CV.FECGRA between @DesdeFecha and @HastaFecha "
                desdeFiltro = Desde_Fecha_Grabacion
                hastaFiltro = Hasta_Fecha_Grabacion

                RangoFecha = RangoFecha & "  and CV.FECGRA between '" & Desde_Fecha_Grabacion & "' and '" & Hasta_Fecha_Grabacion & "' "

            Case 4 'FECHA DE la factura
                ' This branch adds no time suffix. Instead it converts the column with style 103
                ' (dd/mm/yyyy) and casts both parameters to DATETIME. It also assigns `RangoFecha`
                ' rather than appending to it.
                strMarcaFin += "  AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN (CAST(@DesdeFecha AS DATETIME)) AND (cast(@HastaFecha AS DATETIME)) AND CV.CODPROVEEDOR =  " & Codigo_De_Proveedor & ""
                desdeFiltro = Desde_Fecha_Comprobante
                hastaFiltro = Hasta_Fecha_Comprobante
                RangoFecha = " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) BETWEEN (CAST('" & Desde_Fecha_Comprobante & "' AS DATETIME)) AND (cast('" & Hasta_Fecha_Comprobante & "' AS DATETIME)) "

        End Select


        Select Case Nulo
            Case 1 '###  No incluir facturas anuladas
            Case 2 '###  Solo facturas anuladas
        End Select

        ' The cost-centre filter applies only when both bounds are non-zero. A zero on either side
        ' means all cost centres; the branch filter below works the same way.
        If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
            strMarcaFin += " AND CV.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If

        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
            strMarcaFin += " AND CV.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If


        '28Ago2018 - Add codplancuenta for get plancuenta correret values

        If FactorCambio = 0 Then FactorCambio = 1

        '#### SQL ####
        sql = ""
        ' The first branch returns purchase detail lines; their amount is exempt plus net taxed,
        ' and it becomes 0 if either part is NULL. The second branch returns one line per
        ' `magiciva` tax amount, posted to the tax's `cuentahaber` account with `tipomovi` 0. In
        ' UNION ALL the column names come from the first branch, so the second branch's
        ' description column is still read as `DESPLANCUENTA`.
        sql = " select cv.numcompra," &
            "RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = CVD.codplancuenta )) AS NUMPLANCUENTA, " &
            " RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = CVD.codplancuenta )) AS DESPLANCUENTA, " &
            " cvd.codplancuenta, isnull(cvd.importeexento +cvd.importenetogravado,0) as importe, " &
            " isnull(cvd.tipomovimiento,0)as tipomovi, isnull(CVD.comentario,'') as comentario, " &
            " cv.cotizacion1, cv.cotizacion2, " &
            " cv.codconcompra,cv.codmoneda, cv.codproveedor, cv.codcentro, cv.feccomprobante, cv.codsucursal " &
            " from concomprasdetalle cvd, concompras cv " &
            " where cvd.codconcompra = cv.codconcompra " &
            " AND CV.CODEMPRESA =     " & EmpCodigo & "  " &
            strMarcaFin & " " &
            " union all " &
            " select cv.numcompra," &
            "RTRIM((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA, iva i WHERE PLA.CODPLANCUENTA = i.cuentahaber and i.codiva = mi.codiva)) AS NUMPLANCUENTA, " &
            " RTRIM((SELECT PLA.DESPLANCUENTA FROM PLANCUENTAS PLA, iva i WHERE PLA.CODPLANCUENTA = i.cuentahaber and i.codiva = mi.codiva)) AS NUMPLANCUENTA, " &
            " RTRIM((SELECT PLA.CODPLANCUENTA FROM PLANCUENTAS PLA, iva i WHERE PLA.CODPLANCUENTA = i.cuentahaber and i.codiva = mi.codiva)) AS CODPLANCUENTA, " &
            " ISNULL(mi.impuesto,0) AS IMPORTE, 0 as tipomovi," &
            "ISNULL((SELECT MAX(cd.comentario) as comen from concomprasdetalle cd where cd.codconcompra = cv.codconcompra  ) ,'') as comentario, " &
            "  cv.cotizacion1,cv.cotizacion2, " &
            " cv.codconcompra, cv.codmoneda, cv.codproveedor,cv.codcentro, " &
            " cv.feccomprobante, cv.codsucursal " &
            " from concompras cv, magiciva mi " &
            " where mi.codconcompra = cv.codconcompra   " &
            strMarcaFin & " " &
            " AND CV.CODEMPRESA =  " & EmpCodigo & " "


        ' The ORDER BY sorts the whole union. Any `Ordenar` value other than 0 or 1 leaves the row
        ' order up to the server.
        Select Case Ordenar
            Case 0     'Fecha de Libro
                sql += " ORDER BY CV.FECCOMPROBANTE, CV.NUMCOMPRA, TIPOMOVI  "

            Case 1     'Numero
                sql += "  ORDER BY CV.NUMCOMPRA, CV.FECCOMPROBANTE ,TIPOMOVI  "
        End Select


        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.CommandTimeout = 600000000
            ' The filters are strings sent as text parameters, and SQL Server converts them when
            ' comparing with the date column. Criteria with no date filter leave them empty and
            ' unreferenced.
            cmd.Parameters.AddWithValue("@DesdeFecha", desdeFiltro)
            cmd.Parameters.AddWithValue("@HastaFecha", hastaFiltro)

            _reader = cmd.ExecuteReader()
            Try
                Detalle = 0

                ' `Detalle` numbers the lines consecutively across the whole result (1, 2, 3...),
                ' not per purchase.
                While _reader.Read


                    Detalle = Detalle + 1

                    FilaD = _dataSet.Tables("Detalle").NewRow()

                    FilaD("Fecha") = _reader("FECCOMPROBANTE")
                    FilaD("NroAsiento") = _reader("NUMCOMPRA")
                    FilaD("Linea") = Detalle

                    FilaD("Codigo") = _reader("NUMPLANCUENTA")
                    FilaD("Descripcion") = _reader("DESPLANCUENTA")

                    FilaD("DetalleAsiento") = _reader("COMENTARIO")
                    ' These class-level fields are overwritten on every row, so after the loop
                    ' they hold the last row's currency and second rate.
                    tempCODMONEDA = _reader("CODMONEDA")

                    tempCotizacion2 = _reader("COTIZACION2")

                    ' `tipomovi` 0 is posted as a debit and any other value as a credit, and the
                    ' opposite column is set to 0. For example, an amount of 100 with a rate of
                    ' 7000 and `FactorCambio` 1000 gives 700, rounded to `Redondeo` decimals.
                    If _reader("TIPOMOVI") = 0 Then
                        Monto = (_reader("IMPORTE") * _reader("COTIZACION1")) / FactorCambio
                        FilaD("Debito") = Math.Round(Monto, Redondeo)
                        FilaD("Haber") = 0
                    Else
                        Monto = (_reader("IMPORTE") * _reader("COTIZACION1")) / FactorCambio
                        FilaD("Haber") = Math.Round(Monto, Redondeo)
                        FilaD("Debito") = 0

                    End If

                    _dataSet.Tables("Detalle").Rows.Add(FilaD)

                    ' The exempt-amount box is reset to 0 after each line is added.
                    _exemptAmountBox.Text = 0

                End While

            Catch ex As Exception
                ' A read error shows a message, but the rows added before it stay in the returned
                ' DataSet.
                MsgBox(ex.ToString)
            Finally
                _reader.Close()


            End Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' The connection is closed and handed back to the manager even when the query or
            ' reading fails.
            _connection.Close()
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try

        ' The DataSet is returned even after errors, so it may hold only the header row or a
        ' partial detail list.
        Return _dataSet

    End Function
#End Region

End Class
