Imports System.Data.SqlClient
Partial Public Class Informes
    ''' <summary>
    ''' Holds the SQL text of whichever report method ran last; each method overwrites it before
    ''' building its command.
    ''' </summary>
    Dim sql As String
    ''' <summary>
    ''' Shared reader for the report queries; each method closes it in its Finally block so the
    ''' connection can be closed after it.
    ''' </summary>
    Dim _reader As SqlDataReader
    Dim _detailReader As SqlDataReader
    Dim _accountReader As SqlDataReader
    Dim darTemp As SqlDataReader
    Dim _connectionManager As New BD.ABD
    Dim _detailAccess As New BD.ABD
    Dim _accountAccess As New BD.ABD
    ''' <summary>
    ''' Replaced by the connection that Abrir returns at the start of each report method, so its
    ''' initial empty instance is not what the queries run on.
    ''' </summary>
    Dim _connection As New SqlClient.SqlConnection
    Dim _detailConnection As New SqlClient.SqlConnection
    Dim _accountConnection As New SqlClient.SqlConnection
    Dim cnnTemp As New SqlConnection
    Dim cmd As SqlClient.SqlCommand
    Dim _detailCommand As SqlClient.SqlCommand
    Dim _accountCommand As SqlCommand
    Dim cmdTemp As SqlCommand
    ''' <summary>
    ''' Filled by ImpNotaDebitoUltimo through ReadXml and then extended row by row by
    ''' cargaDetalleNotaDebitoUltimo, which writes into its Detalle table; that helper therefore
    ''' only works after ImpNotaDebitoUltimo has loaded the layout into this field.
    ''' </summary>
    Dim _dataSet As New DataSet
    Dim dsTemp As New DataSet
    Dim _formReader As SqlDataReader
    ''' <summary>
    ''' Row holder shared by ImpNotaDebitoUltimo (for Cabecera) and cargaDetalleNotaDebitoUltimo
    ''' (for Detalle); each use assigns a fresh NewRow before filling it.
    ''' </summary>
    Dim drow As DataRow
    ''' <summary>
    ''' Supplies NumeroaLetras, used to turn the sale total into its wording for impletras.
    ''' </summary>
    Dim sentFuncion As New Funcion.Cadenas
    ''' <summary>
    ''' This field is named like the Funcion namespace and hides it inside the class, which is why
    ''' the string helpers below are reached through Global.Funcion.Cadenas; here it provides
    ''' Descripcion_Tabla for the currency decimals lookup.
    ''' </summary>
    Dim Funcion As New Funcion.Funcion
    Dim sentAdecuacion As New sentAdecuacion.Adecuacion
    Dim _currencyBox As New TxtMoneda.TxtMoneda
    Dim _taxedAmountBox As New TxtMoneda.TxtMoneda
    Dim _exemptAmountBox As New TxtMoneda.TxtMoneda
    Dim tempCotizacion1 As Integer
    Dim tempCotizacion2 As Integer
    Dim tempCODMONEDA As Integer
    Dim tempImporte As Decimal
    Dim RangoFecha As String = ""
    Dim _saldoConnection As New SqlConnection
    Dim OrdenCuenta As String
    Dim Orden As Long
    Dim detalle As New DataTable
    Dim Acumular As New DataTable
    Dim AcumularColumna As New DataTable
    Dim AcumularColumnaTemp As New DataTable
    ''' <summary>
    ''' Builds a report DataSet from the layout file at Direccion plus the F801 record chosen by
    ''' ORDEN800 and CodEmpresa, adding one Detalle row per record that the query returns; LETRA1 to
    ''' LETRA3 are copied into every row as given.
    ''' </summary>
    Public Function Inf800a(ByVal Direccion As String, ByVal ORDEN800 As Long, ByVal RUC As Integer, ByVal RAZONSOCIAL As String, ByVal APELLIDO As String, ByVal NOMBRE As String, ByVal RECTIFICACION As String, ByVal MES As String, ByVal ANHO As String, ByVal A1 As String, ByVal B1 As String, ByVal C1 As String, ByVal D1 As String, ByVal A2 As String, ByVal B2 As String, ByVal C2 As String, ByVal D2 As String, ByVal A3 As String, ByVal B3 As String, ByVal C3 As String, ByVal D3 As String, ByVal E3 As String, ByVal F3 As String, ByVal G3 As String, ByVal H3 As String, ByVal BH3 As String, ByVal I3 As String, ByVal J3 As String, ByVal K3 As String, ByVal L3 As String, ByVal M3 As String, ByVal I90 As String, ByVal I91 As String, ByVal I95 As String, ByVal CHEQUE As String, ByVal BANCO As String, ByVal SUCURSAL As String, ByVal LETRA1 As String, ByVal LETRA2 As String, ByVal LETRA3 As String, ByVal CodUSU As Long, ByVal CodEmpresa As Long) As DataSet
        Dim ds As New DataSet
        ' The file must define a Detalle table with the Campo and Numero columns used below, or
        ' NewRow or the column assignments fail inside the inner Try.
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""
        ' The order number and company code are concatenated as numbers; isnull turns missing
        ' amounts into 0 so the Numero columns never get NULL, while text columns such as CHEQUE
        ' may still be DBNull. The comma-listed tables act as inner joins, so an F801 row without
        ' a matching sucursal or user produces no row.
        sql = "SELECT (F.ORDEN801) AS ORDEN801, RTRIM (F.NOMBRE) AS NOMBRE, RTRIM (F.APELLIDO) AS APELLIDO, RTRIM (F.RAZONSOCIAL) AS RAZONSOCIAL,   isnull (F.A1, 0) AS A1, isnull (F.B1,0) AS B1, isnull (F.C1,0) AS C1,  isnull (F.D1,0) AS D1,  isnull (F.E1,0) AS E1,  isnull (F.BA1,0) AS BA1,  isnull (F.BB1,0) AS BB1,  isnull (F.BC1,0) AS BC1, isnull (F.BD1,0) AS BD1, isnull (F.BE1,0) AS BE1,   (F.ORIGINAL) AS ORIGINAL,  (F.RECTIFICADA) AS RECTIFICADA,  (F.RECTIFICACION) AS RECTIFICACION,  (F.MES) AS MES,  (F.ANHO) AS ANHO,   (F.CHEQUE) AS CHEQUE,  (F.BANCO) AS BANCO,  (F.SUCURSAL) AS SUCURSAL,  (F.PEFECT) AS PEFECT,  (F.PCJECO) AS PCJECO,  (F.PCHEOT) AS PCHEOT,   isnull (F.A2, 0) AS A2,  isnull (F.BA2,0)AS BA2, isnull (F.B2,0) AS B2,  isnull (F.BB2,0) AS BB2,  (F.ANTIC) AS ANTIC,  (F.BDIA) AS BDIA,  (F.BMES) AS BMES,  (F.BANHO) AS BANHO,  (F.CMES) AS CMES,   isnull (F.C2, 0) AS C2,  isnull (F.BC2,0) AS BC2, isnull  (F.D2,0) AS D2, isnull  (F.BD2,0) AS BD2,  isnull (F.E2,0) AS E2, isnull  (F.F2,0) AS F2, isnull  (F.G2,0) AS G2,isnull (F.BG2,0) AS BG2,   isnull (F.I90, 0) AS I90 ,  isnull (F.I91,0) AS I91,  isnull (F.I95,0) AS I95, isnull (F.A3,0) AS A3,  isnull (F.B3,0) AS B3,   isnull (F.C3,0) AS C3, (F.CODUSUARIO) AS USUARIO,  (U.CODUSUARIO)    FROM F801 F,  SUCURSAL S, USUARIO U WHERE   F.ORDEN801 = " & ORDEN800 & " " & _
                      "AND F.CODEMPRESA = " & CodEmpresa & " and  F.codsucursal = s.codsucursal  AND F.CODUSUARIO = U.CODUSUARIO"

        Dim dr As DataRow
        Try

            ' If ExecuteReader throws, the outer Try has only a Finally, so the connection is
            ' closed and the exception reaches the caller.
            cmd = New SqlClient.SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                ' Normally a single F801 row matches, giving one Detalle row; zero matches leaves
                ' Detalle with only what the layout file already held.
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("ORDEN801")
                    dr("Campo2") = _reader.Item("APELLIDO")
                    dr("Campo3") = _reader.Item("RAZONSOCIAL")
                    dr("Campo4") = _reader.Item("NOMBRE")
                    dr("Campo5") = _reader.Item("RECTIFICACION")
                    dr("Campo6") = _reader.Item("MES")
                    dr("Campo7") = _reader.Item("ANHO")
                    ' Numero1 to Numero28 follow the A/B section columns in the order A1, BA1, B1,
                    ' BB1 and so on, pairing each amount with its B-prefixed partner as the report
                    ' layout expects.
                    dr("Numero1") = _reader.Item("A1")
                    dr("Numero2") = _reader.Item("BA1")
                    dr("Numero3") = _reader.Item("B1")
                    dr("Numero4") = _reader.Item("BB1")
                    dr("Numero5") = _reader.Item("C1")
                    dr("Numero6") = _reader.Item("BC1")
                    dr("Numero7") = _reader.Item("D1")
                    dr("Numero8") = _reader.Item("BD1")
                    dr("Numero9") = _reader.Item("E1")
                    dr("Numero10") = _reader.Item("BE1")
                    dr("Numero11") = _reader.Item("A2")
                    dr("Numero12") = _reader.Item("BA2")
                    dr("Numero13") = _reader.Item("B2")
                    dr("Numero14") = _reader.Item("BB2")
                    dr("Numero15") = _reader.Item("C2")
                    dr("Numero16") = _reader.Item("BC2")
                    dr("Numero17") = _reader.Item("D2")
                    dr("Numero18") = _reader.Item("BD2")
                    dr("Numero19") = _reader.Item("E2")
                    dr("Numero20") = _reader.Item("F2")
                    dr("Numero21") = _reader.Item("G2")
                    dr("Numero22") = _reader.Item("BG2")
                    dr("Numero23") = _reader.Item("A3")
                    dr("Numero24") = _reader.Item("B3")
                    dr("Numero25") = _reader.Item("C3")
                    dr("Numero26") = _reader.Item("I90")
                    dr("Numero27") = _reader.Item("I91")
                    dr("Numero28") = _reader.Item("I95")
                    dr("Campo8") = _reader.Item("CHEQUE")
                    dr("Campo9") = _reader.Item("BANCO")
                    dr("Campo10") = _reader.Item("SUCURSAL")
                    ' Campo11 to Campo15 repeat identifying values as text for a second area of
                    ' the report.
                    dr("Campo11") = _reader.Item("ORDEN801")
                    dr("Campo12") = _reader.Item("RAZONSOCIAL")
                    dr("Campo13") = _reader.Item("APELLIDO")
                    dr("Campo14") = _reader.Item("NOMBRE")
                    dr("Campo15") = _reader.Item("I95")
                    dr("Campo16") = LETRA1
                    dr("Campo17") = LETRA2
                    dr("Campo18") = LETRA3
                    dr("Campo19") = _reader.Item("CHEQUE")
                    dr("Campo20") = _reader.Item("BANCO")
                    dr("Campo20") = _reader.Item("SUCURSAL")
                    ds.Tables("Detalle").Rows.Add(dr)
                End While
            Catch ex As Exception
                ' Errors while mapping rows are shown and swallowed, so the caller still receives
                ' ds with any rows added before the failure.
                MsgBox(ex.ToString)
            Finally
                ' Closing the reader first is needed because a connection with an open reader
                ' cannot be reused; the later Close calls on an already closed SqlConnection do
                ' nothing.
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Formats a date as a place-and-date line, for example 5 March 2024 gives "Asunción, 5 de
    ''' Marzo de 2024"; Str adds a leading space for positive numbers, which Trim removes.
    ''' </summary>
    Public Function textofecha(ByRef fecha As Date) As String
        ' Indices 0 to 12 exist, index 0 stays empty because Month returns 1 to 12.
        Dim meses(12) As String
        meses(1) = "Enero"
        meses(2) = "Febrero"
        meses(3) = "Marzo"
        meses(4) = "Abril"
        meses(5) = "Mayo"
        meses(6) = "Junio"
        meses(7) = "Julio"
        meses(8) = "Agosto"
        meses(9) = "Setiembre"
        meses(10) = "Octubre"
        meses(11) = "Noviembre"
        meses(12) = "Diciembre"
        Return ("Asunción, " & Str(Microsoft.VisualBasic.Day(fecha)).Trim & " de " & meses(Month(fecha)) & " de " & Str(Year(fecha)).Trim)
    End Function
    ''' <summary>
    ''' Returns only the Spanish month name, for example any August date gives "Agosto".
    ''' </summary>
    Public Function textomes(ByRef fecha As Date) As String
        Dim meses(12) As String
        meses(1) = "Enero"
        meses(2) = "Febrero"
        meses(3) = "Marzo"
        meses(4) = "Abril"
        meses(5) = "Mayo"
        meses(6) = "Junio"
        meses(7) = "Julio"
        meses(8) = "Agosto"
        meses(9) = "Setiembre"
        meses(10) = "Octubre"
        meses(11) = "Noviembre"
        meses(12) = "Diciembre"
        Return (meses(Month(fecha)))
    End Function

    ''' <summary>
    ''' Produces one Detalle row per run of adjacent sale lines that share sale, group and barcode
    ''' prefix, with summed quantity and amount, plus one Cabecera row with the company name. Extra
    ''' filters arrive in condiciones, which is pasted raw after the join conditions and so must
    ''' start with AND.
    ''' </summary>
    Public Function ImpNotaDebitoUltimo(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                               ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                             ByVal sucursal_desde As String, ByVal suc_descripcion_desde As String, _
                             ByVal sucursal_hasta As String, ByVal suc_descripcion_hasta As String, _
                             ByVal codigo_desde As String, ByVal tipo_descripcion_desde As String, _
                             ByVal codigo_hasta As String, ByVal tipo_descripcion_hasta As String, _
                             ByVal numero_desde As String, ByVal numero_hasta As String, _
                              ByVal fecha_desde As String, ByVal fecha_hasta As String, ByVal candecimalesimporte As Integer, _
                             Optional ByVal condiciones As String = "", Optional ByVal orden As String = "") As DataSet


        ' Loads the layout into the class-level _dataSet, which cargaDetalleNotaDebitoUltimo
        ' writes into during the loop.
        _dataSet.ReadXml(Direccion)
        Dim ser As New BD.ABD
        _connection = ser.Abrir
        sql = ""


        ' The same query is run twice through UNION ALL, tagged GRUPO 1 and GRUPO 2, so every sale
        ' appears twice. Sales with ESTADO 9 or 1 are left out. The ORDER BY keeps each sale
        ' contiguous, group 1 before group 2, and lines sorted by barcode, because the loop only
        ' merges neighbouring rows.
        sql = "select VD.codventa, VD.codproducto, VD.cantidadventa, isnull(VD.costopromedio,0) as costopromedio, " & _
         "VD.precioventabruto, VD.precioventaneto, VD.precioventalista, " & _
        "VD.costoultimo, VD.iva, VD.[desc], VD.porcencomi, " & _
        "rtrim(p.codigobarra) as codigobarra, isnull(rtrim(p.desproducto),'') as desproducto, p.codmoneda, p.codiva, " & _
        "V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, (rtrim(CL.apellido)+', ' + rtrim(CL.nombre)) as nombrecliente, CL.NUMCLIENTE, " & _
        "ISNULL((rtrim(CL.DIRECCION)),'') as DIRECCION, ISNULL((rtrim(CL.TELEFONO)),'') as TELEFONO, ISNULL((rtrim(CL.RUC)),'') as RUC, " & _
        "V.CODVENDEDOR, rtrim(VE.NUMVENDEDOR) AS NUMVENDEDOR, RTRIM(VE.DESVENDEDOR) AS DESVENDEDOR, V.CODMONEDA, " & _
        "rtrim(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(M.SIMBOLO) AS SIMBOLO, " & _
        "V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, rtrim(tc.numtipocompro) as numtipocompro, " & _
        "rtrim(tc.descomprobante) as descomprobante, 1 AS GRUPO " & _
        "from ventasdetalle vd, ventas v, productos p, " & _
        "MONEDA M, TIPOCOMPROBANTE TC, CLIENTES CL, VENDEDOR VE " & _
        "where VD.codproducto = p.codproducto AND V.ESTADO <> 9 AND V.ESTADO <> 1 and " & _
        "V.CODVENTA = VD.CODVENTA AND V.CODMONEDA = M.CODMONEDA AND " & _
        "V.CODVENDEDOR = VE.CODVENDEDOR AND v.codcomprobante = tc.codcomprobante AND " & _
        "V.CODCLIENTE = CL.CODCLIENTE  " & condiciones & _
        " UNION ALL " & _
        "select VD.codventa, VD.codproducto, VD.cantidadventa, isnull(VD.costopromedio,0) as costopromedio, " & _
         "VD.precioventabruto, VD.precioventaneto, VD.precioventalista, " & _
        "VD.costoultimo, VD.iva, VD.[desc], VD.porcencomi, " & _
        "rtrim(p.codigobarra) as codigobarra, isnull(rtrim(p.desproducto),'') as desproducto, p.codmoneda, p.codiva, " & _
        "V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, (rtrim(CL.apellido)+', ' + rtrim(CL.nombre)) as nombrecliente, CL.NUMCLIENTE, " & _
        "ISNULL((rtrim(CL.DIRECCION)),'') as DIRECCION, ISNULL((rtrim(CL.TELEFONO)),'') as TELEFONO, ISNULL((rtrim(CL.RUC)),'') as RUC, " & _
        "V.CODVENDEDOR, rtrim(VE.NUMVENDEDOR) AS NUMVENDEDOR, RTRIM(VE.DESVENDEDOR) AS DESVENDEDOR, V.CODMONEDA, " & _
        "rtrim(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(M.SIMBOLO) AS SIMBOLO, " & _
        "V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, rtrim(tc.numtipocompro) as numtipocompro, " & _
        "rtrim(tc.descomprobante) as descomprobante, 2 AS GRUPO " & _
        "from ventasdetalle vd, ventas v, productos p, " & _
        "MONEDA M, TIPOCOMPROBANTE TC, CLIENTES CL, VENDEDOR VE " & _
        "where VD.codproducto = p.codproducto AND V.ESTADO <> 9 AND V.ESTADO <> 1 and " & _
        "V.CODVENTA = VD.CODVENTA AND V.CODMONEDA = M.CODMONEDA AND " & _
        "V.CODVENDEDOR = VE.CODVENDEDOR AND v.codcomprobante = tc.codcomprobante AND " & _
        "V.CODCLIENTE = CL.CODCLIENTE  " & condiciones & _
        " ORDER BY VD.CODVENTA, GRUPO, P.CODIGOBARRA "

        Dim codigobarra As String
        Dim cantidad As Decimal
        Dim totaliva As Decimal
        Dim impletras As String
        Dim totalexenta As Decimal
        Dim totalgravada As Decimal
        Dim fechaventa As String
        Dim codigocorto As String
        Dim desproducto As String
        Dim nummoneda As String
        Dim nombrecliente As String
        Dim descomprobante As String
        Dim telefono As String
        Dim numvendedor As String
        Dim ruc As String
        Dim precioventabruto As Decimal
        Dim importeLinea As Decimal
        Dim decimales As Integer
        Dim candecimales As Integer
        Dim numcliente As String
        Dim grupo As Integer
        Try
            cmd = New SqlClient.SqlCommand(sql, _connection)

            _reader = cmd.ExecuteReader
            Try
                Dim numventa As Long = 0
                Dim cont As Long = 0
                Dim imptotal As Decimal = 0
                Dim codigoimprime As String = " "
                Dim numveces As Integer = 0
                Dim sumcantidad As Decimal = 0
                Dim sumprecioventabruto As Decimal = 0
                Dim sumImporte As Decimal = 0
                Dim codventa As Long = 0
                ' Control breaks are checked before the current row's values are copied into the
                ' locals, so each flush sends the data of the run that just ended.
                Do While _reader.Read()
                    ' The first row seeds the current sale, group and barcode keys so that it does
                    ' not trigger a flush of empty values.
                    If numveces = 0 Then
                        codventa = _reader.Item("codventa")
                        grupo = _reader.Item("grupo")
                        ' The Extrae piece taken with 1 and 6 is the grouping key compared on
                        ' later rows; the piece taken with 3 and 4 is what gets printed as the
                        ' product code.
                        codigoimprime = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 1, 6)
                        codigocorto = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 3, 4)

                        nummoneda = _reader.Item("nummoneda")
                        ' Decimals come from the sale currency: a currency stored with 0 decimals
                        ' forces 0, otherwise the caller's candecimalesimporte is used, so with
                        ' candecimalesimporte 2 a zero-decimal currency still prints 0.
                        decimales = Funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", nummoneda, EmpCodigo)
                        If decimales = 0 Then
                            candecimales = 0
                        Else
                            candecimales = candecimalesimporte
                        End If
                        numveces = 1
                    End If
                    ' A new sale takes precedence over a group change, which takes precedence over
                    ' a barcode change; only a new sale repeats the currency lookup, because group
                    ' and barcode breaks stay within the same sale and currency.
                    If codventa <> _reader.Item("codventa") Then
                        cargaDetalleNotaDebitoUltimo(fechaventa, nombrecliente, descomprobante, Direccion, telefono, numvendedor, ruc,
                        codigocorto, desproducto, sumcantidad, precioventabruto,
                        sumprecioventabruto, totaliva, totalexenta, totalgravada, imptotal,
                        impletras, numventa, candecimales, codventa, numcliente, grupo)
                        ' Sums restart after every flush so each Detalle row carries only its own
                        ' run.
                        sumcantidad = 0
                        sumprecioventabruto = 0
                        codigoimprime = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 1, 6)
                        codigocorto = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 3, 4)
                        codventa = _reader.Item("codventa")
                        nummoneda = _reader.Item("nummoneda")
                        grupo = _reader.Item("grupo")
                        decimales = Funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", nummoneda, EmpCodigo)
                        If decimales = 0 Then
                            candecimales = 0
                        Else
                            candecimales = candecimalesimporte
                        End If
                    Else
                        ' Switching from GRUPO 1 to 2 within the same sale closes the last run of
                        ' the first copy, so runs never span both copies.
                        If grupo <> _reader.Item("grupo") Then
                            cargaDetalleNotaDebitoUltimo(fechaventa, nombrecliente, descomprobante, Direccion, telefono, numvendedor, ruc, _
                                    codigocorto, desproducto, sumcantidad, precioventabruto, _
                               sumprecioventabruto, totaliva, totalexenta, totalgravada, imptotal, _
                              impletras, numventa, candecimales, codventa, numcliente, grupo)
                            sumcantidad = 0
                            sumprecioventabruto = 0
                            codigoimprime = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 1, 6)
                            codigocorto = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 3, 4)
                            grupo = _reader.Item("grupo")

                        Else
                            ' Within one sale and group, a different barcode prefix closes the
                            ' run; lines with equal prefixes are merged even if their full
                            ' barcodes differ.
                            If codigoimprime <> Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 1, 6) Then
                                cargaDetalleNotaDebitoUltimo(fechaventa, nombrecliente, descomprobante, Direccion, telefono, numvendedor, ruc, _
                                        codigocorto, desproducto, sumcantidad, precioventabruto, _
                                   sumprecioventabruto, totaliva, totalexenta, totalgravada, imptotal, _
                                  impletras, numventa, candecimales, codventa, numcliente, grupo)
                                sumcantidad = 0
                                sumprecioventabruto = 0
                                codigoimprime = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 1, 6)
                                codigocorto = Global.Funcion.Cadenas.Extrae(_reader.Item("codigobarra"), 3, 4)
                            End If
                        End If
                    End If
                    ' These values are overwritten on every row, so a flushed run carries the
                    ' description, unit price and sale fields of its last line.
                    numcliente = _reader.Item("numcliente")
                    numventa = _reader.Item("numventa")
                    fechaventa = _reader.Item("fechaventa")
                    nombrecliente = _reader.Item("nombrecliente")
                    descomprobante = _reader.Item("descomprobante")
                    ' From here on the Direccion parameter holds the client address, not the
                    ' layout path, and is passed on as the address.
                    Direccion = _reader.Item("DIRECCION")
                    telefono = _reader.Item("TELEFONO")
                    numvendedor = _reader.Item("numvendedor")
                    ruc = _reader.Item("ruc")
                    nummoneda = _reader.Item("nummoneda")
                    codigobarra = _reader.Item("codigobarra")
                    desproducto = _reader.Item("desproducto")
                    cantidad = _reader.Item("cantidadventa")
                    precioventabruto = _reader.Item("precioventabruto")
                    importeLinea = _reader.Item("precioventabruto") * _reader.Item("cantidadventa")

                    sumcantidad = sumcantidad + _reader.Item("cantidadventa")
                    sumprecioventabruto = sumprecioventabruto + importeLinea
                    totalexenta = _reader.Item("totalexenta")
                    totalgravada = _reader.Item("totalgravada")
                    ' Sale total is exempt plus taxed plus VAT from the sale header, recomputed on
                    ' each line of the same sale.
                    imptotal = _reader.Item("totalexenta") + _reader.Item("totalgravada") + _reader.Item("totaliva")
                    impletras = sentFuncion.NumeroaLetras(imptotal)
                    ' Counts rows read, so the final flush below only happens when the query
                    ' returned something.
                    cont = cont + 1
                Loop
                ' carga el detalle
                If cont > 0 Then
                    ' The last run never meets a control break inside the loop, so it is flushed
                    ' here.
                    cargaDetalleNotaDebitoUltimo(fechaventa, nombrecliente, descomprobante, Direccion, telefono, numvendedor, ruc, _
                        codigocorto, desproducto, sumcantidad, precioventabruto, _
                   sumprecioventabruto, totaliva, totalexenta, totalgravada, imptotal, _
                  impletras, numventa, candecimales, codventa, numcliente, grupo)
                End If

                ' The Cabecera row is added even when no sales matched, so the report always has
                ' its company title.
                drow = _dataSet.Tables("Cabecera").NewRow
                drow.Item("Campo1") = EmpDescripcion
                _dataSet.Tables("Cabecera").Rows.Add(drow)
                _reader.Close()
            Catch
                ' Rethrows to the outer handler, which shows the message and still returns
                ' _dataSet with whatever rows were added.
                Throw
            Finally
                _reader.Close()
                _connection.Close()
            End Try
        Catch ex As Exception
            MsgBox("Error" & vbCrLf & ex.Message)
        Finally
            _connection.Close()
        End Try

        Return _dataSet

    End Function
    ''' <summary>
    ''' Appends one Detalle row to the class-level _dataSet for a finished run; Numero6, Numero7 and
    ''' Numero8 carry sale code, sale number and group so the report can separate each sale and its
    ''' two copies.
    ''' </summary>
    Public Function cargaDetalleNotaDebitoUltimo(ByVal fechaventa As String, _
                   ByVal nombrecliente As String, _
                    ByVal descomprobante As String, _
                    ByVal direccion As String, _
                    ByVal telefono As String, _
                   ByVal numvendedor As String, _
                ByVal ruc As String, _
                     ByVal codigoimprime As String, _
                      ByVal desproducto As String, _
                       ByVal sumcantidad As Decimal, _
                        ByVal precioventabruto As Decimal, _
                   ByVal sumimporte As Decimal, _
                    ByVal totaliva As Decimal, _
                    ByVal totalexenta As Decimal, _
                    ByVal totalgravada As Decimal, _
                     ByVal imptotal As Decimal, _
                      ByVal impletras As String, _
                        ByVal numventa As Long, _
                        ByVal candecimales As Integer, _
                        ByVal codventa As Long, _
                        ByVal numcliente As String, _
                        ByVal grupo As Integer)

        drow = _dataSet.Tables("Detalle").NewRow
        drow = _dataSet.Tables("Detalle").NewRow
        drow("Numero6") = codventa
        drow("Numero7") = numventa
        drow("Numero8") = grupo
        drow("Campo8") = codigoimprime
        drow("Campo9") = desproducto
        ' Numero2 and Numero5 hold the run's summed quantity and amount, while Numero3 holds the
        ' unit price of its last line.
        drow("Numero2") = sumcantidad
        drow("Numero3") = precioventabruto
        drow("Numero5") = sumimporte
        ' fechaventa arrives as text and is converted to Date for textofecha using the current
        ' culture; text that cannot be read as a date raises an error that ends up in the caller's
        ' handler.
        drow("Campo1") = textofecha(fechaventa)
        drow("Campo2") = nombrecliente
        drow("Campo3") = descomprobante
        drow("Campo4") = direccion
        drow("Campo5") = telefono
        drow("Campo10") = numcliente
        ' The report reads the number of decimals to show from Numero15 of each row.
        drow("Numero15") = candecimales
        _dataSet.Tables("Detalle").Rows.Add(drow)
    End Function
    ''' <summary>
    ''' Lists the company's Adecuacion entries, one Detalle row per code and description with its
    ''' highest COLADECUACION, and a Cabecera row with company name, title size and the number of
    ''' entries.
    ''' </summary>
    Public Function InfModeloInformes(ByVal Direccion As String, ByVal EmpCodigo As Long, _
                            ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""
        ' Grouping by code and description collapses repeated entries, and MAX picks the largest
        ' column value among them.
        sql = "SELECT CodAdecuacion,RTRIM(DesAdecuacion) AS DesAdecuacion, MAX(COLADECUACION) AS COLADECUACION FROM Adecuacion WHERE CodEmpresa = " & EmpCodigo & " GROUP BY CodAdecuacion, DESAdecuacion"

        Dim dr As DataRow

        Try

            cmd = New SqlClient.SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                ' Counts Detalle rows added so the header can report how many entries the list
                ' holds.
                Dim nro As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("DesAdecuacion")
                    dr("Campo2") = _reader.Item("ColAdecuacion")
                    ds.Tables("Detalle").Rows.Add(dr)
                    nro = nro + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                ' Val reads leading digits only, so "12pt" gives 12 while "" or "abc" gives 0 and
                ' falls back to a size of 14.
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = nro
                ds.Tables("Cabecera").Rows.Add(dr)


            Catch ex As Exception
                ' Errors are shown and swallowed; if one occurs while reading, the Cabecera row
                ' may be missing from the returned set.
                MsgBox(ex.ToString)
            Finally
                _reader.Close()
                _connection.Close()
                ' Closes the connection directly and then hands it to Cerrar; the outer Finally
                ' closes it once more, which is harmless on a closed SqlConnection.
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            _connection.Close()
        End Try
        Return ds
    End Function

End Class
