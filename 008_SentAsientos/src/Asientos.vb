' Stores accounting entries in SQL Server: a header row in ASIENTOS and its numbered lines in
' DETASIENTO. Insertar and GrabarAsiento create an entry in one transaction and give it the first
' free entry number at or above the requested one within a period. Modificar copies the current
' header and lines into ASIENTOSELI/DETASIENTOELI, then replaces the lines and updates the header.
' Eliminar deletes an entry, and EliminarAsiento archives it first and then deletes it. The read
' methods refill class-level tables and return them. Because the connection, command, reader, SQL
' text and result tables are instance fields shared by every method, one instance must not run two
' operations at once.
Imports Funcion
Imports System.Data.SqlClient
Imports BD

''' <summary>
''' Amounts in the detail tables arrive as text with '.' as thousands separator and ',' as decimal
''' mark, and are turned into '.'-decimal text before they reach the server.
''' </summary>
Public Class Asientos
    ''' <summary>
    ''' funcion supplies the description lookups and the archive key for Modificar. auditoria
    ''' records one movement per insert, modify or delete, and receives the command that is in use.
    ''' </summary>
    Private funcion As New Funcion.Funcion, auditoria As New SentAuditoria.Auditoria
    Private ser As New ABD
    Private sqlc As New SqlConnection, cmd As New SqlCommand, myTrans As SqlTransaction
    ''' <summary>
    ''' SQL text is rebuilt for every step and stays in this field between calls.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' The readers refill these tables with Rows.Clear, which keeps the columns created by the
    ''' first Fill. The same DataTable object is returned each time, so a reference a caller kept
    ''' from an earlier call shows the new rows.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dtDetalle As New DataTable("DETALLE")
    Private dtDatos As New DataTable("DATOS")
    Private dtSaldo As New DataTable("SALDO")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    ''' <summary>
    ''' EliminarAsiento, NuevoAsiento and GrabarAsiento use this connection. They take it from the
    ''' value returned by ser.Abrir() rather than passing sqlc in.
    ''' </summary>
    Private cnn As SqlConnection
    ''' <summary>
    ''' This is a second Funcion.Funcion instance, separate from funcion. EliminarAsiento uses it
    ''' for the archive key.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    Private sentFuncion2 As New Funcion.Cadenas
    ''' <summary>
    ''' Holds the client's current time as text in the current culture. It is concatenated into SQL
    ''' as a quoted literal, so the server must read that culture's date format.
    ''' </summary>
    Private strFecha As String
    Private fecha, b As DateTime

    Private Shared Sub AgregarTexto(ByVal comando As SqlCommand, ByVal nombre As String, ByVal valor As Object)
        comando.Parameters.Add(nombre, SqlDbType.VarChar, -1).Value = CStr("" & valor)
    End Sub

    '-----------------------------------SENTENCIAS-----------------------------------
    Public Function Insertar(ByVal numero As String,
                             ByVal fechaAsiento As String,
                             ByVal codCentro As Long,
                             ByVal codMoneda As String,
                             ByVal cotizacion1 As String,
                             ByVal cotizacion2 As String,
                             ByVal detalle As DataTable,
                             ByVal InicioPeriodo As String,
                             ByVal FinPeriodo As String,
                             ByVal codSucursal As Long,
                             ByVal codUsuario As Long,
                             ByVal codEmpresa As Long) As Boolean

        ' Insertar returns True only after Commit. Any exception rolls everything back and returns
        ' False. The detail table needs DEBE, HABER, CODPLANCUENTA and COMENTARIO columns.
        Dim resultado As Boolean
        Dim codigo As Long
        Dim debe As String
        Dim haber As String


        ' Abrir must leave sqlc open, because BeginTransaction needs an open connection. This call
        ' and BeginTransaction sit outside the Try, so their exceptions reach the caller instead
        ' of producing False.
        ser.Abrir(sqlc)
        ' The transaction is named so Rollback can name it. Every command below goes through cmd
        ' with this transaction attached, which SqlClient requires while a local transaction is
        ' pending on the connection.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarAsientos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The batch computes @CODIGO as the highest CODASIENTO across all companies plus one.
            ' It then starts at @PNUMERO and counts upward until no entry of this company in the
            ' period has that number. Example: requested 15, with 15 and 16 taken and 17 free, the
            ' entry is stored as 17. MAX(...) = 0 counts as "free", which assumes no CODASIENTO is
            ' 0. Only @CODIGO is selected back, so the caller is not told the final number.
            sql = " DECLARE @CODIGO AS NUMERIC(25), @CONDICION INTEGER, @NUMEROASIENTO INTEGER, @NUMORDEN INTEGER, @EXISTE NUMERIC(18) " &
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODASIENTO), 0) + 1 FROM ASIENTOS) " &
                  "SET @CONDICION = 10 " &
                  "SET @NUMORDEN = @PNUMERO " &
                  "WHILE @CONDICION = 10 " & _
                  "	BEGIN " & _
                  "		SELECT @EXISTE = ISNULL(MAX(CODASIENTO),0) FROM ASIENTOS " & _
                  "       WHERE NUMASIENTO = @NUMORDEN " & _
                  "        AND FECHAASIENTO BETWEEN CAST(@PINICIO AS DATETIME) AND CAST(@PFIN AS DATETIME)" & _
                  "        AND CODEMPRESA = " & codEmpresa & " " & _
                  "		IF @EXISTE = 0 " & _
                  "			BEGIN " & _
                  "				SET @NUMEROASIENTO = @NUMORDEN " & _
                  "				SET @CONDICION = 20 " & _
                  "			END " & _
                  "		ELSE " & _
                  "			BEGIN " & _
                  "				SET @NUMORDEN = @NUMORDEN + 1 " & _
                  "			END " & _
                  "		END " & _
                  "INSERT INTO ASIENTOS (CODASIENTO, NUMASIENTO, FECHAASIENTO, CODCENTRO, CODMONEDA, COTIZACION1, COTIZACION2, CODSUCURSAL, MARCACIERRE, GENERADO, HISTORICO, ELIMINADO, CODUSUARIO,  CODEMPRESA, FECGRA) " &
                  " VALUES (@CODIGO, @NUMEROASIENTO, @PFECHA, " & codCentro & ", @PMONEDA,  @PCOT1, @PCOT2, " & codSucursal & ", 0,0,0,0, " & codUsuario & ", " & codEmpresa & ", GETDATE ())" & vbNewLine & _
                  " SELECT @CODIGO AS CODIGO "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PINICIO", InicioPeriodo)
            AgregarTexto(cmd, "@PFIN", FinPeriodo)
            AgregarTexto(cmd, "@PFECHA", fechaAsiento)
            AgregarTexto(cmd, "@PNUMERO", numero)
            AgregarTexto(cmd, "@PMONEDA", codMoneda)
            AgregarTexto(cmd, "@PCOT1", cotizacion1)
            AgregarTexto(cmd, "@PCOT2", cotizacion2)
            ' The loop's variable assignments and the INSERT produce no result sets, so the
            ' reader's first result is the final SELECT @CODIGO.
            dr = cmd.ExecuteReader()

            ' The reader has to be closed before the next command can run on this connection. The
            ' detail inserts below depend on that.
            If dr.HasRows Then
                dr.Read()
                codigo = dr("CODIGO")
                dr.Close()
            End If

            sql = ""
            ' Each detail row becomes line i+1, so lines are numbered from 1. The conversion
            ' removes thousands dots and then makes the comma the decimal point. Example:
            ' "1.234,50" becomes "1234,50" and then "1234.50". The input therefore has to use ','
            ' for decimals: "12.5" would become "125".
            For i As Integer = 0 To detalle.Rows.Count - 1
                ' A DBNull cell cannot be assigned to a String. It throws here, and the whole
                ' entry is rolled back.
                debe = detalle.Rows(i)("DEBE")
                debe = debe.Replace(".", "")
                debe = debe.Replace(",", ".")
                haber = detalle.Rows(i)("HABER")
                haber = haber.Replace(".", "")
                haber = haber.Replace(",", ".")

                sql = "INSERT INTO DETASIENTO(CODASIENTO, CODDETASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO, ELIMINADO) VALUES( " & codigo & ", " & (i + 1) & ", @PCUENTA, @PDEBE, @PHABER, @PCOMENTARIO, 0) "
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                AgregarTexto(cmd, "@PCUENTA", detalle.Rows(i)("CODPLANCUENTA"))
                AgregarTexto(cmd, "@PDEBE", debe)
                AgregarTexto(cmd, "@PHABER", haber)
                AgregarTexto(cmd, "@PCOMENTARIO", detalle.Rows(i)("COMENTARIO"))
                cmd.ExecuteNonQuery()
            Next

            ' Parameters are cleared so the audit call gets cmd without the last line's
            ' parameters. cmd still carries the open transaction. Because the audit runs before
            ' Commit, an exception from it undoes the entry. The flags 1,0,0 here are 0,1,0 in
            ' Modificar and 0,0,1 in Eliminar, and they are the only arguments that differ between
            ' the three audit calls.
            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Asientos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         "Centro de Costo = " & funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", codCentro, codEmpresa), numero, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                         "", "", fechaAsiento, Today.ToShortDateString, "", "", detalle.Rows.Count, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            resultado = True
        Catch ex As Exception
            ' If Rollback itself throws, for example on a broken connection, that exception is
            ' swallowed too. Every failure ends in False, and none is rethrown.
            Try
                myTrans.Rollback("InsertarAsientos")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    resultado = False
                End If
            End Try
            resultado = False
        Finally
            ' Runs after both Commit and a failure, so sqlc is closed on every path that entered
            ' the Try.
            ser.Cerrar(sqlc)
        End Try

        Return resultado
    End Function

    Public Function Modificar(ByVal codigo As Long,
                              ByVal numero As String,
                              ByVal fechaAsiento As String,
                              ByVal codCentro As Long,
                              ByVal codMoneda As String,
                              ByVal cotizacion1 As String,
                              ByVal cotizacion2 As String,
                              ByVal detalle As DataTable,
                              ByVal codSucursal As Long,
                              ByVal codUsuario As Long,
                              ByVal codEmpresa As Long) As Boolean

        ' Modificar does everything in one transaction: it archives the current header (ELIMINADO
        ' 2) and lines, deletes the lines, updates the header and inserts the new lines.
        ' NUMASIENTO and the closing/generated/historic marks are left unchanged. numero is only
        ' used in the audit text. It returns True only after Commit.
        Dim resultado As Boolean
        Dim codigoEliminado As Long
        Dim debe As String
        Dim haber As String

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarAsientos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            ' One key serves the archived header and every archived line, so they can be matched
            ' later.
            codigoEliminado = funcion.Maximo("CODASIENTOELI", "AsientosEli") + 1

            sql = ""
            ' The result of Read is not checked. If codigo does not exist, the first field access
            ' throws, the transaction rolls back and the method returns False.
            sql = "select * from asientos where codasiento = " & codigo & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
            dr.Read()

            ' The values are copied to locals because the reader has to be closed before the
            ' archive INSERT can run on this connection. The two dates are later concatenated as
            ' text in the client culture's format inside quotes.
            Dim codeAsiento As Long = dr("CODASIENTO")
            Dim codeMoneda As Long = dr("CODMONEDA")
            Dim codeUsuario As Long = dr("CODUSUARIO")
            Dim codeCentro As Long = dr("CODCENTRO")
            Dim codeSucursal As Long = dr("CODSUCURSAL")
            Dim numeroAsiento As Long = dr("NUMASIENTO")
            Dim codeEmpresa As Long = dr("CODEMPRESA")
            Dim fechaAsiento1 As Date = dr("FECHAASIENTO")
            Dim cotizacion11 As String = dr("COTIZACION1")
            Dim cotizacion22 As String = dr("COTIZACION2")
            Dim marcaCierre As Integer = dr("MARCACIERRE")
            Dim generado As Integer = dr("GENERADO")
            Dim historico As Integer = dr("HISTORICO")
            Dim fecGraba As Date = dr("FECGRA")
            Dim eliminado As Integer = dr("ELIMINADO")

            ' Converting the numeric rate to String uses the current culture, which may give
            ' "1250,75". Replacing the comma gives "1250.75", which is valid as the unquoted
            ' numeric literal used below.
            cotizacion11 = cotizacion11.Replace(",", ".")
            cotizacion22 = cotizacion22.Replace(",", ".")

            sql = ""
            ' ELIMINADO 2 marks an archive made by a modification; EliminarAsiento stores its
            ' caller's value instead. USUELIMINADO is the user doing the change, and FECELIMINADO
            ' is the server's time.
            sql = "INSERT INTO ASIENTOSELI(CODASIENTOELI, CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, NUMASIENTO, CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO) " & _
                  " VALUES (" & codigoEliminado & ", " & codeAsiento & ", " & codeMoneda & ", " & codeUsuario & ", " & codeCentro & ", " & codeSucursal & ", " & numeroAsiento & ", " & codeEmpresa & ", '" & fechaAsiento1 & "'," & cotizacion11 & ", " & cotizacion22 & ", " & marcaCierre & ", " & generado & "," & historico & ", '" & fecGraba & "', GETDATE()," & codUsuario & ", 2 )"
            dr.Close()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "select * from detasiento where codasiento = " & codigo & ""
            cmd.CommandText = sql
            dr = cmd.ExecuteReader()

            ' This temporary table holds the current lines. The archive inserts can only run after
            ' the reader is closed, so the lines must be stored first. Descripcion is never
            ' filled.
            Dim dt As New DataTable("detalles")
            Dim colLin As New DataColumn("Lin", GetType(Long))
            Dim colCodCuenta As New DataColumn("CodCuenta", GetType(Long))
            Dim colDescripcion As New DataColumn("Descripcion", GetType(String))
            Dim colDebe As New DataColumn("Debe", GetType(String))
            Dim colHaber As New DataColumn("Haber", GetType(String))
            Dim colComentario As New DataColumn("Comentario", GetType(String))
            dt.Columns.Add(colLin)
            dt.Columns.Add(colDescripcion)
            dt.Columns.Add(colDebe)
            dt.Columns.Add(colHaber)
            dt.Columns.Add(colComentario)
            dt.Columns.Add(colCodCuenta)
            Dim reg As DataRow
            Dim indice2 As Integer
            Do While dr.Read
                ' Lin is the 1-based position in reader order. indice2 - 1 addresses the row just
                ' added.
                indice2 = dt.Rows.Count + 1
                reg = dt.NewRow
                reg("Lin") = indice2
                dt.Rows.Add(reg)

                dt.Rows(indice2 - 1).Item("CodCuenta") = dr("CODPLANCUENTA")
                dt.Rows(indice2 - 1).Item("Debe") = dr("ImporteD")
                dt.Rows(indice2 - 1).Item("Haber") = dr("ImporteH")
                dt.Rows(indice2 - 1).Item("Comentario") = dr("COMENTARIO")
            Loop
            dr.Close()
            For i As Integer = 1 To dt.Rows.Count
                sql = ""
                ' Amounts read back from the database go through the same dot-strip and
                ' comma-to-dot step as input amounts. They are then concatenated as numeric
                ' literals, while only the comment is passed as a parameter.
                debe = dt.Rows(i - 1).Item("Debe")
                debe = debe.Replace(".", "")
                debe = debe.Replace(",", ".")
                haber = dt.Rows(i - 1).Item("Haber")
                haber = haber.Replace(".", "")
                haber = haber.Replace(",", ".")
                ' CODDETASIENTOELI restarts at 1 for each archive and is paired with that
                ' archive's CODASIENTOELI.
                sql = "INSERT INTO DETASIENTOELI(CODDETASIENTOELI, CODASIENTOELI, " &
                      " CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO) " & _
                      " VALUES (" & i & ", " & codigoEliminado & ", " &
                                       codigo & "," & dt.Rows(i - 1).Item("CodCuenta") & ", " &
                                       debe & ", " &
                                       haber & ", @PCOMENTARIO)"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                AgregarTexto(cmd, "@PCOMENTARIO", dt.Rows(i - 1).Item("Comentario"))
                cmd.ExecuteNonQuery()
            Next

            sql = ""
            ' Deleting every line first lets the new lines reuse CODDETASIENTO 1..n. The UPDATE
            ' also requires CODEMPRESA to match. NUMASIENTO is not in the SET list, so the entry
            ' keeps its number.
            sql = " DELETE FROM DETASIENTO WHERE CODASIENTO =  " & codigo & " " & vbNewLine & _
                  " UPDATE ASIENTOS SET " & _
                  " FECHAASIENTO = @PFECHA, " & _
                  " CODCENTRO = " & codCentro & ", " & _
                  " CODMONEDA = @PMONEDA, " & _
                  " COTIZACION1 = @PCOT1, " & _
                  " COTIZACION2 = @PCOT2, " & _
                  " CODSUCURSAL = " & codSucursal & ", " & _
                  " CODUSUARIO = " & codUsuario & ", " & _
                  " FECGRA = GETDATE () " & _
                  " WHERE CODASIENTO = " & codigo & _
                  " AND CODEMPRESA = " & codEmpresa & " "
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PFECHA", fechaAsiento)
            AgregarTexto(cmd, "@PMONEDA", codMoneda)
            AgregarTexto(cmd, "@PCOT1", cotizacion1)
            AgregarTexto(cmd, "@PCOT2", cotizacion2)
            cmd.ExecuteNonQuery()

            ' Inserts the new lines exactly as Insertar does, with the same conversion and 1-based
            ' numbering.
            For i As Integer = 0 To detalle.Rows.Count - 1
                debe = detalle.Rows(i)("DEBE")
                debe = debe.Replace(".", "")
                debe = debe.Replace(",", ".")
                haber = detalle.Rows(i)("HABER")
                haber = haber.Replace(".", "")
                haber = haber.Replace(",", ".")

                sql = "INSERT INTO DETASIENTO(CODASIENTO, CODDETASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO, ELIMINADO) " & _
                      "VALUES( " & codigo & ", " & (i + 1) & ", @PCUENTA, @PDEBE, @PHABER, @PCOMENTARIO, 0) "
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                AgregarTexto(cmd, "@PCUENTA", detalle.Rows(i)("CODPLANCUENTA"))
                AgregarTexto(cmd, "@PDEBE", debe)
                AgregarTexto(cmd, "@PHABER", haber)
                AgregarTexto(cmd, "@PCOMENTARIO", detalle.Rows(i)("COMENTARIO"))
                cmd.ExecuteNonQuery()
            Next

            cmd.Parameters.Clear()
            auditoria.InsertarMovimiento("Asientos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         "Centro de Costo = " & funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", codCentro, codEmpresa), numero, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                         "", "", fechaAsiento, Today.ToShortDateString, "", "", detalle.Rows.Count, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            resultado = True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarAsientos")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    resultado = False
                End If
            End Try
            resultado = False
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return resultado
    End Function

    ''' <summary>
    ''' The entries form's modification: the same job as Modificar, called with GrabarAsiento's
    ''' arguments and detail columns (CodCuenta instead of CODPLANCUENTA). Closing, generated and
    ''' historic marks and NUMASIENTO are not changed by a modification, and Modificar archives the
    ''' old entry with ELIMINADO 2 itself, so those arguments are not used.
    ''' </summary>
    Public Function ModificarAsiento(codigo_asiento As Long, codigo_moneda As Long, codigo_usuario As Long, codigo_centro As Long,
                                     codigo_sucursal As Long, numero_asiento As Long, codigo_empresa As Long, fecha_asiento As Date,
                                     cotizacion1 As Decimal, cotizacion2 As Decimal, marca_cierre As Integer, generado As Integer,
                                     historico As Integer, eliminado As Integer, detalles As DataTable) As Boolean
        ' The table is copied so that renaming the column does not change the caller's table.
        Dim detalle As DataTable = detalles.Copy()
        ' Modificar reads CODPLANCUENTA. DataTable column lookup ignores case, so "DEBE", "HABER"
        ' and "COMENTARIO" still find Debe, Haber and Comentario. If the table has no CodCuenta
        ' column, Columns returns Nothing and the exception reaches the caller instead of
        ' producing False.
        detalle.Columns("CodCuenta").ColumnName = "CODPLANCUENTA"
        ' The date becomes day/month/year with two-digit day and month. The invariant culture
        ' gives rates with a '.' decimal: 1250.5D becomes "1250.5", which Modificar passes on
        ' unchanged. The Long entry number becomes the numero text, which is only audited.
        Return Modificar(codigo_asiento, numero_asiento, fecha_asiento.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture), codigo_centro, codigo_moneda,
                         cotizacion1.ToString(System.Globalization.CultureInfo.InvariantCulture),
                         cotizacion2.ToString(System.Globalization.CultureInfo.InvariantCulture), detalle, codigo_sucursal, codigo_usuario, codigo_empresa)
    End Function

    Public Function Eliminar(ByVal codigo As Long,
                             ByVal numero As String,
                             ByVal fechaAsiento As String,
                             ByVal codCentro As Long,
                             ByVal codMoneda As String,
                             ByVal cotizacion1 As String,
                             ByVal cotizacion2 As String,
                             ByVal detalle As DataTable,
                             ByVal codSucursal As Long,
                             ByVal codUsuario As Long,
                             ByVal codEmpresa As Long) As Boolean

        ' Eliminar returns True after Commit. If codigo matches nothing, both DELETEs affect zero
        ' rows and the method still audits and returns True.
        Dim resultado As Boolean

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarAsientos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = " /*DECLARE @CODIGO AS NUMERIC(25) " & vbNewLine & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODASIENTOELI), 0) + 1 FROM ASIENTOSELI) " & vbNewLine & _
                  "INSERT INTO ASIENTOSELI SELECT @CODIGO, CODASIENTO, CODSUCURSAL, CODCENTRO, CODUSUARIO, CODEMPRESA, CODMONEDA, NUMASIENTO, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, GETDATE()," & codUsuario & ", 1, NULL " & _
                  " FROM ASIENTOS WHERE NUMASIENTO = '" & codigo & "' " & vbNewLine & _
                  "INSERT INTO DETASIENTOELI SELECT CODDETASIENTO, @CODIGO, CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO,NULL " & vbNewLine & _
                  "FROM DETASIENTO WHERE CODASIENTO = " & codigo & " */" & vbNewLine & _
                  "DELETE FROM DETASIENTO WHERE CODASIENTO = " & codigo & " " & vbNewLine & _
                  "DELETE FROM ASIENTOS WHERE CODASIENTO = " & codigo & " "
            ' The batch uses no parameters, so clearing keeps values left by an earlier call from
            ' being sent with it.
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarMovimiento("Asientos", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, codEmpresa), _
                                         "Centro de Costo = " & funcion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", codCentro, codEmpresa), numero, _
                                         funcion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", codMoneda, codEmpresa), _
                                         "", "", fechaAsiento, Today.ToShortDateString, "", "", detalle.Rows.Count, 0, 0, 1, codUsuario, codEmpresa, cmd)
            myTrans.Commit()
            resultado = True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarAsientos")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    resultado = False
                End If
            End Try
            resultado = False
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return resultado
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long, _
                                     ByVal InicioPeriodo As String, _
                                     ByVal FinPeriodo As String) As DataTable

        ' The argument named codigo is compared with CODEMPRESA. The result lists the CODASIENTO
        ' of non-deleted entries in the period ordered by NUMASIENTO, so callers can step through
        ' entries. On any error the table is returned empty or partly filled, with no exception.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT CODASIENTO FROM ASIENTOS " & _
              " WHERE FECHAASIENTO BETWEEN CAST(@PINICIO AS DATETIME) AND CAST(@PFIN AS DATETIME) " & _
              " AND CODEMPRESA = " & codigo & " and eliminado = 0 " & _
              " ORDER BY NUMASIENTO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PINICIO", InicioPeriodo)
            AgregarTexto(cmd, "@PFIN", FinPeriodo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As String) As DataTable
        ' The inner joins drop an entry whose cost centre, branch or currency row is missing, and
        ' the table then comes back empty. Style 103 formats the date as dd/mm/yyyy text. Errors
        ' are swallowed the same way.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT A.CODASIENTO AS CODASIENTO, NUMASIENTO AS NUMASIENTO, CONVERT(VARCHAR(10), A.FECHAASIENTO, 103) AS FECHAASIENTO, " & _
              " A.CODCENTRO AS CODCENTRO, RTRIM(C.NUMCENTRO) AS NUMCENTRO, RTRIM(C.DESCENTRO) AS DESCENTRO, " & _
              " A.CODMONEDA AS CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
              " A.CODSUCURSAL AS CODSUCURSAL, RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " A.COTIZACION1 AS COTIZACION1, A.COTIZACION2 AS COTIZACION2, A.MARCACIERRE AS MARCACIERRE, " & _
              " A.GENERADO AS GENERADO, A.HISTORICO AS HISTORICO, A.ELIMINADO AS ELIMINADO " & _
              " FROM ASIENTOS A " & _
              " INNER JOIN CENTROCOSTO C ON " & _
              " C.CODCENTRO = A.CODCENTRO " & _
              " INNER JOIN SUCURSAL S ON " & _
              " S.CODSUCURSAL = A.CODSUCURSAL " & _
              " INNER JOIN MONEDA M ON M.CODMONEDA = A.CODMONEDA " & _
              " WHERE A.CODASIENTO = @PCODIGO "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PCODIGO", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

    Public Function DsRecorrerDetalle(ByVal codigo As String) As DataTable
        ' The aliases give columns named CODPLANCUENTA, DEBE, HABER and COMENTARIO, the same names
        ' Insertar and Modificar read from their detail table. There is no ORDER BY, so line order
        ' is whatever the server returns. A line whose account is missing from PLANCUENTAS is left
        ' out.
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT D.CODDETASIENTO AS LIN, D.CODASIENTO AS CODASIENTO, " & _
              " D.CODPLANCUENTA AS CODPLANCUENTA, RTRIM(PL.NUMPLANCUENTA) AS NUMPLANCUENTA, " & _
              " RTRIM(PL.DESPLANCUENTA) AS DESPLANCUENTA, " & _
              " D.IMPORTED AS DEBE, D.IMPORTEH AS HABER, " & _
              " RTRIM(D.COMENTARIO) AS COMENTARIO " & _
              " FROM DETASIENTO D " & _
              " INNER JOIN PLANCUENTAS PL ON PL.CODPLANCUENTA = D.CODPLANCUENTA " & _
              " WHERE D.CODASIENTO = @PCODIGO  "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PCODIGO", codigo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtDetalle
    End Function

    Public Function UltimoNumero(ByVal codEmpresa As Long, _
                                 ByVal InicioPeriodo As String, _
                                 ByVal FinPeriodo As String) As String
        ' UltimoNumero returns the highest NUMASIENTO of the company in the period as text. The
        ' result is "0" when there are none and stays "" if the query fails.
        Dim ultimo As String = ""
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(MAX(NUMASIENTO),0) AS ULTIMO FROM ASIENTOS " & _
              "WHERE FECHAASIENTO BETWEEN CAST(@PINICIO AS DATETIME) AND CAST(@PFIN AS DATETIME) AND CODEMPRESA = " & codEmpresa & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PINICIO", InicioPeriodo)
            AgregarTexto(cmd, "@PFIN", FinPeriodo)
            dr = cmd.ExecuteReader
            While (dr.Read())
                ultimo = dr("ULTIMO")
            End While
        Catch ex As Exception
        Finally
            dr.Close()
            ser.Cerrar(sqlc)
        End Try

        Return ultimo
    End Function

    Public Function SaldoCuenta(ByVal codPlanCuenta As Long, _
                                ByVal inicioPeriodo As String, _
                                ByVal finPeriodo As String, _
                                ByVal codEmpresa As Long) As DataTable

        ' The table-valued function FNSALDOCUENTA supplies the totals. ISNULL turns a null total
        ' or balance into 0. Errors are swallowed, so an empty table can mean either no row or a
        ' failure.
        dtSaldo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT ISNULL(TOTALDEUDOR,0) AS TOTALDEUDOR, ISNULL(TOTALACREEDOR,0) AS TOTALACREEDOR, ISNULL(SALDO,0) AS SALDO " & _
              " FROM DBO.FNSALDOCUENTA(" & codPlanCuenta & ", " & codEmpresa & ", @PINICIO, @PFIN) "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            AgregarTexto(cmd, "@PINICIO", inicioPeriodo)
            AgregarTexto(cmd, "@PFIN", finPeriodo)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSaldo)
        Catch ex As Exception

        End Try

        Return dtSaldo
    End Function

    Public Function EliminarAsiento(codigo_asiento As Long,
                               codigo_usuario As Long,
                               codigo_empresa As Long,
                               eliminado As Integer) As Long
        ' EliminarAsiento returns the new CODASIENTOELI on success and 0 on any failure. It
        ' archives the header and lines, then deletes them, all in one transaction on its own
        ' connection.
        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir()
        Dim comando As SqlCommand = cnn.CreateCommand
        Dim comando_detalle As SqlCommand = cnn.CreateCommand
        Dim resultado As Long
        ' The deletion time comes from the client clock as culture-formatted text. Modificar uses
        ' the server's GETDATE() instead.
        b = Now
        strFecha = b
        Dim transaccion As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AsientosContablesEliminar")
        comando.Connection = cnn
        comando_detalle.Connection = cnn
        comando.Transaction = transaccion

        Try
            Dim codigoEliminado As Long = sentFuncion.Maximo("CODASIENTOELI", "AsientosEli") + 1

            sql = ""
            sql = "select * from asientos where codasiento = " & codigo_asiento & ""
            comando.CommandText = sql
            dr = comando.ExecuteReader()
            ' As in Modificar, the result of Read is not checked. A missing entry throws on the
            ' first field access and ends in 0.
            dr.Read()

            Dim codeAsiento As Long = dr("CODASIENTO")
            Dim codeMoneda As Long = dr("CODMONEDA")
            Dim codeUsuario As Long = dr("CODUSUARIO")
            Dim codeCentro As Long = dr("CODCENTRO")
            Dim codeSucursal As Long = dr("CODSUCURSAL")
            Dim numeroAsiento As Long = dr("NUMASIENTO")
            Dim codeEmpresa As Long = dr("CODEMPRESA")
            Dim fechaAsiento As Date = dr("FECHAASIENTO")
            Dim cotizacion1 As String = dr("COTIZACION1")
            Dim cotizacion2 As String = dr("COTIZACION2")
            Dim marcaCierre As Integer = dr("MARCACIERRE")
            Dim generado As Integer = dr("GENERADO")
            Dim historico As Integer = dr("HISTORICO")
            Dim fecGraba As Date = dr("FECGRA")
            Dim eliminado1 As Integer = dr("ELIMINADO")

            cotizacion1 = cotizacion1.Replace(",", ".")
            cotizacion2 = cotizacion2.Replace(",", ".")

            sql = ""
            sql = "INSERT INTO ASIENTOSELI(CODASIENTOELI, CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, NUMASIENTO, CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, FECELIMINADO, USUELIMINADO, ELIMINADO) " & _
                  " VALUES (" & codigoEliminado & ", " & codeAsiento & ", " & codeMoneda & ", " & codeUsuario & ", " & codeCentro & ", " & codeSucursal & ", " & numeroAsiento & ", " & codeEmpresa & ", '" & fechaAsiento & "'," & cotizacion1 & ", " & cotizacion2 & ", " & marcaCierre & ", " & generado & "," & historico & ", '" & fecGraba & "', '" & strFecha & "'," & codigo_usuario & ", " & eliminado & " )"
            dr.Close()
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            sql = ""
            sql = "select * from detasiento where codasiento = " & codigo_asiento & ""
            comando.CommandText = sql
            dr = comando.ExecuteReader()

            Dim dt As New DataTable("detalles")
            Dim colLin As New DataColumn("Lin", GetType(Long))
            Dim colCodCuenta As New DataColumn("CodCuenta", GetType(Long))
            Dim colDescripcion As New DataColumn("Descripcion", GetType(String))
            Dim colDebe As New DataColumn("Debe", GetType(String))
            Dim colHaber As New DataColumn("Haber", GetType(String))
            Dim colComentario As New DataColumn("Comentario", GetType(String))
            dt.Columns.Add(colLin)
            dt.Columns.Add(colDescripcion)
            dt.Columns.Add(colDebe)
            dt.Columns.Add(colHaber)
            dt.Columns.Add(colComentario)
            dt.Columns.Add(colCodCuenta)
            Dim reg As DataRow
            Dim indice2 As Integer
            Do While dr.Read
                indice2 = dt.Rows.Count + 1
                reg = dt.NewRow
                reg("Lin") = indice2
                dt.Rows.Add(reg)

                dt.Rows(indice2 - 1).Item("CodCuenta") = dr("CODPLANCUENTA")
                dt.Rows(indice2 - 1).Item("Debe") = dr("ImporteD")
                dt.Rows(indice2 - 1).Item("Haber") = dr("ImporteH")
                dt.Rows(indice2 - 1).Item("Comentario") = dr("COMENTARIO")
            Loop
            dr.Close()
            For i As Integer = 1 To dt.Rows.Count
                sql = ""
                ' Only the comma is replaced here, so "1234,5" becomes "1234.5". Dots in the text
                ' are kept.
                Dim debe As String = dt.Rows(i - 1).Item("Debe")
                Dim haber As String = dt.Rows(i - 1).Item("Haber")
                debe = debe.Replace(",", ".")
                haber = haber.Replace(",", ".")
                sql = "INSERT INTO DETASIENTOELI(CODDETASIENTOELI, CODASIENTOELI, " & _
                      " CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO) " & _
                      " VALUES (" & i & ", " & codigoEliminado & ", " &
                                       codigo_asiento & "," & dt.Rows(i - 1).Item("CodCuenta") & ", " &
                                       debe & ", " &
                                       haber & ", @PCOMENTARIO)"
                comando.CommandText = sql
                comando.Parameters.Clear()
                AgregarTexto(comando, "@PCOMENTARIO", dt.Rows(i - 1).Item("Comentario"))
                comando.ExecuteNonQuery()
            Next
            comando.Parameters.Clear()

            sql = ""
            ' The lines are deleted before the header. Nothing is final until the Commit below, so
            ' any failure up to then restores both tables.
            sql = "DELETE FROM detasiento WHERE codasiento = " & codigo_asiento & ""
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM ASIENTOS WHERE codasiento = " & codigo_asiento & ""
            comando.CommandText = sql
            comando.ExecuteNonQuery()

            transaccion.Commit()
            resultado = codigoEliminado
        Catch ex As Exception
            Try
                transaccion.Rollback("AsientosContablesEliminar")
            Catch ex2 As SqlClient.SqlException
                If transaccion.Connection IsNot Nothing Then
                    resultado = 0
                End If
            End Try
            resultado = 0
        Finally
            cnn.Close()
        End Try

        Return resultado
    End Function

    Public Function NuevoAsiento(codigo_empresa As Long) As Long
        ' NuevoAsiento returns the next entry number for the company's current period, with the
        ' period bounds read from CONPARAMETRO. Example: highest existing 41 gives 42. With no
        ' entries ISNULL gives 0, so the result is 1.
        Dim numero As Long = 1
        ' This replaces the shared ser field, so later calls on this instance use the new object.
        ser = New BD.ABD
        cnn = ser.Abrir
        ' Both sides pass through style-103 text, so the time of day is dropped and an entry late
        ' on the last day still counts. The server turns the dd/mm/yyyy text back into datetime,
        ' which needs a day-first date setting.
        sql = " declare @Inicio datetime, @Fin datetime, @Emp numeric(9) " &
              " set @emp    = " & codigo_empresa & "   " &
              " set @Inicio = CONVERT(char(10), (select pa.inicio from conparametro pa where codempresa = @emp), 103) " &
              " set @Fin    = CONVERT(char(10), (select pa.fin from conparametro pa where codempresa = @emp), 103)  " &
              " SELECT isnull(MAX(NUMASIENTO),0) AS maximo FROM ASIENTOS WHERE CODEMPRESA = @emp and CONVERT(char(10), fechaasiento, 103) " &
              " between @inicio AND @fin "

        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                ' If the read or conversion fails, the inner Catch returns the default 1. An
                ' exception from ExecuteReader is not caught: it reaches the caller after the
                ' outer Finally closes cnn.
                numero = dr.Item("maximo") + 1
                Return numero
            Catch
                Return numero
            Finally
                dr.Close()
            End Try
        Finally
            cnn.Close()
        End Try

    End Function

    ''' <summary>
    ''' GrabarAsiento returns two strings: element 0 is the new CODASIENTO and element 1 is the
    ''' number actually stored, which can be higher than numero_asiento. Both are "0" on failure.
    ''' </summary>
    Public Function GrabarAsiento(codigo_moneda As Long,
                                  codigo_usuario As Long,
                                  codigo_centro As Long,
                                  codigo_sucursal As Long,
                                  numero_asiento As Long,
                                  codigo_empresa As Long,
                                  fecha_asiento As Date,
                                  cotizacion1 As Decimal,
                                  cotizacion2 As Decimal,
                                  marca_cierre As Integer,
                                  generado As Integer,
                                  historico As Integer,
                                  detalles As DataTable
                                  ) As String()

        cnn = New SqlClient.SqlConnection
        cnn = ser.Abrir
        Dim comando As SqlCommand = cnn.CreateCommand

        Dim respuesta_asiento(1) As String
        b = Now
        strFecha = b

        Dim transaccion As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "AsientosContables")
        comando.Connection = cnn
        comando.Transaction = transaccion
        Dim hay As Boolean
        Try
            sql = ""
            ' The period bounds come from CONPARAMETRO as text and are compared with FECHAASIENTO,
            ' so the server converts them to datetime. Numbering works as in Insertar: starting at
            ' numero_asiento, the number is raised past every number already used by the company
            ' in the period. The VALUES are quoted text that the server converts. fecha_asiento
            ' and strFecha use the client's culture date format, and the rates have ',' replaced
            ' by '.'.
            sql = " DECLARE  @CODIGO NUMERIC(25), @CONDICION INT, @EXISTE NUMERIC(18), @NUMASIENTO NUMERIC(25), @NUMEROASIENTO NUMERIC(25), 
 @Inicio char(30), @Fin char(20), @Emp numeric(9), @Nuevo as numeric(9)  
 SET @CONDICION = 10 
 SET @NUMASIENTO = " & numero_asiento & " 
 SET @emp    = " & codigo_empresa & "							  
 SET @Inicio = (select pa.inicio from conparametro pa where codempresa = @emp)   
 SET @Fin    = (select pa.fin from conparametro pa where codempresa = @emp)  	  
 SET @CODIGO = (SELECT ISNULL(MAX(CODASIENTO), 0) + 1 FROM ASIENTOS) 
WHILE @CONDICION = 10 
	BEGIN 
		SELECT @EXISTE=ISNULL(MAX(CODASIENTO),0) FROM ASIENTOS 
       WHERE NUMASIENTO = @NUMASIENTO AND CODEMPRESA = " & codigo_empresa & " AND FECHAASIENTO BETWEEN @INICIO AND @FIN 
		IF @EXISTE = 0 
			BEGIN 
				SET @NUMEROASIENTO = @NUMASIENTO 
				SET @CONDICION=20 
			END 
		ELSE 
			BEGIN 
				SET @NUMASIENTO = @NUMASIENTO + 1 
			END 
		END 
 INSERT INTO ASIENTOS(CODASIENTO, CODMONEDA, CODUSUARIO, CODCENTRO, CODSUCURSAL, 
 NUMASIENTO, CODEMPRESA, FECHAASIENTO, COTIZACION1, COTIZACION2, MARCACIERRE, GENERADO, HISTORICO, FECGRA, ELIMINADO) 
 VALUES (@CODIGO, '" & codigo_moneda & "', '" & codigo_usuario & "', '" & codigo_centro & "', '" & codigo_sucursal & "', 
 @NUMEROASIENTO, '" & codigo_empresa & "', '" & fecha_asiento & "', '" & sentFuncion2.Reemplazar(cotizacion1, ",", ".") & "', '" & sentFuncion2.Reemplazar(cotizacion2, ",", ".") & "', '" & marca_cierre & "', '" & generado & "','" & historico & "','" & strFecha & "', '0' ) 
 SELECT @CODIGO AS CODIGO, @NUMEROASIENTO AS NUMEROASIENTO "

            comando.CommandText = sql
            dr = comando.ExecuteReader

            ' Both returned values are read before the reader is closed. The line inserts need the
            ' connection free and use CODIGO as their parent key.
            hay = dr.HasRows
            If hay = True Then
                dr.Read()
                respuesta_asiento(0) = dr.Item("CODIGO")
                respuesta_asiento(1) = dr.Item("NUMEROASIENTO")
                dr.Close()
            End If
            ' Lines are numbered from 1 and read the CodCuenta, Debe, Haber and Comentario
            ' columns. Amounts go through the same dot-strip and comma-to-dot step, so "2.000,00"
            ' is sent as "2000.00".
            For i = 1 To detalles.Rows.Count
                sql = ""
                Dim debe As String = detalles.Rows(i - 1).Item("Debe")
                debe = debe.Replace(".", "")
                debe = debe.Replace(",", ".")
                Dim haber As String = detalles.Rows(i - 1).Item("Haber")
                haber = haber.Replace(".", "")
                haber = haber.Replace(",", ".")


                sql = "INSERT INTO DETASIENTO(CODDETASIENTO, CODASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, COMENTARIO, ELIMINADO) " & vbNewLine & _
                      " VALUES (" & i & ", " & respuesta_asiento(0) & ", @PCUENTA," &
                                "@PDEBE, " &
                                "@PHABER, @PCOMENTARIO, 0)"

                comando.CommandText = sql
                comando.Parameters.Clear()
                AgregarTexto(comando, "@PCUENTA", detalles.Rows(i - 1).Item("CodCuenta"))
                AgregarTexto(comando, "@PDEBE", debe)
                AgregarTexto(comando, "@PHABER", haber)
                AgregarTexto(comando, "@PCOMENTARIO", detalles.Rows(i - 1).Item("Comentario"))
                comando.ExecuteNonQuery()
                sql &= sql
            Next

            transaccion.Commit()
            Return respuesta_asiento
        Catch ex As Exception
            ' The message box is modal, so the rollback below waits until the user closes it.
            MsgBox(ex.ToString())
            Try
                transaccion.Rollback("AsientosContables")
            Catch ex2 As SqlClient.SqlException
                ' Both branches end the same way: assigning 0 to the String array stores "0", and
                ' {"0","0"} is returned.
                hay = (transaccion.Connection Is Nothing)
                If hay = False Then
                    respuesta_asiento(0) = 0
                    respuesta_asiento(1) = 0

                    Return respuesta_asiento
                End If
            End Try
            respuesta_asiento(0) = 0
            respuesta_asiento(1) = 0

            Return respuesta_asiento
        Finally
            ' Finally runs even after the Return statements above, so cnn is closed on success and
            ' on failure.
            cnn.Close()
        End Try
    End Function
End Class
