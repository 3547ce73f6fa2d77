Imports System.Data.SqlClient
Imports Database.Funcion
Imports Database.Tablas
Imports System.Windows.Forms
Imports sentAdecuacion.CondicionesImprimir
Imports TxtMoneda
Imports SentLibroCompra
Imports SentLibroVentas
Imports SentLibroVentasMultiCuentas
Imports Database

Partial Public Class Informes


    Public Function InfClientes(ByVal Direccion As String, ByVal EmpCodigo As Int64, ByVal EmpDescripcion As String, ByVal SucCodigo As Int64, ByVal SucDescripcion As String, ByVal sucursal_desde As String, ByVal suc_descripcion_desde As String, ByVal sucursal_hasta As String, ByVal suc_descripcion_hasta As String, ByVal codigo_desde As String, ByVal cod_descripcion_desde As String, ByVal codigo_hasta As String, ByVal cod_descripcion_hasta As String, ByVal descripcion_desde As String, ByVal des_descripcion_desde As String, ByVal descripcion_hasta As String, ByVal des_descripcion_hasta As String, ByVal familia_desde As String, ByVal fam_descripcion_desde As String, ByVal familia_hasta As String, ByVal fam_descripcion_hasta As String, ByVal linea_desde As String, ByVal lin_descripcion_desde As String, ByVal linea_hasta As String, ByVal lin_descripcion_hasta As String, ByVal rubro_desde As String, ByVal rub_descripcion_desde As String, ByVal rubro_hasta As String, ByVal rub_descripcion_hasta As String, ByVal fecha_desde As String, ByVal fecha_hasta As String, Optional ByVal condiciones As String = "") As DataSet
        Dim DS As New DataSet
        DS.ReadXml(Direccion)

        _connection = _connectionManager.Abrir
        sql = ""

        sql = "SELECT RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(C.NUMCEDULA) AS NUMCEDULA, RTRIM(C.APELLIDO)+' '+RTRIM(C.NOMBRE) AS NOMBRE, RTRIM(C.DIRECCION) AS DIRECCION, RTRIM(C.TELEFONO) AS TELEFONO, RTRIM(Z.DESZONA) AS ZONA, RTRIM(T.DESTIPOCLIENTE) AS TIPOCLIENTE, RTRIM(V.DESVENDEDOR) AS VENDEDOR, RTRIM(CR.DESCOBRADOR) AS COBRADOR, C.LIMCREDITO AS LIMITECREDITO, RTRIM(C.RUC) AS RUC, CONVERT (VARCHAR(10),C.FECHAINGRESO,103) AS FECHAINGRESO, CONVERT(VARCHAR(10),C.FECGRA,103) AS FECGRA, C.DIASVENCIMIENTO AS DIASVENCIMIENTO, C.PORCENTAJE AS PORCENTAJE, RTRIM (U.DESUSUARIO) AS USUGRA "
        sql = sql + "FROM CLIENTES C, ZONA Z, VENDEDOR V, TIPOCLIENTE T, COBRADOR CR, USUARIO U "
        sql = sql + "WHERE C.CODEMPRESA = " & EmpCodigo & " "

        sql = sql + "And C.CODZONA = Z.CODZONA "
        sql = sql + "And C.CODVENDEDOR = V.CODVENDEDOR "
        sql = sql + "AND C.CODTIPOCLIENTE = T.CODTIPOCLIENTE "
        sql = sql + "AND C.CODCOBRADOR = CR.CODCOBRADOR "

        sql = sql + "AND C.CODUSUARIO = U.CODUSUARIO "
        If condiciones.Trim.Length <> 0 Then
            sql = sql + condiciones
        End If


        Dim drow As DataRow
        Dim j As Int64 = 0
        Dim cadena As String = ""
        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader()

            Try
                Do While _reader.Read

                    drow = DS.Tables("Detalle").NewRow

                    drow.Item("Campo1") = _reader("NUMCLIENTE")
                    drow.Item("Campo2") = _reader("NUMCEDULA")
                    drow.Item("Campo3") = _reader("NOMBRE")
                    drow.Item("Campo5") = _reader("DIRECCION")
                    drow.Item("Campo6") = _reader("TELEFONO")
                    drow.Item("Campo7") = _reader("ZONA")
                    drow.Item("Campo8") = _reader("TIPOCLIENTE")
                    drow.Item("Campo9") = _reader("VENDEDOR")
                    drow.Item("Campo10") = _reader("COBRADOR")
                    drow.Item("Campo11") = _reader("RUC")
                    drow.Item("Numero1") = _reader("LIMITECREDITO")
                    drow.Item("Campo12") = _reader("FECHAINGRESO")
                    cadena = CStr(_reader("FECHAINGRESO"))

                    drow.Item("Campo13") = _reader("FECGRA")
                    drow.Item("Campo14") = _reader("USUGRA")
                    drow.Item("Numero2") = _reader("DIASVENCIMIENTO")
                    drow.Item("Numero3") = _reader("PORCENTAJE")

                    DS.Tables("Detalle").Rows.Add(drow)

                    j = j + 1

                Loop

                drow = DS.Tables("Cabecera").NewRow

                drow.Item("Campo1") = EmpDescripcion

                drow.Item("Campo2") = sucursal_desde
                drow.Item("Campo16") = suc_descripcion_desde

                drow.Item("Campo3") = sucursal_hasta
                If sucursal_hasta.Trim = "" Then
                    drow.Item("Campo17") = "Todos"
                Else
                    drow.Item("Campo17") = suc_descripcion_hasta
                End If

                drow.Item("Campo4") = codigo_desde
                drow.Item("Campo18") = cod_descripcion_desde

                drow.Item("Campo5") = codigo_hasta
                If codigo_hasta.Trim = "" Then
                    drow.Item("Campo19") = "Todos"
                Else
                    drow.Item("Campo19") = cod_descripcion_hasta
                End If

                drow.Item("Campo6") = descripcion_desde
                drow.Item("Campo20") = des_descripcion_desde

                drow.Item("Campo7") = descripcion_hasta
                If descripcion_hasta.Trim = "" Then
                    drow.Item("Campo21") = "Todos"
                Else
                    drow.Item("Campo21") = des_descripcion_hasta
                End If


                drow.Item("Campo8") = familia_desde
                drow.Item("Campo22") = fam_descripcion_desde

                drow.Item("Campo9") = familia_hasta
                If familia_hasta.Trim = "" Then
                    drow.Item("Campo23") = "Todos"
                Else
                    drow.Item("Campo23") = fam_descripcion_hasta
                End If


                drow.Item("Campo10") = linea_desde
                drow.Item("Campo24") = lin_descripcion_desde

                drow.Item("Campo11") = linea_hasta
                If linea_hasta.Trim = "" Then
                    drow.Item("Campo25") = "Todos"
                Else
                    drow.Item("Campo25") = lin_descripcion_hasta
                End If


                drow.Item("Campo12") = rubro_desde
                drow.Item("Campo26") = rub_descripcion_desde

                drow.Item("Campo13") = rubro_hasta
                If rubro_hasta.Trim = "" Then
                    drow.Item("Campo27") = "Todos"
                Else
                    drow.Item("Campo27") = rub_descripcion_hasta
                End If


                drow.Item("Campo14") = fecha_desde


                If fecha_hasta.Trim = "" Then
                    drow.Item("Campo15") = "Todos"
                Else
                    drow.Item("Campo15") = fecha_hasta
                End If


                drow.Item("Numero1") = j
                DS.Tables("Cabecera").Rows.Add(drow)

            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try


        Catch
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            Throw
        Finally

        End Try

        Return DS

    End Function
    Public Function InfProveedores(ByVal Direccion As String, ByVal EmpCodigo As Int64, ByVal EmpDescripcion As String, ByVal SucCodigo As Int64, ByVal SucDescripcion As String, Optional ByVal condiciones As String = "") As DataSet

        Dim DS As New DataSet
        DS.ReadXml(Direccion)

        _connection = _connectionManager.Abrir

        sql = ""

        sql = "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.NOMBRE) AS NOMBRE, RTRIM(P.APELLIDO) AS APELLIDO, " _
             & " RTRIM(P.RUC) AS RUC, RTRIM(P.DIRECCION) AS DIRECCION, RTRIM(P.TELEFONO) AS TELEFONO, RTRIM(P.CELULAR) AS CELULAR, " _
             & "CONVERT(VARCHAR(10),P.FECGRA,103)AS FECHAGRABACION, RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA,(U.DESUSUARIO) AS DESUSUARIO, " _
             & " replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) as NUMPROVEEDORORDEN " _
             & " FROM PROVEEDOR P, ZONA Z, USUARIO U WHERE P.CODEMPRESA = " & EmpCodigo _
             & " And P.CODUSUARIO = U.CODUSUARIO AND P.CODZONA = Z.CODZONA "

        If condiciones.Trim.Length <> 0 Then
            sql = sql + condiciones
        End If


        Dim drow As DataRow
        Dim j As Int64 = 0
        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader()

            Try
                Do While _reader.Read
                    drow = DS.Tables("Detalle").NewRow
                    drow.Item("Campo1") = _reader("NUMPROVEEDOR")
                    drow.Item("Campo2") = _reader("APELLIDO")
                    drow.Item("Campo3") = _reader("NOMBRE")
                    drow.Item("Campo4") = _reader("RUC")
                    drow.Item("Campo5") = _reader("DIRECCION")
                    drow.Item("Campo6") = _reader("TELEFONO")
                    drow.Item("Campo7") = _reader("CELULAR")
                    drow.Item("Campo8") = _reader("DESZONA")
                    drow.Item("Campo9") = _reader("DESUSUARIO")
                    drow.Item("Campo10") = _reader("FECHAGRABACION")
                    DS.Tables("Detalle").Rows.Add(drow)
                    j = j + 1
                Loop
                drow = DS.Tables("Cabecera").NewRow
                drow.Item("Campo1") = EmpDescripcion
                drow.Item("Numero1") = j
                DS.Tables("Cabecera").Rows.Add(drow)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try


        Catch
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            Throw
        Finally

        End Try



        Return DS
    End Function
