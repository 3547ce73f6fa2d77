Imports System.Data.SqlClient
Imports BD
Imports CrystalDecisions.CrystalReports.Engine
Imports System.DateTime

Partial Public Class Informes

    ''' <summary>
    ''' Holds the SQL text of whichever report method ran last; each method overwrites it before
    ''' building its command, so it carries nothing from one call to the next.
    ''' </summary>
    Dim sql As String
    Dim dar As SqlDataReader
    Dim dar2 As SqlDataReader
    Dim dar3 As SqlDataReader
    Dim darTemp As SqlDataReader
    ''' <summary>
    ''' Connection provider for Inf800a and InfModeloInformes: Abrir hands back the connection
    ''' stored in cnn, and Cerrar is given it back after the reader is closed.
    ''' </summary>
    Dim ser As New ABD
    Dim ser2 As New ABD
    Dim ser3 As New ABD
    Dim cnn As New SqlConnection
    Dim cnn2 As New SqlConnection
    Dim cnn3 As New SqlConnection
    Dim cnnTemp As New SqlConnection
    Dim cmd As SqlCommand
    Dim cmd2 As SqlCommand
    Dim cmd3 As SqlCommand
    Dim cmdTemp As SqlCommand
    ''' <summary>
    ''' Class-level DataSet that ImpNotaDebitoUltimo fills and cargaDetalleNotaDebitoUltimo writes
    ''' rows into; Inf800a and InfModeloInformes declare their own local ds and never touch this
    ''' one.
    ''' </summary>
    Dim ds As New DataSet
    Dim dsTemp As New DataSet
    Dim dr As SqlDataReader
    ''' <summary>
    ''' Shared row variable used by ImpNotaDebitoUltimo for the Cabecera row and by
    ''' cargaDetalleNotaDebitoUltimo for each Detalle row; it is only valid until the next NewRow
    ''' call.
    ''' </summary>
    Dim drow As DataRow
    Dim sentFuncion As New Funcion.Cadenas
    Dim Funcion As New Funcion.Funcion
    Dim sentAdecuacion As New sentAdecuacion.Adecuacion
    Dim aux As New TxtMoneda.TxtMoneda
    Dim aux1 As New TxtMoneda.TxtMoneda
    Dim aux2 As New TxtMoneda.TxtMoneda
    Dim tempCotizacion1 As Integer
    Dim tempCotizacion2 As Integer
    Dim tempCODMONEDA As Integer
    Dim tempImporte As Decimal
    Dim RangoFecha As String = ""
    Private cnnPer As New SqlConnection
    Dim OrdenCuenta As String
    Dim Orden As Long
    Private detalle As DataTable = New DataTable
    Private Acumular As DataTable = New DataTable
    Private AcumularColumna As DataTable = New DataTable
    Private AcumularColumnaTemp As DataTable = New DataTable


    ''' <summary>
    ''' Loads the report layout from the XML file at Direccion, reads the F801 record for one
    ''' ORDEN801 and company, and copies its fields into Detalle rows. Only ORDEN800, CodEmpresa and
    ''' the three LETRA values from the argument list reach the result.
    ''' </summary>
    Public Function Inf800a(
                     ByVal Direccion As String,
                     ByVal ORDEN800 As Long,
                     ByVal RUC As Integer,
                     ByVal RAZONSOCIAL As String,
                     ByVal APELLIDO As String,
                     ByVal NOMBRE As String,
                     ByVal RECTIFICACION As String,
                     ByVal MES As String,
                     ByVal ANHO As String,
                     ByVal A1 As String,
                     ByVal B1 As String,
                     ByVal C1 As String,
                     ByVal D1 As String,
                     ByVal A2 As String,
                     ByVal B2 As String,
                     ByVal C2 As String,
                     ByVal D2 As String,
                     ByVal A3 As String,
                     ByVal B3 As String,
                     ByVal C3 As String,
                     ByVal D3 As String,
                     ByVal E3 As String,
                     ByVal F3 As String,
                     ByVal G3 As String,
                     ByVal H3 As String,
                     ByVal BH3 As String,
                     ByVal I3 As String,
                     ByVal J3 As String,
                     ByVal K3 As String,
                     ByVal L3 As String,
                     ByVal M3 As String,
                     ByVal I90 As String,
                     ByVal I91 As String,
                     ByVal I95 As String,
                     ByVal CHEQUE As String,
                     ByVal BANCO As String,
                     ByVal SUCURSAL As String,
                     ByVal LETRA1 As String,
                     ByVal LETRA2 As String,
                     ByVal LETRA3 As String,
                     ByVal CodUSU As Long,
                     ByVal CodEmpresa As Long) As DataSet

        Dim ds As New DataSet
        ' The XML must define tables named "Detalle" with Campo1–Campo20 and Numero1–Numero28
        ' columns; without them the Tables("Detalle") lookups below get Nothing and NewRow fails.
        ds.ReadXml(Direccion)
        cnn = ser.Abrir

        sql = ""
        ' Numeric columns go through isnull(...,0), so the Numero columns receive 0 instead of
        ' DBNull when the form field is empty; text columns such as CHEQUE, BANCO and SUCURSAL are
        ' not wrapped and can arrive as DBNull. The joins to SUCURSAL and USUARIO drop the F801
        ' row if its branch or user has no match.
        sql = "SELECT (F.ORDEN801) AS ORDEN801, " _
        & "RTRIM (F.NOMBRE) AS NOMBRE, RTRIM (F.APELLIDO) AS APELLIDO, RTRIM (F.RAZONSOCIAL) AS RAZONSOCIAL,  " _
         & " isnull (F.A1, 0) AS A1, isnull (F.B1,0) AS B1, isnull (F.C1,0) AS C1, " _
         & " isnull (F.D1,0) AS D1, " _
         & " isnull (F.E1,0) AS E1, " _
         & " isnull (F.BA1,0) AS BA1, " _
         & " isnull (F.BB1,0) AS BB1, " _
         & " isnull (F.BC1,0) AS BC1, " _
         & "isnull (F.BD1,0) AS BD1, " _
         & "isnull (F.BE1,0) AS BE1, " _
         & "  (F.ORIGINAL) AS ORIGINAL, " _
         & " (F.RECTIFICADA) AS RECTIFICADA, " _
         & " (F.RECTIFICACION) AS RECTIFICACION, " _
         & " (F.MES) AS MES, " _
         & " (F.ANHO) AS ANHO, " _
         & " " _
         & " (F.CHEQUE) AS CHEQUE, " _
         & " (F.BANCO) AS BANCO, " _
         & " (F.SUCURSAL) AS SUCURSAL, " _
         & " (F.PEFECT) AS PEFECT, " _
         & " (F.PCJECO) AS PCJECO, " _
         & " (F.PCHEOT) AS PCHEOT, " _
         & "  " _
         & "isnull (F.A2, 0) AS A2, " _
         & " isnull (F.BA2,0)AS BA2, " _
         & "isnull (F.B2,0) AS B2, " _
         & " isnull (F.BB2,0) AS BB2, " _
         & " (F.ANTIC) AS ANTIC, " _
         & " (F.BDIA) AS BDIA, " _
         & " (F.BMES) AS BMES, " _
         & " (F.BANHO) AS BANHO, " _
         & " (F.CMES) AS CMES, " _
         & "  " _
         & "isnull (F.C2, 0) AS C2, " _
         & " isnull (F.BC2,0) AS BC2, " _
         & "isnull  (F.D2,0) AS D2, " _
         & "isnull  (F.BD2,0) AS BD2, " _
         & " isnull (F.E2,0) AS E2, " _
         & "isnull  (F.F2,0) AS F2, " _
         & "isnull  (F.G2,0) AS G2,isnull (F.BG2,0) AS BG2, " _
         & "  " _
         & "isnull (F.I90, 0) AS I90 , " _
         & " isnull (F.I91,0) AS I91, " _
         & " isnull (F.I95,0) AS I95, " _
         & "isnull (F.A3,0) AS A3, " _
         & " isnull (F.B3,0) AS B3,  " _
         & " isnull (F.C3,0) AS C3, " _
         & "(F.CODUSUARIO) AS USUARIO,  " _
         & "(U.CODUSUARIO)  " _
         & "  FROM F801 F, " _
         & " SUCURSAL S, USUARIO U" _
         & " WHERE   F.ORDEN801 = " & ORDEN800 & " AND " _
         & "F.CODEMPRESA = " & CodEmpresa & " and " _
         & " F.codsucursal = s.codsucursal " _
         & " AND F.CODUSUARIO = U.CODUSUARIO"

        ' This outer block has no Catch: if the command or ExecuteReader throws, the exception
        ' reaches the caller after the connection is closed, whereas errors while reading rows are
        ' caught by the inner block.
        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader()

            Try
                Dim oRow As DataRow

                ' One Detalle row is added per F801 row returned; with a single order number and
                ' company this is normally zero or one row, and zero rows leaves Detalle empty but
                ' still returns ds.
                While dar.Read()

                    oRow = ds.Tables("Detalle").NewRow()

                    oRow("Campo1") = dar!ORDEN801
                    oRow("Campo2") = dar!APELLIDO
                    oRow("Campo3") = dar!RAZONSOCIAL
                    oRow("Campo4") = dar!NOMBRE
                    oRow("Campo5") = dar!RECTIFICACION
                    oRow("Campo6") = dar!MES
                    oRow("Campo7") = dar!ANHO

                    ' Amounts are interleaved with their B-prefixed counterparts (A1, BA1, B1,
                    ' BB1, …), so Numero1–Numero10 hold five pairs from section 1 and
                    ' Numero11–Numero22 the section 2 values, before section 3 and the I90/I91/I95
                    ' totals.
                    oRow("Numero1") = dar!A1
                    oRow("Numero2") = dar!BA1
                    oRow("Numero3") = dar!B1
                    oRow("Numero4") = dar!BB1
                    oRow("Numero5") = dar!C1
                    oRow("Numero6") = dar!BC1
                    oRow("Numero7") = dar!D1
                    oRow("Numero8") = dar!BD1
                    oRow("Numero9") = dar!E1
                    oRow("Numero10") = dar!BE1
                    oRow("Numero11") = dar!A2
                    oRow("Numero12") = dar!BA2
                    oRow("Numero13") = dar!B2
                    oRow("Numero14") = dar!BB2
                    oRow("Numero15") = dar!C2
                    oRow("Numero16") = dar!BC2
                    oRow("Numero17") = dar!D2
                    oRow("Numero18") = dar!BD2
                    oRow("Numero19") = dar!E2
                    oRow("Numero20") = dar!F2
                    oRow("Numero21") = dar!G2
                    oRow("Numero22") = dar!BG2
                    oRow("Numero23") = dar!A3
                    oRow("Numero24") = dar!B3
                    oRow("Numero25") = dar!C3
                    oRow("Numero26") = dar!I90
                    oRow("Numero27") = dar!I91
                    oRow("Numero28") = dar!I95
                    ' Several values (order number, names, I95, cheque, bank) are written a second
                    ' time into Campo11 onward, giving the report a second copy of them in text
                    ' columns.
                    oRow("Campo8") = dar!CHEQUE
                    oRow("Campo9") = dar!BANCO
                    oRow("Campo10") = dar!SUCURSAL
                    oRow("Campo11") = dar!ORDEN801
                    oRow("Campo12") = dar!RAZONSOCIAL
                    oRow("Campo13") = dar!APELLIDO
                    oRow("Campo14") = dar!NOMBRE
                    oRow("Campo15") = dar!I95
                    ' The three LETRA arguments are the only caller-supplied values placed in the
                    ' row; all other fields come from the query.
                    oRow("Campo16") = LETRA1
                    oRow("Campo17") = LETRA2
                    oRow("Campo18") = LETRA3
                    oRow("Campo19") = dar!CHEQUE
                    oRow("Campo20") = dar!BANCO
                    oRow("Campo20") = dar!SUCURSAL

                    ds.Tables("Detalle").Rows.Add(oRow)

                End While

            Catch ex As Exception          ' Capturamos el error.
                ' A read error is shown in a message box and swallowed, so the caller still gets
                ' ds with whatever rows were added before the failure.
                MsgBox(ex.ToString)
            Finally
                dar.Close()         ' Cerramos el "datareader".
                cnn.Close()         ' Cerramos la conexión.
                ' The connection was already closed on the previous line; Cerrar is still called
                ' so the ABD instance gets the connection back.
                ser.Cerrar(cnn)
            End Try
        Finally
            ' Runs even when the inner block already closed cnn; closing an already closed
            ' SqlConnection does nothing, so this only matters when ExecuteReader itself threw.
            cnn.Close()         ' Cerramos la conexión.
        End Try

        ' Returns the local DataSet, not the class-level ds field that this one hides.
        Return ds
    End Function

    ''' <summary>
    ''' Builds the Spanish month-name table used for a textual form of fecha;
    ''' cargaDetalleNotaDebitoUltimo calls it to fill Campo1 with the sale date.
    ''' </summary>
    Function textofecha(ByRef fecha As Date) As String
        Dim dia As String, mes As String, anio As String
        ' meses(12) gives indexes 0 to 12; slot 0 stays empty so month numbers 1–12 can index the
        ' array directly, e.g. month 9 gives "Setiembre".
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


    End Function
    ''' <summary>
    ''' Produces grouped detail lines for debit-note printing: every sale line is read twice (GRUPO
    ''' 1 and 2), and consecutive rows with the same sale, group and barcode prefix are summed into
    ''' one Detalle row through cargaDetalleNotaDebitoUltimo. Rows go into the class-level ds, which
    ''' cargaDetalleNotaDebitoUltimo also writes to, so both methods must share that field.
    ''' </summary>
    Public Function ImpNotaDebitoUltimo(ByVal Direccion As String,
                              ByVal EmpCodigo As Long,
                              ByVal EmpDescripcion As String,
                              ByVal SucCodigo As Long,
                              ByVal SucDescripcion As String,
                              ByVal sucursal_desde As String,
                              ByVal suc_descripcion_desde As String,
                              ByVal sucursal_hasta As String,
                              ByVal suc_descripcion_hasta As String,
                              ByVal codigo_desde As String,
                              ByVal tipo_descripcion_desde As String,
                              ByVal codigo_hasta As String,
                              ByVal tipo_descripcion_hasta As String,
                              ByVal numero_desde As String,
                              ByVal numero_hasta As String,
                              ByVal fecha_desde As String,
                              ByVal fecha_hasta As String,
                              candecimalesimporte As Integer,
                              Optional ByVal condiciones As String = "",
                              Optional ByVal orden As String = "") As DataSet

        ' Loads into the class-level ds; nothing clears it first, so rows from an earlier call on
        ' the same Informes instance are still there when this one returns.
        ds.ReadXml(Direccion)

        Dim i As Long
        ' This local ABD hides the ser field; the connection it opens is closed below but not
        ' handed back through Cerrar.
        Dim ser As New BD.ABD
        Dim cantdecimalesporproducto As Integer
        cnn = ser.Abrir()

        Dim cantdecimales As Integer

        sql = ""
        ' The two halves of the UNION ALL are the same query with GRUPO 1 and 2, so each sale line
        ' appears twice; ORDER BY CODVENTA, GRUPO, CODIGOBARRA puts all group-1 lines of a sale
        ' before its group-2 lines. condiciones is pasted verbatim after each WHERE, so it must be
        ' empty or start with AND. Sales with ESTADO 9 or 1 are left out.
        sql = "select VD.codventa, VD.codproducto, VD.cantidadventa, isnull(VD.costopromedio,0) as costopromedio, VD.precioventabruto, VD.precioventaneto, VD.precioventalista, VD.costoultimo, VD.iva, VD.[desc], VD.porcencomi, rtrim(p.codigobarra) as codigobarra, isnull(rtrim(p.desproducto),'') as desproducto, p.codmoneda, p.codiva, V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, (rtrim(CL.apellido)+', ' + rtrim(CL.nombre)) as nombrecliente, CL.NUMCLIENTE, ISNULL((rtrim(CL.DIRECCION)),'') as DIRECCION, ISNULL((rtrim(CL.TELEFONO)),'') as TELEFONO, ISNULL((rtrim(CL.RUC)),'') as RUC, V.CODVENDEDOR, rtrim(VE.NUMVENDEDOR) AS NUMVENDEDOR, RTRIM(VE.DESVENDEDOR) AS DESVENDEDOR, V.CODMONEDA, rtrim(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(M.SIMBOLO) AS SIMBOLO, V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, rtrim(tc.numtipocompro) as numtipocompro, rtrim(tc.descomprobante) as descomprobante, 1 AS GRUPO" _
         & " from ventasdetalle vd, ventas v, productos p, MONEDA M, TIPOCOMPROBANTE TC, CLIENTES CL, VENDEDOR VE" _
         & " where VD.codproducto = p.codproducto AND V.ESTADO <> 9 AND V.ESTADO <> 1" _
         & " and V.CODVENTA = VD.CODVENTA AND V.CODMONEDA = M.CODMONEDA AND V.CODVENDEDOR = VE.CODVENDEDOR" _
         & " AND v.codcomprobante = tc.codcomprobante AND V.CODCLIENTE = CL.CODCLIENTE " _
         & " " & condiciones & " UNION ALL " _
         & "select VD.codventa, VD.codproducto, VD.cantidadventa, isnull(VD.costopromedio,0) as costopromedio, VD.precioventabruto, VD.precioventaneto, VD.precioventalista, VD.costoultimo, VD.iva, VD.[desc], VD.porcencomi, rtrim(p.codigobarra) as codigobarra, isnull(rtrim(p.desproducto),'') as desproducto, p.codmoneda, p.codiva, V.NUMVENTA, V.CODCLIENTE, V.FECHAVENTA, (rtrim(CL.apellido)+', ' + rtrim(CL.nombre)) as nombrecliente, CL.NUMCLIENTE, ISNULL((rtrim(CL.DIRECCION)),'') as DIRECCION, ISNULL((rtrim(CL.TELEFONO)),'') as TELEFONO, ISNULL((rtrim(CL.RUC)),'') as RUC, V.CODVENDEDOR, rtrim(VE.NUMVENDEDOR) AS NUMVENDEDOR, RTRIM(VE.DESVENDEDOR) AS DESVENDEDOR, V.CODMONEDA, rtrim(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(M.SIMBOLO) AS SIMBOLO, V.TOTALEXENTA, V.TOTALGRAVADA, V.TOTALDESCUENTO, V.TOTALIVA, rtrim(tc.numtipocompro) as numtipocompro, rtrim(tc.descomprobante) as descomprobante, 2 AS GRUPO" _
         & " from ventasdetalle vd, ventas v, productos p, MONEDA M, TIPOCOMPROBANTE TC, CLIENTES CL, VENDEDOR VE" _
         & " where VD.codproducto = p.codproducto AND V.ESTADO <> 9 AND V.ESTADO <> 1" _
         & " and V.CODVENTA = VD.CODVENTA AND V.CODMONEDA = M.CODMONEDA AND V.CODVENDEDOR = VE.CODVENDEDOR" _
         & " AND v.codcomprobante = tc.codcomprobante AND V.CODCLIENTE = CL.CODCLIENTE " _
         & " " & condiciones & " ORDER BY VD.CODVENTA, GRUPO, P.CODIGOBARRA "

        Try
            Dim FechaVenta As String
            '------------------------------------
            'DETALLE DE PRODUCTOS
            '------------------------------------
            Dim nombrecliente As String
            Dim tipo_fact As String
            Dim ruc As String
            Dim numvendedor As String
            Dim telefono As String
            Dim totaliva As Decimal
            Dim totalexenta As Decimal
            Dim totalgravada As Decimal
            Dim desproducto As String
            Dim codigobarra As String
            Dim codigoimprime As String
            Dim importe As Decimal
            Dim cantidad As Decimal
            Dim sumcantidad As Decimal
            Dim sumimporte As Decimal
            Dim precioventabruto As Decimal
            Dim imptotal As Decimal
            Dim impletras As String
            Dim numventa As Long
            Dim CodigoMonedaP As String
            Dim numventanterior As Integer
            Dim codigoimprimeanterior As String
            Dim codventaanterior As Long
            Dim sumcantidadDevolucion As Decimal
            Dim numcliente As String
            Dim grupo As Integer

            ' Every running value below (names, totals, last barcode key) is read from the current
            ' row after the break checks, so when a break fires the flushed line still carries the
            ' previous row's data.
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader()

            Try
                ' numventanterior is used only as a first-row flag: 0 until the first row seeds
                ' the break keys, then 1 for the rest of the read.
                numventa = 0
                i = 0
                imptotal = 0
                codigoimprimeanterior = " "
                numventanterior = 0
                sumcantidad = 0
                sumimporte = 0
                sumcantidadDevolucion = 0
                codventaanterior = 0
                While dar.Read()


                    ' Seeds codventaanterior, grupo and the barcode key from the first row so that
                    ' row does not look like a break and flush an empty line.
                    If numventanterior = 0 Then
                        codventaanterior = dar!codventa
                        grupo = dar!grupo
                        codigoimprimeanterior = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 1, 6)
                        codigoimprime = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 3, 4)
                        CodigoMonedaP = dar!nummoneda
                        ' Decimals are looked up for the sale's currency: if the MONEDA row gives
                        ' 0 decimals the line prints with 0, otherwise with the caller's
                        ' candecimalesimporte, e.g. 2 decimals in the table and
                        ' candecimalesimporte = 3 gives 3.
                        cantdecimales = Funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", CodigoMonedaP, EmpCodigo)
                        If cantdecimales = 0 Then
                            cantdecimalesporproducto = 0
                        Else
                            cantdecimalesporproducto = candecimalesimporte
                        End If
                        numventanterior = 1
                    End If

                    ' A new sale forces a flush and resets every key, including the currency and
                    ' its decimals, because the next sale may use another currency.
                    If codventaanterior <> dar!codventa Then
                        cargaDetalleNotaDebitoUltimo(FechaVenta, nombrecliente, tipo_fact, direccion, telefono, numvendedor, _
                                              ruc, codigoimprime, desproducto, sumcantidad, precioventabruto, _
                                              sumimporte, totaliva, totalexenta, totalgravada, imptotal, impletras, _
                                              numventa, cantdecimalesporproducto, codventaanterior, numcliente, grupo)
                        sumcantidad = 0
                        sumimporte = 0
                        codigoimprimeanterior = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 1, 6)
                        codigoimprime = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 3, 4)
                        codventaanterior = dar!codventa
                        CodigoMonedaP = dar!nummoneda
                        grupo = dar!grupo
                        cantdecimales = Funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "NUMMONEDA", CodigoMonedaP, EmpCodigo)
                        If cantdecimales = 0 Then
                            cantdecimalesporproducto = 0
                        Else
                            cantdecimalesporproducto = candecimalesimporte
                        End If

                    Else
                        ' Same sale but the switch from GRUPO 1 to GRUPO 2: the group-1 block is
                        ' flushed and summing restarts, so the second copy of the lines is
                        ' accumulated separately.
                        If grupo <> dar!grupo Then
                            cargaDetalleNotaDebitoUltimo(FechaVenta, nombrecliente, tipo_fact, direccion, telefono, numvendedor, _
                                                  ruc, codigoimprime, desproducto, sumcantidad, precioventabruto, _
                                                  sumimporte, totaliva, totalexenta, totalgravada, imptotal, impletras, _
                                                  numventa, cantdecimalesporproducto, codventaanterior, numcliente, grupo)
                            sumcantidad = 0
                            sumimporte = 0
                            codigoimprimeanterior = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 1, 6)
                            codigoimprime = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 3, 4)
                            grupo = dar!grupo
                        Else
                            ' Within one sale and group, lines are merged while the key Extrae
                            ' takes from codigobarra with (1, 6) stays the same. Example: two
                            ' consecutive lines sharing that key with quantities 2 and 1 at 5000
                            ' each become one row with sumcantidad 3 and sumimporte 15000; a line
                            ' with a different key flushes that row first.
                            If codigoimprimeanterior <> Global.Funcion.Cadenas.Extrae(dar!codigobarra, 1, 6) Then
                                cargaDetalleNotaDebitoUltimo(FechaVenta, nombrecliente, tipo_fact, direccion, telefono, numvendedor, _
                                                      ruc, codigoimprime, desproducto, sumcantidad, precioventabruto, _
                                                      sumimporte, totaliva, totalexenta, totalgravada, imptotal, impletras, _
                                                      numventa, cantdecimalesporproducto, codventaanterior, numcliente, grupo)
                                sumcantidad = 0
                                sumimporte = 0
                                codigoimprimeanterior = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 1, 6)
                                codigoimprime = Global.Funcion.Cadenas.Extrae(dar!codigobarra, 3, 4)

                            End If
                        End If

                    End If

                    numcliente = dar!numcliente


                    ' These values overwrite the previous row's on every pass, so each flushed
                    ' line carries header fields from the last row of its block.
                    numventa = dar!numventa
                    FechaVenta = dar!fechaventa
                    nombrecliente = dar!nombrecliente
                    tipo_fact = dar!descomprobante
                    ' VB names are not case-sensitive, so this assigns the Direccion parameter;
                    ' the XML path was already consumed by ReadXml, so it now only holds the
                    ' customer address for the flush calls.
                    direccion = dar!DIRECCION
                    telefono = dar!TELEFONO
                    numvendedor = dar!numvendedor
                    ruc = dar!ruc
                    CodigoMonedaP = dar!nummoneda
                    codigobarra = dar!codigobarra
                    desproducto = dar!desproducto
                    cantidad = dar!cantidadventa
                    precioventabruto = dar!precioventabruto
                    ' Line amount is the gross price times the quantity, e.g. 5000 × 3 = 15000,
                    ' and it is added to the running block total below.
                    importe = dar!PrecioVentaBruto * dar!CantidadVenta
                    sumcantidad += dar!CantidadVenta
                    sumimporte += importe
                    totalexenta = dar!totalexenta
                    totalgravada = dar!totalgravada
                    ' The sale total comes from the header columns, which are identical on every
                    ' line of a sale, so recalculating it per row leaves the same value.
                    imptotal = dar!totalexenta + dar!totalgravada + dar!totaliva
                    impletras = Global.Funcion.Cadenas.NumeroaLetras(imptotal)

                    ' i counts rows read so the last block is flushed only if at least one row
                    ' came back.
                    i = i + 1
                End While
                ' The loop flushes a block only when the next row breaks it, so the final block
                ' needs this explicit call after the reader is exhausted.
                If i > 0 Then
                    cargaDetalleNotaDebitoUltimo(FechaVenta, nombrecliente, tipo_fact, direccion, telefono, numvendedor, _
                                            ruc, codigoimprime, desproducto, sumcantidad, precioventabruto, _
                                            sumimporte, totaliva, totalexenta, totalgravada, imptotal, impletras, _
                                            numventa, cantdecimalesporproducto, codventaanterior, numcliente, grupo)
                End If

                ' One Cabecera row with the company name is added even when no sales matched, so
                ' the report always has a header.
                drow = ds.Tables("Cabecera").NewRow()

                drow("Campo1") = EmpDescripcion
                ds.Tables("Cabecera").Rows.Add(drow)
                dar.Close()
            Catch ex As Exception          ' Capturamos el error.
                ' Rethrowing hands the error to the outer Catch after the Finally below closes the
                ' reader and connection.
                Throw
            Finally
                dar.Close()         ' Cerramos el "datareader".
                cnn.Close()         ' Cerramos la conexión.
            End Try
        Catch ex As Exception
            ' Any error ends in a message box; the method still returns ds with whatever Detalle
            ' rows were added before it.
            MsgBox("Error" + vbNewLine + ex.Message)
        Finally
            cnn.Close()         ' Cerramos la conexión.
        End Try

        ' The returned object is the class field, so later changes to it through this instance
        ' also show up in what the caller holds.
        Return ds
    End Function
    ''' <summary>
    ''' Appends one Detalle row for a finished block of ImpNotaDebitoUltimo: sale keys in
    ''' Numero6–Numero8, the printed barcode part and description in Campo8–Campo9, the summed
    ''' quantity and amount with the last unit price, and customer data in the Campo columns. It
    ''' writes to the class-level ds, so ReadXml must already have run on that DataSet.
    ''' </summary>
    Public Function cargaDetalleNotaDebitoUltimo(ByVal fechaventa As String, ByVal nombrecliente As String, ByVal descomprobante As String, ByVal direccion As String,
                                             ByVal telefono As String, ByVal numvendedor As String, ByVal ruc As String, ByVal codigoimprime As String, ByVal desproducto As String, ByVal sumcantidad As Decimal,
                                             ByVal precioventabruto As Decimal, ByVal sumimporte As Decimal, ByVal totaliva As Decimal, ByVal totalexenta As Decimal, ByVal totalgravada As Decimal,
                                             ByVal imptotal As Decimal, ByVal impletras As String, ByVal numventa As Long, ByVal candecimales As Integer, codventa As Long, ByVal numcliente As String, ByVal grupo As Integer)

        ' drow is reassigned on the next line before this row is added, so only the second NewRow
        ' reaches the table.
        drow = ds.Tables("Detalle").NewRow()

        drow = ds.Tables("Detalle").NewRow()
        ' codventa, numventa and grupo are stored so the report can group lines by sale and
        ' separate the two copies of each sale.
        drow("Numero6") = codventa
        drow("Numero7") = numventa
        drow("Numero8") = grupo
        drow("Campo8") = codigoimprime
        drow("Campo9") = desproducto
        drow("Numero2") = sumcantidad
        drow("Numero3") = precioventabruto
        drow("Numero5") = sumimporte
        ' The sale date text is handed to textofecha, whose parameter is a Date, so VB converts
        ' the string when the call is made.
        drow("Campo1") = Me.textofecha(fechaventa)
        drow("Campo2") = nombrecliente
        drow("Campo3") = descomprobante
        drow("Campo4") = direccion
        drow("Campo5") = telefono
        drow("Campo10") = numcliente
        ' Numero15 carries the decimal count chosen per currency, 0 or the caller's
        ' candecimalesimporte, so the report can format each line's amounts.
        drow("Numero15") = candecimales
        ds.Tables("Detalle").Rows.Add(drow)

    End Function

    ''' <summary>
    ''' Lists each adecuación defined for the company with its highest COLADECUACION value as
    ''' Detalle rows, then adds a Cabecera row with the company name, title size and row count.
    ''' </summary>
    Public Function InfModeloInformes(ByVal Direccion As String,
                           ByVal EmpCodigo As Long,
                           ByVal EmpDescripcion As String,
                           ByVal SucCodigo As Long,
                           ByVal SucDescripcion As String,
                           ByVal Tamano_Titulo As String) As DataSet

        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        cnn = ser.Abrir

        sql = ""
        ' Grouping by code and description yields one row per pair; MAX picks the largest
        ' COLADECUACION among that pair's rows.
        sql = "SELECT " & _
              "CodAdecuacion," & _
              "RTRIM(DesAdecuacion) AS DesAdecuacion, " & _
              "MAX(COLADECUACION) AS COLADECUACION " & _
              "FROM Adecuacion " & _
              "WHERE CodEmpresa = " & EmpCodigo & " " & _
              "GROUP BY CodAdecuacion, DESAdecuacion"

        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader()

            Try
                Dim oRow As DataRow

                ' CONT counts the Detalle rows so the header can report how many adecuaciones were
                ' listed.
                Dim CONT As Long = 0

                While dar.Read()

                    oRow = ds.Tables("Detalle").NewRow()

                    oRow("Campo1") = dar!DesAdecuacion
                    oRow("Campo2") = dar!ColAdecuacion
                    ds.Tables("Detalle").Rows.Add(oRow)

                    CONT = CONT + 1

                End While

                ' The header row is built after the loop because it needs the final CONT value.
                oRow = ds.Tables("Cabecera").NewRow
                oRow("Campo1") = EmpDescripcion
                ' Val returns 0 for an empty or non-numeric text, so "" or "abc" becomes the
                ' default size 14, while "12" stays 12.
                If Microsoft.VisualBasic.Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                oRow("Numero15") = Microsoft.VisualBasic.Val(Tamano_Titulo)
                oRow("Numero1") = CONT
                ds.Tables("Cabecera").Rows.Add(oRow)

            Catch ex As Exception          ' Capturamos el error.
                ' Errors are shown and swallowed; if the loop fails, the Cabecera row is not added
                ' and the caller gets only the rows read so far.
                MsgBox(ex.ToString)
            Finally
                dar.Close()         ' Cerramos el "datareader".
                cnn.Close()         ' Cerramos la conexión.
                ser.Cerrar(cnn)
            End Try
        Finally
            cnn.Close()         ' Cerramos la conexión.
        End Try

        ' Returns the local DataSet, not the class-level ds field it hides.
        Return ds
    End Function
End Class
