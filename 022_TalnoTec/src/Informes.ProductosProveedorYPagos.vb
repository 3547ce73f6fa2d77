Imports System.Data.SqlClient
Imports sentAdecuacion
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas.Commons
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas.Commons
Imports SentLibroVentasMultiCuentas



Partial Public Class Informes

    Public Function InfProductos(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String,
                                 Optional condiciones As String = "", Optional existencia As Long = 0, Optional costo As Long = 1) As DataSet
        Dim dsReportes As New DataSet
        Dim drFila As DataRow
        Dim Contador As Long
        dsReportes.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        'Productos
        sql = "SELECT RTRIM (F.DESFAMILIA) AS DESFAMILIA, (L.DESLINEA) AS DESLINEA, (R.DESRUBRO) AS DESRUBRO, " &
                "RTRIM(CO.DESCOLOR) AS DESCOLOR, RTRIM(TA.DESTALLE) AS DESTALLE, RTRIM(I.DESIVA) AS DESIVA, " &
                "RTRIM(ME.DESMEDIDA) AS DESMEDIDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(E.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO, " &
                           "RTRIM(D.PORCENTAJEDESCUENTO) AS DESCUENTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, " &
                "RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, RTRIM(P.FECHAINGRESO) AS FECHAINGRESO, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " &
                "P.ULTIMOCOSTO AS ULTIMOCOSTO, (SELECT CASE WHEN (SELECT PR.PRODUCTOACTIVO FROM PRODUCTOS PR WHERE P.CODPRODUCTO = PR.CODPRODUCTO ) = 1 THEN 'ACTIVO' WHEN (SELECT PR.PRODUCTOACTIVO FROM PRODUCTOS PR WHERE P.CODPRODUCTO = PR.CODPRODUCTO ) = 0 THEN 'INACTIVO' END AS ACTIVO) AS PRODUCTOACTIVO, " &
                "ISNULL((SELECT SUM(PS.CANTIDAD) FROM PRODUCTOSUCURSAL PS WHERE PS.CODPRODUCTO = P.CODPRODUCTO),0) AS EXISTENCIA " &
                "FROM USUARIO U, PRODUCTOS P, FAMILIA F, LINEA L, RUBRO R, COLOR CO, TALLE TA, IVA I, MONEDA M, UNIDADMEDIDA ME, ESTADOPRODUCTO E, DESCUENTOPRODUCTO D WHERE P.CODEMPRESA = " & EmpCodigo & " AND P.CODUSUARIO = U.CODUSUARIO " &
                "AND P.CODFAMILIA = F.CODFAMILIA " &
                " AND P.CODLINEA = L.CODLINEA AND P.CODRUBRO = R.CODRUBRO AND P.NUMCOLOR = CO.NUMCOLOR" &
                " AND P.COL_CODEMPRESA = CO.CODEMPRESA AND P.NUMTALLE = TA.NUMTALLE AND P.TAL_CODEMPRESA = TA.CODEMPRESA AND P.CODIVA = I.CODIVA AND P.CODMEDIDA = ME.CODMEDIDA AND P.CODMONEDA = M.CODMONEDA AND P.CODESTADOPRODUCTO = E.CODESTADOPRODUCTO" &
                " AND P.CODDESCUENTO = D.CODDESCUENTO "
        If condiciones.Trim.Length Then
            sql &= condiciones
        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Contador = 0
                While _reader.Read
                    drFila = dsReportes.Tables!Detalle.NewRow
                    drFila!Campo1 = _reader!CODIGOBARRA
                    drFila!Campo2 = _reader!DESFAMILIA
                    drFila!Campo3 = _reader!DESLINEA
                    drFila!Campo4 = _reader!DESRUBRO
                    drFila!Campo5 = _reader!DESCOLOR
                    drFila!Campo6 = _reader!DESTALLE
                    drFila!Campo7 = _reader!DESMONEDA
                    drFila!Campo8 = _reader!DESESTADOPRODUCTO
                    drFila!Campo9 = _reader!DESIVA
                    drFila!Campo10 = _reader!DESMEDIDA
                    drFila!Campo11 = _reader!DESPRODUCTO
                    drFila!Campo12 = _reader!PRODUCTOACTIVO
                    drFila!Campo13 = _reader!FECHAINGRESO
                    drFila!Campo14 = _reader!DESUSUARIO
                    If existencia = 1 Then
                        drFila!Numero1 = _reader!EXISTENCIA
                    End If
                    If costo = 1 Then
                        drFila!Numero2 = _reader!ULTIMOCOSTO
                    End If
                    dsReportes.Tables!Detalle.Rows.Add(drFila)
                    Contador += 1
                End While
                drFila = dsReportes.Tables!Cabecera.NewRow
                drFila!Campo1 = EmpDescripcion
                drFila!Numero1 = Contador
                dsReportes.Tables!Cabecera.Rows.Add(drFila)

            Catch
                Throw
            Finally
                _reader.Close()
            End Try
        Catch
            Throw
        Finally
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return dsReportes
    End Function

    Public Function InfProveedor(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String, Tamano_Titulo As String) As DataSet
        Dim dsReportes As New DataSet
        Dim drFila As DataRow
        Dim Contador As Long
        dsReportes.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""

        sql = " SELECT" &
                " RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR," &
                " RTRIM(P.NOMBRE) AS NOMBRE," &
                " RTRIM(P.APELLIDO) AS APELLIDO," &
                " RTRIM(P.RUC) AS RUC," &
                " RTRIM(P.DIRECCION) AS DIRECCION," &
                " RTRIM(P.TELEFONO) AS TELEFONO," &
                " RTRIM(P.CELULAR) AS CELULAR," &
                " RTRIM(P.FECGRA) AS FECGRA," &
                " RTRIM(U.DESUSUARIO) AS USUARIO " &
                " FROM" &
                " PROVEEDOR P," &
                " USUARIO U WHERE P.CODEMPRESA = " & EmpCodigo & " AND P.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Contador = 0
                While _reader.Read
                    drFila = dsReportes.Tables!Detalle.NewRow
                    drFila!Campo1 = _reader!NUMPROVEEDOR
                    drFila!Campo2 = _reader!APELLIDO
                    drFila!Campo3 = _reader!NOMBRE
                    drFila!Campo4 = _reader!RUC
                    drFila!Campo5 = _reader!DIRECCION
                    drFila!Campo6 = _reader!TELEFONO
                    drFila!Campo7 = _reader!CELULAR
                    drFila!Campo8 = _reader!USUARIO
                    drFila!Campo9 = _reader!FECGRA
                    dsReportes.Tables!Detalle.Rows.Add(drFila)
                    Contador += 1
                End While
                drFila = dsReportes.Tables!Cabecera.NewRow
                drFila!Campo1 = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                drFila!Numero15 = Val(Tamano_Titulo)
                drFila!Numero1 = Contador
                dsReportes.Tables!Cabecera.Rows.Add(drFila)

            Catch
                Throw

            Finally
                _reader.Close()
            End Try
        Finally
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return dsReportes
    End Function


    Public Function InfTipodePago(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long,
                                 SucDescripcion As String) As DataSet
        Dim dsReportes As New DataSet
        Dim drFila As DataRow
        Dim Contador As Long
        Dim Prioridad As Integer
        dsReportes.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        'Tipo de Pago
        sql = "SELECT T.CODTIPOPAGO, T.CODUSUARIO, T.CODEMPRESA," &
                  " T.CODPLANCUENTA," &
                  " RTRIM(U.DESUSUARIO) AS USUARIO, " &
                  "  isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = " & EmpCodigo & " and T.codplancuenta = pla.codplancuenta) as varchar(40))), '')  as NUMPLANCUENTA," &
                  " isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = " & EmpCodigo & " and T.codplancuenta = pla.codplancuenta) as varchar(40))),  '')  as DESPLANCUENTA, " &
                  " RTRIM(T.NUMTIPOPAGO) AS NUMTIPOPAGO, RTRIM(T.DESTIPOPAGO) AS DESTIPOPAGO, T.PRIORIDAD, T.FECGRA FROM TIPOPAGO T, USUARIO U " &
                   "WHERE T.CODEMPRESA = " & EmpCodigo & "  AND T.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Contador = 0
                While _reader.Read
                    drFila = dsReportes.Tables!Detalle.NewRow
                    drFila!Campo1 = _reader!NUMTIPOPAGO
                    drFila!Campo2 = _reader!DESTIPOPAGO
                    Prioridad = _reader!PRIORIDAD
                    If Prioridad = 1 Then
                        drFila!Campo3 = "SI"
                    Else
                        drFila!Campo3 = "NO"
                    End If
                    drFila!Campo4 = _reader!NUMPLANCUENTA
                    drFila!Campo5 = _reader!DESPLANCUENTA
                    drFila!Campo6 = _reader!USUARIO
                    drFila!Campo7 = _reader!FECGRA
                    dsReportes.Tables!Detalle.Rows.Add(drFila)
                    Contador += 1
                End While
                drFila = dsReportes.Tables!Cabecera.NewRow
                drFila!Campo1 = EmpDescripcion
                drFila!Numero1 = Contador
                dsReportes.Tables!Cabecera.Rows.Add(drFila)

            Catch
                Throw
            Finally
                _reader.Close()
            End Try
        Finally
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return dsReportes
    End Function

    Public Function infOrdenDePagoEmitidas(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String, Desde As String, Hasta As String, Orden As Integer) As DataSet
        _dataSet.Dispose()
        _dataSet = New DataSet()
        _dataSet.ReadXml(Direccion)
        Dim drFila As DataRow
        Dim Contador As Long
        Contador = 0
        _connection = _connectionManager.Abrir()
        sql = ""
        sql = "SELECT NROORDEN, RTRIM(U.DESUSUARIO) AS USUARIO, CONVERT(char(10), O.FECORDEN, 103) AS" &
             " FECORDEN, RTRIM(O.CONCEPTO) AS CONCEPTO, O.IMPORTE, CONVERT(char(10), O.FECGRA, 103) AS FECGRA" &
             " FROM ORDENPAGO O, USUARIO U WHERE O.CODEMPRESA = " & EmpCodigo & " AND O.CODSUCURSAL = " & SucCodigo &
             "  AND O.CODUSUARIO = U.CODUSUARIO" &
             "  AND CONVERT(DATETIME, O.FECORDEN, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
        Select Case Orden
            Case 0
                sql = sql & " ORDER BY CONVERT(DATETIME, O.FECORDEN, 103)"
            Case 1
                sql = sql & " ORDER BY NROORDEN"
        End Select
        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            _reader = cmd.ExecuteReader
            Try
                Contador = 0
                While _reader.Read
                    drFila = _dataSet.Tables!Detalle.NewRow
                    drFila!Campo1 = _reader!NROORDEN
                    drFila!Campo2 = _reader!FECORDEN
                    drFila!Campo3 = _reader!CONCEPTO
                    drFila!Numero1 = _reader!IMPORTE
                    drFila!Campo4 = _reader!USUARIO
                    drFila!Campo5 = _reader!FECGRA
                    _dataSet.Tables!Detalle.Rows.Add(drFila)
                    Contador += 1
                End While
                drFila = _dataSet.Tables!Cabecera.NewRow
                drFila!Campo1 = EmpDescripcion
                drFila!Campo2 = SucDescripcion
                drFila!Numero1 = Contador
                _dataSet.Tables!Cabecera.Rows.Add(drFila)

            Catch
                Throw
            Finally
                _reader.Close()
            End Try
        Finally
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return _dataSet
    End Function


    Public Function infObligaciones(Direccion As String, EmpCodigo As Long, EmpDescripcion As String, SucCodigo As Long, SucDescripcion As String, Desde As String, Hasta As String, Orden As Integer) As DataSet
        _dataSet.Dispose()
        _dataSet = New DataSet()
        _dataSet.ReadXml(Direccion)
        Dim drFila As DataRow
        Dim Contador As Long
        Contador = 0
        _connection = _connectionManager.Abrir()
        sql = ""
        sql = " SELECT " &
              "  COM.CODMONEDA, " &
               "   RTRIM(M.NUMMONEDA) AS NUMMONEDA, " &
               " RTRIM(M.DESMONEDA) AS DESMONEDA, " &
                "  CONVERT(DATETIME, COM.FECHACOMPRA, 103) AS FECHACOMPRA, " &
                " COM.CODPROVEEDOR, " &
                " RTRIM(P.APELLIDO) + RTRIM(P.NOMBRE) AS DESPROVEEDOR, " &
                " COM.CODCOMPROBANTE, " &
                " RTRIM(C.DESCOMPROBANTE) AS DESCOMPROBANTE, " &
                " RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " &
                " (SELECT MAX(NRO.NUMEROCUOTA) AS NUMEROCUOTA FROM FACTURAPAGAR NRO WHERE NRO.CODCOMPRA = COM.CODCOMPRA) AS NUMEROCUOTA, " &
                " COM.TOTALCOMPRA, COM.COTIZACION1, COM.COTIZACION2 " &
                " FROM COMPRAS COM, MONEDA M, PROVEEDOR P, TIPOCOMPROBANTE C " &
                " WHERE COM.CODMONEDA = M.CODMONEDA AND COM.CODPROVEEDOR = P.CODPROVEEDOR AND C.CODCOMPROBANTE = COM.CODCOMPROBANTE " &
                " AND COM.CODEMPRESA = @CodEmpresa  " &
                " AND CONVERT(DATETIME, COM.FECHACOMPRA, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))  " &
                " AND COM.CODPROVEEDOR BETWEEN 1 AND 99999999999 " &
                " AND COM.CODMONEDA BETWEEN 1 AND 3 " &
                " AND COM.CODCOMPROBANTE BETWEEN 1 AND 9999 " &
                " AND COM.CODSUCURSAL = @CodSucursal "
        Select Case Orden
            Case 0
                sql = sql & " ORDER BY COM.FECHACOMPRA"
            Case 1
                sql = sql & " ORDER BY COM.FECHACOMPRA"
        End Select
        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@CodEmpresa", EmpCodigo)
            cmd.Parameters.AddWithValue("@CodSucursal", SucCodigo)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            _reader = cmd.ExecuteReader
            Try
                Contador = 0
                While _reader.Read
                    drFila = _dataSet.Tables!Detalle.NewRow
                    drFila!Campo1 = _reader!CODPROVEEDOR
                    drFila!Campo2 = _reader!DESPROVEEDOR
                    drFila!Campo3 = _reader!DESCOMPROBANTE
                    drFila!Campo4 = _reader!NUMCOMPRA
                    drFila!Numero1 = _reader!NUMEROCUOTA
                    drFila!Campo5 = _reader!NUMMONEDA
                    drFila!Numero2 = _reader!TOTALCOMPRA
                    _dataSet.Tables!Detalle.Rows.Add(drFila)
                    Contador += 1
                End While
                drFila = _dataSet.Tables!Cabecera.NewRow
                drFila!Campo1 = EmpDescripcion
                drFila!Campo2 = SucDescripcion
                drFila!Numero1 = Contador
                _dataSet.Tables!Cabecera.Rows.Add(drFila)

            Catch
                Throw
            Finally
                _reader.Close()
            End Try
        Finally
            _connection.Close()
            _connectionManager.Cerrar(_connection)
        End Try
        Return _dataSet
    End Function

End Class
