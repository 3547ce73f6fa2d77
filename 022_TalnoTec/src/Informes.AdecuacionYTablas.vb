' Builds report DataSets for one adecuacion and for a company's PAIS, CENTROCOSTO, COLOR, Talle,
' Responsable, DEPARTAMENTO, CIUDAD and ZONA catalogs. Every method follows the same path. It
' loads a DataSet from the XML file at Direccion, opens a connection through _connectionManager,
' and turns each query row into one Detalle row. It ends with a single Cabecera row that holds
' EmpDescripcion and the Detalle count in Numero1, plus a title size in Numero15 for some reports.
' Connections, commands, readers and sql are instance fields shared by all these methods, so calls
' on one instance must run one after another.
Imports Database.ConnectionManager
Imports System.Math
Imports Funcion.AFuncion
Imports System.Data.SqlClient


Partial Public Class Informes

    ''' <summary>
    ''' Expands one adecuacion into a flat Detalle list. For each detadecuacion line in the
    ''' adecuacion's column, it writes one row per det2adecuacion account, or a single placeholder
    ''' row when the line has none; Numero3 tells the two kinds apart.
    ''' </summary>
    Function InfCalculoAuxiliar(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String, ByVal Codigo_Del_Informe_A_Mostrar As Integer) As DataSet
        Dim ds As New DataSet()
        ' ReadXml loads the schema and rows held in the file at Direccion. The code below needs
        ' that file to define Detalle and Cabecera tables with every Campo and Numero column it
        ' writes, or an exception is raised when the row is filled.
        ds.ReadXml(Direccion)

        ' Three connections are opened because the adecuacion, detail and account readers are open
        ' at the same time, each nested in the previous one. A SqlConnection without multiple
        ' active result sets carries only one open reader.
        _connection = _connectionManager.Abrir()
        _detailConnection = _detailAccess.Abrir()
        _accountConnection = _accountAccess.Abrir()

        Dim dr As DataRow
        Dim i As Long
        Dim sql2 As String
        Dim sql3 As String

        Dim sql1 As String = ""
        ' The adecuacion code is written into the SQL text as a number. colAdecuacion comes back
        ' as Columnas and is later used as the one column whose detail lines are listed.
        sql1 = "SELECT codadecuacion, rtrim(desAdecuacion) AS Descripcion, colAdecuacion AS Columnas FROM adecuacion WHERE codadecuacion = " & CStr(Codigo_Del_Informe_A_Mostrar) & ""
        Try
            cmd = New SqlCommand(sql1, _connection)
            _reader = cmd.ExecuteReader
            Try
                ' i counts every Detalle row added, account rows and placeholders alike, and ends
                ' up in Numero1 of the Cabecera row.
                i = 0
                ' Both Finally blocks still run on the early Return in the Else branch, so all
                ' three connections are closed before the empty DataSet goes back.
                If _reader.HasRows Then
                    While _reader.Read
                        Dim DescripcionAdecuacion As String
                        Dim CodAdecuacion, ColAdecuacion As Long
                        DescripcionAdecuacion = _reader("Descripcion")
                        CodAdecuacion = _reader("codadecuacion")
                        ColAdecuacion = _reader("Columnas")
                        sql2 = ""
                        ' Only detail lines whose coladecuacion equals the adecuacion's Columnas
                        ' value are read. Lines stored under other column numbers never reach this
                        ' report.
                        sql2 = "SELECT d.Linea, d.ColAdecuacion, RTRIM(d.Descripcion) as Descripcion, RTRIM(d.Simbolo) AS Simbolo FROM detadecuacion d WHERE d.codadecuacion = " & (CodAdecuacion) & "  and coladecuacion = " & (ColAdecuacion) & ""
                        _detailCommand = New SqlCommand(sql2, _detailConnection)
                        _detailReader = _detailCommand.ExecuteReader
                        If _detailReader.HasRows Then
                            While _detailReader.Read
                                ' Linea and the column are kept as strings so they can go straight
                                ' into the account query's parameters and into Numero2 of the
                                ' output row.
                                Dim Linea, ColumnaAdecuacion, DesCeldaAdecuacion, SimboloDetalle As String
                                Linea = _detailReader("Linea")
                                ColumnaAdecuacion = _detailReader("colAdecuacion")
                                DesCeldaAdecuacion = _detailReader("Descripcion")
                                SimboloDetalle = _detailReader("Simbolo")
                                Dim CuentaDetalle2, DescDetalle2, AccionDetalle2, SimboloDetalle2 As String
                                ' Declared with an initializer inside the loop, so it is reset to
                                ' False for each detail line. It records whether that line
                                ' produced any account row.
                                Dim encontrodato As Boolean = False
                                sql3 = ""
                                ' The line and column are bound as parameters while the adecuacion
                                ' code is written into the text. Together they select the accounts
                                ' of exactly one detail line.
                                sql3 = "SELECT d.Linea, RTRIM(d.cuenta) as Cuenta, RTRIM(d.Descripcion) as Descripcion, RTRIM(d.Accion) as Accion, RTRIM(d.Simbolo) as Simbolo from det2adecuacion d where(d.codadecuacion = " & (CodAdecuacion) & " And d.linea = @Linea And d.ColAdecuacion = @ColAdecuacion)"
                                _accountCommand = New SqlCommand(sql3, _accountConnection)
                                _accountCommand.Parameters.AddWithValue("@Linea", Linea)
                                _accountCommand.Parameters.AddWithValue("@ColAdecuacion", ColumnaAdecuacion)
                                _accountReader = _accountCommand.ExecuteReader
                                If _accountReader.HasRows Then
                                    While _accountReader.Read
                                        CuentaDetalle2 = _accountReader("Cuenta")
                                        DescDetalle2 = _accountReader("Descripcion")
                                        AccionDetalle2 = _accountReader("Accion")
                                        SimboloDetalle2 = _accountReader("Simbolo")

                                        ' Each account row repeats the adecuacion description,
                                        ' column, cell description, symbol and line beside the
                                        ' account data, so every Detalle row stands on its own.
                                        dr = ds.Tables("Detalle").NewRow
                                        dr("Campo1") = DescripcionAdecuacion
                                        dr("Numero1") = ColAdecuacion
                                        dr("Campo3") = DesCeldaAdecuacion
                                        dr("Campo4") = SimboloDetalle
                                        dr("Numero2") = Linea
                                        dr("Campo5") = CuentaDetalle2
                                        dr("Campo6") = DescDetalle2
                                        dr("Campo7") = AccionDetalle2
                                        dr("Campo8") = SimboloDetalle2
                                        dr("Numero3") = 1
                                        ds.Tables("Detalle").Rows.Add(dr)
                                        i = i + 1
                                        encontrodato = True
                                    End While
                                End If
                                ' Example: a detail line with three accounts adds three rows with
                                ' Numero3 = 1, and i grows by 3. A line with no accounts adds only
                                ' this row, with Numero3 = 0 and Campo5 to Campo8 left unset, and
                                ' i grows by 1.
                                If encontrodato = False Then
                                    dr = ds.Tables("Detalle").NewRow
                                    dr("Campo1") = DescripcionAdecuacion
                                    dr("Numero1") = ColAdecuacion
                                    dr("Campo3") = DesCeldaAdecuacion
                                    dr("Campo4") = SimboloDetalle
                                    dr("Numero2") = Linea
                                    dr("Numero3") = 0
                                    ds.Tables("Detalle").Rows.Add(dr)
                                    i = i + 1
                                End If
                                ' The account reader must be closed here, before the next detail
                                ' line. Its connection holds one open reader, and the next
                                ' ExecuteReader on it would otherwise fail.
                                _accountReader.Close()
                            End While
                        End If
                        ' Closed before the next adecuacion row for the same reason: the detail
                        ' connection is reused by the next ExecuteReader.
                        _detailReader.Close()
                    End While
                Else
                    ' When no adecuacion matches the code, ds goes back with no Detalle or
                    ' Cabecera rows.
                    Return ds
                End If

                ' The single Cabecera row is added only after all Detalle rows, because Numero1
                ' needs the final value of i.
                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                ' Val reads the leading number of the text and gives 0 for empty or non-numeric
                ' input. So "" or "abc" become 14, "12pt" gives 12 and "16" gives 16.
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
                ' The inner Finally closes each reader before its connection and hands each
                ' connection back through its Cerrar call. It runs on success, on a rethrown error
                ' and on the early Return.
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
                ' The detail and account readers are only created once a row is read at the level
                ' above, so these fields can still be Nothing here.
                If _detailReader IsNot Nothing Then
                    _detailReader.Close()
                End If
                _detailConnection.Close()
                _detailAccess.Cerrar(_detailConnection)
                If _accountReader IsNot Nothing Then
                    _accountReader.Close()
                End If
                _accountConnection.Close()
                _accountAccess.Cerrar(_accountConnection)
            End Try
        Catch
            Throw
        Finally
            ' The outer Finally closes all three connections again. It is the only cleanup that
            ' runs when the first ExecuteReader throws before the inner Try is entered.
            _connection.Close()
            _detailConnection.Close()
            _accountConnection.Close()
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Lists the detadecuacion lines of one adecuacion across all its columns, writing each line's
    ''' description and column number into Detalle. Unlike InfCalculoAuxiliar, it reads no accounts
    ''' and applies no column filter.
    ''' </summary>
    Function InfFormulas(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Codigo_De_Adecuacion As Long, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        ' Codigo_De_Adecuacion is written into the SQL as a number. With no ORDER BY, Detalle rows
        ' follow the order the server returns them.
        sql = " SELECT RTRIM(d.Descripcion) AS Descripcion, RTRIM(d.Simbolo) AS Simbolo, d.ColAdecuacion FROM DetAdecuacion d WHERE CodAdecuacion = " & (Codigo_De_Adecuacion) & ""

        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                ' An empty result still produces the Cabecera row, with Numero1 = 0.
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("Descripcion")
                    dr("Campo2") = _reader.Item("ColAdecuacion")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            ' Runs even when ExecuteReader throws before the inner Try is entered, so the
            ' connection is closed in that case too.
            _connection.Close()
        End Try
        Return ds

    End Function
    ''' <summary>
    ''' Lists the PAIS rows of one company with the name of the user recorded on each. It adds a
    ''' Cabecera row holding the company, the row count and the title size.
    ''' </summary>
    Function InfPais(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        ' The comma join with USUARIO acts as an inner join. A country whose CODUSUARIO has no
        ' USUARIO row is left out of both Detalle and the count.
        sql = " SELECT RTRIM(P.NUMPAIS) AS NUMPAIS, RTRIM(P.DESPAIS) AS DESPAIS, RTRIM(P.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
               " FROM PAIS P, USUARIO U" & _
               " WHERE P.CODEMPRESA = " & (EmpCodigo) & "" & _
               " AND P.CODUSUARIO = U.CODUSUARIO "
        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMPAIS")
                    dr("Campo2") = _reader.Item("DESPAIS")
                    ' FECGRA passes through RTRIM, so it arrives as text and is stored as returned
                    ' by the server.
                    dr("Campo3") = _reader.Item("FECGRA")
                    dr("Campo4") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Follows the InfPais flow over CENTROCOSTO: one Detalle row per cost center of the company,
    ''' with its number, description, FECGRA text and user name.
    ''' </summary>
    Function InfCentroDeCostos(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        ' Again the WHERE clause acts as an inner join, so centers without a matching USUARIO row
        ' are dropped.
        sql = " SELECT RTRIM(C.NUMCENTRO) AS NUMCENTRO, RTRIM(C.DESCENTRO) AS DESCENTRO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
               " FROM CENTROCOSTO C, USUARIO U" & _
               " WHERE C.CODEMPRESA = " & (EmpCodigo) & "" & _
               " AND C.CODUSUARIO = U.CODUSUARIO "
        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMCENTRO")
                    dr("Campo2") = _reader.Item("DESCENTRO")
                    dr("Campo3") = _reader.Item("FECGRA")
                    dr("Campo4") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Lists the COLOR rows of a company, optionally limited to a code range.
    ''' </summary>
    Function InfColor(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal MENU As Long = 0) As DataSet
        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMCOLOR) AS NUMCOLOR, RTRIM(C.DESCOLOR) AS DESCOLOR, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
               " FROM COLOR C, USUARIO U" & _
               " WHERE C.CODEMPRESA = " & (EmpCodigo) & "" & _
               " AND C.CODUSUARIO = U.CODUSUARIO "
        ' Only MENU = 1 adds the range. Any other value, including the default 0, lists every
        ' color of the company and leaves desdecodigo and hastacodigo unread. Both bounds are
        ' inclusive, so equal bounds select a single code.
        If MENU = 1 Then

            sql = sql & " AND C.NUMCOLOR >= @DesdeCodigo AND C.NUMCOLOR <= @HastaCodigo"


        End If
        Try
            cmd = New SqlCommand(sql, _connection)
            ' The parameters are added under the same condition as the clause that names them.
            ' Adding the clause without them makes ExecuteReader fail.
            If MENU = 1 Then
                ' The bounds are bound as strings, so how they compare with NUMCOLOR follows SQL
                ' Server's conversion rules for that column's type.
                cmd.Parameters.AddWithValue("@DesdeCodigo", desdecodigo)
                cmd.Parameters.AddWithValue("@HastaCodigo", hastacodigo)
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMCOLOR")
                    dr("Campo2") = _reader.Item("DESCOLOR")
                    dr("Campo3") = _reader.Item("FECGRA")
                    dr("Campo4") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                ' No Tamano_Titulo is taken here, so Numero15 is left unset in this Cabecera row.
                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Lists the Talle rows of a company with their user names. It uses the InfColor layout without
    ''' a range filter or title size.
    ''' </summary>
    Function InfTalle(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String) As DataSet
        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMTalle) AS NUMTalle, RTRIM(C.DESTalle) AS DESTalle, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
               " FROM Talle C, USUARIO U" & _
               " WHERE C.CODEMPRESA = " & (EmpCodigo) & "" & _
               " AND C.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMTalle")
                    dr("Campo2") = _reader.Item("DESTalle")
                    dr("Campo3") = _reader.Item("FECGRA")
                    dr("Campo4") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Same shape as InfTalle over the Responsable table: four Detalle fields per row, and a
    ''' Cabecera row with the company and count.
    ''' </summary>
    Public Function InfResponsable(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String) As DataSet
        Dim ds As New DataSet()
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        sql = " SELECT RTRIM(C.NUMResponsable) AS NUMResponsable, RTRIM(C.DESResponsable) AS DESResponsable, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
               " FROM Responsable C, USUARIO U" & _
               " WHERE C.CODEMPRESA = " & (EmpCodigo) & "" & _
               " AND C.CODUSUARIO = U.CODUSUARIO "


        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMResponsable")
                    dr("Campo2") = _reader.Item("DESResponsable")
                    dr("Campo3") = _reader.Item("FECGRA")
                    dr("Campo4") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Lists the departments of a company with their country name. It covers all countries when
    ''' checkpais is True, or only codpais when it is False. EmpCodigo arrives as text and is bound
    ''' as a parameter.
    ''' </summary>
    Public Function InfDepartamento(ByVal Direccion As String, ByVal EmpCodigo As String, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codpais As String, ByVal checkpais As Boolean, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()
        Dim wherepais As String = " "

        ' The single-space default leaves the WHERE clause unchanged when no country filter
        ' applies.
        If checkpais = False Then
            wherepais = " AND D.CODPAIS = @CodPais "
        End If
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        ' The joins with PAIS and USUARIO drop departments whose country or user row is missing,
        ' and the Detalle count excludes them as well.
        sql = "declare @Empre numeric(9) set @Empre = @EmpCodigo" & _
              " SELECT RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, RTRIM(D.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO," & _
              " D.CODPAIS, RTRIM(P.DESPAIS) AS DESPAIS FROM DEPARTAMENTO D, PAIS P, USUARIO U" & _
               " WHERE D.CODEMPRESA = @EmpCodigo AND D.CODUSUARIO = U.CODUSUARIO AND D.CODPAIS = P.CODPAIS " & wherepais & " "

        Try
            cmd = New SqlCommand(sql, _connection)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            ' @CodPais is bound only when wherepais names it, keeping the SQL text and its
            ' parameters in step.
            If checkpais = False Then
                cmd.Parameters.AddWithValue("@CodPais", codpais)
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMDEPARTAMENTO")
                    dr("Campo2") = _reader.Item("DESDEPARTAMENTO")
                    ' Campo3 holds the country name here, so the date moves to Campo4 and the user
                    ' to Campo5, unlike the four-column catalog reports.
                    dr("Campo3") = _reader.Item("DESPAIS")
                    dr("Campo4") = _reader.Item("FECGRA")
                    dr("Campo5") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Lists the cities of a company with their department and country names, narrowed by country
    ''' and department when the matching check flag is False.
    ''' </summary>
    Public Function InfCiudad(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codpais As Long, ByVal coddepartamento As Long,
                             ByVal checkpais As Boolean, ByVal checkdepto As Boolean, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()
        Dim wherepaisy As String = " "

        ' The two filters stack. checkpais False with checkdepto True keeps only cities of
        ' codpais. Both False require both codes to match, and both True list every city of the
        ' company.
        If checkpais = False Then
            ' codpais and coddepartamento are Long values written into the text as numbers, so
            ' this query binds no parameters.
            wherepaisy = " AND D.CODPAIS = " & codpais & " "
        End If
        If checkdepto = False Then
            wherepaisy = wherepaisy & "AND C.CODDEPARTAMENTO = " & (coddepartamento) & " "
        End If
        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        ' The joins chain each city to its department and then to its country. A city missing
        ' either link, or its USUARIO row, is left out of Detalle and the count.
        sql = "declare @Empre numeric(9) set @Empre = " & EmpCodigo & "  " & _
              "SELECT RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " & _
              " RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, RTRIM(P.DESPAIS) AS DESPAIS " & _
              " FROM CIUDAD C, DEPARTAMENTO D, PAIS P, USUARIO U" & _
               " WHERE C.CODEMPRESA = " & (EmpCodigo) & "  AND C.CODUSUARIO = U.CODUSUARIO " & _
               " AND C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
               " AND D.CODPAIS = P.CODPAIS " & wherepaisy & " "

        Try
            cmd = New SqlCommand(sql, _connection)
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMCIUDAD")
                    dr("Campo2") = _reader.Item("DESCIUDAD")
                    dr("Campo3") = _reader.Item("DESDEPARTAMENTO")
                    dr("Campo4") = _reader.Item("DESPAIS")
                    dr("Campo5") = _reader.Item("FECGRA")
                    dr("Campo6") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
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
    ''' Lists the zones of a company with city, department and country names. Each check flag set to
    ''' False adds one more filter, by country, department or city.
    ''' </summary>
    Public Function InfZona(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codpais As String,
                            ByVal coddepartamento As String, ByVal codciudad As String,
                            ByVal checkpais As Boolean, ByVal checkdepto As Boolean, ByVal checkciudad As Boolean, ByVal Tamano_Titulo As String) As DataSet
        Dim ds As New DataSet()
        Dim wherepaisy As String = " "

        ' Each filter appends its own AND to wherepaisy, so any mix of the three flags gives a
        ' valid clause. For example, only checkciudad False yields just the Z.CODCIUDAD condition.
        If checkpais = False Then
            wherepaisy = " AND D.CODPAIS = @CodPais "
        End If
        If checkdepto = False Then
            wherepaisy = wherepaisy & " AND C.CODDEPARTAMENTO = @CodDepartamento "
        End If
        If checkciudad = False Then
            wherepaisy = wherepaisy & " AND Z.CODCIUDAD = @CodCiudad "
        End If

        ds.ReadXml(Direccion)
        _connection = _connectionManager.Abrir()
        sql = ""
        ' The join chain runs from zone to city to department to country, plus the user. A zone
        ' missing any link is dropped from Detalle and from the count.
        sql = "declare @Empre numeric(9) set @Empre = " & EmpCodigo & " " & _
              "SELECT RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA, RTRIM(Z.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " & _
              "RTRIM(C.DESCIUDAD) AS DESCIUDAD, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, RTRIM(P.DESPAIS) AS DESPAIS " & _
              "FROM ZONA Z, CIUDAD C, PAIS P, DEPARTAMENTO D, USUARIO U " & _
               "WHERE Z.CODEMPRESA = " & (EmpCodigo) & " " & _
               "AND Z.CODUSUARIO = U.CODUSUARIO AND Z.CODCIUDAD = C.CODCIUDAD " & _
               "AND C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND D.CODPAIS = P.CODPAIS " & wherepaisy & " "

        Try
            cmd = New SqlCommand(sql, _connection)
            ' Each parameter is bound under the same flag that put its name into wherepaisy. The
            ' codes are strings here, not the Long codes InfCiudad writes into its text.
            If checkpais = False Then
                cmd.Parameters.AddWithValue("@CodPais", codpais)
            End If
            If checkdepto = False Then
                cmd.Parameters.AddWithValue("@CodDepartamento", coddepartamento)
            End If
            If checkciudad = False Then
                cmd.Parameters.AddWithValue("@CodCiudad", codciudad)
            End If
            _reader = cmd.ExecuteReader
            Try
                Dim dr As DataRow
                Dim i As Long = 0
                While _reader.Read
                    dr = ds.Tables("Detalle").NewRow
                    dr("Campo1") = _reader.Item("NUMZONA")
                    dr("Campo2") = _reader.Item("DESZONA")
                    dr("Campo3") = _reader.Item("DESCIUDAD")
                    dr("Campo4") = _reader.Item("DESDEPARTAMENTO")
                    dr("Campo5") = _reader.Item("DESPAIS")
                    dr("Campo6") = _reader.Item("FECGRA")
                    dr("Campo7") = _reader.Item("DESUSUARIO")

                    ds.Tables("Detalle").Rows.Add(dr)
                    i = i + 1
                End While

                ' As in the other reports, Numero1 holds the number of Detalle rows and Numero15
                ' the title size, which is 14 when Tamano_Titulo has no leading number.
                dr = ds.Tables("Cabecera").NewRow
                dr("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = CStr(14)
                End If
                dr("Numero15") = Val(Tamano_Titulo)
                dr("Numero1") = i
                ds.Tables("Cabecera").Rows.Add(dr)
            Catch
                Throw
            Finally
                _reader.Close()
                _connection.Close()
                _connectionManager.Cerrar(_connection)
            End Try
        Finally
            ' Closes the connection even when ExecuteReader fails before the inner Try is reached.
            _connection.Close()
        End Try
        Return ds

    End Function
End Class
