' Builds report data on shared class fields: a purchase book read from the database, a form filled
' only from its arguments, a company data reader, and an account balance total. The report methods
' dispose the class-level _dataSet and replace it with a new one loaded from the XML template at
' Direccion. They then add Detalle and Cabecera rows and return that same object. The database
' methods keep the connection, command, SQL text and reader in fields, so each call overwrites
' them. Saldo alone keeps its own connection, _saldoConnection, open between calls and reuses it.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class Informes

#Region "Libro de Compra (H1,0)"

#Region "Libro de Compra Controlado"

    ''' <summary>
    ''' Builds a SQL query from the filters and reads one Detalle row per purchase, converting its
    ''' amounts to the report currency. It then adds a single Cabecera row that repeats the active
    ''' filters. Each range filter takes effect only when both of its bounds are non-empty or
    ''' non-zero, so a range with one bound set is ignored.
    ''' </summary>
    Public Function InfLibroCompraControl(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, ByVal Desde_Numero_Comprobante As Long, ByVal Hasta_Numero_Comprobante As Long, ByVal Desde_Numero_Compra As Long, ByVal Hasta_Numero_Compra As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Nulo As Integer, ByVal NumeroDePagina As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        ' Declared outside the loop. Only the branch without an exchange factor gives it a new
        ' value, once per row.
        Dim tempCotizacion2 As Decimal


        ' _dataSet is the object returned by the previous call on this instance, so a caller still
        ' holding that earlier result finds it disposed here.
        _dataSet.Dispose()
        _dataSet = New DataSet

        ' - Cargar plantilla del informe 

        _dataSet.ReadXml(Direccion)

        ' The connection is opened before the Try, so an exception raised by Abrir does not reach
        ' the Finally that closes the connection.
        _connectionManager = New BD.ABD
        _connection = _connectionManager.Abrir

        Try

            ' The same date text is used twice: inside the COTIZACION3 subquery and appended to
            ' the main WHERE at the end. The table columns are converted with style 103, while the
            ' parameters are cast to DATETIME under the server's date settings.
            RangoFecha = ""
            ' FORMATEAR FECHAS
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                ' The parameters this clause names are always added to the command, even when the
                ' clause is left out. Without the clause they are simply unused.
                RangoFecha = RangoFecha & "AND CONVERT(datetime, COM.FECCOMPROBANTE, 103) BETWEEN (cast(@DesdeFechaComprobante AS DATETIME)) AND (cast(@HastaFechaComprobante AS DATETIME)) "
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                RangoFecha = RangoFecha & "AND CONVERT(DATETIME, COM.FECGRA, 103) BETWEEN (CAST(@DesdeFechaGrabacion AS DATETIME)) AND (CAST(@HastaFechaGrabacion AS DATETIME)) "
            End If

            sql = ""

            ' @EMPRE holds the company code. The DEBITO, CREDITO and NRO lookups fall back to 0
            ' when no account or entry matches. The *INF columns are amounts times COTIZACION1,
            ' formatted by STR as 15-character text with 3 decimals, or 0 decimals for exempt
            ' amounts. For example, 1234.5 times 2 gives '       2469.000'. COTIZACION3 averages
            ' cotizacion2 over the company's purchases in the date range only, ignoring the other
            ' filters, so every row carries the same value.
            sql = " DECLARE @EMPRE AS NUMERIC(9) " & _
                  " SET @EMPRE = " & EmpCodigo & "   " & _
                  "SELECT COM.NUMCOMPROBANTE, COM.CODCOMPROBANTE, RTRIM(COMPRO.DESCOMPROBANTE) AS DESCOMPROBANTE,  " & _
                  "ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA,   " & _
                  "CONVERT(char(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA,   " & _
                  "(RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC,  " & _
                  "COM.IMPORTEBASEIMPO AS GRAVADAS, COM.IMPORTEIVA AS IMPUESTOS, COM.IMPORTEEXENTA AS EXENTAS, " & _
                  " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL, " & _
                  "ISNULL((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAD AND PLA.CODEMPRESA = @EMPRE),0) AS DEBITO,  " & _
                  "ISNULL((SELECT PLA.NUMPLANCUENTA FROM PLANCUENTAS PLA WHERE PLA.CODPLANCUENTA = COM.CUENTAH AND PLA.CODEMPRESA = @EMPRE),0) AS CREDITO,  " & _
                  "ISNULL((SELECT A.NUMASIENTO FROM ASIENTOS A WHERE A.CODEMPRESA = " & EmpCodigo & " AND A.CODASIENTO = COM.CODASIENTO)              ,0) AS NRO, COM.ACCION,  " & _
                  "ISNULL (STR ((COM.IMPORTEBASEIMPO * COM.COTIZACION1),15,3),0) AS GRAVADASINF," & _
                  "ISNULL (STR ((COM.IMPORTEIVA * COM.COTIZACION1),15,3),0) AS IMPUESTOSINF,  " & _
                  "ISNULL (STR (((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)* (COM.COTIZACION1)),15,3),0) AS TOTALINF,  " & _
                  "ISNULL (STR ((COM.IMPORTEEXENTA * COM.COTIZACION1),15,0),0)  AS EXENTASINF," & _
                  " ISNULL ((select AVG (com.cotizacion2)   FROM CONCOMPRAS COM, PROVEEDOR PRO    WHERE COM.CODEMPRESA = @EMPRE And PRO.CODPROVEEDOR = COM.CODPROVEEDOR   " & RangoFecha & "  ),0) AS COTIZACION3   " & _
                  "FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE COMPRO	  " & _
                  "WHERE COM.CODEMPRESA = @EMPRE AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR	  " & _
                  "AND COM.CODCOMPROBANTE = COMPRO.CODCOMPROBANTE	"

            ' A value of 1 keeps purchases that have an accounting entry and 2 keeps those without
            ' one. Any other value adds no condition.
            Select Case Nulo
                Case 1 : sql = sql & " AND COM.CODASIENTO IS NOT NULL " 'CON ASIENTO
                Case 2 : sql = sql & " AND COM.CODASIENTO IS NULL " 'SIN ASIENTO
            End Select
            ' A value of 2 keeps ACCION 1 or 2 and 3 keeps ACCION 0. A value of 1, or any other
            ' value, adds no condition.
            Select Case Filtro_No_Generar
                Case 1 ' : TODOS
                Case 2 : sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )" 'EXCLUIDO (1,2)
                Case 3 : sql = sql & " AND COM.ACCION = 0 " 'INCLUIDO (0)
            End Select

            ' Centro de costos
            If (Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0) Then
                ' BETWEEN is inclusive at both ends. The bounds are Long values, so they are
                ' concatenated as plain digits.
                sql &= " AND COM.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If
            ' Sucursal
            If (Desde_Sucursal <> 0 And Hasta_Sucursal <> 0) Then
                sql &= " AND COM.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If

            'Comprobante
            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                sql = sql & " AND COM.NUMCOMPROBANTE BETWEEN " & Desde_Numero_Comprobante & "  AND " & Hasta_Numero_Comprobante & ""
            End If

            ' Numero Compra
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                sql = sql & " AND COM.NUMCOMPRA      BETWEEN " & Desde_Numero_Compra & " AND " & Hasta_Numero_Compra & "   "
            End If

            ' The date clause must be appended after the other conditions and before ORDER BY for
            ' the statement to stay valid.
            sql = sql & RangoFecha
            sql = sql & " ORDER BY COM.FECCOMPROBANTE, COM.CODCOMPROBANTE,  COM.NUMCOMPROBANTE  "

            cmd = New SqlCommand(sql, _connection)
            ' SqlCommand.CommandTimeout is measured in seconds.
            cmd.CommandTimeout = 300000
            ' If(x, "") turns a Nothing argument into an empty string, so each parameter always
            ' has a value. AddWithValue then infers a string type.
            cmd.Parameters.AddWithValue("@DesdeFechaComprobante", If(Desde_Fecha_Comprobante, ""))
            cmd.Parameters.AddWithValue("@HastaFechaComprobante", If(Hasta_Fecha_Comprobante, ""))
            cmd.Parameters.AddWithValue("@DesdeFechaGrabacion", If(Desde_Fecha_Grabacion, ""))
            cmd.Parameters.AddWithValue("@HastaFechaGrabacion", If(Hasta_Fecha_Grabacion, ""))

            Dim FechaComp As DateTime
            ' _reader is a class field, and the Finally closes it whether or not reading succeeds.
            _reader = cmd.ExecuteReader

            While _reader.Read

                'DETALLE
                Dim detaCN As DataRow = _dataSet.Tables("Detalle").NewRow

                'ASIGNA FECHA
                FechaComp = _reader.Item("FECCOMPROBANTE")
                ' FECCOMPROBANTE arrives as char(10) text in dd/mm/yyyy form. With Option Strict
                ' Off it is converted to a DateTime using the current culture. "MM" then gives the
                ' two-digit month and "MMMM" the month name in that culture.
                detaCN.Item("Numero10") = (Format(FechaComp, "MM"))
                detaCN.Item("Campo10") = (Format(FechaComp, "MMMM"))

                detaCN.Item("Numero11") = _reader.Item("CODCOMPROBANTE")
                detaCN.Item("Campo11") = _reader.Item("DESCOMPROBANTE")

                detaCN.Item("Campo1") = _reader.Item("NUMCOMPROBANTE")
                detaCN.Item("Campo2") = _reader.Item("FECCOMPROBANTE")
                detaCN.Item("Campo3") = _reader.Item("PROVEEDOR")
                detaCN.Item("Campo4") = _reader.Item("RUC")
                detaCN.Item("Campo5") = _reader.Item("NUMCOMPRA")
                detaCN.Item("Campo9") = EmpDescripcion

                detaCN.Item("Numero4") = _reader.Item("DEBITO")
                detaCN.Item("Numero5") = _reader.Item("CREDITO")
                detaCN.Item("Numero6") = _reader.Item("NRO")

                '---------- FACTOR DE CAMBIO  ---------- '
                If FactorCambio Then
                    ' When the row is already in the report currency, its raw amounts are copied
                    ' with no conversion.
                    If MonInforme = _reader.Item("CODMONEDA") Then
                        detaCN.Item("Numero1") = _reader.Item("GRAVADAS")
                        detaCN.Item("Numero2") = _reader.Item("IMPUESTOS")
                        detaCN.Item("Numero3") = _reader.Item("EXENTAS")
                    Else
                        ' The *INF text passes through the currency box and is then divided with
                        ' late binding. For example, GRAVADAS 100 with COTIZACION1 7000 gives '
                        ' 700000.000', and with FactorCambio 7000 Numero1 becomes 100, provided
                        ' the box text still reads as that number.
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader.Item("GRAVADASINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        detaCN.Item("Numero1") = _currencyBox.Text / FactorCambio
                        _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        detaCN.Item("Numero2") = _currencyBox.Text / FactorCambio

                        _currencyBox.Text = _reader.Item("EXENTASINF")
                        _currencyBox.TextoSQL(_currencyBox.Text)
                        detaCN.Item("Numero3") = _currencyBox.Text / FactorCambio

                    End If

                Else '---------- ORIGINAL ----------
                    ' Rows with no rate of their own fall back to the average rate over the date
                    ' range (COTIZACION3).
                    tempCotizacion2 = _reader.Item("COTIZACION2")

                    If tempCotizacion2 = 0 Then
                        tempCotizacion2 = _reader.Item("cotizacion3")
                    End If

                    ' Rows in the report currency keep their raw amounts, with no rate applied.
                    If MonInforme = _reader.Item("CODMONEDA") Then
                        detaCN.Item("Numero1") = _reader.Item("GRAVADAS")
                        detaCN.Item("Numero2") = _reader.Item("IMPUESTOS")
                        detaCN.Item("Numero3") = _reader.Item("EXENTAS")
                    Else
                        ' Rows in the secondary currency take the *INF amounts, already multiplied
                        ' by COTIZACION1, without any division.
                        If MonSecundaria = _reader.Item("CODMONEDA") Then
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            detaCN.Item("Numero1") = _currencyBox.Text
                            _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            detaCN.Item("Numero2") = _currencyBox.Text
                            _currencyBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            detaCN.Item("Numero3") = _currencyBox.Text
                        Else
                            ' The remaining rows divide the *INF amount by the row's cotizacion2,
                            ' or by the average when the row has none. For example, GRAVADASINF
                            ' 700000 with a rate of 7000 gives 100.
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader.Item("GRAVADASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            detaCN.Item("Numero1") = _currencyBox.Text / tempCotizacion2
                            _currencyBox.Text = _reader.Item("IMPUESTOSINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            detaCN.Item("Numero2") = _currencyBox.Text / tempCotizacion2
                            _currencyBox.Text = _reader.Item("EXENTASINF")
                            _currencyBox.TextoSQL(_currencyBox.Text)
                            detaCN.Item("Numero3") = _currencyBox.Text / tempCotizacion2
                        End If
                    End If
                End If

                '------------------------------ NO GENERAR -------------------------------------- '
                If Val(_reader.Item("ACCION")) = 1 Or Val(_reader.Item("ACCION")) = 2 Then
                    If Mostrar_Marca_No_Generar Then
                        detaCN.Item("Campo15") = "*"
                    End If
                End If

                ' Rows are added in the query's order: by voucher date, then voucher type, then
                ' voucher number.
                _dataSet.Tables("Detalle").Rows.Add(detaCN)

            End While

            'CABECERA
            Dim cabeCN As DataRow = _dataSet.Tables("Cabecera").NewRow()

            ' Each header pair is filled under the same both-bounds test as its SQL filter, so the
            ' header lists only the filters that were actually applied.
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then
                cabeCN.Item("Campo1") = "Desde Fecha " & Desde_Fecha_Comprobante
                cabeCN.Item("Campo2") = "Hasta Fecha " & Hasta_Fecha_Comprobante
            End If
            If Desde_Numero_Comprobante <> 0 And Hasta_Numero_Comprobante <> 0 Then
                cabeCN.Item("Campo3") = "Desde Nº Comprobante " & Desde_Numero_Comprobante
                cabeCN.Item("Campo4") = "Hasta Nº Comprobante " & Hasta_Numero_Comprobante
            End If
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then
                cabeCN.Item("Campo5") = "Desde Nº Compra " & Desde_Numero_Compra
                cabeCN.Item("Campo6") = "Hasta Nº Compra " & Hasta_Numero_Compra
            End If
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then
                cabeCN.Item("Campo7") = "Desde Fecha de Grabación " & Desde_Fecha_Grabacion
                cabeCN.Item("Campo8") = "Hasta Fecha de Grabación" & Hasta_Fecha_Grabacion
            End If

            ' Numero10 is set to 1 only when page numbers are turned off. Otherwise it is left at
            ' the template's default.
            If Not NumeroDePagina Then
                cabeCN.Item("Numero10") = 1
            End If

            ' Val gives 0 for empty or non-numeric text, so such a size falls back to 14. For
            ' example, "abc" gives 14 and "12" gives 12. Option Strict Off allows the Integer 14
            ' to be stored in the String argument.
            If (Val(Tamano_Titulo) = 0) Then
                Tamano_Titulo = 14
            End If
            cabeCN.Item("Numero15") = Val(Tamano_Titulo) 'Asignado el tamaño

            _dataSet.Tables("Cabecera").Rows.Add(cabeCN)

        Catch ex As Exception
            ' Throw without an argument rethrows the exception with its original stack trace. The
            ' Finally still releases the reader and the connection.
            Throw
        Finally
            If _reader IsNot Nothing Then _reader.Close()
            _connection.Close()
        End Try

        ' The returned object is the _dataSet field, which the next report call on this instance
        ' disposes.
        Return _dataSet

    End Function

#End Region

#End Region

#Region "Formulario de Comunicacion de Inscripcion"

    ''' <summary>
    ''' The join to SUCURSAL gives one row per branch, and MAX collapses them into a single row.
    ''' Each column holds its own greatest value, which is not necessarily taken from the same
    ''' branch. The reader is returned open, and closing it closes its connection.
    ''' </summary>
    Public Function FormularioDeComunicacion(ByVal Codigo_De_Empresa As Long) As SqlDataReader

        ' The connection is stored in the shared _connection field and is handed over to the
        ' reader below.
        _connectionManager = New BD.ABD
        _connection = _connectionManager.Abrir

        sql = ""

        sql = "  select MAX(rtrim(e.nomcontribuyente)) as nomcontribuyente,  " & vbCrLf & _
                             " MAX(rtrim(e.ruccontribuyente)) as ruccontribuyente, MAX(ISNULL(CUENTARESULTADO, 0)) AS CUENTARESULTADO,  " & vbCrLf & _
                             " MAX(ISNULL(CUENTAREVALUO, 0)) AS CUENTAREVALUO, MAX(ISNULL(CUENTAVENTA, 0)) AS CUENTAVENTA,   " & vbCrLf & _
                             " MAX(ISNULL(CUENTADEPRECIACION, 0)) AS CUENTADEPRECIACION,   " & vbCrLf & _
                             "       MAX(rtrim(e.direccion)) as direccion, MAX(ISNULL(rtrim(z.DESZONA),'')) as DESZONA,  " & vbCrLf & _
                             " MAX(ISNULL(RTRIM(C.DESCIUDAD),'')) AS DESCIUDAD,    " & vbCrLf & _
                             "       MAX(ISNULL(rtrim(d.desdepartamento),'')) as desdepartamento, MAX(rtrim(e.telefono)) as telefono,   " & vbCrLf & _
                             " MAX(rtrim(e.email)) as email, MAX(RTRIM(P.FORMULARIONRO)) AS FORMULARIONRO, MAX(RTRIM(P.NROORDEN2)) AS NROORDEN2,    " & vbCrLf & _
                             "       MAX(RTRIM(P.NOMCONTADOR)) AS NOMCONTADOR, MAX(RTRIM(P.RUCCONTADOR)) AS RUCCONTADOR    " & vbCrLf & _
                             "       from empresa e   " & vbCrLf & _
                             "       INNER JOIN CONPARAMETRO P ON P.CODEMPRESA = E.CODEMPRESA   " & vbCrLf & _
                             "       LEFT OUTER JOIN SUCURSAL S ON s.codempresa = e.codempresa   " & vbCrLf & _
                             "       LEFT OUTER JOIN zona z ON s.codzona = z.codzona   " & vbCrLf & _
                             "       LEFT OUTER JOIN CIUDAD C ON Z.CODCIUDAD = C.CODCIUDAD   " & vbCrLf & _
                             "       LEFT OUTER JOIN DEPARTAMENTO D ON C.CODDEPARTAMENTO = D.CODDEPARTAMENTO   " & vbCrLf & _
                             " WHERE E.CODEMPRESA = " & Codigo_De_Empresa & "  " & vbCrLf

        Try
            cmd = New SqlCommand(sql, _connection)
            ' With CommandBehavior.CloseConnection, closing the returned reader also closes the
            ' connection. The caller must therefore close the reader to release the connection.
            _formReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            Return _formReader
        Catch
            ' If the command fails, no reader owns the connection yet, so it is closed here before
            ' the exception is rethrown.
            _connection.Close()
            Throw
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Reads nothing from the database. It copies the header arguments into one Cabecera row and
    ''' the detail arguments into one Detalle row of the template. The template must define Campo1
    ''' to Campo15 in Cabecera, and Campo1 to Campo14 and Numero1 to Numero14 in Detalle, or the
    ''' Item assignments throw.
    ''' </summary>
    Public Function InfFormularioDeComunicacion(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal CCampo1 As String, ByVal CCampo2 As String, ByVal CCampo3 As String, ByVal CCampo4 As String, ByVal CCampo5 As String, ByVal CCampo6 As String, ByVal CCampo7 As String, ByVal CCampo8 As String, ByVal CCampo9 As String, ByVal CCampo10 As String, ByVal CCampo11 As String, ByVal CCampo12 As String, ByVal CCampo13 As String, ByVal CCampo14 As String, ByVal CCampo15 As String, _
          ByVal DCampo1 As String, ByVal DCampo2 As String, ByVal DCampo3 As String, ByVal DCampo4 As String, ByVal DCampo5 As String, ByVal DCampo6 As String, ByVal DCampo7 As String, ByVal DCampo8 As String, ByVal DCampo9 As String, ByVal DCampo10 As String, ByVal DCampo11 As String, ByVal DCampo12 As String, ByVal DCampo13 As String, ByVal DCampo14 As String, _
          ByVal DNumero1 As Long, ByVal DNumero2 As Long, ByVal DNumero3 As Long, ByVal DNumero4 As Long, ByVal DNumero5 As Long, ByVal DNumero6 As Long, ByVal DNumero7 As Long, ByVal DNumero8 As Long, ByVal DNumero9 As Long, ByVal DNumero10 As Long, ByVal DNumero11 As Long, ByVal DNumero12 As Long, ByVal DNumero13 As Long, ByVal DNumero14 As Long) As DataSet

        ' As in the purchase book, this disposes the DataSet returned by the previous report call
        ' on this instance.
        _dataSet.Dispose()
        _dataSet = New DataSet

        ' - Cargar plantilla del informe 

        _dataSet.ReadXml(Direccion)

        'CABECERA
        Dim cabeDCN As DataRow = _dataSet.Tables("Cabecera").NewRow()

        cabeDCN.Item("Campo1") = CCampo1
        cabeDCN.Item("Campo2") = CCampo2
        cabeDCN.Item("Campo3") = CCampo3
        cabeDCN.Item("Campo4") = CCampo4
        cabeDCN.Item("Campo5") = CCampo5
        cabeDCN.Item("Campo6") = CCampo6
        cabeDCN.Item("Campo7") = CCampo7
        cabeDCN.Item("Campo8") = CCampo8
        cabeDCN.Item("Campo9") = CCampo9
        cabeDCN.Item("Campo10") = CCampo10
        cabeDCN.Item("Campo11") = CCampo11
        cabeDCN.Item("Campo12") = CCampo12
        cabeDCN.Item("Campo13") = CCampo13
        cabeDCN.Item("Campo14") = CCampo14
        cabeDCN.Item("Campo15") = CCampo15

        _dataSet.Tables("Cabecera").Rows.Add(cabeDCN)

        'DETALLE
        Dim detaDCN As DataRow = _dataSet.Tables("Detalle").NewRow

        detaDCN.Item("Campo1") = DCampo1
        detaDCN.Item("Campo2") = DCampo2
        detaDCN.Item("Campo3") = DCampo3
        detaDCN.Item("Campo4") = DCampo4
        detaDCN.Item("Campo5") = DCampo5
        detaDCN.Item("Campo6") = DCampo6
        detaDCN.Item("Campo7") = DCampo7
        detaDCN.Item("Campo8") = DCampo8
        detaDCN.Item("Campo9") = DCampo9
        detaDCN.Item("Campo10") = DCampo10
        detaDCN.Item("Campo11") = DCampo11
        detaDCN.Item("Campo12") = DCampo12
        detaDCN.Item("Campo13") = DCampo13
        detaDCN.Item("Campo14") = DCampo14

        detaDCN.Item("Numero1") = DNumero1
        detaDCN.Item("Numero2") = DNumero2
        detaDCN.Item("Numero3") = DNumero3
        detaDCN.Item("Numero4") = DNumero4
        detaDCN.Item("Numero5") = DNumero5
        detaDCN.Item("Numero6") = DNumero6
        detaDCN.Item("Numero7") = DNumero7
        detaDCN.Item("Numero8") = DNumero8
        detaDCN.Item("Numero9") = DNumero9
        detaDCN.Item("Numero10") = DNumero10
        detaDCN.Item("Numero11") = DNumero11
        detaDCN.Item("Numero12") = DNumero12
        detaDCN.Item("Numero13") = DNumero13
        detaDCN.Item("Numero14") = DNumero14

        _dataSet.Tables("Detalle").Rows.Add(detaDCN)

        Return _dataSet

    End Function

#End Region

#Region "Saldo Patrimonio por Centro de Costo"
    ''' <summary>
    ''' Sums debits and credits of journal lines whose account number starts with Cuenta, within the
    ''' date range, excluding deleted and closing entries. It returns six Decimals: index 1 is the
    ''' balance, 2 is the debit total, 3 is the credit total, and 4 is 1 or 2 according to the
    ''' account type. Indexes 0 and 5 stay 0. Activo, Pasivo and the other category arguments hold
    ''' the leading digit that identifies each category.
    ''' </summary>
    Public Function Saldo(ByVal Cuenta As String, ByVal EmpCodigo As Long, ByVal SucCodigo As Long, ByVal Desde As String, ByVal Hasta As String, ByVal Activo As String, ByVal Pasivo As String, ByVal Patrimonio As String, ByVal Ingresos As String, ByVal Egresos As String, ByVal Resultados As String, ByVal Futuro1 As String, ByVal Futuro2 As String, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, Optional ByVal FC As Integer = 0, Optional ByVal Redondeo As Integer = 0) As Decimal()

        Dim Debe As Decimal = 0, Haber As Decimal = 0

        Dim TipoCuenta As Integer


        Dim sumas As Decimal() = {0, 0, 0, 0, 0, 0}
        ' A missing factor of 0 becomes 1, so the divisions below leave the amounts unchanged
        ' instead of dividing by zero.
        If FC = 0 Then FC = 1

        Dim cont As Integer = 0
        Dim drCN As SqlDataReader

        Try
            ' The balance connection persists across calls and is opened again only when its
            ' Database name is empty. This method never closes it.
            If _saldoConnection.Database = "" Then
                _saldoConnection = New SqlConnection
                _connectionManager = New BD.ABD
                _saldoConnection = _connectionManager.Abrir
            End If
        Catch ex As Exception
            Throw
        End Try

        Try
            sql = ""

            ' The date and account texts are passed as parameters and cast inside the batch. Debit
            ' and credit are each multiplied by the entry's cotizacion1.
            sql = " DECLARE @Desde " & "datetime" & ", @Hasta " & "datetime" & ", @Cuenta " & "char(30)" & ", @Empre " & " numeric(9)					                         " & _
                  "set @Empre 		= " & EmpCodigo & "										                                                     " & _
                  "set @Desde		= cast(@DesdeTexto AS DATETIME)									                                                             " & _
                  "set @Hasta		= cast(@HastaTexto AS DATETIME)								                                                                 " & _
                  "set @Cuenta       = @CuentaTexto										                                                     " & _
                  "select d.codplancuenta, rtrim(p.desplancuenta) as DesPlanCuenta, p.numplancuenta, (d.Imported * a.cotizacion1) as Debe, (a.cotizacion1 * d.ImporteH) as Haber	     " & _
                  "from detasiento d, asientos a, plancuentas p									                                                 " & _
                  "where d.codasiento = a.codasiento and d.codplancuenta =  p.codplancuenta						                                 " & _
                  "AND a.eliminado = 0 AND a.marcacierre = 0 AND a.codempresa = @empre								                             " & _
                  "and (CONVERT(datetime, a.fechaasiento, 103) BETWEEN								                                                 " & _
                  "(cast(@Desde AS DATETIME)) AND (cast(@Hasta AS DATETIME)))	 "

            If (Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0) Then
                sql &= " AND a.codcentro between " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            End If
            If (Desde_Sucursal <> 0 And Hasta_Sucursal <> 0) Then
                sql &= " AND a.codsucursal between " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            End If


            ' Account numbers with 1, 3, 5, 7 or 10 digits are padded with zeros to 13 characters,
            ' then matched as a prefix of @Cuenta. For example, 101 becomes '1010000000000', which
            ' matches Cuenta '1', '101' or '1010'. Any other length gives NULL, so the LIKE fails
            ' and the account is excluded.
            sql = sql & " AND d.codplancuenta  in " & _
                        "( 												                                                          " & _
                        "select c.codplancuenta from plancuentas c where c.codempresa = @Empre and (select case len(p.numplancuenta) when 1 then cast(p.numplancuenta as varchar(18)) + '000000000000' when 3 then cast(p.numplancuenta as varchar(18)) + '0000000000'" & _
                        " when 5 then cast(p.numplancuenta as varchar(18)) + '00000000'" & _
                        " when 7 then cast(p.numplancuenta as varchar(18)) + '000000'" & _
                        " when 10 then cast(p.numplancuenta as varchar(18)) + '000' end as Cuenta" & _
                        " from plancuentas p where p.codempresa = @Empre and p.codplancuenta = c.codplancuenta ) like(rtrim(@Cuenta) + '%')) " & _
                        " "

            Dim codigo As Long
            Dim numplancuenta As String
            Dim desplancuenta As String

            cmd = New SqlCommand(sql, _saldoConnection)
            cmd.Parameters.AddWithValue("@DesdeTexto", If(Desde, ""))
            cmd.Parameters.AddWithValue("@HastaTexto", If(Hasta, ""))
            cmd.Parameters.AddWithValue("@CuentaTexto", If(Cuenta, ""))

            drCN = cmd.ExecuteReader

            Try

                While drCN.Read()

                    numplancuenta = CStr(drCN.Item("numplancuenta"))
                    desplancuenta = CStr(drCN.Item("desplancuenta"))

                    ' Each row is divided by FC (1 when none is given) before it is added, so FC
                    ' is the divisor that converts the amounts, which are already multiplied by
                    ' cotizacion1.
                    Debe += drCN.Item("debe") / FC
                    Haber += drCN.Item("haber") / FC

                    ' Rounding happens after every addition, so the running total is rounded
                    ' repeatedly. Math.Round on a Double rounds midpoints to even. For example,
                    ' with Redondeo 0, adding 0.4 twice gives 0 after each step, not 1.
                    Debe = Math.Round(CDbl(Debe), Redondeo)
                    Haber = Math.Round(CDbl(Haber), Redondeo)

                    ' TipoCuenta comes from the first character of the last row read. With a
                    ' non-empty Cuenta, every row shares its first digit. A non-digit character
                    ' throws, and that exception is caught below.
                    TipoCuenta = numplancuenta.Substring(0, 1)

                    If (cont = 0) Then
                        codigo = drCN.Item("codplancuenta")
                    End If

                End While

            Catch
                ' Any error while reading returns the array before its totals are filled, so it is
                ' all zeros. The Finally closes the reader first.
                Return sumas
            Finally
                drCN.Close()
            End Try

            sumas(2) = Debe
            sumas(3) = Haber

            ' The tests run in sequence, so a later match overwrites an earlier one. With no rows,
            ' TipoCuenta stays 0, and an empty category argument also gives Val 0, so it matches
            ' with a balance of 0. Example: Activo "1", Debe 500 and Haber 200 give a balance of
            ' 300 and a type of 1.
            If (TipoCuenta = Val(Activo)) Then
                sumas(4) = 1
                sumas(1) = Debe - Haber
            End If
            If (TipoCuenta = Val(Pasivo)) Then
                sumas(4) = 2
                sumas(1) = Haber - Debe
            End If
            If (TipoCuenta = Val(Patrimonio)) Then
                sumas(4) = 2
                sumas(1) = Haber - Debe
            End If
            If (TipoCuenta = Val(Ingresos)) Then
                sumas(4) = 2
                sumas(1) = Haber - Debe
            End If
            If (TipoCuenta = Val(Egresos)) Then
                sumas(4) = 1
                sumas(1) = Debe - Haber
            End If
            ' Type 5 is matched as a literal value, whatever the category arguments say.
            If (TipoCuenta = 5) Then
                sumas(4) = 1 'ORDEN
                sumas(1) = Debe - Haber
            End If
            If (TipoCuenta = Val(Resultados)) Then
                sumas(4) = 2
                sumas(1) = Haber - Debe
            End If

        Finally

        End Try

        ' Mod 1 is positive only for positive values with a fraction. For example, 10.5 becomes
        ' 10.499999, while -10.5 and whole numbers stay unchanged.
        If (sumas(1) Mod 1 > 0) Then
            sumas(1) = sumas(1) - 0.000001
        End If

        Return sumas

    End Function

#End Region


End Class
