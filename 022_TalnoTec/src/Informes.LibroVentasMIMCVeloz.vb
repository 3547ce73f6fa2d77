' Builds the dataset for a sales ledger report. It loads the report's table layout from an XML
' file and queries one company's sales in a date range. It folds the query rows into one Detalle
' row per sale and adds one Cabecera row with company data. The sales query returns, for each
' sale, one exempt-amount row plus one row per VAT percentage, ordered by sale code, so the
' reading loop detects a change of sale code to close the previous sale. Each row's amounts are
' converted to the report currency by comparing MonInforme with MonPrincipal and MonSecundaria.
' The connection opened here is closed in the Finally block or in the outer Catch, and the dataset
' is returned even after an error.
#Region "Imports..."
Imports BD.Persistencia.MPConexion
Imports System.Data.SqlClient
Imports sentAdecuacion
Imports Funcion.Funcion
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas
#End Region
Partial Public Class Informes
#Region "sentInforme..."

    ''' <summary>
    ''' Nulo 1 keeps only sales with an accounting entry (CODASIENTO set), 2 keeps only those
    ''' without, and any other value keeps both. Each range filter applies only when both of its
    ''' ends are nonzero. candecimales is the number of decimals used by every Math.Round below.
    ''' With the default currency arguments (MonInforme 1, others 0, FactorCambio 0), the
    ''' FactorCambio branch is taken and is skipped, so every amount total stays zero.
    ''' </summary>
    Public Function InfLibroVentasMIMC_VELOZ(ByVal Direccion As String, _
                                            ByVal EmpCodigo As Long, _
                                            ByVal EmpDescripcion As String, _
                                            ByVal SucCodigo As Long, _
                                            ByVal SucDescripcion As String, _
                                            ByVal Fecha_Desde As String, _
                                            ByVal Fecha_Hasta As String, _
                                            ByVal Nulo As Integer, _
                                            ByVal MostrarCabecera As Boolean, _
                                            ByVal Filtro_No_Generar As Integer, _
                                            ByVal Mostrar_Marca_No_Generar As Boolean, _
                                            ByVal Desde_Centro_De_Costos As Long, _
                                            ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, ByVal candecimales As Integer, _
                                                                                Optional ByVal FactorCambio As Integer = 0, _
                           Optional ByVal MonInforme As Integer = 1, _
                           Optional ByVal MonPrincipal As Integer = 0, _
                           Optional ByVal MonSecundaria As Integer = 0) As DataSet

        ' The previous dataset is discarded and a fresh one is filled from the XML at Direccion.
        ' It must define the Detalle and Cabecera tables used below, or NewRow fails inside the
        ' Try and the error is shown in a message box.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        ' Opened before the Try so that both the Finally block and the outer Catch can close and
        ' release it.
        _connection = _connectionManager.Abrir()
        Dim dr As DataRow
        Dim param, razon, ruc As String
        '//////////////////////////////////////////////////////////////////
        ' Parámetros
        '/////////////////////////////////////////////////////////////////
        Select Case Nulo
            ' param starts as Nothing, which VB concatenation treats as empty text. When no filter
            ' applies, nothing is added to the SQL.
            Case 1
                param = param + " AND V.CODASIENTO IS NOT NULL "
            Case 2
                param = param + " AND V.CODASIENTO IS NULL "
        End Select

        ' Both ends must be nonzero, so a range such as 0 to 5 disables the cost-centre filter
        ' entirely instead of filtering from zero.
        If Desde_Centro_De_Costos <> 0L And Hasta_Centro_De_Costos <> 0L Then
            param = param & " AND V.CODCENTRO between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""

        End If
        If Desde_Sucursal <> 0L And Hasta_Sucursal <> 0L Then
            param = param & " AND V.CODSUCURSAL between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If

        sql = ""

        ' The first SELECT gives one row per sale with its exempt amount and zeros in the VAT
        ' columns. The second gives one row per sale and VAT percentage, with summed taxable
        ' amount and tax. MAX only picks the per-sale columns, which are the same within a sale.
        ' param is appended to both parts, so the filters apply to both. The final ORDER BY sorts
        ' the whole union by sale code, which keeps a sale's rows adjacent. Their order within the
        ' sale does not matter because the loop only sums them. For example, a sale with exempt
        ' items and items at 10% and 5% yields three rows.
        sql = " SELECT V.CODCONVENTAS AS CODCONVENTAS," & _
                 "CONVERT(CHAR(10), V.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " & _
                 "RTRIM(CL.APELLIDO)+' '+ RTRIM(CL.NOMBRE) AS NOMBRE, " & _
                 "RTRIM(RUC) AS RUC, " & _
                 " V.CODMONEDA AS CODMONEDA, " & _
                 "V.COTIZACION1 AS COTIZACION1, " & _
                 "V.COTIZACION2 AS COTIZACION2, " & _
                 "V.IMPORTEEXENTA AS IMPORTEEXENTA, " & _
                 "V.ANULADO AS ANULADO, " & _
                 "V.NUMCOMPROBANTE AS NUMCOMPROBANTE, " & _
                 " 0 AS PORCENTAJEIVA,0 AS COEFICIENTEIVA,0 AS IMPORTEGRAVADA,0 AS IMPORTEIVA FROM " & _
                 " CONVENTAS V, CLIENTES CL WHERE V.CODEMPRESA = " & EmpCodigo & " " & _
                 " AND CL.CODCLIENTE = V.CODCLIENTE AND " & _
                 "V.FECCOMPROBANTE BETWEEN " & _
                 " CAST(@FechaDesde AS DATETIME) AND " & _
                 "CAST(@FechaHasta AS DATETIME) " & _
                 param & " UNION ALL " & _
                 "SELECT MAX(V.CODCONVENTAS) AS CODCONVENTAS, " & _
                 "MAX(CONVERT(CHAR(10), V.FECCOMPROBANTE, 103)) AS FECCOMPROBANTE, " & _
                 " MAX(RTRIM(CL.APELLIDO)+' '+ RTRIM(CL.NOMBRE)) AS NOMBRE, " & _
                 "MAX(RTRIM(RUC)) AS RUC, " & _
                 " MAX(V.CODMONEDA) AS CODMONEDA, " & _
                 "MAX(V.COTIZACION1) AS COTIZACION1, " & _
                 "MAX(V.COTIZACION2) AS COTIZACION2, " & _
                 "0 AS IMPORTEEXENTA, " & _
                 "MAX(V.ANULADO) AS ANULADO, " & _
                 "MAX(V.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
                  " MAX(I.PORCENTAJEIVA) AS PORCENTAJEIVA, MAX(I.COHEFICIENTE) AS COEFICIENTEIVA," & _
                 "SUM(MI.IMPORTE) AS IMPORTEGRAVADA, SUM(MI.IMPUESTO) AS IMPORTEIVA FROM " & _
                 " CONVENTAS V, CLIENTES CL, MAGICIVA MI, IVA I WHERE V.CODEMPRESA = " & EmpCodigo & " " & _
                 " AND CL.CODCLIENTE = V.CODCLIENTE AND " & _
                 "MI.CODCONVENTAS = V.CODCONVENTAS AND MI.CODIVA  = I.CODIVA AND V.FECCOMPROBANTE BETWEEN " & _
                 " CAST(@FechaDesde AS DATETIME) AND " & _
                 "CAST(@FechaHasta AS DATETIME) " & _
                 param & " " & _
                 " GROUP BY V.CODCONVENTAS, I.PORCENTAJEIVA ORDER BY V.CODCONVENTAS "

        Try
            Dim fecha As Date
            Dim i As Integer
            Dim contador As Long
            Dim CodVenta, Anula As Long
            Dim Exenta, totalI, TIVA10, TIVA5, totalE, TGRAVADA10, Monto, TGRAVADA5 As Decimal
            Dim nro_comprobante, fecha_comprobante As String
            '////////////////////////////////////////////////////////////////////////////////
            'Comando para recorrer el objeto Recordset
            '////////////////////////////////////////////////////////////////////////////////
            cmd = New SqlCommand(sql, _connection)
            ' CommandTimeout is in seconds.
            cmd.CommandTimeout = 6000
            ' The dates travel as text and are turned into DATETIME by CAST on the server, so
            ' their format must be one the server accepts.
            cmd.Parameters.AddWithValue("@FechaDesde", Fecha_Desde & " ")
            cmd.Parameters.AddWithValue("@FechaHasta", Fecha_Hasta & "")
            _reader = cmd.ExecuteReader
            Try


                ' i records whether any row has been read. It tells the loop when to seed the
                ' first sale and tells the code after the loop whether a last sale is pending.
                Exenta = 0
                totalI = 0
                TIVA10 = 0
                TIVA5 = 0
                totalE = 0
                i = 0
                While _reader.Read
                    ' Seeding the current sale from the first row keeps the change test below from
                    ' firing on that row and writing an empty sale.
                    If i = 0 Then

                        nro_comprobante = _reader("NUMCOMPROBANTE")
                        fecha_comprobante = _reader("FECCOMPROBANTE")
                        razon = _reader("NOMBRE")
                        CodVenta = _reader("CODCONVENTAS")
                        Anula = _reader("ANULADO")
                        ruc = _reader("RUC")
                        i = 1
                    End If

                    '//////////////////////////////////////////////////////////////////////
                    ' Detalle
                    '/////////////////////////////////////////////////////////////////////
                    If _reader("CODCONVENTAS") <> CodVenta Then

                        ' A voided sale (ANULADO nonzero) is still listed, with " (ANULADO)" added
                        ' to the name and all amounts written as zero.
                        If Anula = 0 Then
                            dr = _dataSet.Tables("Detalle").NewRow
                            dr("Campo2") = nro_comprobante
                            dr("Campo3") = fecha_comprobante
                            ' FECCOMPROBANTE arrives as dd/mm/yyyy text (CONVERT style 103), which
                            ' CDate parses with the current culture. The date gives the month
                            ' name, the year and the two-digit month (Numero5).
                            fecha = CDate(fecha_comprobante)
                            dr("Campo4") = razon
                            dr("Campo5") = ruc
                            dr("Campo6") = Format(fecha, "MMMM")
                            dr("Campo7") = Format(fecha, "yyyy")
                            ' Numero1 is the summed taxable base, Numero2 the 10% tax, Numero7 the
                            ' 5% tax and Numero3 the exempt amount.
                            dr("Numero1") = totalI
                            dr("Numero2") = TIVA10
                            dr("Numero7") = TIVA5
                            dr("Numero3") = Exenta
                            dr("Numero5") = Format(fecha, "MM")
                            dr("Campo20") = 1
                            _dataSet.Tables("Detalle").Rows.Add(dr)
                            contador = contador + 1
                        Else
                            dr = _dataSet.Tables("Detalle").NewRow
                            dr("Campo2") = nro_comprobante
                            dr("Campo3") = fecha_comprobante
                            fecha = CDate(fecha_comprobante)
                            dr("Campo4") = razon & " (ANULADO)"
                            dr("Campo5") = ruc
                            dr("Campo6") = Format(fecha, "MMMM")
                            dr("Campo7") = Format(fecha, "yyyy")
                            dr("Numero1") = 0
                            dr("Numero2") = 0
                            dr("Numero7") = 0
                            dr("Numero3") = 0
                            dr("Numero5") = Format(fecha, "MM")
                            dr("Campo20") = 1
                            _dataSet.Tables("Detalle").Rows.Add(dr)
                            contador = contador + 1
                        End If

                        ' The new sale's fields are loaded only after the old sale is written.
                        ' This row's amounts are added further down, so they count toward the new
                        ' sale.
                        nro_comprobante = _reader("NUMCOMPROBANTE")
                        fecha_comprobante = _reader("FECCOMPROBANTE")
                        razon = _reader("NOMBRE")
                        CodVenta = _reader("CODCONVENTAS")
                        Anula = _reader("ANULADO")
                        ruc = _reader("RUC")
                        Exenta = 0
                        TIVA10 = 0
                        TIVA5 = 0
                        totalI = 0

                    End If
                    ' These per-row values start at zero. A row sets only the pair that matches
                    ' its percentage, so exempt rows (percentage 0) and rows at any rate other
                    ' than 10 or 5 add nothing to the base or the tax.
                    Monto = 0
                    TGRAVADA5 = 0
                    TGRAVADA10 = 0


                    'Proceso de conversion de monedas

                    '*************************************
                    'se suman los importes en guaries de ventas pagadas con 
                    'moneda secundaria y que se desea mostarr en guaraines
                    '**************************************************************
                    If MonInforme = MonSecundaria Then

                        ' The report is in the secondary currency and the sale already uses it, so
                        ' no exchange rate applies. Example: IMPORTEGRAVADA 110, COEFICIENTEIVA
                        ' 1.1, PORCENTAJEIVA 10 gives Monto 100 and TGRAVADA10 10.
                        If _reader("CODMONEDA") = MonInforme Then

                            If _reader("PORCENTAJEIVA") = 10 Then

                                TGRAVADA10 = Math.Round((((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                Monto = Math.Round((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")), candecimales)

                            End If

                            If _reader("PORCENTAJEIVA") = 5 Then

                                TGRAVADA5 = Math.Round((((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                Monto = Math.Round((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")), candecimales)
                            End If

                            ' IMPORTEEXENTA is nonzero only on the first-part rows of the query,
                            ' so this adds each sale's exempt amount once.
                            Exenta = Exenta + _reader("IMPORTEEXENTA")

                        Else


                            '************************************
                            'Para pasar a Guaraní
                            '******************************************

                            If _reader("CODMONEDA") = MonPrincipal Then

                                '******************************
                                'PAsa los costos de compras pagadas con moneda principal
                                '********************************************************

                                If _reader("PORCENTAJEIVA") = 10 Then

                                    ' A sale in the main currency is divided by COTIZACION2 before
                                    ' the coefficient. Example: 1,100,000 / 5,000 = 220, and 220 /
                                    ' 1.1 = 200 for Monto, with a tax of 20 at 10%. Sales in any
                                    ' third currency add nothing in this branch.
                                    TGRAVADA10 = Math.Round(((((_reader("IMPORTEGRAVADA") / _reader("COTIZACION2")) / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                    Monto = Math.Round(((_reader("IMPORTEGRAVADA") / _reader("COTIZACION2")) / _reader("COEFICIENTEIVA")), candecimales)

                                End If


                                If _reader("PORCENTAJEIVA") = 5 Then

                                    TGRAVADA5 = Math.Round(((((_reader("IMPORTEGRAVADA") / _reader("COTIZACION2")) / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                    Monto = Math.Round(((_reader("IMPORTEGRAVADA") / _reader("COTIZACION2")) / _reader("COEFICIENTEIVA")), candecimales)

                                End If

                                ' The exempt amount is rounded only after conversion.
                                Exenta = Exenta + Math.Round((_reader("IMPORTEEXENTA") / _reader("COTIZACION2")), candecimales)

                            End If

                        End If

                    ElseIf MonInforme <> MonPrincipal Then

                        '***********************************
                        'se suman los importes en GUARANIES de ventas pagadas con 
                        'moneda PRINCIPAL  y que se desea mostarr en guaraines
                        '**************************************************************
                        '*Lleva la conversion usada por ventas de moneda   moneda = 1 *
                        '*****************************************************************

                        If FactorCambio > 0 Then
                            ' Reached when the report currency matches neither the main nor the
                            ' secondary currency. The sale's currency is not checked here: every
                            ' amount is multiplied by COTIZACION1 and then divided by
                            ' FactorCambio. When FactorCambio is zero or negative, this whole
                            ' block is skipped and nothing accumulates.
                            If _reader("PORCENTAJEIVA") = 10 Then

                                TGRAVADA10 = Math.Round(((((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                Monto = Math.Round(((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")), candecimales)

                                ' Rounding happens both before and after the division. Example
                                ' with candecimales 0: IMPORTEGRAVADA 100, COTIZACION1 5,000,
                                ' COEFICIENTEIVA 1.1, 10% gives tax 45455 and Monto 454545, and
                                ' FactorCambio 1,000 then gives 45 and 455.
                                TGRAVADA10 = Math.Round((TGRAVADA10 / FactorCambio), candecimales)
                                Monto = Math.Round((Monto / FactorCambio), candecimales)


                            End If

                            If _reader("PORCENTAJEIVA") = 5 Then

                                TGRAVADA5 = Math.Round(((((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                Monto = Math.Round(((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")), candecimales)

                                TGRAVADA5 = Math.Round((TGRAVADA5 / FactorCambio), candecimales)
                                Monto = Math.Round((Monto / FactorCambio), candecimales)


                            End If

                            ' The exempt amount gets the same two-step rounding: first after
                            ' multiplying by COTIZACION1, then after dividing by FactorCambio.
                            Exenta = Exenta + Math.Round((Math.Round((_reader("IMPORTEEXENTA") * _reader("COTIZACION1")), candecimales) / FactorCambio), candecimales)
                        End If


                    '************************************************************************************************************************************************************************************************
                    ElseIf MonInforme = MonPrincipal Then

                        ' The report is in the main currency and the sale uses it too, so amounts
                        ' pass through without conversion, apart from splitting out the tax.
                        If _reader("CODMONEDA") = MonInforme Then

                            If _reader("PORCENTAJEIVA") = 10 Then

                                TGRAVADA10 = Math.Round((((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                Monto = Math.Round((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")), candecimales)

                            End If
                            If _reader("PORCENTAJEIVA") = 5 Then
                                TGRAVADA5 = Math.Round((((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                Monto = Math.Round((_reader("IMPORTEGRAVADA") / _reader("COEFICIENTEIVA")), candecimales)
                            End If
                            Exenta = Exenta + _reader("IMPORTEEXENTA")

                        Else


                            '************************************
                            'Para pasar a Guaraní
                            '******************************************

                            If _reader("CODMONEDA") = MonSecundaria Then

                                If _reader("PORCENTAJEIVA") = 10 Then

                                    ' A sale in the secondary currency is multiplied by
                                    ' COTIZACION1. Example: 110 × 7,000 = 770,000, and / 1.1 gives
                                    ' Monto 700,000 and a tax of 70,000 at 10%. Other currencies
                                    ' add nothing.
                                    TGRAVADA10 = Math.Round(((((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                    Monto = Math.Round(((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")), candecimales)
                                End If


                                If _reader("PORCENTAJEIVA") = 5 Then

                                    TGRAVADA5 = Math.Round(((((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")) * _reader("PORCENTAJEIVA")) / 100), candecimales)
                                    Monto = Math.Round(((_reader("IMPORTEGRAVADA") * _reader("COTIZACION1")) / _reader("COEFICIENTEIVA")), candecimales)
                                End If

                                ' The exempt amount is converted with the same rate and rounded
                                ' once.
                                Exenta = Exenta + Math.Round((_reader("IMPORTEEXENTA") * _reader("COTIZACION1")), candecimales)
                            End If

                        End If
                    End If

                    '************************************************************************************************************************************************************************************************

                    TIVA10 = TIVA10 + TGRAVADA10
                    ' The row's converted values are added to the current sale's running totals.
                    ' Those totals are written out and reset when the sale code changes.
                    TIVA5 = TIVA5 + TGRAVADA5
                    totalI = totalI + Monto
                End While

                '//////////////////////////////////////////////////////////////////////////////
                '//////////////////////////////////////////////////////////////////////////////
                If i = 1 Then

                    ' The last sale is never followed by a code change, so its totals are written
                    ' here. This mirrors the in-loop write and must be kept in step when columns
                    ' change. With no rows read, i stays 0 and no Detalle row is added.
                    If Anula = 0 Then
                        dr = _dataSet.Tables("Detalle").NewRow
                        dr("Campo2") = nro_comprobante
                        dr("Campo3") = fecha_comprobante
                        fecha = CDate(fecha_comprobante)
                        dr("Campo4") = razon
                        dr("Campo5") = ruc
                        dr("Campo6") = Format(fecha, "MMMM")
                        dr("Campo7") = Format(fecha, "yyyy")
                        dr("Numero1") = totalI
                        dr("Numero2") = TIVA10
                        dr("Numero7") = TIVA5
                        dr("Numero3") = Exenta
                        dr("Numero5") = Format(fecha, "MM")
                        dr("Campo20") = 1
                        _dataSet.Tables("Detalle").Rows.Add(dr)
                        contador = contador + 1
                    Else
                        dr = _dataSet.Tables("Detalle").NewRow
                        dr("Campo2") = nro_comprobante
                        dr("Campo3") = fecha_comprobante
                        fecha = CDate(fecha_comprobante)
                        dr("Campo4") = razon & " (ANULADO)"
                        dr("Campo5") = ruc
                        dr("Campo6") = Format(fecha, "MMMM")
                        dr("Campo7") = Format(fecha, "yyyy")
                        dr("Numero1") = 0
                        dr("Numero2") = 0
                        dr("Numero7") = 0
                        dr("Numero3") = 0
                        dr("Numero5") = Format(fecha, "MM")
                        dr("Campo20") = 1
                        _dataSet.Tables("Detalle").Rows.Add(dr)
                        contador = contador + 1
                    End If


                End If
                '//////////////////////////////////////////////////////////////////////////////
                '////Proceso de cabecera
                '//////////////////////////////////////////////////////////////////////////////
                dr = _dataSet.Tables("Cabecera").NewRow
                ' A SqlConnection without multiple active result sets allows only one open reader,
                ' so the sales reader must be closed before the header query runs on the same
                ' connection.
                _reader.Close()

                sql = ""
                ' The company record is joined with its accounting parameters for the same company
                ' code. isnull and RTRIM turn missing values into empty text. Only the taxpayer
                ' name and RUC are copied below.
                sql = " SELECT 							" & _
                      "                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," & _
                      "	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, " & _
                      "	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   " & _
                      "	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         RTRIM(isnull(c.fin,		         ''))       AS FIN   			     FROM empresa e, conparametro c                      			         WHERE e.codempresa =  c.codempresa               				         AND e.codempresa = " & EmpCodigo & "						            "
                ' Errors in the header query are swallowed by the empty Catch blocks, so the
                ' Cabecera row is still added with whatever fields were set.
                Try
                    cmd = New SqlCommand(sql, _connection)
                    _reader = cmd.ExecuteReader
                    Try
                        ' If several rows match, the last one wins. If none match, Campo1, Campo2
                        ' and Numero15 stay unset.
                        While _reader.Read
                            dr("Campo1") = _reader("NOMCONTRIBUYENTE")
                            dr("Campo2") = _reader("RUCCONTRIBUYENTE")
                            ' Val returns 0 for blank or non-numeric text, so the title size falls
                            ' back to 14. A value such as "12" is kept as 12.
                            If Val(Tamano_Titulo) = 0 Then
                                Tamano_Titulo = 14
                            End If
                            dr("Numero15") = Val(Tamano_Titulo)

                        End While
                        _reader.Close()
                    Catch ex As Exception

                    End Try
                Catch ex As Exception

                End Try

                ' The flag is inverted: Numero10 is 1 when the header is to be hidden and 0 when
                ' it is shown.
                If MostrarCabecera = False Then

                    dr("Numero10") = 1
                Else

                    dr("Numero10") = 0
                End If


                ' Exactly one Cabecera row is added, even when the sales query returned nothing.
                _dataSet.Tables("Cabecera").Rows.Add(dr)

            Catch ex As Exception
                ' Errors while reading or building rows are only shown in a message box. The rows
                ' added so far stay in the returned dataset.
                MsgBox(ex.ToString)
            Finally
                ' The reader and the connection are closed and released whether or not an error
                ' occurred.
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Catch ex As Exception
            ' Catches failures from the outer Try that the inner handler does not cover, such as
            ' an error while the sales command is executed. It still releases the connection.
            MsgBox(ex.ToString)
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        ' The object returned is the class-level _dataSet, which the next call of this method
        ' disposes and replaces.
        Return _dataSet
    End Function

#End Region
End Class
