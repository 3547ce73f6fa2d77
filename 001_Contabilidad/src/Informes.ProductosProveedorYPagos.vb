Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Partial Public Class Informes
    Public Function InfProductos(ByVal Direccion As String, _
                    ByVal EmpCodigo As Long, _
                    ByVal EmpDescripcion As String, _
                    ByVal SucCodigo As Long, _
                    ByVal SucDescripcion As String, _
                    Optional ByVal condiciones As String = "", _
                    Optional ByVal existencia As Long = 0, _
                    Optional ByVal costo As Long = 1) As DataSet

        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT RTRIM (F.DESFAMILIA) AS DESFAMILIA, (L.DESLINEA) AS DESLINEA, (R.DESRUBRO) AS DESRUBRO, RTRIM(CO.DESCOLOR) AS DESCOLOR, RTRIM(TA.DESTALLE) AS DESTALLE, RTRIM(I.DESIVA) AS DESIVA, RTRIM(ME.DESMEDIDA) AS DESMEDIDA, RTRIM(M.DESMONEDA) AS DESMONEDA, RTRIM(E.DESESTADOPRODUCTO) AS DESESTADOPRODUCTO, RTRIM(D.PORCENTAJEDESCUENTO) AS DESCUENTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, RTRIM(P.FECHAINGRESO) AS FECHAINGRESO, RTRIM(U.DESUSUARIO) AS DESUSUARIO, P.ULTIMOCOSTO AS ULTIMOCOSTO, (SELECT CASE WHEN (SELECT PR.PRODUCTOACTIVO FROM PRODUCTOS PR WHERE P.CODPRODUCTO = PR.CODPRODUCTO ) = 1 THEN 'ACTIVO' WHEN (SELECT PR.PRODUCTOACTIVO FROM PRODUCTOS PR WHERE P.CODPRODUCTO = PR.CODPRODUCTO ) = 0 THEN 'INACTIVO' END AS ACTIVO) AS PRODUCTOACTIVO, ISNULL((SELECT SUM(PS.CANTIDAD) FROM PRODUCTOSUCURSAL PS WHERE PS.CODPRODUCTO = P.CODPRODUCTO),0) AS EXISTENCIA FROM USUARIO U, PRODUCTOS P, FAMILIA F, LINEA L, RUBRO R, COLOR CO, TALLE TA, IVA I, MONEDA M, UNIDADMEDIDA ME, ESTADOPRODUCTO E, DESCUENTOPRODUCTO D WHERE P.CODEMPRESA = " & EmpCodigo & " AND P.CODUSUARIO = U.CODUSUARIO AND P.CODFAMILIA = F.CODFAMILIA  AND P.CODLINEA = L.CODLINEA AND P.CODRUBRO = R.CODRUBRO AND P.NUMCOLOR = CO.NUMCOLOR AND P.COL_CODEMPRESA = CO.CODEMPRESA AND P.NUMTALLE = TA.NUMTALLE AND P.TAL_CODEMPRESA = TA.CODEMPRESA AND P.CODIVA = I.CODIVA AND P.CODMEDIDA = ME.CODMEDIDA AND P.CODMONEDA = M.CODMONEDA AND P.CODESTADOPRODUCTO = E.CODESTADOPRODUCTO AND P.CODDESCUENTO = D.CODDESCUENTO "
        If condiciones.Trim.Length <> 0 Then
            sql = sql & condiciones
        End If
        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader()
            Try
                Dim Cont As Long = 0
                Dim dr As DataRow
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = dar("CODIGOBARRA")
                    dr.Item("Campo2") = dar("DESFAMILIA")
                    dr.Item("Campo3") = dar("DESLINEA")
                    dr.Item("Campo4") = dar("DESRUBRO")
                    dr.Item("Campo5") = dar("DESCOLOR")
                    dr.Item("Campo6") = dar("DESTALLE")
                    dr.Item("Campo7") = dar("DESMONEDA")
                    dr.Item("Campo8") = dar("DESESTADOPRODUCTO")
                    dr.Item("Campo9") = dar("DESIVA")
                    dr.Item("Campo10") = dar("DESMEDIDA")
                    dr.Item("Campo11") = dar("DESPRODUCTO")
                    dr.Item("Campo12") = dar("PRODUCTOACTIVO")
                    dr.Item("Campo13") = dar("FECHAINGRESO")
                    dr.Item("Campo14") = dar("DESUSUARIO")
                    If existencia = 1 Then
                        dr.Item("Numero1") = dar("EXISTENCIA")
                    End If
                    If costo = 1 Then
                        dr.Item("Numero2") = dar("ULTIMOCOSTO")
                    End If
                    ds.Tables("Detalle").Rows.Add(dr)
                    Cont = Cont + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Cont
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Catch ex As Exception
            Throw
        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        Return ds
    End Function
    Public Function InfProveedor(ByVal Direccion As String, _
                                       ByVal EmpCodigo As Long, _
                                       ByVal EmpDescripcion As String, _
                                       ByVal SucCodigo As Long, _
                                       ByVal SucDescripcion As String, _
                                       ByVal Tamano_Titulo As String) As DataSet

        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.NOMBRE) AS NOMBRE, RTRIM(P.APELLIDO) AS APELLIDO, RTRIM(P.RUC) AS RUC, RTRIM(P.DIRECCION) AS DIRECCION, RTRIM(P.TELEFONO) AS TELEFONO, RTRIM(P.CELULAR) AS CELULAR, RTRIM(P.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS USUARIO  FROM PROVEEDOR P, USUARIO U WHERE P.CODEMPRESA = " & EmpCodigo & " AND P.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader()
            Try
                Dim Cont As Long = 0
                Dim dr As DataRow
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = dar("NUMPROVEEDOR")
                    dr.Item("Campo2") = dar("APELLIDO")
                    dr.Item("Campo3") = dar("NOMBRE")
                    dr.Item("Campo4") = dar("RUC")
                    dr.Item("Campo5") = dar("DIRECCION")
                    dr.Item("Campo6") = dar("TELEFONO")
                    dr.Item("Campo7") = dar("CELULAR")
                    dr.Item("Campo8") = dar("USUARIO")
                    dr.Item("Campo9") = dar("FECGRA")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Cont = Cont + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                dr.Item("Numero15") = Val(Tamano_Titulo)
                dr.Item("Numero1") = Cont
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        Return ds
    End Function
    Public Function InfTipodePago(ByVal Direccion As String, _
                                       ByVal EmpCodigo As Long, _
                                       ByVal EmpDescripcion As String, _
                                       ByVal SucCodigo As Long, _
                                       ByVal SucDescripcion As String) As DataSet

        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT T.CODTIPOPAGO, T.CODUSUARIO, T.CODEMPRESA, T.CODPLANCUENTA, RTRIM(U.DESUSUARIO) AS USUARIO,  " & _
             " isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = " & EmpCodigo & " and T.codplancuenta = pla.codplancuenta) as varchar(40))), '')  as NUMPLANCUENTA, " & _
             "isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = " & EmpCodigo & " and T.codplancuenta = pla.codplancuenta) as varchar(40))),  '')  as DESPLANCUENTA,  RTRIM(T.NUMTIPOPAGO) AS NUMTIPOPAGO, RTRIM(T.DESTIPOPAGO) AS DESTIPOPAGO, T.PRIORIDAD, T.FECGRA FROM TIPOPAGO T, USUARIO U WHERE T.CODEMPRESA = " & EmpCodigo & "  AND T.CODUSUARIO = U.CODUSUARIO "
        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader()
            Try
                Dim Cont As Long = 0
                Dim pri As Integer
                Dim dr As DataRow
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = dar("NUMTIPOPAGO")
                    dr.Item("Campo2") = dar("DESTIPOPAGO")
                    pri = dar("PRIORIDAD")
                    If pri = 1 Then
                        dr.Item("Campo3") = "SI"
                    Else
                        dr.Item("Campo3") = "NO"
                    End If
                    dr.Item("Campo4") = dar("NUMPLANCUENTA")
                    dr.Item("Campo5") = dar("DESPLANCUENTA")
                    dr.Item("Campo6") = dar("USUARIO")
                    dr.Item("Campo7") = dar("FECGRA")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Cont = Cont + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Cont
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        Return ds
    End Function
    Public Function infOrdenDePagoEmitidas(ByVal Direccion As String, _
                                       ByVal EmpCodigo As Long, _
                                       ByVal EmpDescripcion As String, _
                                       ByVal SucCodigo As Long, _
                                       ByVal SucDescripcion As String, _
                                       ByVal Desde As String, _
                                       ByVal Hasta As String, _
                                       ByVal Orden As Integer) As DataSet
        ds.Dispose()
        ds = New DataSet()
        ds.ReadXml(Direccion)
        Dim dr As DataRow
        Dim Cont As Long = 0
        cnn = ser.Abrir()
        sql = ""
        sql = "SELECT NROORDEN, RTRIM(U.DESUSUARIO) AS USUARIO, CONVERT(char(10), O.FECORDEN, 103) AS FECORDEN, " &
              "RTRIM(O.CONCEPTO) AS CONCEPTO, O.IMPORTE, " &
              "CONVERT(char(10), O.FECGRA, 103) AS FECGRA FROM ORDENPAGO O, USUARIO U WHERE O.CODEMPRESA = " & EmpCodigo &
              " AND O.CODSUCURSAL = " & SucCodigo &
              "  AND O.CODUSUARIO = U.CODUSUARIO " &
              " AND CONVERT(DATETIME, O.FECORDEN, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))"
        Select Case Orden
            Case 0
                sql = sql & " ORDER BY CONVERT(DATETIME, O.FECORDEN, 103)"
            Case 1
                sql = sql & " ORDER BY NROORDEN"
        End Select
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            dar = cmd.ExecuteReader()
            Try
                Cont = 0
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = dar("NROORDEN")
                    dr.Item("Campo2") = dar("FECORDEN")
                    dr.Item("Campo3") = dar("CONCEPTO")
                    dr.Item("Numero1") = dar("IMPORTE")
                    dr.Item("Campo4") = dar("USUARIO")
                    dr.Item("Campo5") = dar("FECGRA")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Cont = Cont + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Campo2") = SucDescripcion
                dr.Item("Numero1") = Cont
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        Return ds
    End Function
    Public Function infObligaciones(ByVal Direccion As String, _
                                       ByVal EmpCodigo As Long, _
                                       ByVal EmpDescripcion As String, _
                                       ByVal SucCodigo As Long, _
                                       ByVal SucDescripcion As String, _
                                       ByVal Desde As String, _
                                       ByVal Hasta As String, _
                                       ByVal Orden As Integer) As DataSet
        ds.Dispose()
        ds = New DataSet()
        ds.ReadXml(Direccion)
        Dim dr As DataRow
        Dim Cont As Long = 0
        cnn = ser.Abrir()
        sql = ""
        sql = " SELECT " & _
              "  COM.CODMONEDA, " & _
              "  RTRIM(M.NUMMONEDA) AS NUMMONEDA, " & _
              "  RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              "  CONVERT(DATETIME, COM.FECHACOMPRA, 103) AS FECHACOMPRA, " & _
              "  COM.CODPROVEEDOR, " & _
              "  RTRIM(P.APELLIDO) + RTRIM(P.NOMBRE) AS DESPROVEEDOR, " & _
              "  COM.CODCOMPROBANTE, " & _
              "  RTRIM(C.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
              "  RTRIM(COM.NUMCOMPRA) AS NUMCOMPRA, " & _
              "  (SELECT MAX(NRO.NUMEROCUOTA) AS NUMEROCUOTA FROM FACTURAPAGAR NRO WHERE NRO.CODCOMPRA = COM.CODCOMPRA) AS NUMEROCUOTA, " & _
              "  COM.TOTALCOMPRA, COM.COTIZACION1, COM.COTIZACION2 " & _
              " FROM COMPRAS COM, MONEDA M, PROVEEDOR P, TIPOCOMPROBANTE C " & _
              " WHERE COM.CODMONEDA = M.CODMONEDA AND COM.CODPROVEEDOR = P.CODPROVEEDOR " & _
              " AND C.CODCOMPROBANTE = COM.CODCOMPROBANTE " & _
              " AND COM.CODEMPRESA = @CodEmpresa  " & _
              " AND CONVERT(DATETIME, COM.FECHACOMPRA, 103) BETWEEN (CAST(@Desde AS DATETIME)) AND (CAST(@Hasta AS DATETIME))  " & _
              " AND COM.CODPROVEEDOR BETWEEN 1 AND 99999999999 " & _
              " AND COM.CODMONEDA BETWEEN 1 AND 3 " & _
              " AND COM.CODCOMPROBANTE BETWEEN 1 AND 9999 " & _
              " AND COM.CODSUCURSAL = @CodSucursal "
        Select Case Orden
            Case 0
                sql = sql & " ORDER BY COM.FECHACOMPRA"
            Case 1
                sql = sql & " ORDER BY COM.FECHACOMPRA"
        End Select
        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CodEmpresa", EmpCodigo)
            cmd.Parameters.AddWithValue("@CodSucursal", SucCodigo)
            cmd.Parameters.AddWithValue("@Desde", If(Desde, ""))
            cmd.Parameters.AddWithValue("@Hasta", If(Hasta, ""))
            dar = cmd.ExecuteReader()
            Try
                Cont = 0
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow()
                    dr.Item("Campo1") = dar("CODPROVEEDOR")
                    dr.Item("Campo2") = dar("DESPROVEEDOR")
                    dr.Item("Campo3") = dar("DESCOMPROBANTE")
                    dr.Item("Campo4") = dar("NUMCOMPRA")
                    dr.Item("Numero1") = dar("NUMEROCUOTA")
                    dr.Item("Campo5") = dar("NUMMONEDA")
                    dr.Item("Numero2") = dar("TOTALCOMPRA")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Cont = Cont + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Campo2") = SucDescripcion
                dr.Item("Numero1") = Cont
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try
        Return ds
    End Function
End Class