#Region "INFORME DE CARGA DE SALDOS (ACTIVO)"
    Public Function InfCargaDeSaldosActivo(ByVal Direccion As String, ByVal EmpCodigo As Int64, ByVal EmpDescripcion As String, ByVal SucCodigo As Int64, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet

        Dim DS As New DataSet
        DS.ReadXml(Direccion)

        _connection = _connectionManager.Abrir

        sql = ""

        sql = " SELECT R.CODREVALUO, R.CODACTIVO, RTRIM(A.DESACTIVO) AS DESACTIVO, "

        sql = sql + " R.CODEMPRESA,  R.CODMONEDA, ISNULL(R.CODASIENTO, 0) AS CODASIENTO, R.CODSUCURSAL, "

        sql = sql + " ISNULL(R.CODASIDEP,0) AS CODASIDEP,  R.RAVALUOANTERIOR, R.DEPRECIAACUMULADA, R.COHEFICIENTE, "

        sql = sql + " ISNULL(R.VALORREVALUO, 0) AS VALORREVALUO,  "

        sql = sql + " ISNULL(R.MONTOEJERCICIO,0) AS MONTOEJERCICIO, ISNULL(R.DIFERENCIA, 0)  AS DIFERENCIA, R.CUOTADEPRE, "

        sql = sql + " ISNULL(R.DEPREACU,0) AS DEPREACU, ISNULL(R.NETO,0) AS NETO, "

        sql = sql + " ISNULL(R.DEPREACUANTERIOR, 0) AS DEPREACUANTERIOR, "

        sql = sql + " R.INICIO, R.FIN, ISNULL(R.FECHA, '') AS FECHA, R.FECGRA, R.ACCION"

        sql = sql + " FROM  REVALUO R, ACTIVOFIJO A "

        sql = sql + " WHERE R.CODACTIVO = A.CODACTIVO AND ACCION = 1 AND R.CODEMPRESA = @CodEmpresa "


        Dim drow As DataRow
        Dim j As Int64 = 0
        Dim vanio As Date
        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@CodEmpresa", EmpCodigo)
            _reader = cmd.ExecuteReader()

            Try
                Do While _reader.Read
                    drow = DS.Tables("Detalle").NewRow
                    drow.Item("Campo1") = _reader("CODACTIVO")
                    drow.Item("Campo2") = _reader("DESACTIVO")
                    vanio = _reader("INICIO")
                    drow.Item("Campo3") = vanio.Year
                    drow.Item("Numero1") = _reader("RAVALUOANTERIOR")
                    drow.Item("Numero2") = _reader("DEPRECIAACUMULADA")
                    drow.Item("Numero3") = _reader("CUOTADEPRE")
                    DS.Tables("Detalle").Rows.Add(drow)
                    j = j + 1
                Loop
                drow = DS.Tables("Cabecera").NewRow
                drow.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If

                drow.Item("Numero15") = Val(Tamano_Titulo)
                drow.Item("Numero1") = j
                DS.Tables("Cabecera").Rows.Add(drow)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try


        Catch
            _connection.Close()
            _connectionManager.Cerrar(_connection)
            Throw
        Finally

        End Try

        Return DS
    End Function
#End Region
End Class
