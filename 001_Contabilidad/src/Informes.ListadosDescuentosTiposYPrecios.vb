' Builds the data sets behind simple catalogue listings (product discounts, cheque, payment and
' credit types, coupon states, co-debtors, branches, price priorities and prices) for a report
' layout. Each function first loads a table layout from the XML file at Direccion. It then opens a
' connection through ser.Abrir and runs one SELECT restricted to the company, plus a parameterised
' code range when menu is 1. Each result row is copied into the Detalle table, and one Cabecera
' row follows with the company name and the row count. The functions share the non-local cnn, cmd,
' dar and sql variables and reassign them on every call, so calls on the same object must not
' overlap.
Imports BD.Publicas
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class Informes
    ''' <summary>
    ''' Returns the layout read from Direccion with one Detalle row per discount of company
    ''' EmpCodigo and one Cabecera row. The XML must define Detalle with columns Campo1 to Campo4
    ''' and Cabecera with Campo1 and Numero1. Otherwise NewRow or Item fails inside the read loop,
    ''' and the Finally blocks still close the connection.
    ''' </summary>
    Public Function InfDescuentoProducto(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                    Optional ByVal desdecodigo As String = "", _
                                    Optional ByVal hastacodigo As String = "", _
                                    Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ' Runs before the connection opens, so a bad path or malformed layout fails with no
        ' connection to release. Rows already present in the XML are kept, and the rows built
        ' below are appended after them.
        ds.ReadXml(Direccion)
        ' Sits outside the Try blocks, so if opening fails the exception leaves straight away and
        ' no Finally tries to close anything.
        cnn = ser.Abrir
        sql = ""
        ' The comma join with USUARIO is an inner join, so a discount whose CODUSUARIO has no
        ' USUARIO row is left out. EmpCodigo is a Long, so it can only add digits: 5 gives
        ' "C.CODEMPRESA = 5". If FECGRA is a date column, RTRIM returns it as text in the server's
        ' default format.
        sql = " SELECT RTRIM(C.NUMDESCUENTO) AS NUMDESCUENTO, " & _
              "RTRIM(C.PORCENTAJEDESCUENTO) AS PORCENTAJEDESCUENTO, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM DESCUENTOPRODUCTO C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        ' Only menu = 1 narrows the list. Any other value, including the default 0, lists every
        ' discount of the company. Both bounds are inclusive.
        If menu = 1 Then
            sql = sql & " AND C.NUMDESCUENTO >= @desdecodigo" & " AND C.NUMDESCUENTO <= @hastacodigo"

        End If


        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                ' If(x, "") swaps a Nothing argument for an empty string. AddWithValue then sends
                ' a string parameter, so the comparison follows the column's type and collation.
                ' With menu = 1 and both bounds left at "", a text column matches only blank
                ' codes, so callers asking for a range must pass both ends. Example: "0005" to
                ' "0020" takes "0010" and drops "0021".
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            ' If ExecuteReader throws, the inner Try is never entered, so the outer Finally closes
            ' the connection and the exception reaches the caller.
            dar = cmd.ExecuteReader

            ' An error while copying rows is passed on to the caller once the Finally below has
            ' closed the reader and the connection.
            Try
                ' No ORDER BY is applied, so rows arrive in whatever order the server returns
                ' them. The counter i rises once per copied row.
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMDESCUENTO")
                    dr.Item("Campo2") = dar.Item("PORCENTAJEDESCUENTO")
                    dr.Item("Campo3") = dar.Item("FECGRA")
                    dr.Item("Campo4") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                ' The header row is added even when the query returns nothing. In that case
                ' Numero1 is 0 and Detalle gains no rows. With three discounts, Numero1 is 3.
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
                Throw
            Finally
                ' Closes the reader before its connection, since an open reader keeps the
                ' connection busy. ser.Cerrar then receives the connection already closed.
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

        ' Returned only after both Finally blocks have run, so the connection is closed by the
        ' time the caller sees the data.
        Return ds

    End Function
    ''' <summary>
    ''' Same flow as the discount listing but reads TIPOCHEQUE. Campo1 to Campo4 receive the number,
    ''' description, recording date and user name.
    ''' </summary>
    Public Function InfTipoCheque(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                    Optional ByVal desdecodigo As String = "", _
                                    Optional ByVal hastacodigo As String = "", _
                                    Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMTIPOCHEQUE) AS NUMTIPOCHEQUE, " & _
              "RTRIM(C.DESTIPOCHEQUE) AS DESTIPOCHEQUE, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM TIPOCHEQUE C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' The range applies to NUMTIPOCHEQUE. No ORDER BY is added in either case, so the
            ' report shows rows in server order.
            sql = sql & " AND C.NUMTIPOCHEQUE >= @desdecodigo" & " AND C.NUMTIPOCHEQUE <= @hastacodigo"

        End If


        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            ' Failing here means the inner Try is never entered. Only the outer Finally below
            ' releases the connection.
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMTIPOCHEQUE")
                    dr.Item("Campo2") = dar.Item("DESTIPOCHEQUE")
                    dr.Item("Campo3") = dar.Item("FECGRA")
                    dr.Item("Campo4") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            ' After the inner Finally has run, the state is already Closed and this block does
            ' nothing. It acts only when SqlCommand or ExecuteReader threw, so close and Cerrar
            ' are not repeated.
            If cnn.State <> ConnectionState.Closed Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return ds

    End Function
    ''' <summary>
    ''' Lists the company's payment types. Detalle needs Campo1 to Campo4, and Cabecera needs Campo1
    ''' and Numero1.
    ''' </summary>
    Public Function InfTipoPago(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                    Optional ByVal desdecodigo As String = "", _
                                    Optional ByVal hastacodigo As String = "", _
                                    Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMTIPOPAGO) AS NUMTIPOPAGO, " & _
              "RTRIM(C.DESTIPOPAGO) AS DESTIPOPAGO, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM TIPOPAGO C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' Filters on NUMTIPOPAGO, with both ends inclusive. Omitting menu or passing anything
            ' but 1 returns every payment type of the company.
            sql = sql & " AND C.NUMTIPOPAGO >= @desdecodigo" & " AND C.NUMTIPOPAGO <= @hastacodigo"

        End If

        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMTIPOPAGO")
                    dr.Item("Campo2") = dar.Item("DESTIPOPAGO")
                    dr.Item("Campo3") = dar.Item("FECGRA")
                    dr.Item("Campo4") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = i
                ' Exactly one Cabecera row is added per call, on top of any header rows the XML
                ' file already contained.
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
    ''' <summary>
    ''' Lists the company's credit types with the same four-column Detalle layout as the other type
    ''' listings.
    ''' </summary>
    Public Function InfTipoCredito(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                    Optional ByVal desdecodigo As String = "", _
                                    Optional ByVal hastacodigo As String = "", _
                                    Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMTIPOCREDITO) AS NUMTIPOCREDITO, " & _
              "RTRIM(C.DESTIPOCREDITO) AS DESTIPOCREDITO, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM TIPOCREDITO C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' Filters on NUMTIPOCREDITO. A hastacodigo below desdecodigo yields no Detalle rows,
            ' but the header is still added with Numero1 = 0.
            sql = sql & " AND C.NUMTIPOCREDITO >= @desdecodigo" & " AND C.NUMTIPOCREDITO <= @hastacodigo"

        End If


        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMTIPOCREDITO")
                    dr.Item("Campo2") = dar.Item("DESTIPOCREDITO")
                    dr.Item("Campo3") = dar.Item("FECGRA")
                    dr.Item("Campo4") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                ' i counts only the rows copied in this call, not any Detalle rows loaded from the
                ' XML.
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
    ''' <summary>
    ''' Lists coupon states. Unlike the other listings, its optional bounds default to a blank and
    ''' ten Z's, so with menu = 1 and no bounds given the range is wide. Under ordinary text
    ''' ordering, a code such as "A01" falls inside it.
    ''' </summary>
    Public Function InfEstadoCupon(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                    Optional ByVal desdecodigo As String = " ", _
                                    Optional ByVal hastacodigo As String = "ZZZZZZZZZZ", _
                                    Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMESTADOCUPON) AS NUMESTADOCUPON, " & _
              "RTRIM(C.DESESTADOCUPON) AS DESESTADOCUPON, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM ESTADOCUPON C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' The filter applies to NUMESTADOCUPON. An explicit Nothing for a bound still becomes
            ' "" through the If below, not the wide default.
            sql = sql & " AND C.NUMESTADOCUPON >= @desdecodigo" & " AND C.NUMESTADOCUPON <= @hastacodigo"

        End If


        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMESTADOCUPON")
                    dr.Item("Campo2") = dar.Item("DESESTADOCUPON")
                    dr.Item("Campo3") = dar.Item("FECGRA")
                    dr.Item("Campo4") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
    ''' <summary>
    ''' Lists the company's co-debtors. Detalle must have Campo1 to Campo7 for the seven selected
    ''' fields.
    ''' </summary>
    Public Function InfCodeudores(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                    ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                    Optional ByVal desdecodigo As String = "", _
                                    Optional ByVal hastacodigo As String = "", _
                                    Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        ' FECHANACIMIENTO also passes through RTRIM, so like FECGRA it reaches Campo5 and Campo6
        ' as text if it is a date column. Co-debtors whose CODUSUARIO has no USUARIO row are
        ' dropped by the join.
        sql = " SELECT RTRIM(C.CEDULA) AS CEDULA, " & _
              "RTRIM(C.NOMBRE) AS NOMBRE, " & _
              "RTRIM(C.APELLIDO) AS APELLIDO, " & _
              " RTRIM(C.DIRECCION) AS DIRECCION, " & _
              "RTRIM(C.FECHANACIMIENTO) AS FECHANACIMIENTO, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM CODEUDORES C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' The range is on CEDULA, compared as the column's type dictates. On a text column,
            ' "1000" sorts before "999", so a numeric-looking range may include codes by character
            ' order rather than by value.
            sql = sql & " AND C.CEDULA >= @desdecodigo" & " AND C.CEDULA <= @hastacodigo"

        End If


        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("CEDULA")
                    dr.Item("Campo2") = dar.Item("NOMBRE")
                    dr.Item("Campo3") = dar.Item("APELLIDO")
                    dr.Item("Campo4") = dar.Item("DIRECCION")
                    dr.Item("Campo5") = dar.Item("FECHANACIMIENTO")
                    dr.Item("Campo6") = dar.Item("FECGRA")
                    dr.Item("Campo7") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
    ''' <summary>
    ''' Lists the company's branches and also sends a title size to the header. Cabecera must have
    ''' Numero15 besides Campo1 and Numero1.
    ''' </summary>
    Public Function InfSucursal(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                ByVal Tamano_Titulo As String, _
                                Optional ByVal desdecodigo As String = "", _
                                Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        ' Joins both ZONA and USUARIO as inner joins, so a branch whose CODZONA or CODUSUARIO
        ' finds no match does not appear.
        sql = " SELECT RTRIM(C.NUMSUCURSAL) AS NUMSUCURSAL, " & _
              "RTRIM(C.DESSUCURSAL) AS DESSUCURSAL, " & _
              "RTRIM (C.DIRECCION) AS DIRECCION, " & _
              "RTRIM (C.TELEFONO) AS TELEFONO, " & _
              "RTRIM (Z.DESZONA) AS DESZONA, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM SUCURSAL C, ZONA Z, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO AND C.CODZONA = Z.CODZONA "
        If menu = 1 Then
            ' Filters on NUMSUCURSAL. SucCodigo plays no part in the query, so every branch of the
            ' company within the range is listed.
            sql = sql & " AND C.NUMSUCURSAL >= @desdecodigo" & " AND C.NUMSUCURSAL <= @hastacodigo"

        End If

        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMSUCURSAL")
                    dr.Item("Campo2") = dar.Item("DESSUCURSAL")
                    dr.Item("Campo3") = dar.Item("DIRECCION")
                    dr.Item("Campo4") = dar.Item("TELEFONO")
                    dr.Item("Campo5") = dar.Item("DESZONA")
                    dr.Item("Campo6") = dar.Item("FECGRA")
                    dr.Item("Campo7") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                'Tamaño Titulo
                If Val(Tamano_Titulo) = 0 Then Tamano_Titulo = 14
                ' Stored after the replacement above, so Numero15 is never 0.
                dr.Item("Numero15") = Val(Tamano_Titulo)
                '
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
    ''' <summary>
    ''' Lists price priorities, with ORDEN as a third column. Detalle needs Campo1 to Campo5.
    ''' </summary>
    Public Function InfPrecioPrioridad(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", _
                                Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMPRIORIDAD) AS NUMPRIORIDAD, " & _
              "RTRIM(C.DESPRIORIDAD) AS DESPRIORIDAD, " & _
              "C.ORDEN AS ORDEN, " & _
              "RTRIM(C.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM PRECIOPRIORIDAD C, USUARIO U" & _
              " WHERE C.CODEMPRESA = " & EmpCodigo & _
              " AND C.CODUSUARIO = U.CODUSUARIO "
        ' The range conditions must be appended before ORDER BY, since SQL accepts no WHERE
        ' conditions after it. That is why each branch adds the ORDER BY itself. Rows are sorted
        ' by CODPRIORIDAD while the range filters on NUMPRIORIDAD.
        If menu = 1 Then
            sql = sql & " AND C.NUMPRIORIDAD >= @desdecodigo" & " AND C.NUMPRIORIDAD <= @hastacodigo"
            sql = sql & " ORDER BY CODPRIORIDAD "
        Else
            sql = sql & " ORDER BY CODPRIORIDAD "
        End If

        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("NUMPRIORIDAD")
                    dr.Item("Campo2") = dar.Item("DESPRIORIDAD")
                    dr.Item("Campo3") = dar.Item("ORDEN")
                    dr.Item("Campo4") = dar.Item("FECGRA")
                    dr.Item("Campo5") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                ' The count includes every row read, and their order is the CODPRIORIDAD order set
                ' in the query.
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
    ''' <summary>
    ''' Lists sale prices per branch, product, client type, priority and currency. Detalle needs
    ''' Campo1 to Campo8.
    ''' </summary>
    Public Function InfPrecios(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", _
                                Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim i As Long = 0

        ds.ReadXml(Direccion)
        cnn = ser.Abrir
        sql = ""
        ' Seven tables are joined through PRECIO. A price row missing a match in any of the six
        ' lookups is left out. FECGRA comes from PRODUCTOS, not PRECIO, and DESTIPOCLIENTE is not
        ' trimmed.
        sql = " SELECT RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              "RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & _
              "TC.DESTIPOCLIENTE AS DESTIPOCLIENTE, " & _
              "RTRIM(PP.DESPRIORIDAD) AS DESPRIORIDAD, " & _
              "RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              "PR.PRECIOVENTA AS PRECIOVENTA, " & _
              "RTRIM(P.FECGRA) AS FECGRA, " & _
              "RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              "FROM PRECIOPRIORIDAD PP, USUARIO U, PRECIO PR, PRODUCTOS P, MONEDA M, SUCURSAL S, TIPOCLIENTE TC" & _
              " WHERE PR.CODEMPRESA = " & EmpCodigo & _
              " AND PR.CODUSUARIO = U.CODUSUARIO AND PR.CODTIPOCLIENTE = TC.CODTIPOCLIENTE AND S.CODSUCURSAL = PR.CODSUCURSAL AND PP.CODPRIORIDAD = PR.CODPRIORIDAD AND M.CODMONEDA = PR.CODMONEDA AND P.CODPRODUCTO = PR.CODPRODUCTO"
        If menu = 1 Then
            ' The range is on P.CODPRODUCTO, not on a displayed column, so the bounds must be
            ' product codes. The ORDER BY groups the rows by branch, then product.
            sql = sql & " AND P.CODPRODUCTO >= @desdecodigo" & " AND P.CODPRODUCTO <= @hastacodigo"
            sql = sql & " ORDER BY PR.CODSUCURSAL, PR.CODPRODUCTO "
        Else
            sql = sql & " ORDER BY PR.CODSUCURSAL, PR.CODPRODUCTO "
        End If

        Try
            cmd = New SqlCommand(sql, cnn)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            dar = cmd.ExecuteReader

            Try
                While dar.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = dar.Item("DESSUCURSAL")
                    dr.Item("Campo2") = dar.Item("DESPRODUCTO")
                    dr.Item("Campo3") = dar.Item("DESTIPOCLIENTE")
                    dr.Item("Campo4") = dar.Item("DESPRIORIDAD")
                    dr.Item("Campo5") = dar.Item("DESMONEDA")
                    ' PRECIOVENTA is copied without conversion, so Campo6 receives the numeric
                    ' value as the reader gives it. Any conversion depends on the column type
                    ' defined in the XML layout.
                    dr.Item("Campo6") = dar.Item("PRECIOVENTA")
                    dr.Item("Campo7") = dar.Item("FECGRA")
                    dr.Item("Campo8") = dar.Item("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While
                '
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                ' Numero1 counts price rows, not products. One product priced for two client types
                ' adds 2.
                dr.Item("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)

            Catch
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
