' Builds two report DataSets on the class's shared _dataSet, _connection and _connectionManager
' fields. Each method first reloads the dataset's layout from the XML file named by its first
' argument, then queries SQL Server and fills its "Cabecera" and "Detalle" tables.
' InfSubDiarioVentaMIMC writes one header row and then one debit or credit line per sale detail
' line and per IVA row, converted by the sale's exchange rate. InfCoaQUENOANDAENROBLES writes
' purchase totals per supplier, split at a 500.000 base threshold, and then one header row. Both
' methods close the connection themselves and return the same _dataSet instance they filled.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Database
Imports System.Math

Partial Public Class Informes

    Public Function InfSubDiarioVentaMIMC(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Criterio As Int16, ByVal Desde_Numero As Long, ByVal Hasta_Numero As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, ByVal Codigo_De_Cliente As Long, ByVal Nulo As Integer, ByVal Ordenar As Integer, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0, Optional ByVal Redondeo As Integer = 0) As DataSet
        Dim LibroVentasMC As SentLibroVentasMultiCuentas.LibroVentasMC = New SentLibroVentasMultiCuentas.LibroVentasMC()
        Dim Funciones As Funcion.Funcion = New Funcion.Funcion()
        Try : Dim ds_ As DataSet = New DataSet() : Catch EX As Exception : End Try
        Dim i As Long = 0
        Dim filtro As String
        Dim hayreg As Boolean
        Dim dr As DataRow
        Dim aux3 As Double
        Dim amoneda As Int32
        Dim cuenta As Long
        Dim importe As Decimal

        ' ReadXml on the file at Direccion must create the "Cabecera" and "Detalle" tables; every
        ' row below is added to those tables by name.
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        filtro = ""
        ' _connection is opened from the current manager before the manager field is replaced, so
        ' the new manager is the one later asked to close _connection. Both queries in this method
        ' run on _connection.
        _connection = _connectionManager.Abrir()
        _connectionManager = New BD.ABD
        _detailConnection = _connectionManager.Abrir()

        ' Runs exactly once, so the header table gets a single row.
        For i = 0 To 0
            dr = _dataSet.Tables("Cabecera").NewRow()
            dr("EmpCodigo") = EmpCodigo
            dr("EmpDescripcion") = EmpDescripcion
            ' Val gives 0 for an empty or non-numeric string, so the title size falls back to 14;
            ' the number is stored back into the String parameter as "14".
            If Val(Tamano_Titulo) = 0 Then : Tamano_Titulo = 14 : End If
            dr("Numero15") = Val(Tamano_Titulo)

            dr("SucCodigo") = SucCodigo
            dr("SucDescripcion") = SucDescripcion
            ' Only Criterio 1 to 4 fill the range columns; any other value leaves Criterio, Desde
            ' and Hasta unset in the header row. Case 4 shows the comprobante dates, not a client
            ' range.
            Select Case Criterio
                Case 1
                    dr("Criterio") = "Nro. de Venta"
                    dr("Desde") = Desde_Numero
                    dr("Hasta") = Hasta_Numero
                Case 2
                    dr("Criterio") = "Fecha de Venta"
                    dr("Desde") = Desde_Fecha_Comprobante
                    dr("Hasta") = Hasta_Fecha_Comprobante
                Case 3
                    dr("Criterio") = "Fecha de Grabación"
                    dr("Desde") = Desde_Fecha_Grabacion
                    dr("Hasta") = Hasta_Fecha_Grabacion
                Case 4
                    dr("Criterio") = "Cliente"
                    dr("Desde") = Desde_Fecha_Comprobante
                    dr("Hasta") = Hasta_Fecha_Comprobante
            End Select
            sql = ""
            ' Company data for the header; the company code is spliced into the text as a number.
            ' If several rows match, the last one read wins; if none match, the caller's
            ' EmpDescripcion stays in the row.
            sql = " SELECT 							                                " & _
                                    " RTRIM(isnull(e.nomfantasia,        ''))       AS NOMFANTASIA,	         " & _
                                    "RTRIM(isnull(e.nomcontribuyente,   '')) 		AS NOMCONTRIBUYENTE,	 " & _
                                    "RTRIM(isnull(e.ruccontribuyente,   '')) 		AS RUCCONTRIBUYENTE, 	 " & _
                                    "RTRIM(isnull(e.nomrepresentante,   '')) 		AS NOMREPRESENTANTE, 	 " & _
                                    "RTRIM(isnull(e.rucrepresentante,   ''))		AS RUCREPRESENTANTE, 	 " & _
                                    "RTRIM(isnull(c.nomcontador,        '')) 		AS NOMCONTADOR,    	     " & _
                                    "RTRIM(isnull(c.ruccontador,        '')) 		AS RUCONTADOR,     	     " & _
                                    "RTRIM(isnull(c.formularionro,      '')) 		AS FORMULARIONRO,   	 " & _
                                    "RTRIM(isnull(c.nroorden2,          ''))    	AS NROORDEN,		     " & _
                                    "RTRIM(isnull(c.inicio,		     ''))	    AS INICIO,		         " & _
                                    "RTRIM(isnull(c.fin,		         ''))       AS FIN   			     " & _
                                    "FROM empresa e, conparametro c                      			         " & _
                                    "WHERE e.codempresa =  c.codempresa               				         " & _
                                    "AND e.codempresa = " & EmpCodigo & "						            "


            Try
                cmd = New SqlCommand(sql, _connection)
                _reader = cmd.ExecuteReader()
                ' Errors from this lookup are swallowed silently, so the header row is still added
                ' with the caller's values.
                Try
                    While _reader.Read
                        dr("EmpDescripcion") = _reader("NOMCONTRIBUYENTE")
                        dr("RUC") = _reader("RUCCONTRIBUYENTE")
                    End While
                    _reader.Close()
                Catch ex As Exception
                End Try

            Catch ex As Exception

            End Try
            dr("Numero10") = 0
            dr("Numero11") = 0

            _dataSet.Tables("Cabecera").Rows.Add(dr)
        Next
        Dim aux2 As Long = 0
        ' Builds the WHERE fragment for the chosen criterion. Criterio 1 filters by sale number
        ' and by comprobante date together, so callers must pass a date range even when filtering
        ' by number. RangoFecha is a class field: cases 1 to 3 append to it, and case 4 overwrites
        ' it.
        Select Case Criterio

            Case 1
                filtro = filtro & "  AND CV.NUMVENTA BETWEEN " & Desde_Numero & " AND " & Hasta_Numero & " "
                ' A date string D becomes "D 00:00:00.000" and "D 23:59:59.000", so BETWEEN covers
                ' the whole last day.
                Desde_Fecha_Comprobante = Desde_Fecha_Comprobante & " 00:00:00.000"
                Hasta_Fecha_Comprobante = Hasta_Fecha_Comprobante & " 23:59:59.000"
                filtro = filtro & " AND CV.FECCOMPROBANTE BETWEEN @DesdeFecha AND @HastaFecha  "
                RangoFecha = RangoFecha & " AND CV.FECCOMPROBANTE BETWEEN '" & Desde_Fecha_Comprobante & "' AND '" & Hasta_Fecha_Comprobante & "'  "

            Case 2

                Desde_Fecha_Comprobante = Desde_Fecha_Comprobante & " 00:00:00.000"
                Hasta_Fecha_Comprobante = Hasta_Fecha_Comprobante & " 23:59:59.000"
                filtro = filtro & " AND CV.FECCOMPROBANTE BETWEEN @DesdeFecha AND @HastaFecha  "
                RangoFecha = RangoFecha & " AND CV.FECCOMPROBANTE BETWEEN '" & Desde_Fecha_Comprobante & "' AND '" & Hasta_Fecha_Comprobante & "'  "

            Case 3

                Desde_Fecha_Grabacion = Desde_Fecha_Grabacion & " 00:00:00.000"
                Hasta_Fecha_Grabacion = Hasta_Fecha_Grabacion & " 23:59:59.000"
                filtro = filtro & "  and CV.FECGRA between @DesdeFecha and @HastaFecha "
                RangoFecha = RangoFecha & "  and CV.FECGRA between '" & Desde_Fecha_Grabacion & "' and '" & Hasta_Fecha_Grabacion & "' "

            Case 4

                ' CONVERT style 103 reads FECCOMPROBANTE as dd/mm/yyyy. The date strings get no
                ' time suffix here, so the upper bound is midnight at the start of the last day.
                ' The client code is spliced in as a number.
                filtro = filtro & "  AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) " & _
                                  "BETWEEN (CAST(@DesdeFecha AS DATETIME)) " & _
                                  "AND (cast(@HastaFecha AS DATETIME)) AND CV.CODCLIENTE =  " & Codigo_De_Cliente & ""

                RangoFecha = " AND CONVERT(DATETIME, CV.FECCOMPROBANTE, 103) " & _
                                "BETWEEN (CAST('" & Desde_Fecha_Comprobante & "' AS DATETIME)) " & _
                                "AND (cast('" & Hasta_Fecha_Comprobante & "' AS DATETIME)) "
        End Select
        Select Case Nulo
            Case 1
            Case 2

        End Select

        ' The cost-centre filter applies only when both bounds are non-zero; if either one is 0,
        ' all centres are included. The branch filter below follows the same rule.
        If (Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0) Then
            filtro = filtro & " AND CV.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
        End If
        If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then

            filtro = filtro & " AND CV.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
        End If
        ' Prevents a division by zero when amounts are divided by FactorCambio in the read loop.
        If FactorCambio = 0 Then : FactorCambio = 1 : End If

        sql = ""
        ' The first half of the UNION ALL gives one row per sale detail line: account number and
        ' description come from PLANCUENTAS, the amount is exempt plus net taxed (ISNULL turns the
        ' sum into 0 if either part is NULL), and tipomovi comes from the line itself. The second
        ' half gives one row per magiciva row of the sale. Its account comes from the IVA code's
        ' cuentadebe, its amount is the tax, and tipomovi is fixed at 1. The second half labels
        ' its description column NUMPLANCUENTA again, but a UNION takes its column names from the
        ' first SELECT, so the column is read as DESPLANCUENTA.
        sql = " select cv.numventa," & _
              "RTRIM((SELECT PLA.NUMPLANCUENTA " & _
              "FROM PLANCUENTAS PLA " & _
              "WHERE PLA.CODPLANCUENTA = CVD.codplancuenta )) " & _
              "AS NUMPLANCUENTA,  " & _
              "RTRIM((SELECT PLA.DESPLANCUENTA " & _
              "FROM PLANCUENTAS PLA " & _
              "WHERE PLA.CODPLANCUENTA = CVD.codplancuenta )) " & _
              "AS DESPLANCUENTA, " & _
              " cvd.codplancuenta, " & _
              "isnull(cvd.importeexento +cvd.importenetogravado,0)" & _
              " as importe,  " & _
              "isnull(cvd.tipomovimiento,0)as tipomovi, " & _
              "isnull(CVD.comentario,'') as comentario, " & _
              " cv.cotizacion1, " & _
              "cv.cotizacion2, " & _
              " cv.codconventas,cv.codmoneda, " & _
              "cv.codcliente, " & _
              "cv.codcentro, " & _
              "cv.feccomprobante, " & _
              "cv.codsucursal " & _
              " from conventasdetalle cvd, conventas cv " & _
              " where cvd.codconventas = cv.codconventas " & _
              " AND CV.CODEMPRESA =     " & EmpCodigo & " " & _
              " AND CV.ANULADO  = 0 " & _
              " " & filtro & " " & _
              " union all " & _
              " select cv.numventa," & _
              "RTRIM((SELECT PLA.NUMPLANCUENTA " & _
              "FROM PLANCUENTAS PLA, iva i " & _
              "WHERE PLA.CODPLANCUENTA = i.cuentadebe and i.codiva = mi.codiva))" & _
              " AS NUMPLANCUENTA,  " & _
              "RTRIM((SELECT PLA.DESPLANCUENTA " & _
              "FROM PLANCUENTAS PLA, iva i " & _
              "WHERE PLA.CODPLANCUENTA = i.cuentadebe and i.codiva = mi.codiva)) " & _
              "AS NUMPLANCUENTA,  " & _
              "RTRIM((SELECT PLA.CODPLANCUENTA " & _
              "FROM PLANCUENTAS PLA, iva i " & _
              "WHERE PLA.CODPLANCUENTA = i.cuentadebe and i.codiva = mi.codiva))" & _
              " AS CODPLANCUENTA, " & _
              " ISNULL(mi.impuesto,0) AS IMPORTE,"

        Dim s As Date

        ' The IVA rows have no detail line of their own, so they show the largest comment among
        ' the sale's detail lines, or '' if there is none.
        sql = sql & " 1 as tipomovi," & _
              "ISNULL((SELECT MAX(cd.comentario) as comen " & _
              "from conventasdetalle cd " & _
              "where cd.codconventas = cv.codconventas) ,'') as comentario, " & _
              " cv.cotizacion1,cv.cotizacion2, " & _
              " cv.codconventas, " & _
              "cv.codmoneda, " & _
              "cv.codcliente," & _
              "cv.codcentro,  " & _
              "cv.feccomprobante, " & _
              "cv.codsucursal " & _
              " from conventas cv, magiciva mi " & _
              " where mi.codconventas = cv.codconventas " & _
              " AND CV.ANULADO  = 0  " & _
              " " & filtro & " " & _
              " AND CV.CODEMPRESA =  " & EmpCodigo & " "

        ' The ORDER BY applies to the whole union. Within one sale, lines with tipomovi 0 come
        ' before the IVA rows (tipomovi 1). Any Ordenar value other than 0 or 1 leaves the order
        ' unspecified.
        Select Case Ordenar
            Case 0
                sql = sql & _
                      " ORDER BY CV.FECCOMPROBANTE, CV.NUMVENTA, TIPOMOVI  "
            Case 1
                sql = sql & _
                      "  ORDER BY CV.NUMVENTA, CV.FECCOMPROBANTE ,TIPOMOVI  "

        End Select

        Try
            Try
                cmd = New SqlCommand(sql, _connection)
                cmd.CommandTimeout = 600000000
                ' Date-recording mode binds the grabación strings; every other criterion binds the
                ' comprobante strings. If() turns a Nothing string into "".
                If Criterio = 3 Then
                    cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha_Grabacion, ""))
                    cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha_Grabacion, ""))
                Else
                    cmd.Parameters.AddWithValue("@DesdeFecha", If(Desde_Fecha_Comprobante, ""))
                    cmd.Parameters.AddWithValue("@HastaFecha", If(Hasta_Fecha_Comprobante, ""))
                End If
                _reader = cmd.ExecuteReader()
                Try
                    ' The line counter runs across the whole report; it is not reset for each
                    ' sale.
                    aux2 = 0
                    While _reader.Read = True
                        aux2 = aux2 + 1
                        dr = _dataSet.Tables("Detalle").NewRow()
                        dr("Fecha") = _reader("FECCOMPROBANTE")
                        dr("NroAsiento") = _reader("NUMVENTA")
                        dr("Linea") = aux2
                        dr("Codigo") = _reader("NUMPLANCUENTA")
                        dr("Descripcion") = _reader("DESPLANCUENTA")
                        dr("DetalleAsiento") = _reader("COMENTARIO")
                        ' These shared fields keep the currency and second rate of the last row
                        ' read.
                        tempCODMONEDA = _reader.Item("CODMONEDA")
                        tempCotizacion2 = _reader.Item("COTIZACION2")

                        ' tipomovi 0 goes to Debito and anything else to Haber, with the other
                        ' column set to 0. Example: IMPORTE 100, COTIZACION1 7000, FactorCambio 1
                        ' and Redondeo 0 give 700000. Math.Round uses banker's rounding by
                        ' default, so 2.5 with Redondeo 0 becomes 2.
                        If _reader("TIPOMOVI") = 0 Then
                            aux3 = (_reader("IMPORTE") * _reader("COTIZACION1")) / FactorCambio
                            dr("Debito") = Math.Round(aux3, Redondeo)
                            dr("Haber") = 0
                        Else
                            aux3 = (_reader("IMPORTE") * _reader("COTIZACION1")) / FactorCambio
                            dr("Haber") = Math.Round(aux3, Redondeo)
                            dr("Debito") = 0
                        End If

                        _dataSet.Tables("Detalle").Rows.Add(dr)


                        _exemptAmountBox.Text = 0

                    End While
                Catch ex As Exception
                    ' A failing row shows a message box and ends the loop, but rows already added
                    ' stay in the dataset that is returned. The Finally block closes the reader
                    ' and the connection whether or not the loop succeeded.
                    MsgBox(ex.ToString())
                Finally
                    _reader.Close()
                    _connection.Close()
                    _connection.Close()
                    _connectionManager.Cerrar(_connection)

                End Try


            Catch ex As Exception
                ' Catches failures while building or executing the command; the connection is
                ' still closed before returning.
                MsgBox(ex.ToString())
                _connection.Close()
                _connectionManager.Cerrar(_connection)

            End Try

        Finally

        End Try

        ' Returns the shared field itself, which the next call to either method disposes and
        ' replaces.
        Return _dataSet


    End Function

    ''' <summary>
    ''' The report month and year come from desde alone. MonthName uses the current culture, and the
    ''' name is then upper-cased for the header. desde and hasta must be parseable dates both here
    ''' and as SQL DATETIME casts.
    ''' </summary>
    Public Function InfCoaQUENOANDAENROBLES(ByVal Direccion As String, ByVal codigo_de_busqueda As Int64, ByVal EmpDescripcion As String, ByVal desde As String, ByVal hasta As String) As DataSet
        Dim mes As String = MonthName(Month(desde), False)
        Dim anho As Integer = Year(desde)
        mes = mes.ToUpper()

        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        Dim dr As DataRow
        _connection = _connectionManager.Abrir()
        sql = ""
        sql = ""

        ' One row per supplier for the company in the date range, excluding accion 1. The gravada,
        ' exempt and base totals are rounded after multiplying by COTIZACION1. Three correlated
        ' subqueries add the supplier's base for accion 2 (importacion), the base for accion 0
        ' (NACIONALES), and the IVA from magiciva. The subqueries filter by the @codempresa
        ' parameter, while the outer query has the same code spliced in. Rows come sorted by base
        ' imponible, largest first.
        sql = "" & _
              " select 0 AS M, MAX(C.CODCONCOMPRA) AS CODCONCOMPRAS , " & _
              "MAX(C.NUMCOMPROBANTE) AS NUMCOMPROBANTE, " & _
              " MAX(C.CODPROVEEDOR) AS CODPROVEEDOR, MAX(P.NUMPROVEEDOR) " & _
              "AS NUMPROVEEDOR, MAX(P.RUC) AS RUC, " & _
              " MAX(RTRIM(P.APELLIDO)+RTRIM(P.NOMBRE)) AS NOMPROVEEDOR, MAX(E.RUCCONTRIBUYENTE) " & _
              "AS RUCEMPRESA, " & _
              " MAX(C.FECCOMPROBANTE) AS FECHACOMPROBANTE, SUM(ROUND(C.IMPORTEGRABADA*C.COTIZACION1,0)) AS TOTALGRAVADA, SUM(ROUND(C.IMPORTEEXENTA*C.COTIZACION1,0)) AS " & _
              "TOTALEXENTA, SUM(ROUND(C.IMPORTEBASEIMPO*C.COTIZACION1,0)) AS " & _
              "BASEIMPONIBLE, " & _
              "isnull((select sum(round(cc.importebaseimpo* cc.cotizacion1,0)) " & _
              " from concompras cc " & _
              "where cc.codproveedor = max(p.codproveedor) and cc.codempresa = @codempresa and cc.accion = 2 and cc.FECCOMPROBANTE BETWEEN CAST(@desde AS DATETIME) AND CAST(@hasta AS DATETIME) group by cc.codproveedor),0) " & _
              "as importacion, isnull((select sum(round(cc.importebaseimpo* cc.cotizacion1,0)) " & _
              " from concompras cc " & _
              "where cc.codproveedor = max(p.codproveedor) and cc.codempresa = @codempresa and cc.accion = 0 and cc.FECCOMPROBANTE BETWEEN CAST(@desde AS DATETIME) AND CAST(@hasta AS DATETIME) group by cc.codproveedor),0) " & _
              "as NACIONALES,  " & _
              "  isnull((select sum(round(i.impuesto* cc.cotizacion1,0)) " & _
              " from concompras cc, magiciva i " & _
              "where cc.codconcompra= i.codconcompra and cc.codproveedor = max(p.codproveedor) and cc.codempresa = @codempresa and cc.accion <> 1 and cc.feccomprobante BETWEEN CAST(@desde AS DATETIME) AND CAST(@hasta AS DATETIME) group by cc.codproveedor),0) as iva, MAX(C.COTIZACION1) AS COTIZACION1, MAX(C.COTIZACION2) AS COTIZACION2, MAX(C.CODMONEDA) AS CODMONEDA, MAX(C.ACCION) AS ACCION " & _
              " FROM CONCOMPRAS C, PROVEEDOR P, Empresa E WHERE P.CODPROVEEDOR " & _
              "= C.CODPROVEEDOR AND C.CODEMPRESA = E.CODEMPRESA  AND FECCOMPROBANTE BETWEEN CAST(@desde AS DATETIME) AND CAST(@hasta AS DATETIME) AND C.CODEMPRESA = " & codigo_de_busqueda & "  AND C.ACCION <> 1 " & _
              " GROUP BY C.CODPROVEEDOR " & _
              " ORDER BY BASEIMPONIBLE DESC, NOMPROVEEDOR,CODPROVEEDOR, CODCONCOMPRAS"
        ' p1 starts at 0 and marks whether the first row has been seen; m counts the detail rows
        ' written, but it is not returned.
        Dim p1 As Integer
        Dim nomproveedor As String
        Dim rucproveedor As String
        Dim m As Long
        Try
            Try
                cmd = New SqlCommand(sql, _connection)
                cmd.Parameters.AddWithValue("@desde", If(desde, ""))
                cmd.Parameters.AddWithValue("@hasta", If(hasta, ""))
                cmd.Parameters.AddWithValue("@codempresa", codigo_de_busqueda)
                _reader = cmd.ExecuteReader()
                Try
                    m = 0
                    Dim rucempresa As String
                    Dim IMPORTACION1 As Decimal = 0
                    Dim IMPORTACION2 As Decimal = 0
                    Dim NACIONALES1 As Decimal = 0
                    Dim NACIONALES2 As Decimal = 0
                    Dim TOTALEXENTA1 As Decimal = 0
                    Dim TOTALEXENTA2 As Decimal = 0
                    Dim BASEIMPONIBLE As Decimal = 0
                    Dim BASEIMPONIBLE1 As Decimal = 0
                    Dim BASEIMPONIBLE2 As Decimal = 0
                    Dim IVA1 As Decimal = 0
                    Dim IVA2 As Decimal = 0
                    Dim TOTALGRAVADA As Decimal = 0
                    Dim proveedorcomp As Int64 = 0
                    ' RUCEMPRESA is overwritten on each row, so the header gets the value from the
                    ' last row read.
                    While _reader.Read = True
                        rucempresa = _reader("RUCEMPRESA")
                        ' The first row seeds the current supplier, so the change test below does
                        ' not flush empty totals before any data has been read.
                        If p1 = 0 Then
                            p1 = 1
                            proveedorcomp = _reader("CODPROVEEDOR")
                            nomproveedor = _reader("NOMPROVEEDOR")
                            rucproveedor = _reader("RUC")
                        End If
                        ' A new supplier code flushes the previous supplier's totals as up to two
                        ' detail rows. The first has Numero5 = 0 (base of at least 500000) and the
                        ' second Numero5 = 1 (below it), and each is written only if its total is
                        ' positive. The query groups by supplier, so this fires on every row after
                        ' the first.
                        If _reader("CODPROVEEDOR") <> proveedorcomp Then
                            If ((IMPORTACION1 + IVA1 + TOTALEXENTA1 + BASEIMPONIBLE1) > 0) Then
                                dr = _dataSet.Tables("Detalle").NewRow()
                                dr("Numero5") = 0
                                ' numero1 receives the NACIONALES sum (kept in the IMPORTACION
                                ' variables) and Numero6 receives the importacion sum (kept in the
                                ' BASEIMPONIBLE1/2 variables); Numero4 is the sum of all four
                                ' values.
                                dr("campo4") = nomproveedor
                                dr("campo5") = rucproveedor
                                dr("numero1") = IMPORTACION1
                                dr("Numero2") = IVA1
                                dr("Numero3") = TOTALEXENTA1
                                dr("Numero6") = BASEIMPONIBLE1
                                dr("Numero4") = IMPORTACION1 + TOTALEXENTA1 + IVA1 + BASEIMPONIBLE1
                                dr("campo6") = "TOTAL DE PROVEEDORES MAYORES A Gs.500.000."
                                _dataSet.Tables("Detalle").Rows.Add(dr)

                                m = m + 1
                            End If
                            If ((IMPORTACION2 + IVA2 + TOTALEXENTA2 + BASEIMPONIBLE2) > 0) Then
                                dr = _dataSet.Tables("Detalle").NewRow()
                                dr("Numero5") = 1
                                dr("campo4") = nomproveedor
                                dr("campo5") = rucproveedor
                                dr("numero1") = IMPORTACION2
                                dr("Numero2") = IVA2
                                dr("Numero3") = TOTALEXENTA2
                                dr("Numero6") = BASEIMPONIBLE2
                                dr("Numero4") = IMPORTACION2 + TOTALEXENTA2 + IVA2 + BASEIMPONIBLE2
                                dr("campo6") = "TOTAL DE PROVEEDORES MENORES A Gs.500.000."
                                _dataSet.Tables("Detalle").Rows.Add(dr)

                                m = m + 1
                            End If
                            ' Starts the totals over for the supplier just read. This must happen
                            ' before that supplier's own amounts are added below.
                            proveedorcomp = _reader("CODPROVEEDOR")
                            nomproveedor = _reader("NOMPROVEEDOR")
                            rucproveedor = _reader("RUC")
                            IMPORTACION1 = 0
                            IMPORTACION2 = 0
                            NACIONALES1 = 0
                            NACIONALES2 = 0
                            TOTALEXENTA1 = 0
                            TOTALEXENTA2 = 0
                            BASEIMPONIBLE = 0
                            BASEIMPONIBLE1 = 0
                            BASEIMPONIBLE2 = 0
                            IVA1 = 0
                            IVA2 = 0
                            TOTALGRAVADA = 0

                        End If
                        ' The bucket is chosen by the supplier's total base from the query. For
                        ' example, a base of 600000 adds its importacion, NACIONALES, exempt and
                        ' IVA amounts to the "1" totals, while a base of 400000 adds them to the
                        ' "2" totals. Importacion and NACIONALES are added only when positive;
                        ' exempt and IVA are always added.
                        BASEIMPONIBLE = _reader("baseimponible")
                        If _reader("IMPORTACION") > 0 Then
                            If BASEIMPONIBLE < 500000 Then
                                BASEIMPONIBLE2 += _reader("importacion")
                            Else
                                BASEIMPONIBLE1 += _reader("importacion")
                            End If
                        End If
                        If _reader("Nacionales") > 0 Then
                            If BASEIMPONIBLE < 500000 Then
                                IMPORTACION2 += _reader("nacionales")
                            Else
                                IMPORTACION1 += _reader("nacionales")
                            End If
                        End If
                        If BASEIMPONIBLE < 500000 Then
                            TOTALEXENTA2 += _reader("TOTALEXENTA")
                            IVA2 += _reader("IVA")
                        Else
                            TOTALEXENTA1 += _reader("TOTALEXENTA")
                            IVA1 += _reader("IVA")
                        End If
                    End While
                    ' Flushes the last supplier, which the change test inside the loop never
                    ' reaches. If the query returned no rows, p1 stays 0 and no detail rows are
                    ' written.
                    If p1 = 1 Then

                        If ((IMPORTACION1 + IVA1 + TOTALEXENTA1 + BASEIMPONIBLE1) > 0) Then
                            dr = _dataSet.Tables("Detalle").NewRow()
                            dr("Numero5") = 0
                            dr("campo4") = nomproveedor
                            dr("campo5") = rucproveedor
                            dr("numero1") = IMPORTACION1
                            dr("Numero2") = IVA1
                            dr("Numero3") = TOTALEXENTA1
                            dr("Numero6") = BASEIMPONIBLE1
                            dr("Numero4") = IMPORTACION1 + TOTALEXENTA1 + IVA1 + BASEIMPONIBLE1
                            dr("campo6") = "TOTAL DE PROVEEDORES MAYORES A Gs.500.000."
                            _dataSet.Tables("Detalle").Rows.Add(dr)

                            m = m + 1
                        End If

                        If ((IMPORTACION2 + IVA2 + TOTALEXENTA2 + BASEIMPONIBLE2) > 0) Then
                            dr = _dataSet.Tables("Detalle").NewRow()
                            dr("Numero5") = 1
                            dr("campo4") = nomproveedor
                            dr("campo5") = rucproveedor
                            dr("numero1") = IMPORTACION2
                            dr("Numero2") = IVA2
                            dr("Numero3") = TOTALEXENTA2
                            dr("Numero6") = BASEIMPONIBLE2
                            dr("Numero4") = IMPORTACION2 + TOTALEXENTA2 + IVA2 + BASEIMPONIBLE2
                            dr("campo6") = "TOTAL DE PROVEEDORES MENORES A Gs.500.000."
                            _dataSet.Tables("Detalle").Rows.Add(dr)

                            m = m + 1

                        End If
                    End If
                    ' The header row is added after the details. rucempresa stays Nothing when the
                    ' query returned no rows.
                    dr = _dataSet.Tables("Cabecera").NewRow()
                    dr("Campo1") = EmpDescripcion
                    dr("Campo2") = rucempresa
                    dr("Campo6") = mes
                    dr("Campo7") = anho
                    _dataSet.Tables("Cabecera").Rows.Add(dr)

                Catch ex As Exception
                    ' A read error shows a message box; detail rows already added remain, and the
                    ' header row is skipped if the error came before it.
                    MsgBox(ex.ToString())

                Finally
                    ' Runs on success and on failure, so the reader and connection are always
                    ' closed before the dataset is returned.
                    _reader.Close()
                    _connection.Close()
                    _connectionManager.Cerrar(_connection)

                End Try

            Catch ex As Exception
                MsgBox(ex.ToString())
                _connection.Close()
                _connectionManager.Cerrar(_connection)

            End Try

        Finally

        End Try

        ' Returns the shared _dataSet field, which the next report call disposes and reloads.
        Return _dataSet

    End Function


End Class
