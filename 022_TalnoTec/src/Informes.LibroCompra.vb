' Builds the purchase ledger report. It loads the report tables from an XML file and queries the
' company's purchase documents for a date range, adding one Detalle row per document. It then
' reads the company's taxpayer name and tax number into a single Cabecera row. For each document,
' the taxed, tax and exempt amounts are either copied as stored or taken from SQL columns already
' multiplied by COTIZACION1 and then divided by FactorCambio or by a per-document rate, depending
' on how the document currency compares with MonInforme and MonSecundaria. The DataSet,
' connection, command, reader and the three ...Box fields whose Text holds amounts are class
' fields shared by the whole call.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Security.Cryptography
Imports Funcion
Imports System.Math
Imports System.Drawing
Imports sentAdecuacion

Partial Public Class Informes

#Region "Informes de Compras"

#Region "Libro de Compras"

    ''' <summary>
    ''' Fills the report for one company, reading and writing class fields throughout. Nulo,
    ''' Filtro_No_Generar and the cost-centre and branch ranges only narrow the document query.
    ''' FactorCambio = 0 selects per-document rates instead of a single divisor. Tamano_Titulo and
    ''' MostrarCabecera only affect header fields. The same _dataSet field is returned even after an
    ''' error, so the caller gets whatever rows were added before the failure.
    ''' </summary>
    Function InfLibroCompra(ByVal Direccion As String,
                          ByVal EmpCodigo As Long,
                          ByVal EmpDescripcion As String,
                          ByVal SucCodigo As Long,
                          ByVal SucDescripcion As String,
                          ByVal Fecha_Desde As String,
                          ByVal Fecha_Hasta As String,
                          ByVal Nulo As Integer,
                          ByVal MostrarCabecera As Boolean,
                          ByVal Filtro_No_Generar As Integer,
                          ByVal Mostrar_Marca_No_Generar As Boolean,
                          ByVal Desde_Centro_De_Costos As Long,
                          ByVal Hasta_Centro_De_Costos As Long,
                          ByVal Desde_Sucursal As Long,
                          ByVal Hasta_Sucursal As Long,
                          ByVal Tamano_Titulo As String,
                          Optional ByVal FactorCambio As Integer = 0,
                          Optional ByVal MonInforme As Integer = 1,
                          Optional ByVal MonPrincipal As Integer = 0,
                          Optional ByVal MonSecundaria As Integer = 0) As DataSet
        ' Every FactorCambio = 0 branch assigns this from COTIZACION2 or COTIZACION3 before any
        ' division reads it, so a previous row's value is never used.
        Dim tempCotizacion2 As Decimal

        ' The previous result is disposed and replaced. ReadXml and Abrir run before the Try, so a
        ' missing file or a failed connection reaches the caller instead of the MsgBox. The XML
        ' must define Detalle and Cabecera tables with the CampoN and NumeroN columns written
        ' below.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        _connectionManager = New BD.ABD
        _connection = _connectionManager.Abrir()

        Try

            sql = ""
            ' FECCOMPROBANTE comes back as dd/mm/yyyy text (style 103). Each ...INF column is the
            ' amount times COTIZACION1, formatted by STR to 15 characters with three decimals,
            ' except EXENTASINF, which is rounded to whole units. For example, GRAVADAS 1500 at
            ' COTIZACION1 7000 gives "   10500000.000". A NULL rate makes the product NULL, so
            ' ISNULL yields 0, and STR returns asterisks when a value does not fit in 15
            ' characters. COTIZACION3 is the same for every row.
            sql = "  SELECT " &
                  "COM.NUMCOMPROBANTE," &
                  "ISNULL (COM.COTIZACION1,0) AS COTIZACION1," &
                  "ISNULL (COM.COTIZACION2,0) AS COTIZACION2, " &
                  "ISNULL (COM.CODMONEDA,0) AS CODMONEDA, " &
                  "CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, " &
                  "COM.CODCONCOMPRA, " &
                  "COM.NUMCOMPRA,    " &
                  "(RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, " &
                  "PRO.RUC, " &
                  "  COM.IMPORTEBASEIMPO  AS GRAVADAS, " &
                  "COM.IMPORTEIVA  AS IMPUESTOS, " &
                  "COM.IMPORTEEXENTA  AS EXENTAS, " &
                  " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " &
                  "COM.ACCION , " &
                  " ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF," &
                  "ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF,   " &
                  "ISNULL (STR ((((COM.COTIZACION1 * COM.IMPORTEBASEIMPO) + (COM.COTIZACION1 * COM.IMPORTEIVA) + (COM.IMPORTEEXENTA * COM.COTIZACION1))),15,3),0) AS TOTALINF, " &
                  "   " &
                  "ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF, " &
                  "ISNULL ((select AVG (com.cotizacion2) " &
                  " FROM CONCOMPRAS COM, PROVEEDOR PRO " &
                  " WHERE COM.CODEMPRESA = " & EmpCodigo & " And PRO.CODPROVEEDOR = COM.CODPROVEEDOR " &
                  " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN  " &
                  " (cast(@Fecha_Desde AS DATETIME)) AND  " &
                  " (cast(@Fecha_Hasta AS DATETIME))),0) AS COTIZACION3 " &
                  " FROM CONCOMPRAS COM, PROVEEDOR PRO " &
                  "    WHERE COM.CODEMPRESA = " & EmpCodigo & " And PRO.CODPROVEEDOR = COM.CODPROVEEDOR "

            ' Nulo 1 keeps only documents with CODASIENTO set and 2 only those without it. Any
            ' other value adds no condition.
            Select Case Nulo
                Case 1
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select

            Select Case Filtro_No_Generar

                Case 1 'Se Selecciono 1:Todos

                Case 2 'Se Selecciono 2:Generar
                    sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"

                Case 3 'Se Selecciono 3:No Generar
                    sql = sql & " AND COM.ACCION = 0 "

            End Select

            ' The range applies only when both bounds are non-zero. With bounds 5 and 0, for
            ' example, no cost-centre condition is added at all.
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then
                sql = sql & " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If

            ' Same rule as the cost-centre range: both branch bounds must be non-zero.
            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then
                sql = sql & " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            ' The date range and ORDER BY go last so that every optional filter above stays inside
            ' the WHERE clause. Detalle rows are added in this order: by document date, then by
            ' voucher number.
            sql = sql & " AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN " _
            & "(cast(@Fecha_Desde AS DATETIME)) AND " _
            & "(cast(@Fecha_Hasta AS DATETIME))  ORDER BY CONVERT(datetime, COM.FECCOMPROBANTE, 103), COM.NUMCOMPROBANTE "

            cmd = New SqlClient.SqlCommand(sql, _connection)
            ' The dates travel as parameters and are cast to DATETIME on the server, so how the
            ' text is read depends on the server's date settings. A Nothing date is sent as an
            ' empty string.
            cmd.Parameters.AddWithValue("@Fecha_Desde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@Fecha_Hasta", If(Fecha_Hasta, ""))
            ' CommandTimeout is in seconds. The header query below sets the same value.
            cmd.CommandTimeout = 300000
            _reader = cmd.ExecuteReader()
            Dim FilaDetalle As DataRow
            ' Campo1 to Campo7 take the purchase number, voucher number, date text, supplier name,
            ' RUC, month name and year. The amount columns are filled by the branches below.
            While _reader.Read

                FilaDetalle = _dataSet.Tables("Detalle").NewRow

                FilaDetalle.Item("Campo1") = _reader("NUMCOMPRA")
                FilaDetalle.Item("Campo2") = _reader("NUMCOMPROBANTE")
                FilaDetalle.Item("Campo3") = _reader("FECCOMPROBANTE")
                ' Assigning the dd/mm/yyyy text to a DateTime converts it with the current
                ' culture. fFecha then supplies Campo6, Campo7 and Numero5.
                Dim fFecha As DateTime = _reader("FECCOMPROBANTE")
                FilaDetalle.Item("Campo4") = _reader("PROVEEDOR")
                FilaDetalle.Item("Campo5") = _reader("RUC")
                FilaDetalle.Item("Campo6") = Format(fFecha, "MMMM")
                FilaDetalle.Item("Campo7") = Format(fFecha, "yyyy")
                Dim Accion As Integer
                ' ACCION 2 puts the taxed base in Numero6 and 0 in Numero1. Every other value,
                ' including 0, does the reverse. Numero2, Numero3 and Numero4 always receive tax,
                ' exempt and total.
                Accion = Val(_reader("ACCION"))

                If Accion = 2 Then
                    ' With a non-zero FactorCambio, a document in MonInforme that is not
                    ' MonSecundaria keeps its stored amounts. All others use the converted amounts
                    ' divided by FactorCambio. For example, GRAVADASINF 10500000.000 divided by
                    ' FactorCambio 7000 gives 1500.
                    If FactorCambio <> 0 Then
                        If MonInforme = _reader("CODMONEDA") Then
                            If MonSecundaria = _reader("codmoneda") Then
                                ' Each amount is written to _currencyBox.Text and passed through
                                ' TextoSQL before CDbl reads it back. The total is rebuilt with
                                ' Val over the three converted strings, and Val skips the padding
                                ' spaces that STR adds and reads '.' as the decimal point.
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero6") = CDbl(_currencyBox.Text) / FactorCambio
                                FilaDetalle.Item("Numero1") = 0
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero2") = CDbl(_currencyBox.Text) / FactorCambio
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero3") = CDbl(_currencyBox.Text) / FactorCambio
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _taxedAmountBox.Text = _reader("GRAVADASINF")
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                FilaDetalle.Item("Numero4") = CDbl(_currencyBox.Text) / FactorCambio
                            Else
                                ' The stored amounts are used as they are. The total here is the
                                ' sum of the three stored columns, computed in code.
                                FilaDetalle.Item("Numero6") = _reader("GRAVADAS")
                                FilaDetalle.Item("Numero1") = 0
                                FilaDetalle.Item("Numero2") = _reader("IMPUESTOS")
                                FilaDetalle.Item("Numero3") = _reader("EXENTAS")
                                FilaDetalle.Item("Numero4") = _reader("IMPUESTOS") + _reader("EXENTAS") + _reader("GRAVADAS")
                            End If
                        Else
                            ' The document is in a currency other than MonInforme, so the amount
                            ' times COTIZACION1 is divided by FactorCambio.
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaDetalle.Item("Numero6") = CDbl(_currencyBox.Text) / FactorCambio
                            FilaDetalle.Item("Numero1") = 0
                            _currencyBox.Text = _reader("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaDetalle.Item("Numero2") = CDbl(_currencyBox.Text) / FactorCambio
                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaDetalle.Item("Numero3") = CDbl(_currencyBox.Text) / FactorCambio
                            _currencyBox.Text = _reader("IMPUESTOSINF")
                            _taxedAmountBox.Text = _reader("GRAVADASINF")
                            _exemptAmountBox.Text = _reader("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            FilaDetalle.Item("Numero4") = CDbl(_currencyBox.Text) / FactorCambio
                        End If
                    Else
                        ' Documents with no rate of their own fall back to COTIZACION3. That is
                        ' the average rate over every purchase of the company in the date range,
                        ' ignoring the status, cost centre and branch filters.
                        tempCotizacion2 = _reader("COTIZACION2")
                        ' ISNULL makes a NULL COTIZACION2 arrive as 0, so a missing rate and a
                        ' zero rate both take the COTIZACION3 fallback.
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If
                        ' Without a factor, documents in MonInforme are copied as stored.
                        ' MonSecundaria documents take the converted strings unchanged. Any other
                        ' currency is converted and then divided by tempCotizacion2. For example,
                        ' GRAVADASINF 10500000.000 with COTIZACION2 0 and COTIZACION3 7000 gives
                        ' 1500.
                        If MonInforme = _reader("CODMONEDA") Then
                            FilaDetalle.Item("Numero6") = _reader("GRAVADAS")
                            FilaDetalle.Item("Numero1") = 0
                            FilaDetalle.Item("Numero2") = _reader("IMPUESTOS")
                            FilaDetalle.Item("Numero3") = _reader("EXENTAS")
                            FilaDetalle.Item("Numero4") = _reader("IMPUESTOS") + _reader("EXENTAS") + _reader("GRAVADAS")
                        Else
                            If MonSecundaria = _reader("CODMONEDA") Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                ' The converted text is stored directly, with no division in this
                                ' case.
                                FilaDetalle.Item("Numero6") = _currencyBox.Text
                                FilaDetalle.Item("Numero1") = 0
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero2") = _currencyBox.Text
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero3") = _currencyBox.Text
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _taxedAmountBox.Text = _reader("GRAVADASINF")
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                FilaDetalle.Item("Numero4") = _currencyBox.Text
                            Else
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero6") = CDbl(_currencyBox.Text) / tempCotizacion2
                                FilaDetalle.Item("Numero1") = 0
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero2") = CDbl(_currencyBox.Text) / tempCotizacion2
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero3") = CDbl(_currencyBox.Text) / tempCotizacion2
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _taxedAmountBox.Text = _reader("GRAVADASINF")
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                FilaDetalle.Item("Numero4") = CDbl(_currencyBox.Text) / tempCotizacion2
                            End If
                        End If
                    End If
                Else
                    ' Same currency rules as the ACCION 2 branch, with the taxed base in Numero1
                    ' instead of Numero6. Comparing MonSecundaria with MonInforme here matches
                    ' comparing it with CODMONEDA, because this branch already requires MonInforme
                    ' = CODMONEDA.
                    If FactorCambio <> 0 Then
                        If MonInforme = _reader("CODMONEDA") Then
                            If MonSecundaria = MonInforme Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero1") = CDbl(_currencyBox.Text) / FactorCambio
                                FilaDetalle.Item("Numero6") = 0
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero2") = CDbl(_currencyBox.Text) / FactorCambio
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero3") = CDbl(_currencyBox.Text) / FactorCambio
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _taxedAmountBox.Text = _reader("GRAVADASINF")
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                FilaDetalle.Item("Numero4") = CDbl(_currencyBox.Text) / FactorCambio
                            Else
                                FilaDetalle.Item("Numero1") = _reader("GRAVADAS")
                                FilaDetalle.Item("Numero6") = 0
                                FilaDetalle.Item("Numero2") = _reader("IMPUESTOS")
                                FilaDetalle.Item("Numero3") = _reader("EXENTAS")
                                FilaDetalle.Item("Numero4") = _reader("IMPUESTOS") + _reader("EXENTAS") + _reader("GRAVADAS")
                            End If
                        Else
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaDetalle.Item("Numero1") = CDbl(_currencyBox.Text) / FactorCambio
                            FilaDetalle.Item("Numero6") = 0
                            _currencyBox.Text = _reader("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaDetalle.Item("Numero2") = CDbl(_currencyBox.Text) / FactorCambio
                            _currencyBox.Text = _reader("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            FilaDetalle.Item("Numero3") = CDbl(_currencyBox.Text) / FactorCambio
                            _currencyBox.Text = _reader("IMPUESTOSINF")
                            _taxedAmountBox.Text = _reader("GRAVADASINF")
                            _exemptAmountBox.Text = _reader("EXENTASINF")
                            _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                            FilaDetalle.Item("Numero4") = CDbl(_currencyBox.Text) / FactorCambio
                        End If
                    Else
                        tempCODMONEDA = _reader("CODMONEDA")
                        ' Same fallback to COTIZACION3 as in the ACCION 2 branch, for a zero or
                        ' NULL document rate.
                        tempCotizacion2 = _reader("COTIZACION2")
                        If tempCotizacion2 = 0 Then
                            tempCotizacion2 = _reader("cotizacion3")
                        End If
                        If MonInforme = _reader("CODMONEDA") Then
                            FilaDetalle.Item("Numero1") = _reader("GRAVADAS")
                            FilaDetalle.Item("Numero6") = 0
                            FilaDetalle.Item("Numero2") = _reader("IMPUESTOS")
                            FilaDetalle.Item("Numero3") = _reader("EXENTAS")
                            FilaDetalle.Item("Numero4") = _reader("IMPUESTOS") + _reader("EXENTAS") + _reader("GRAVADAS")
                        Else
                            If MonSecundaria = _reader("CODMONEDA") Then
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero1") = _currencyBox.Text
                                FilaDetalle.Item("Numero6") = 0
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero2") = _currencyBox.Text
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero3") = _currencyBox.Text
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _taxedAmountBox.Text = _reader("GRAVADASINF")
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                ' In this branch the summed total goes through TextoSQL again
                                ' before it is stored. The ACCION 2 counterpart does not do this.
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero4") = _currencyBox.Text
                            Else
                                _currencyBox.Text = 0
                                _currencyBox.Text = _reader("GRAVADASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero1") = CDbl(_currencyBox.Text) / tempCotizacion2
                                FilaDetalle.Item("Numero6") = 0
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero2") = CDbl(_currencyBox.Text) / tempCotizacion2
                                _currencyBox.Text = _reader("EXENTASINF")
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero3") = CDbl(_currencyBox.Text) / tempCotizacion2
                                _currencyBox.Text = _reader("IMPUESTOSINF")
                                _taxedAmountBox.Text = _reader("GRAVADASINF")
                                _exemptAmountBox.Text = _reader("EXENTASINF")
                                _currencyBox.Text = Val(_currencyBox.Text) + Val(_exemptAmountBox.Text) + Val(_taxedAmountBox.Text)
                                _currencyBox.TextoSQL(_currencyBox.Text)
                                FilaDetalle.Item("Numero4") = CDbl(_currencyBox.Text) / tempCotizacion2
                            End If
                        End If
                    End If
                End If
                ' The mark goes on documents with ACCION 1 or 2, and only when
                ' Mostrar_Marca_No_Generar is True. Otherwise Campo15 stays unset.
                If Accion = 1 Or Accion = 2 Then
                    If Mostrar_Marca_No_Generar = True Then
                        FilaDetalle.Item("Campo15") = "*"
                    End If
                End If
                FilaDetalle.Item("Numero5") = Format(fFecha, "MM")
                ' Every detail row carries the constant 1 in Campo20.
                FilaDetalle.Item("Campo20") = 1

                _dataSet.Tables("Detalle").Rows.Add(FilaDetalle)
            End While

            ' FilaDetalle is reused as the single Cabecera row. It is filled by the header query
            ' and the flag below, and added only after the connection is closed.
            FilaDetalle = _dataSet.Tables("Cabecera").NewRow
            _reader.Close()

            sql = ""

            ' Of the selected columns, the loop below reads NOMCONTRIBUYENTE and RUCCONTRIBUYENTE.
            ' The company needs a matching conparametro row. Otherwise no row returns and Campo1,
            ' Campo2 and Numero15 stay unset.
            sql = " SELECT 							                                 RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA," _
                  & "	         RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE," _
                  & "	 RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, " _
                  & "	 RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, " _
                  & "	 RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, " _
                  & "	 RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    " _
                  & "	     RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     " _
                  & "	     RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   " _
                  & "	 RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN," _
                  & "		     RTRIM(isnull(c.inicio,		     ''))	    AS INICIO," _
                  & "		         RTRIM(isnull(c.fin,		         ''))       AS FIN   " _
                  & "			     FROM empresa e, conparametro c                      " _
                  & "			         WHERE e.codempresa =  c.codempresa               " _
                  & "				         AND e.codempresa = " & EmpCodigo & "						            "

            ' The empty Catch blocks swallow header-query errors. The Cabecera row is then still
            ' added, carrying at least Numero10.
            Try

                cmd = New SqlClient.SqlCommand(sql, _connection)
                cmd.CommandTimeout = 300000
                _reader = cmd.ExecuteReader()

                Try

                    ' If several conparametro rows match, each pass overwrites the same header
                    ' fields and the last row wins.
                    While _reader.Read

                        FilaDetalle.Item("Campo1") = _reader("NOMCONTRIBUYENTE")
                        FilaDetalle.Item("Campo2") = _reader("RUCCONTRIBUYENTE")

                        ' Empty, non-numeric or "0" text gives Val 0 and becomes 14. For example,
                        ' "12" stays 12 and "abc" becomes 14.
                        If Val(Tamano_Titulo) = 0 Then
                            Tamano_Titulo = 14
                        End If

                        FilaDetalle.Item("Numero15") = Val(Tamano_Titulo)

                    End While
                    _reader.Close()

                Catch

                End Try

            Catch

            End Try


            ' Numero10 is the inverse of MostrarCabecera: 1 when the header is not to be shown, 0
            ' when it is.
            If MostrarCabecera = False Then
                FilaDetalle.Item("Numero10") = 1
            Else
                FilaDetalle.Item("Numero10") = 0
            End If
            ' The connection is closed directly and then passed to Cerrar. Adding the header row
            ' afterwards needs no database.
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            _dataSet.Tables("Cabecera").Rows.Add(FilaDetalle)

        Catch ex As Exception
            ' A failure inside the Try closes whatever is open and shows the exception text in a
            ' message box. Execution then falls through to return _dataSet with the Detalle rows
            ' added so far, and without the Cabecera row if the failure came before it was added.
            If _reader IsNot Nothing AndAlso Not _reader.IsClosed Then _reader.Close()
            If _connection IsNot Nothing Then _connection.Close()
            MsgBox(ex.ToString())
        End Try
        Return _dataSet

    End Function

#End Region

#End Region

End Class
