' Builds report DataSets for a set of accounting and reference listings. Each public function
' loads an XML file that must define the tables Detalle and Cabecera, runs SQL Server queries,
' adds one Detalle row per result, and ends with one Cabecera row holding the company description
' and the Detalle row count. The connection, command, reader and, outside InfCalculoAuxiliar, the
' SQL text live in members declared outside these functions (cnn, cmd, dar, sql and the ser
' objects that open and take back connections), so each call overwrites them and calls must not
' run at the same time. InfCalculoAuxiliar walks three table levels with nested readers on three
' connections. The other functions run one parameterized query, and some add optional WHERE
' conditions only when a matching check flag is False. Every function closes its reader and
' connection in an inner Finally and repeats the connection close in an outer Finally, which
' covers failures that happen before the reader exists.
Partial Public Class Informes

    ''' <summary>
    ''' Builds the calculation-aid report for one adecuacion code: one Detalle row per account
    ''' linked to each line of that code, or one placeholder row for a line that has no accounts.
    ''' </summary>
    Public Function InfCalculoAuxiliar(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String, ByVal Codigo_Del_Informe_A_Mostrar As Integer) As DataSet
        Dim Ds As New DataSet
        ' ReadXml loads the schema and any rows from the file at Direccion; if the file lacks
        ' Detalle or Cabecera, Ds.Tables returns Nothing and the first NewRow on that table
        ' throws.
        Ds.ReadXml(Direccion)

        Dim fila As DataRow

        ' Three connections are needed because the readers are nested: each level's reader stays
        ' open while the next level runs its query, and a SqlConnection without multiple active
        ' result sets carries only one open reader at a time.
        cnn = ser.Abrir : cnn2 = ser2.Abrir : cnn3 = ser3.Abrir

        Dim Cantidad As Long
        Dim codadecuacion As String
        Dim colAdecuacion, desAdecuacion As Long
        Dim linea, coladecuacion1, desColoAdecuacion, Simbolo As String
        Dim Cuenta, desCuenta, Accion, SimboloE As String
        Dim [operator], simoperador, NroLinea As String
        ' This local sql shadows the shared sql member that the other functions use, so this
        ' function's query text stays within the call.
        Dim sql As String = ""

        ' Level one reads the adecuacion header for the requested code; its description, code and
        ' Columnas value feed the two lower queries.
        sql = "SELECT codadecuacion, rtrim(desAdecuacion) AS Descripcion, colAdecuacion AS Columnas " & _
               "FROM adecuacion WHERE codadecuacion = @Codigo"
        ' The Catch blocks here and inside pass any error on to the caller once the connections
        ' have been released.
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@Codigo", Codigo_Del_Informe_A_Mostrar)
            dar = cmd.ExecuteReader
            Try
                ' Cantidad counts every Detalle row added, both account rows and placeholder rows,
                ' and ends up in Cabecera.Numero1.
                Cantidad = 0
                If dar.HasRows = True Then
                    Do While dar.Read = True
                        ' The variables take the values as read, whatever their names say:
                        ' codadecuacion holds the trimmed description, colAdecuacion holds the
                        ' adecuacion code and desAdecuacion holds the Columnas value. The lower
                        ' queries bind these to their parameters in exactly that sense, so keep
                        ' the same values bound if you rename anything.
                        codadecuacion = dar.Item("Descripcion")
                        colAdecuacion = dar.Item("codadecuacion")
                        desAdecuacion = dar.Item("Columnas")
                        sql = ""
                        ' Level two reads the lines of this adecuacion, filtered by code and by
                        ' the Columnas value held in desAdecuacion.
                        sql = "SELECT d.Linea, d.ColAdecuacion, RTRIM(d.Descripcion) as Descripcion, " & _
                        "RTRIM(d.Simbolo) AS Simbolo " & _
                        "FROM detadecuacion d " & _
                        "WHERE d.codadecuacion = @CodAdecuacion  and coladecuacion = @ColAdecuacion"

                        cmd2 = New SqlClient.SqlCommand(sql, cnn2)
                        cmd2.Parameters.AddWithValue("@CodAdecuacion", colAdecuacion)
                        cmd2.Parameters.AddWithValue("@ColAdecuacion", desAdecuacion)
                        ' dar2 runs on cnn2 while dar is still open on cnn.
                        dar2 = cmd2.ExecuteReader

                        If dar2.HasRows = True Then
                            Do While dar2.Read = True
                                linea = dar2.Item("Linea")
                                coladecuacion1 = dar2.Item("colAdecuacion")
                                desColoAdecuacion = dar2.Item("Descripcion")
                                Simbolo = dar2.Item("Simbolo")
                                ' VerDato3 records whether the current line produced at least one
                                ' account row, which decides below whether a placeholder row is
                                ' added.
                                Dim VerDato3 As Boolean = False
                                sql = ""
                                ' Level three reads the accounts of one line, matched on the
                                ' adecuacion code, the line number and the ColAdecuacion read from
                                ' that line.
                                sql = "SELECT d.Linea, RTRIM(d.cuenta) as Cuenta, RTRIM(d.Descripcion) as Descripcion, " & _
                                      "RTRIM(d.Accion) as Accion, RTRIM(d.Simbolo) as Simbolo " & _
                                      "from det2adecuacion d " & _
                                      "where(d.codadecuacion = @CodAdecuacion " & _
                                      "And d.linea = @Linea" & _
                                      " And d.ColAdecuacion = @ColAdecuacion)"

                                cmd3 = New SqlClient.SqlCommand(sql, cnn3)
                                cmd3.Parameters.AddWithValue("@CodAdecuacion", colAdecuacion)
                                cmd3.Parameters.AddWithValue("@Linea", linea)
                                cmd3.Parameters.AddWithValue("@ColAdecuacion", coladecuacion1)
                                dar3 = cmd3.ExecuteReader
                                If dar3.HasRows = True Then
                                    Do While dar3.Read = True
                                        Cuenta = dar3.Item("Cuenta")
                                        desCuenta = dar3.Item("Descripcion")
                                        Accion = dar3.Item("Accion")
                                        SimboloE = dar3.Item("Simbolo")

                                        ' Each account gets a full Detalle row with the header,
                                        ' line and account fields, and Numero3 = 1. For example, a
                                        ' line with three accounts adds three rows that all repeat
                                        ' the same Campo1, Numero1, Campo3, Campo4 and Numero2 and
                                        ' differ only in Campo5 to Campo8.
                                        fila = Ds.Tables("Detalle").NewRow
                                        fila("Campo1") = codadecuacion
                                        fila("Numero1") = desAdecuacion
                                        fila("Campo3") = desColoAdecuacion
                                        fila("Campo4") = Simbolo
                                        fila("Numero2") = linea
                                        fila("Campo5") = Cuenta
                                        fila("Campo6") = desCuenta
                                        fila("Campo7") = Accion
                                        fila("Campo8") = SimboloE
                                        fila("Numero3") = 1
                                        Ds.Tables("Detalle").Rows.Add(fila)
                                        Cantidad += 1
                                        VerDato3 = True
                                    Loop
                                End If
                                ' A line with no accounts still appears once: Campo5 to Campo8 are
                                ' left unset and Numero3 = 0 marks the row apart from account
                                ' rows. Both kinds of row add to Cantidad.
                                If VerDato3 = False Then
                                    fila = Ds.Tables("Detalle").NewRow
                                    fila("Campo1") = codadecuacion
                                    fila("Numero1") = desAdecuacion
                                    fila("Campo3") = desColoAdecuacion
                                    fila("Campo4") = Simbolo
                                    fila("Numero2") = linea
                                    fila("Numero3") = 0
                                    Ds.Tables("Detalle").Rows.Add(fila)
                                    Cantidad += 1
                                End If

                                ' dar3 is closed after each line so that cnn3 can run the next
                                ' line's query.
                                dar3.Close()
                            Loop
                            ' dar2 closes after the last line of this header row, before dar moves
                            ' on to the next header row.
                            dar2.Close()
                        End If

                    Loop

                    ' The Cabecera row is written once, after all header rows, and only when level
                    ' one found a match. With no match, the DataSet comes back holding only what
                    ' the XML file supplied.
                    fila = Ds.Tables("Cabecera").NewRow
                    fila.Item("Campo1") = EmpDescripcion

                    ' Val returns 0 for empty or non-numeric text, so such input falls back to 14.
                    ' Val reads leading digits, so "12pt" gives 12. The 14 is stored back into the
                    ' String parameter by implicit conversion.
                    If Val(Tamano_Titulo) = 0 Then
                        Tamano_Titulo = 14
                    End If
                    fila.Item("Numero15") = Val(Tamano_Titulo)

                    fila.Item("Numero1") = Cantidad
                    Ds.Tables("Cabecera").Rows.Add(fila)
                End If
            Catch ex As Exception
                ' A bare Throw rethrows the same exception; the Finally below runs as it leaves.
                Throw
            Finally
                ' The inner cleanup closes the readers and hands each connection back through its
                ' ser object's Cerrar. dar2 and dar3 are tested for Nothing because they are
                ' assigned only once a lower-level query has run.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)

                If dar2 IsNot Nothing Then dar2.Close()
                cnn2.Close()
                ser2.Cerrar(cnn2)

                If dar3 IsNot Nothing Then dar3.Close()
                cnn3.Close()
                ser3.Cerrar(cnn3)
            End Try
        Catch ex As Exception
            Throw
        Finally
            ' The outer cleanup covers failures from before the inner Try, such as the level-one
            ' ExecuteReader throwing. After a normal run the inner Finally has already closed
            ' every connection, so State is no longer Open and Cerrar is not called a second time.
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
            If cnn2 IsNot Nothing AndAlso cnn2.State = ConnectionState.Open Then
                cnn2.Close()
                ser2.Cerrar(cnn2)
            End If
            If cnn3 IsNot Nothing AndAlso cnn3.State = ConnectionState.Open Then
                cnn3.Close()
                ser3.Cerrar(cnn3)
            End If
        End Try

        ' The returned Ds holds the XML file's content plus the rows added here.
        Return Ds
    End Function

    ' Informe de Adecuaciones con Formula
    Public Function InfFormulas(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Codigo_De_Adecuacion As Long, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        ' cnn and sql are not declared in this function, so it writes to members shared with the
        ' other listings. ser.Abrir supplies the connection that both Finally blocks later pass to
        ' ser.Cerrar.
        cnn = ser.Abrir
        sql = ""

        sql = " SELECT RTRIM(d.Descripcion) AS Descripcion, RTRIM(d.Simbolo) AS Simbolo, d.ColAdecuacion " & _
                "FROM DetAdecuacion d " & _
                "WHERE CodAdecuacion = @CodAdecuacion"

        ' With no Catch at this level, an error while building or running the command reaches the
        ' caller. Errors while reading reach it too, through the inner Catch.
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CodAdecuacion", Codigo_De_Adecuacion)
            ' If ExecuteReader throws, the inner Try is never entered and only the outer Finally
            ' closes cnn.
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    ' Each line becomes one Detalle row, with the description in Campo1 and the
                    ' column in Campo2. When no rows match, a Cabecera row is still added, with
                    ' Numero1 = 0.
                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("Descripcion")
                    fila.Item("Campo2") = dar.Item("ColAdecuacion")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                fila.Item("Numero15") = Val(Tamano_Titulo)
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                ' Once this closes cnn, the outer Finally's State test is False, so Cerrar runs
                ' once per call.
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME PAIS
    Public Function InfPais(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        ' The comma join with P.CODUSUARIO = U.CODUSUARIO acts as an inner join, so a country
        ' whose user code has no USUARIO row is left out of the listing.
        sql = " SELECT RTRIM(P.NUMPAIS) AS NUMPAIS, RTRIM(P.DESPAIS) AS DESPAIS, RTRIM(P.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM PAIS P, USUARIO U " & _
              "WHERE P.CODEMPRESA = @EmpCodigo " & _
              "AND P.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    ' Campo1 to Campo4 receive the country number, description, FECGRA and user
                    ' name, in that order.
                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMPAIS")
                    fila.Item("Campo2") = dar.Item("DESPAIS")
                    fila.Item("Campo3") = dar.Item("FECGRA")
                    fila.Item("Campo4") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                ' As in every listing that takes Tamano_Titulo, Numero15 gets Val(Tamano_Titulo),
                ' or 14 when that value is 0.
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                fila.Item("Numero15") = Val(Tamano_Titulo)
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME CENTRO DE COSTOS
    Public Function InfCentroDeCostos(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        ' The inner join to USUARIO drops any cost center whose CODUSUARIO has no matching user.
        sql = " SELECT RTRIM(C.NUMCENTRO) AS NUMCENTRO, RTRIM(C.DESCENTRO) AS DESCENTRO, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM CENTROCOSTO C, USUARIO U " & _
              "WHERE C.CODEMPRESA = @EmpCodigo " & _
              "AND C.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMCENTRO")
                    fila.Item("Campo2") = dar.Item("DESCENTRO")
                    fila.Item("Campo3") = dar.Item("FECGRA")
                    fila.Item("Campo4") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                fila.Item("Numero15") = Val(Tamano_Titulo)
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME COLOR
    Public Function InfColor(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, Optional ByVal desdecodigo As String = "", Optional ByVal hastacodigo As String = "", Optional ByVal MENU As Long = 0) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMCOLOR) AS NUMCOLOR, RTRIM(C.DESCOLOR) AS DESCOLOR, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM COLOR C, USUARIO U " & _
              "WHERE C.CODEMPRESA = @EmpCodigo " & _
              "AND C.CODUSUARIO = U.CODUSUARIO "
        If MENU = 1 Then
            ' Both bounds are inclusive, so a desdecodigo equal to hastacodigo selects just that
            ' code. The bounds are sent as string parameters.
            sql = sql & " AND C.NUMCOLOR >= @DesdeCodigo AND C.NUMCOLOR <= @HastaCodigo"
        End If
        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            ' The parameters are added under the same MENU test as the SQL fragment, so the
            ' command never has a placeholder without a value, or a value without a placeholder.
            If MENU = 1 Then
                cmd.Parameters.AddWithValue("@DesdeCodigo", desdecodigo)
                cmd.Parameters.AddWithValue("@HastaCodigo", hastacodigo)
            End If
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMCOLOR")
                    fila.Item("Campo2") = dar.Item("DESCOLOR")
                    fila.Item("Campo3") = dar.Item("FECGRA")
                    fila.Item("Campo4") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                ' This listing sets no Numero15, so Cabecera's title-size column keeps the default
                ' from the loaded schema.
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME TALLE
    Public Function InfTalle(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        ' Only rows whose CODUSUARIO matches a USUARIO row are returned.
        sql = " SELECT RTRIM(C.NUMTalle) AS NUMTalle, RTRIM(C.DESTalle) AS DESTalle, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM Talle C, USUARIO U " & _
              "WHERE C.CODEMPRESA = @EmpCodigo " & _
              "AND C.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMTalle")
                    fila.Item("Campo2") = dar.Item("DESTalle")
                    fila.Item("Campo3") = dar.Item("FECGRA")
                    fila.Item("Campo4") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME RESPONSABLE
    Public Function InfResponsable(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String) As DataSet
        Dim Ds As New DataSet
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        sql = " SELECT RTRIM(C.NUMResponsable) AS NUMResponsable, RTRIM(C.DESResponsable) AS DESResponsable, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO " & _
              " FROM Responsable C, USUARIO U " & _
              "WHERE C.CODEMPRESA = @EmpCodigo " & _
              "AND C.CODUSUARIO = U.CODUSUARIO "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMResponsable")
                    fila.Item("Campo2") = dar.Item("DESResponsable")
                    fila.Item("Campo3") = dar.Item("FECGRA")
                    fila.Item("Campo4") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME DEPARTAMENTO
    Public Function InfDepartamento(ByVal Direccion As String, ByVal EmpCodigo As String, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codpais As String, ByVal checkpais As Boolean, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Dim codpais2 As String = " "
        ' checkpais True means every country. False appends the CODPAIS condition, and its
        ' parameter is added further down under the same test.
        If checkpais = False Then
            codpais2 = " AND D.CODPAIS = @CodPais "
        End If
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        ' The leading declare/set assigns @EmpCodigo to a numeric(9) variable, so a value that SQL
        ' Server cannot convert to numeric(9) makes the batch fail. The filter fragment is
        ' appended at the end of the WHERE clause.
        sql = "declare @Empre numeric(9) " & _
                "set @Empre = @EmpCodigo " & _
                "SELECT RTRIM(D.NUMDEPARTAMENTO) AS NUMDEPARTAMENTO, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, " & _
                "RTRIM(D.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " & _
                "D.CODPAIS, RTRIM(P.DESPAIS) AS DESPAIS " & _
                "FROM DEPARTAMENTO D, PAIS P, USUARIO U " & _
                "WHERE D.CODEMPRESA = @EmpCodigo " & _
                "AND D.CODUSUARIO = U.CODUSUARIO " & _
                "AND D.CODPAIS = P.CODPAIS " & codpais2 & " "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            If checkpais = False Then
                cmd.Parameters.AddWithValue("@CodPais", codpais)
            End If
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    ' The country description takes Campo3, which moves FECGRA and the user name
                    ' to Campo4 and Campo5, one place later than in InfPais.
                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMDEPARTAMENTO")
                    fila.Item("Campo2") = dar.Item("DESDEPARTAMENTO")
                    fila.Item("Campo3") = dar.Item("DESPAIS")
                    fila.Item("Campo4") = dar.Item("FECGRA")
                    fila.Item("Campo5") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                fila.Item("Numero15") = Val(Tamano_Titulo)
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME CIUDAD
    Public Function InfCiudad(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codpais As Long, ByVal coddepartamento As Long, ByVal checkpais As Boolean, ByVal checkdepto As Boolean, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Dim codpais2 As String = " "
        ' Worked cases: with checkpais and checkdepto both False the fragment is " AND D.CODPAIS =
        ' @CodPais AND C.CODDEPARTAMENTO = @CodDepartamento ". With only checkdepto False it is "
        ' AND C.CODDEPARTAMENTO = @CodDepartamento ". With both True it is a single space and adds
        ' no condition.
        If checkpais = False Then
            codpais2 = " AND D.CODPAIS = @CodPais "
        End If
        If checkdepto = False Then
            codpais2 = codpais2 & "AND C.CODDEPARTAMENTO = @CodDepartamento "
        End If
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        ' Cities reach PAIS only through their department, so the country filter keeps cities
        ' whose department belongs to that country, and a city whose department or country is
        ' missing is dropped.
        sql = "declare @Empre numeric(9) set @Empre = @EmpCodigo " & _
              " SELECT RTRIM(C.NUMCIUDAD) AS NUMCIUDAD, RTRIM(C.DESCIUDAD) AS DESCIUDAD, RTRIM(C.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO,  " & _
              "RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, RTRIM(P.DESPAIS) AS DESPAIS " & _
              " FROM CIUDAD C, DEPARTAMENTO D, PAIS P, USUARIO U " & _
              "WHERE C.CODEMPRESA = @EmpCodigo " & _
              " AND C.CODUSUARIO = U.CODUSUARIO  " & _
              "AND C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
              " AND D.CODPAIS = P.CODPAIS " & codpais2 & " "

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            If checkpais = False Then
                cmd.Parameters.AddWithValue("@CodPais", codpais)
            End If
            If checkdepto = False Then
                cmd.Parameters.AddWithValue("@CodDepartamento", coddepartamento)
            End If
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    ' Campo1 to Campo6 receive the city number, city name, department, country,
                    ' FECGRA and user name.
                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMCIUDAD")
                    fila.Item("Campo2") = dar.Item("DESCIUDAD")
                    fila.Item("Campo3") = dar.Item("DESDEPARTAMENTO")
                    fila.Item("Campo4") = dar.Item("DESPAIS")
                    fila.Item("Campo5") = dar.Item("FECGRA")
                    fila.Item("Campo6") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                fila.Item("Numero15") = Val(Tamano_Titulo)
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function

    '-- INFORME ZONA
    Public Function InfZona(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal codpais As String, ByVal coddepartamento As String, ByVal codciudad As String, ByVal checkpais As Boolean, ByVal checkdepto As Boolean, ByVal checkciudad As Boolean, ByVal Tamano_Titulo As String) As DataSet
        Dim Ds As New DataSet
        Dim codpais2 As String = " "
        If checkpais = False Then
            codpais2 = " AND D.CODPAIS = @CodPais "
        End If
        If checkdepto = False Then
            codpais2 = codpais2 & " AND C.CODDEPARTAMENTO = @CodDepartamento "
        End If
        ' Worked cases: with all three flags False the fragment is " AND D.CODPAIS = @CodPais  AND
        ' C.CODDEPARTAMENTO = @CodDepartamento  AND Z.CODCIUDAD = @CodCiudad ". With all three
        ' True it stays a single space.
        If checkciudad = False Then
            codpais2 = codpais2 & " AND Z.CODCIUDAD = @CodCiudad "
        End If
        Ds.ReadXml(Direccion)
        Dim fila As DataRow
        cnn = ser.Abrir
        sql = ""
        ' This five-table comma join links each zone to its city, department and country, plus the
        ' recording user, so a zone missing any of these links is dropped.
        sql = "declare @Empre numeric(9) " & _
                "set @Empre = @EmpCodigo " & _
                "SELECT RTRIM(Z.NUMZONA) AS NUMZONA, RTRIM(Z.DESZONA) AS DESZONA, RTRIM(Z.FECGRA) AS FECGRA, RTRIM(U.DESUSUARIO) AS DESUSUARIO, " & _
                "RTRIM(C.DESCIUDAD) AS DESCIUDAD, RTRIM(D.DESDEPARTAMENTO) AS DESDEPARTAMENTO, RTRIM(P.DESPAIS) AS DESPAIS " & _
                "FROM ZONA Z, CIUDAD C, PAIS P, DEPARTAMENTO D, USUARIO U " & _
                "WHERE Z.CODEMPRESA = @EmpCodigo " & _
                "AND Z.CODUSUARIO = U.CODUSUARIO " & _
                "AND Z.CODCIUDAD = C.CODCIUDAD " & _
                "AND C.CODDEPARTAMENTO = D.CODDEPARTAMENTO " & _
                "AND D.CODPAIS = P.CODPAIS " & codpais2 & " "

        Try
            ' The command gets exactly the parameters whose conditions were appended above,
            ' because each AddWithValue sits under the same flag test.
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@EmpCodigo", EmpCodigo)
            If checkpais = False Then
                cmd.Parameters.AddWithValue("@CodPais", codpais)
            End If
            If checkdepto = False Then
                cmd.Parameters.AddWithValue("@CodDepartamento", coddepartamento)
            End If
            If checkciudad = False Then
                cmd.Parameters.AddWithValue("@CodCiudad", codciudad)
            End If
            dar = cmd.ExecuteReader

            Try
                Dim Cantidad As Long = 0
                Do While dar.Read = True

                    ' Campo1 to Campo7 receive the zone number, zone name, city, department,
                    ' country, FECGRA and user name.
                    fila = Ds.Tables("Detalle").NewRow
                    fila.Item("Campo1") = dar.Item("NUMZONA")
                    fila.Item("Campo2") = dar.Item("DESZONA")
                    fila.Item("Campo3") = dar.Item("DESCIUDAD")
                    fila.Item("Campo4") = dar.Item("DESDEPARTAMENTO")
                    fila.Item("Campo5") = dar.Item("DESPAIS")
                    fila.Item("Campo6") = dar.Item("FECGRA")
                    fila.Item("Campo7") = dar.Item("DESUSUARIO")
                    Ds.Tables("Detalle").Rows.Add(fila)
                    Cantidad += 1
                Loop
                fila = Ds.Tables("Cabecera").NewRow
                fila.Item("Campo1") = EmpDescripcion
                If Val(Tamano_Titulo) = 0 Then
                    Tamano_Titulo = 14
                End If
                fila.Item("Numero15") = Val(Tamano_Titulo)
                fila.Item("Numero1") = Cantidad
                Ds.Tables("Cabecera").Rows.Add(fila)
            Catch ex As Exception
                Throw
            Finally
                dar.Close()
                cnn.Close()
                ser.Cerrar(cnn)
            End Try
        Finally
            If cnn IsNot Nothing AndAlso cnn.State = ConnectionState.Open Then
                cnn.Close()
                ser.Cerrar(cnn)
            End If
        End Try

        Return Ds
    End Function


End Class
