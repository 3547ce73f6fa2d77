Imports BD
Imports System.Data.SqlClient

Partial Public Class Informes

    Public Function InfClientes(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal sucursal_desde As String, ByVal suc_descripcion_desde As String, ByVal sucursal_hasta As String, ByVal suc_descripcion_hasta As String, ByVal codigo_desde As String, ByVal cod_descripcion_desde As String, ByVal codigo_hasta As String, ByVal cod_descripcion_hasta As String, ByVal descripcion_desde As String, ByVal des_descripcion_desde As String, ByVal descripcion_hasta As String, ByVal des_descripcion_hasta As String, ByVal familia_desde As String, ByVal fam_descripcion_desde As String, ByVal familia_hasta As String, ByVal fam_descripcion_hasta As String, ByVal linea_desde As String, ByVal lin_descripcion_desde As String, ByVal linea_hasta As String, ByVal lin_descripcion_hasta As String, ByVal rubro_desde As String, ByVal rub_descripcion_desde As String, ByVal rubro_hasta As String, ByVal rub_descripcion_hasta As String, ByVal fecha_desde As String, ByVal fecha_hasta As String, Optional ByVal condiciones As String = "") As DataSet
        InfClientes = New DataSet
        InfClientes.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""

        sql = "SELECT RTRIM(C.NUMCLIENTE) AS NUMCLIENTE, RTRIM(C.NUMCEDULA) AS NUMCEDULA, RTRIM(C.APELLIDO)+' '+RTRIM(C.NOMBRE) AS NOMBRE, RTRIM(C.DIRECCION) AS DIRECCION, RTRIM(C.TELEFONO) AS TELEFONO, RTRIM(Z.DESZONA) AS ZONA, RTRIM(T.DESTIPOCLIENTE) AS TIPOCLIENTE, RTRIM(V.DESVENDEDOR) AS VENDEDOR, RTRIM(CR.DESCOBRADOR) AS COBRADOR, " & _
        "C.LIMCREDITO AS LIMITECREDITO, RTRIM(C.RUC) AS RUC, CONVERT (VARCHAR(10),C.FECHAINGRESO,103) AS FECHAINGRESO, CONVERT(VARCHAR(10),C.FECGRA,103) AS FECGRA, C.DIASVENCIMIENTO AS DIASVENCIMIENTO, C.PORCENTAJE AS PORCENTAJE, RTRIM (U.DESUSUARIO) AS USUGRA " & _
        "FROM CLIENTES C, ZONA Z, VENDEDOR V, TIPOCLIENTE T, COBRADOR CR, USUARIO U " & _
        "WHERE C.CODEMPRESA = " & EmpCodigo & " And C.CODZONA = Z.CODZONA And C.CODVENDEDOR = V.CODVENDEDOR AND C.CODTIPOCLIENTE = T.CODTIPOCLIENTE AND C.CODCOBRADOR = CR.CODCOBRADOR AND C.CODUSUARIO = U.CODUSUARIO "

        If condiciones.Trim.Length <> 0 Then
            sql = sql + condiciones
        End If

        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim I As Long = 0
                Dim fecha_ing As String = ""
                While dar.Read
                    dr = InfClientes.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMCLIENTE")
                    dr.Item("Campo2") = dar.Item("NUMCEDULA")
                    dr.Item("Campo3") = dar.Item("NOMBRE")
                    dr.Item("Campo5") = dar.Item("DIRECCION")
                    dr.Item("Campo6") = dar.Item("TELEFONO")
                    dr.Item("Campo7") = dar.Item("ZONA")
                    dr.Item("Campo8") = dar.Item("TIPOCLIENTE")
                    dr.Item("Campo9") = dar.Item("VENDEDOR")
                    dr.Item("Campo10") = dar.Item("COBRADOR")
                    dr.Item("Campo11") = dar.Item("RUC")
                    dr.Item("Numero1") = dar.Item("LIMITECREDITO")
                    dr.Item("Campo12") = dar.Item("FECHAINGRESO")
                    fecha_ing = dar.Item("FECHAINGRESO")
                    dr.Item("Campo13") = dar.Item("FECGRA")
                    dr.Item("Campo14") = dar.Item("USUGRA")
                    dr.Item("Numero2") = dar.Item("DIASVENCIMIENTO")
                    dr.Item("Numero3") = dar.Item("PORCENTAJE")
                    InfClientes.Tables("Detalle").Rows.Add(dr)
                    I = I + 1
                End While
                dr = InfClientes.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Campo2") = sucursal_desde
                dr.Item("Campo16") = suc_descripcion_desde
                dr.Item("Campo3") = sucursal_hasta
                If sucursal_hasta.Trim = "" Then
                    dr.Item("Campo17") = "Todos"
                Else
                    dr.Item("Campo17") = suc_descripcion_hasta
                End If
                dr.Item("Campo4") = codigo_desde
                dr.Item("Campo18") = cod_descripcion_desde
                dr.Item("Campo5") = codigo_hasta
                If codigo_hasta.Trim = "" Then
                    dr.Item("Campo19") = "Todos"
                Else
                    dr.Item("Campo19") = cod_descripcion_hasta
                End If
                dr.Item("Campo6") = descripcion_desde
                dr.Item("Campo20") = des_descripcion_desde
                dr.Item("Campo7") = descripcion_hasta
                If descripcion_hasta.Trim = "" Then
                    dr.Item("Campo21") = "Todos"
                Else
                    dr.Item("Campo21") = des_descripcion_hasta
                End If
                dr.Item("Campo8") = familia_desde
                dr.Item("Campo22") = fam_descripcion_desde
                dr.Item("Campo9") = familia_hasta
                If familia_hasta.Trim = "" Then
                    dr.Item("Campo23") = "Todos"
                Else
                    dr.Item("Campo23") = fam_descripcion_hasta
                End If
                dr.Item("Campo10") = linea_desde
                dr.Item("Campo24") = lin_descripcion_desde
                dr.Item("Campo11") = linea_hasta
                If linea_hasta.Trim = "" Then
                    dr.Item("Campo25") = "Todos"
                Else
                    dr.Item("Campo25") = lin_descripcion_hasta
                End If
                dr.Item("Campo12") = rubro_desde
                dr.Item("Campo26") = rub_descripcion_desde
                dr.Item("Campo13") = rubro_hasta
                If rubro_hasta.Trim = "" Then
                    dr.Item("Campo27") = "Todos"
                Else
                    dr.Item("Campo27") = rub_descripcion_hasta
                End If
                dr.Item("Campo14") = fecha_desde
                If fecha_hasta.Trim = "" Then
                    dr.Item("Campo15") = "Todos"
                Else
                    dr.Item("Campo15") = fecha_hasta
                End If

                dr.Item("Numero1") = I
                InfClientes.Tables("Cabecera").Rows.Add(dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
            Return InfClientes
        Catch ex As Exception
            If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
            Throw

        Finally

        End Try

        Return InfClientes
    End Function

    Public Function InfProveedores(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal condiciones As String = "") As DataSet
        InfProveedores = New DataSet
        InfProveedores.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""

        sql = "SELECT RTRIM(P.NUMPROVEEDOR) AS NUMPROVEEDOR, RTRIM(P.NOMBRE) AS NOMBRE, RTRIM(P.APELLIDO) AS APELLIDO, " & _
              " RTRIM(P.RUC) AS RUC, RTRIM(P.DIRECCION) AS DIRECCION, RTRIM(P.TELEFONO) AS TELEFONO," & _
              " RTRIM(P.CELULAR) AS CELULAR, CONVERT(VARCHAR(10),P.FECGRA,103)AS FECHAGRABACION, RTRIM(Z.NUMZONA) AS NUMZONA," & _
              " RTRIM(Z.DESZONA) AS DESZONA,(U.DESUSUARIO) AS DESUSUARIO, " & _
              " replicate('0',10-len(P.NUMPROVEEDOR))+ltrim(rtrim(P.NUMPROVEEDOR)) as NUMPROVEEDORORDEN " & _
              " FROM PROVEEDOR P, ZONA Z, USUARIO U WHERE P.CODEMPRESA = " & EmpCodigo & " And P.CODUSUARIO = U.CODUSUARIO AND P.CODZONA = Z.CODZONA "

        If condiciones.Trim.Length <> 0 Then
            sql = sql + condiciones
        End If


        Try
            cmd = New SqlCommand(sql, cnn)
            dar = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim I As Long = 0
                While dar.Read
                    dr = InfProveedores.Tables("Detalle").NewRow

                    dr.Item("Campo1") = dar.Item("NUMPROVEEDOR")
                    dr.Item("Campo2") = dar.Item("NOMBRE")
                    dr.Item("Campo3") = dar.Item("APELLIDO")
                    dr.Item("Campo4") = dar.Item("RUC")
                    dr.Item("Campo5") = dar.Item("DIRECCION")
                    dr.Item("Campo6") = dar.Item("TELEFONO")
                    dr.Item("Campo7") = dar.Item("CELULAR")
                    dr.Item("Campo8") = dar.Item("DESZONA")
                    dr.Item("Campo9") = dar.Item("DESUSUARIO")
                    dr.Item("Campo10") = dar.Item("FECHAGRABACION")

                    InfProveedores.Tables("Detalle").Rows.Add(dr)
                    I = I + 1
                End While
                dr = InfProveedores.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = I
                InfProveedores.Tables("Cabecera").Rows.Add(dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
            Return InfProveedores
        Catch ex As Exception
            If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
            Throw
        Finally

        End Try

        Return InfProveedores
    End Function

    Public Function InfCargaDeSaldosActivo(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet

        InfCargaDeSaldosActivo = New DataSet
        InfCargaDeSaldosActivo.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT R.CODREVALUO, R.CODACTIVO, RTRIM(A.DESACTIVO) AS DESACTIVO, " & _
            " R.CODEMPRESA,  R.CODMONEDA, ISNULL(R.CODASIENTO, 0) AS CODASIENTO, R.CODSUCURSAL, " & _
            " ISNULL(R.CODASIDEP,0) AS CODASIDEP,  R.RAVALUOANTERIOR, R.DEPRECIAACUMULADA, R.COHEFICIENTE, " & _
            " ISNULL(R.VALORREVALUO, 0) AS VALORREVALUO,  " & _
            " ISNULL(R.MONTOEJERCICIO,0) AS MONTOEJERCICIO, ISNULL(R.DIFERENCIA, 0)  AS DIFERENCIA," & _
            " R.CUOTADEPRE,  ISNULL(R.DEPREACU,0) AS DEPREACU, ISNULL(R.NETO,0) AS NETO, " & _
            " ISNULL(R.DEPREACUANTERIOR, 0) AS DEPREACUANTERIOR, " & _
            " R.INICIO, R.FIN, ISNULL(R.FECHA, '') AS FECHA, R.FECGRA, R.ACCION " & _
            "FROM  REVALUO R, ACTIVOFIJO A  WHERE R.CODACTIVO = A.CODACTIVO AND ACCION = 1 AND R.CODEMPRESA = @CodEmpresa "

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CodEmpresa", EmpCodigo)
            dar = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim I As Long = 0
                While dar.Read
                    dr = InfCargaDeSaldosActivo.Tables("Detalle").NewRow

                    dr.Item("Campo1") = dar.Item("CODACTIVO")
                    dr.Item("Campo2") = dar.Item("DESACTIVO")
                    Dim fecha As Date = dar.Item("INICIO")
                    dr.Item("Campo3") = fecha.Year
                    dr.Item("Numero1") = dar.Item("RAVALUOANTERIOR")
                    dr.Item("Numero2") = dar.Item("DEPRECIAACUMULADA")
                    dr.Item("Numero3") = dar.Item("CUOTADEPRE")

                    InfCargaDeSaldosActivo.Tables("Detalle").Rows.Add(dr)
                    I = I + 1
                End While
                dr = InfCargaDeSaldosActivo.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                dr.Item("Numero15") = Val(Tamano_Titulo)
                dr.Item("Numero1") = I
                InfCargaDeSaldosActivo.Tables("Cabecera").Rows.Add(dr)

            Catch ex As Exception
                Throw

            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
            Return InfCargaDeSaldosActivo
        Catch ex As Exception
            If cnn IsNot Nothing AndAlso cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
            Throw
        Finally

        End Try

        Return InfCargaDeSaldosActivo
    End Function

End Class
