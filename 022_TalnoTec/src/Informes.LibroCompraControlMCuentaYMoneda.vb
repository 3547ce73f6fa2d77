Imports System.Data.SqlClient
Imports Funcion
Imports Database

Partial Public Class Informes

    Public Function InfLibroCompraControlMCuenta(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Desde_Fecha_Comprobante As String, ByVal Hasta_Fecha_Comprobante As String, ByVal Desde_Numero_Comprobante As Long, ByVal Hasta_Numero_Comprobante As Long, ByVal Desde_Numero_Compra As Long, ByVal Hasta_Numero_Compra As Long, ByVal Desde_Fecha_Grabacion As String, ByVal Hasta_Fecha_Grabacion As String, ByVal Nulo As Integer, ByVal NumeroDePagina As Boolean, ByVal Filtro_No_Generar As Integer, ByVal Mostrar_Marca_No_Generar As Boolean, ByVal Desde_Centro_De_Costos As Long, ByVal Hasta_Centro_De_Costos As Long, ByVal Desde_Sucursal As Long, ByVal Hasta_Sucursal As Long, ByVal Tamano_Titulo As String, ByVal candecimales As Integer, Optional ByVal FactorCambio As Integer = 0, Optional ByVal MonInforme As Integer = 1, Optional ByVal MonPrincipal As Integer = 0, Optional ByVal MonSecundaria As Integer = 0) As DataSet
        _dataSet.Dispose()
        _dataSet = New DataSet
        _dataSet.ReadXml(Direccion)
        _connectionManager = New BD.ABD
        _connection = _connectionManager.Abrir
        _currencyBox.TxtMonedaDecimales = candecimales
        _taxedAmountBox.TxtMonedaDecimales = candecimales
        _exemptAmountBox.TxtMonedaDecimales = candecimales
        Dim tempCotizacion2 As Decimal

        Try
            RangoFecha = ""

            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then RangoFecha = RangoFecha & "AND CONVERT(DATETIME, COM.FECCOMPROBANTE, 103) " & "BETWEEN (cast(@DESDEFECCOMP AS DATETIME)) " & "AND (cast(@HASTAFECCOMP AS DATETIME)) "
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then RangoFecha = RangoFecha & "AND CONVERT(DATETIME, COM.FECGRA, 103) " & "BETWEEN (CAST(@DESDEFECGRA AS DATETIME)) " & "AND (CAST(@HASTAFECGRA AS DATETIME)) "

            sql = ""
            sql = "DECLARE @EMPRE AS NUMERIC(9) " & _
                  "SET @EMPRE =" & EmpCodigo & " " & _
                  "SELECT COM.NUMCOMPROBANTE, COM.CODCOMPROBANTE, RTRIM(COMPRO.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
                  " ISNULL (COM.COTIZACION1,0) AS COTIZACION1,ISNULL (COM.COTIZACION2,0) AS COTIZACION2, ISNULL (COM.CODMONEDA,0) AS CODMONEDA,  " & _
                  " CONVERT(CHAR(10), COM.FECCOMPROBANTE, 103) AS FECCOMPROBANTE, COM.CODCONCOMPRA, COM.NUMCOMPRA,  " & _
                  " (RTRIM(PRO.APELLIDO) + ' ' + RTRIM(PRO.NOMBRE)) AS PROVEEDOR, PRO.RUC, " & _
                  " COM.IMPORTEBASEIMPO AS GRAVADAS, COM.IMPORTEIVA AS IMPUESTOS, COM.IMPORTEEXENTA AS EXENTAS, " & _
                  " (COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA) AS TOTAL," & _
                  "PLA.NUMPLANCUENTA AS NUMPLANCUENTA, PLA.DESPLANCUENTA AS DESPLANCUENTA,CD.CONLINEA, ISNULL(CD.IMPORTEEXENTO,0) AS IMPORTEEXENTO,ISNULL(CD.IMPORTENETOGRAVADO,0)  AS IMPORTENETOGRAVADO,RTRIM(CD.COMENTARIO)AS COMENTARIO,ISNULL(CD.IMPORTEEXENTO*COM.COTIZACION1,0) AS IMPORTEEXENTOINF,ISNULL(CD.IMPORTENETOGRAVADO*COM.COTIZACION1,0) " & _
                  " AS IMPORTENETOGRAVADOINF,RTRIM(CD.COMENTARIO)AS COMENTARIO,CD.TIPOMOVIMIENTO AS TIPOMOVIMIENTO,ISNULL((SELECT A.NUMASIENTO FROM ASIENTOS A WHERE A.CODEMPRESA = @EMPRE AND A.CODASIENTO = COM.CODASIENTO),0) AS NRO, COM.ACCION, " & _
                  " ISNULL (((COM.IMPORTEBASEIMPO * COM.COTIZACION1)),0) AS GRAVADASINF,ISNULL (((COM.IMPORTEIVA * COM.COTIZACION1)),0) AS IMPUESTOSINF, " & _
                  " ISNULL ((((COM.IMPORTEBASEIMPO + COM.IMPORTEIVA + COM.IMPORTEEXENTA)* (COM.COTIZACION1))),0) AS TOTALINF, " & _
                  " ISNULL (((COM.IMPORTEEXENTA * COM.COTIZACION1)),0)  AS EXENTASINF, " & _
                  "((SELECT AVG (COM.COTIZACION2)FROM CONCOMPRAS COM, PROVEEDOR PRO " & _
                  "WHERE COM.CODEMPRESA = @EMPRE AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR " & RangoFecha & ")) AS COTIZACION3 " & _
                  " FROM CONCOMPRAS COM, PROVEEDOR PRO, TIPOCOMPROBANTE COMPRO, PLANCUENTAS PLA, CONCOMPRASDETALLE CD" & _
                  " WHERE COM.CODEMPRESA = @EMPRE AND PRO.CODPROVEEDOR = COM.CODPROVEEDOR AND COM.CODCONCOMPRA=CD.CODCONCOMPRA AND CD.CODPLANCUENTA=PLA.CODPLANCUENTA AND COM.CODCOMPROBANTE = COMPRO.CODCOMPROBANTE" & vbTab
            Select Case Nulo
                Case 1
                    sql = sql & " AND COM.CODASIENTO IS NOT NULL "
                Case 2
                    sql = sql & " AND COM.CODASIENTO IS NULL "
            End Select

            Select Case Filtro_No_Generar

                Case 2
                    sql = sql & " AND (COM.ACCION = 1 OR COM.ACCION = 2 )"
                Case 3
                    sql = sql & " AND " & _
                           "COM.ACCION = 0 "


            End Select
            If Desde_Centro_De_Costos <> 0 And Hasta_Centro_De_Costos <> 0 Then sql = sql & " AND COM.CODCENTRO " & "BETWEEN " & Desde_Centro_De_Costos & " AND " & Hasta_Centro_De_Costos & ""
            If Desde_Sucursal <> 0 And Hasta_Sucursal <> 0 Then sql = sql & " AND COM.CODSUCURSAL " & "BETWEEN " & Desde_Sucursal & " AND " & Hasta_Sucursal & ""
            If (Desde_Numero_Comprobante <> 0) And (Hasta_Numero_Comprobante <> 0) Then sql = sql & " AND COM.NUMCOMPROBANTE " & "BETWEEN " & Desde_Numero_Comprobante & " " & " AND " & Hasta_Numero_Comprobante & ""
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then sql = sql & " AND COM.NUMCOMPRA" & "      BETWEEN " & Desde_Numero_Compra & " AND " & Hasta_Numero_Compra & "   "
            sql = sql & RangoFecha & " ORDER BY COM.FECCOMPROBANTE, COM.CODCOMPROBANTE, COM.NUMCOMPRA  "

            Dim f As DataRow

            cmd = New SqlCommand(sql, _connection)
            cmd.CommandTimeout = 300000
            If Desde_Fecha_Comprobante <> "" And Hasta_Fecha_Comprobante <> "" Then cmd.Parameters.AddWithValue("@DESDEFECCOMP", Desde_Fecha_Comprobante) : cmd.Parameters.AddWithValue("@HASTAFECCOMP", Hasta_Fecha_Comprobante)
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then cmd.Parameters.AddWithValue("@DESDEFECGRA", Desde_Fecha_Grabacion) : cmd.Parameters.AddWithValue("@HASTAFECGRA", Hasta_Fecha_Grabacion)
            _reader = cmd.ExecuteReader
            While _reader.Read
                f = _dataSet.Tables("Detalle").NewRow
                Dim fecha As Date
                fecha = _reader("FECCOMPROBANTE")

                f("Numero10") = Format(fecha, "MM")
                f("Campo10") = Format(fecha, "MMMM")
                f("Numero11") = _reader("CODCOMPROBANTE")
                f("Campo11") = _reader("DESCOMPROBANTE")

                f("Campo1") = _reader("NUMCOMPROBANTE")
                f("Campo2") = _reader("FECCOMPROBANTE")
                f("Campo3") = _reader("PROVEEDOR")
                f("Campo4") = _reader("RUC")
                f("Campo5") = _reader("NUMCOMPRA")
                f("Numero6") = _reader("NRO")
                f("Campo9") = EmpDescripcion
                If _reader("TIPOMOVIMIENTO") = 0 Then
                    f("Numero4") = _reader("NUMPLANCUENTA")
                    f("Campo19") = _reader("DESPLANCUENTA")
                Else
                    f("Numero5") = _reader("NUMPLANCUENTA")
                    f("Campo20") = _reader("DESPLANCUENTA")
                End If
                f("Campo6") = _reader("COMENTARIO")
                f("Campo7") = _reader("CONLINEA")
                If FactorCambio <> 0 Then
                    If MonInforme = _reader("CODMONEDA") Then
                        f("Numero1") = _reader("GRAVADAS")
                        f("Numero2") = _reader("IMPUESTOS")
                        f("Numero3") = _reader("EXENTAS")
                        f("Numero9") = _reader("TOTAL")
                        f("Numero7") = _reader("IMPORTEEXENTO")
                        f("Numero8") = _reader("IMPORTENETOGRAVADO")
                    Else
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader("GRAVADASINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                        f("Numero1") = CDbl(_currencyBox.Text) / FactorCambio
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader("IMPUESTOSINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                        f("Numero2") = CDbl(_currencyBox.Text) / FactorCambio
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader("EXENTASINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                        f("Numero3") = CDbl(_currencyBox.Text) / FactorCambio
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader("TOTALINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                        f("Numero9") = CDbl(_currencyBox.Text) / FactorCambio
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader("IMPORTEEXENTOINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                        f("Numero7") = CDbl(_currencyBox.Text) / FactorCambio
                        _currencyBox.Text = 0
                        _currencyBox.Text = _reader("IMPORTENETOGRAVADOINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                        f("Numero8") = CDbl(_currencyBox.Text) / FactorCambio
                    End If
                Else
                    tempCotizacion2 = _reader("COTIZACION2")
                    If tempCotizacion2 = 0 Then
                        tempCotizacion2 = _reader("COTIZACION3")
                    End If
                    If MonInforme = _reader("CODMONEDA") Then
                        f("Numero1") = _reader("GRAVADAS")
                        f("Numero2") = _reader("IMPUESTOS")
                        f("Numero3") = _reader("EXENTAS")
                        f("Numero9") = _reader("TOTAL")
                        f("Numero7") = _reader("IMPORTEEXENTO")
                        f("Numero8") = _reader("IMPORTENETOGRAVADO")
                    Else
                        If (MonSecundaria = _reader("CODMONEDA")) Then
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("GRAVADASINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero1") = _currencyBox.Text
                            _currencyBox.Text = _reader("IMPUESTOSINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero2") = _currencyBox.Text
                            _currencyBox.Text = _reader("EXENTASINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero3") = _currencyBox.Text
                            _currencyBox.Text = _reader("TOTALINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero9") = _currencyBox.Text
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("IMPORTEEXENTOINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero7") = _currencyBox.Text
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("IMPORTENETOGRAVADOINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero8") = _currencyBox.Text
                        Else
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("GRAVADASINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero1") = CDbl(_currencyBox.Text) / tempCotizacion2
                            _currencyBox.Text = _reader("IMPUESTOSINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero2") = CDbl(_currencyBox.Text) / tempCotizacion2
                            _currencyBox.Text = _reader("EXENTASINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero3") = CDbl(_currencyBox.Text) / tempCotizacion2
                            _currencyBox.Text = _reader("TOTALINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero9") = CDbl(_currencyBox.Text) / tempCotizacion2
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("IMPORTEEXENTOINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero7") = CDbl(_currencyBox.Text) / tempCotizacion2
                            _currencyBox.Text = 0
                            _currencyBox.Text = _reader("IMPORTENETOGRAVADOINF") : _currencyBox.TextoSQL(_currencyBox.Text)
                            f("Numero8") = CDbl(_currencyBox.Text) / tempCotizacion2
                        End If
                    End If
                End If
                If (Val(_reader("ACCION")) = 1 Or Val(_reader("ACCION")) = 2) Then
                    If Mostrar_Marca_No_Generar Then
                        f("Campo15") = "*"
                    End If
                End If
                _dataSet.Tables("Detalle").Rows.Add(f)
            End While
            f = _dataSet.Tables("Cabecera").NewRow
            f("Campo9") = EmpDescripcion
            If (Desde_Fecha_Comprobante <> "") And (Hasta_Fecha_Comprobante <> "") Then f("Campo1") = Desde_Fecha_Comprobante : f("Campo2") = Hasta_Fecha_Comprobante
            If (Desde_Numero_Comprobante <> 0) And (Hasta_Numero_Comprobante <> 0) Then f("Campo3") = Desde_Numero_Comprobante : f("Campo4") = Hasta_Numero_Comprobante
            If Desde_Numero_Compra <> 0 And Hasta_Numero_Compra <> 0 Then f("Campo5") = Desde_Numero_Compra : f("Campo6") = Hasta_Numero_Compra
            If Desde_Fecha_Grabacion <> "" And Hasta_Fecha_Grabacion <> "" Then f("Campo7") = Desde_Fecha_Grabacion : f("Campo8") = Hasta_Fecha_Grabacion
            If NumeroDePagina = False Then f("Numero10") = 1
            If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
            f("Numero15") = Val(Tamano_Titulo)
            _dataSet.Tables("Cabecera").Rows.Add(f)

        Catch
            Throw
        Finally
            If _reader IsNot Nothing Then _reader.Close()
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return _dataSet
    End Function
    Public Function InfMoneda(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal condiciones As String) As DataSet
        Dim ds As New DataSet
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir
        sql = ""

        sql = " SELECT RTRIM(M.CODMONEDA) AS CODMONEDA,RTRIM (M.NUMMONEDA)AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, C.FACTORVENTA AS VENTA, C.FACTORCOBRO AS COBRO, CONVERT (VARCHAR (10),C.FECHAMOVIMIENTO,103) AS FECHA " & _
              " FROM MONEDA M, COTIZACION C " & _
              " WHERE C.CODMONEDA = M.CODMONEDA And C.CODEMPRESA = " & EmpCodigo & "  "
        sql = sql & " " & condiciones & ""
        sql = sql & " ORDER BY M.CODMONEDA,C.FECHAMOVIMIENTO "
        Dim f As DataRow


        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim i As Long = 0
                While _reader.Read
                    f = ds.Tables("Detalle").NewRow
                    f("Campo1") = _reader("NUMMONEDA")
                    f("Campo2") = _reader("DESMONEDA")
                    f("Numero1") = _reader("VENTA")
                    f("numero2") = _reader("COBRO")
                    f("Campo5") = _reader("FECHA")
                    ds.Tables("Detalle").Rows.Add(f)
                    i = i + 1
                End While
                f = ds.Tables("Cabecera").NewRow
                f("Campo1") = EmpDescripcion
                f("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(f)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            If _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try
        Return ds

    End Function
End Class
