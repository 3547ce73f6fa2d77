' Builds list reports for the discount, cheque type, payment type, credit type, coupon state,
' guarantor, branch, price priority and price tables by filling a dataset whose layout is read
' from an XML template. Every function follows the same order: load the template, open a
' connection through _connectionManager, build the SELECT in the shared sql field, run it through
' the shared cmd and _reader fields, copy each result row into Detalle, then add one Cabecera row
' with the company description and the row count. When menu is 1, an inclusive range bound from
' desdecodigo and hastacodigo narrows the query. Any other menu value lists every row of the
' company. Once opened, the connection is closed and passed to Cerrar before the function returns
' or rethrows.
Imports System.Data.SqlClient

Partial Public Class Informes

    ''' <summary>
    ''' Fills the template with one Detalle row per DESCUENTOPRODUCTO record of company EmpCodigo,
    ''' with the user description taken from USUARIO, and adds a Cabecera row with the company
    ''' description and the record count.
    ''' </summary>
    Public Function InfDescuentoProducto(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        ' Nregistro counts the copied rows and ends up in the header's Numero1, so the report can
        ' show a total without counting Detalle again.
        Dim Nregistro As Long
        ' The template at Direccion must define the Detalle and Cabecera tables with the CampoN
        ' and Numero1 columns used below. If a table is missing, NewRow fails inside the inner Try
        ' and the error is passed on to the caller.
        ds.ReadXml(Direccion)
        ' The connection is opened only after the template has loaded, so a bad Direccion fails
        ' before any connection is taken. _connection is a class field that the other report
        ' functions also assign, so each call replaces it.
        _connection = _connectionManager.Abrir

        sql = ""
        ' EmpCodigo is a Long, so concatenating it puts a plain number in the SQL text. The
        ' USUARIO join sits in the WHERE clause as an inner join, so records whose CODUSUARIO has
        ' no match in USUARIO are left out of the report. RTRIM drops trailing spaces so padded
        ' values reach the report without them.
        sql = " SELECT RTRIM(C.NUMDESCUENTO) AS NUMDESCUENTO, RTRIM(C.PORCENTAJEDESCUENTO) AS PORCENTAJEDESCUENTO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
              " FROM DESCUENTOPRODUCTO C, USUARIO U" &
              " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        ' The range test is added only when menu is 1, and both ends are inclusive. For example,
        ' bounds "A01" and "A05" keep A01, A05 and every code the server sorts between them.
        If menu = 1 Then
            sql = sql & " AND C.NUMDESCUENTO >= @desdecodigo AND C.NUMDESCUENTO <= @hastacodigo"
        End If

        Try
            ' cmd is also a shared class field, and it is rebuilt from the freshly composed sql on
            ' every call.
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                ' If(x, "") turns a Nothing argument into an empty string, so each parameter
                ' always carries a string value. The values are bound as parameters rather than
                ' pasted into the SQL text.
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            ' If building the command or ExecuteReader throws, the inner Try is never entered, and
            ' only the outer Finally releases the connection.
            _reader = cmd.ExecuteReader()
            ' Any error while reading or filling rows is passed on to the caller once the reader
            ' and connection have been released.
            Try
                Nregistro = 0
                While _reader.Read
                    ' NewRow uses the Detalle columns defined by the template. The discount
                    ' number, percentage, recording date and user go to Campo1 through Campo4, and
                    ' a missing CampoN column throws here.
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("NUMDESCUENTO")
                    dr.Item("Campo2") = _reader("PORCENTAJEDESCUENTO")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The header row is added even when nothing matched. With no matches an empty
                ' report still carries the company name and Numero1 = 0; three matching records
                ' give Numero1 = 3.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
                ' Throw without an argument rethrows the same exception and keeps its original
                ' stack trace.
                Throw
            Finally
                ' Runs on success and on failure, so the reader and the connection are released
                ' whether or not the loop completed.
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            ' Acts only while the connection is still open, which happens when the failure came
            ' before the inner Try. After a normal run the inner Finally has already closed it, so
            ' Close and Cerrar are not repeated.
            If _connection.State <> ConnectionState.Closed Then
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End If
        End Try

        ' The dataset returned is the template itself with the Detalle rows and the single
        ' Cabecera row added.
        Return ds
    End Function

    ''' <summary>
    ''' Same sequence as InfDescuentoProducto over TIPOCHEQUE. It puts number, description,
    ''' recording date and user in Campo1 through Campo4 for company EmpCodigo.
    ''' </summary>
    Public Function InfTipoCheque(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        sql = " SELECT RTRIM(C.NUMTIPOCHEQUE) AS NUMTIPOCHEQUE, RTRIM(C.DESTIPOCHEQUE) AS DESTIPOCHEQUE, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
              " FROM TIPOCHEQUE C, USUARIO U" &
              " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' With menu = 1 the bounds apply to NUMTIPOCHEQUE, inclusive at both ends.
            sql = sql & " AND C.NUMTIPOCHEQUE >= @desdecodigo AND C.NUMTIPOCHEQUE <= @hastacodigo"
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            ' A failure here leaves the reader unopened, and the outer Finally closes the
            ' connection.
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("NUMTIPOCHEQUE")
                    dr.Item("Campo2") = _reader("DESTIPOCHEQUE")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The Cabecera row always follows the loop, and Numero1 holds the number of cheque
                ' types copied, which is 0 when none matched.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Same sequence over TIPOPAGO. It puts number, description, recording date and user in Campo1
    ''' through Campo4 for company EmpCodigo.
    ''' </summary>
    Public Function InfTipoPago(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        sql = " SELECT RTRIM(C.NUMTIPOPAGO) AS NUMTIPOPAGO, RTRIM(C.DESTIPOPAGO) AS DESTIPOPAGO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
              " FROM TIPOPAGO C, USUARIO U" &
              " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' Only for menu = 1: payment types whose NUMTIPOPAGO lies between desdecodigo and
            ' hastacodigo, both ends included.
            sql = sql & " AND C.NUMTIPOPAGO >= @desdecodigo AND C.NUMTIPOPAGO <= @hastacodigo"
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("NUMTIPOPAGO")
                    dr.Item("Campo2") = _reader("DESTIPOPAGO")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The header carries the company description and the count of payment types
                ' listed.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Same sequence over TIPOCREDITO. It puts number, description, recording date and user in
    ''' Campo1 through Campo4 for company EmpCodigo.
    ''' </summary>
    Public Function InfTipoCredito(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        sql = " SELECT RTRIM(C.NUMTIPOCREDITO) AS NUMTIPOCREDITO, RTRIM(C.DESTIPOCREDITO) AS DESTIPOCREDITO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
              " FROM TIPOCREDITO C, USUARIO U" &
              " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' With menu = 1 the inclusive range applies to NUMTIPOCREDITO. Otherwise every credit
            ' type of the company is listed.
            sql = sql & " AND C.NUMTIPOCREDITO >= @desdecodigo AND C.NUMTIPOCREDITO <= @hastacodigo"
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("NUMTIPOCREDITO")
                    dr.Item("Campo2") = _reader("DESTIPOCREDITO")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The header row is added after the loop. With no matching credit types, Numero1
                ' is 0.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Same sequence over ESTADOCUPON. Here the range bounds default to a single space and
    ''' "ZZZZZZZZZZ" instead of empty strings, so a menu = 1 call that omits them still filters with
    ''' those two limits.
    ''' </summary>
    Public Function InfEstadoCupon(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                   ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                   Optional ByVal desdecodigo As String = " ", Optional ByVal hastacodigo As String = "ZZZZZZZZZZ", _
                                   Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        sql = " SELECT RTRIM(C.NUMESTADOCUPON) AS NUMESTADOCUPON, RTRIM(C.DESESTADOCUPON) AS DESESTADOCUPON, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
              " FROM ESTADOCUPON C, USUARIO U" &
              " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' Under a text comparison, the default limits keep codes that sort between a space and
            ' ten Z's.
            sql = sql & " AND C.NUMESTADOCUPON >= @desdecodigo AND C.NUMESTADOCUPON <= @hastacodigo"
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("NUMESTADOCUPON")
                    dr.Item("Campo2") = _reader("DESESTADOCUPON")
                    dr.Item("Campo3") = _reader("FECGRA")
                    dr.Item("Campo4") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The header carries the company description and, in Numero1, the number of coupon
                ' states copied.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Same sequence over CODEUDORES, with seven Detalle columns: cedula, first name, last name,
    ''' address, birth date, recording date and user in Campo1 through Campo7.
    ''' </summary>
    Public Function InfCodeudores(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        ' RTRIM is applied to every selected column, including the birth and recording dates, so
        ' all seven values reach the report as trimmed text.
        sql = " SELECT RTRIM(C.CEDULA) AS CEDULA, RTRIM(C.NOMBRE) AS NOMBRE, RTRIM(C.APELLIDO) AS APELLIDO, " &
              " RTRIM(C.DIRECCION) AS DIRECCION, RTRIM(C.FECHANACIMIENTO) AS FECHANACIMIENTO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
              " FROM CODEUDORES C, USUARIO U" &
              " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' With menu = 1 the inclusive range applies to CEDULA, which is also the first Detalle
            ' column.
            sql = sql & " AND C.CEDULA >= @desdecodigo AND C.CEDULA <= @hastacodigo"
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("CEDULA")
                    dr.Item("Campo2") = _reader("NOMBRE")
                    dr.Item("Campo3") = _reader("APELLIDO")
                    dr.Item("Campo4") = _reader("DIRECCION")
                    ' Campo5 holds the birth date and Campo6 the recording date. The template must
                    ' define columns up to Campo7.
                    dr.Item("Campo5") = _reader("FECHANACIMIENTO")
                    dr.Item("Campo6") = _reader("FECGRA")
                    dr.Item("Campo7") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' One header row with the company description and the number of guarantors listed.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Lists the company's branches with address, phone, zone and user in Campo1 through Campo7. It
    ''' also writes a title size to the header's Numero15, taken from Tamano_Titulo.
    ''' </summary>
    Public Function InfSucursal(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, _
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                ByVal Tamano_Titulo As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        ' ZONA is joined in the WHERE clause like USUARIO, so a branch whose CODZONA has no match
        ' in ZONA is left out.
        sql = " SELECT RTRIM(C.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(C.DESSUCURSAL) AS DESSUCURSAL," &
        " RTRIM (C.DIRECCION) AS DIRECCION, RTRIM (C.TELEFONO) AS TELEFONO," &
        " RTRIM (Z.DESZONA) AS DESZONA, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
        " FROM SUCURSAL C, ZONA Z, USUARIO U" &
        " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO" &
        " AND C.CODZONA = Z.CODZONA "

        If menu = 1 Then
            ' With menu = 1 the inclusive range applies to NUMSUCURSAL.
            sql = sql & " AND C.NUMSUCURSAL >= @desdecodigo AND C.NUMSUCURSAL <= @hastacodigo"
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr.Item("Campo1") = _reader("NUMSUCURSAL")
                    dr.Item("Campo2") = _reader("DESSUCURSAL")
                    dr.Item("Campo3") = _reader("DIRECCION")
                    dr.Item("Campo4") = _reader("TELEFONO")
                    dr.Item("Campo5") = _reader("DESZONA")
                    dr.Item("Campo6") = _reader("FECGRA")
                    dr.Item("Campo7") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                ' Val reads the leading number of the text, so "18" and "18px" both give 18, while
                ' "", "abc" or "0" give 0 and fall back to 14.
                If Val(Tamano_Titulo) = 0 Then
                    ' Assigning 14 to the String parameter stores "14", and the next line's Val
                    ' turns it back into the number 14.
                    Tamano_Titulo = 14
                End If
                ' Numero15 therefore always holds a value other than 0.
                dr.Item("Numero15") = Val(Tamano_Titulo)
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Lists the company's price priorities with number, description, ORDEN, recording date and
    ''' user in Campo1 through Campo5, sorted by CODPRIORIDAD.
    ''' </summary>
    Public Function InfPrecioPrioridad(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                                ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                                Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                                Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        ' ORDEN is selected without RTRIM, so it keeps its column type instead of arriving as
        ' trimmed text.
        sql = " SELECT RTRIM(C.NUMPRIORIDAD) AS NUMPRIORIDAD, RTRIM(C.DESPRIORIDAD) AS DESPRIORIDAD," &
        " C.ORDEN AS ORDEN, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " &
        " FROM PRECIOPRIORIDAD C, USUARIO U" &
        " WHERE C.CODEMPRESA = " & EmpCodigo & " AND C.CODUSUARIO = U.CODUSUARIO "
        If menu = 1 Then
            ' The ORDER BY has to follow the range condition, which is why each branch appends it
            ' after any AND. Both branches sort by CODPRIORIDAD, which is not among the selected
            ' columns.
            sql = sql & " AND C.NUMPRIORIDAD >= @desdecodigo AND C.NUMPRIORIDAD <= @hastacodigo"
            sql &= " ORDER BY CODPRIORIDAD "
        Else
            sql &= " ORDER BY CODPRIORIDAD "
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    ' Campo3 receives ORDEN, so the recording date and user move to Campo4 and
                    ' Campo5 in this report.
                    dr.Item("Campo1") = _reader("NUMPRIORIDAD")
                    dr.Item("Campo2") = _reader("DESPRIORIDAD")
                    dr.Item("Campo3") = _reader("ORDEN")
                    dr.Item("Campo4") = _reader("FECGRA")
                    dr.Item("Campo5") = _reader("DESUSUARIO")
                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The header holds the company description and the count of priorities.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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

    ''' <summary>
    ''' Lists price records of the company, each resolved to branch, product, client type, priority
    ''' and currency descriptions plus the sale price, across eight Detalle columns.
    ''' </summary>
    Public Function InfPrecios(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String,
                               ByVal SucCodigo As Long, ByVal SucDescripcion As String, _
                               Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", _
                               Optional ByVal menu As Long = 0) As DataSet

        Dim ds As New DataSet
        Dim dr As DataRow
        Dim Nregistro As Long
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir

        sql = ""
        ' Seven tables are inner-joined in the WHERE clause, so a price whose branch, product,
        ' client type, priority, currency or user has no matching row is left out. FECGRA comes
        ' from PRODUCTOS, not PRECIO, and PRECIOVENTA and DESTIPOCLIENTE are passed without RTRIM.
        sql = " SELECT RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO," &
        " TC.DESTIPOCLIENTE AS DESTIPOCLIENTE, RTRIM(PP.DESPRIORIDAD) AS DESPRIORIDAD, RTRIM(M.DESMONEDA) AS DESMONEDA," &
        " PR.PRECIOVENTA AS PRECIOVENTA, RTRIM(P.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO" &
        " FROM PRECIOPRIORIDAD PP, USUARIO U, PRECIO PR, PRODUCTOS P, MONEDA M, SUCURSAL S, TIPOCLIENTE TC" &
        " WHERE PR.CODEMPRESA = " & EmpCodigo & " AND PR.CODUSUARIO = U.CODUSUARIO AND PR.CODTIPOCLIENTE = TC.CODTIPOCLIENTE" &
        " AND S.CODSUCURSAL = PR.CODSUCURSAL AND PP.CODPRIORIDAD = PR.CODPRIORIDAD AND M.CODMONEDA = PR.CODMONEDA" &
        " AND P.CODPRODUCTO = PR.CODPRODUCTO"
        If menu = 1 Then
            ' Here the range applies to P.CODPRODUCTO. Rows are sorted by branch, then product, so
            ' each branch's prices come out together.
            sql = sql & " AND P.CODPRODUCTO >= @desdecodigo AND P.CODPRODUCTO <= @hastacodigo"
            sql &= " ORDER BY PR.CODSUCURSAL, PR.CODPRODUCTO "
        Else
            sql &= " ORDER BY PR.CODSUCURSAL, PR.CODPRODUCTO "
        End If

        Try
            cmd = New SqlCommand(sql, _connection)
            If menu = 1 Then
                cmd.Parameters.AddWithValue("@desdecodigo", If(desdecodigo, ""))
                cmd.Parameters.AddWithValue("@hastacodigo", If(hastacodigo, ""))
            End If
            _reader = cmd.ExecuteReader()
            Try
                Nregistro = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    ' Campo1 through Campo8 take branch, product, client type, priority, currency,
                    ' sale price, product recording date and user, so the template needs eight
                    ' Detalle columns.
                    dr.Item("Campo1") = _reader("DESSUCURSAL")
                    dr.Item("Campo2") = _reader("DESPRODUCTO")
                    dr.Item("Campo3") = _reader("DESTIPOCLIENTE")
                    dr.Item("Campo4") = _reader("DESPRIORIDAD")
                    dr.Item("Campo5") = _reader("DESMONEDA")
                    dr.Item("Campo6") = _reader("PRECIOVENTA")
                    dr.Item("Campo7") = _reader("FECGRA")
                    dr.Item("Campo8") = _reader("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    Nregistro = Nregistro + 1
                End While
                ' The header row's Numero1 counts price records, not distinct products. A product
                ' priced in two branches adds 2.
                dr = ds.Tables("Cabecera").NewRow
                dr.Item("Campo1") = EmpDescripcion
                dr.Item("Numero1") = Nregistro
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch ex As Exception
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
