Option Strict Off
Imports System.Data.SqlClient
''' <summary>
''' Writes and reads audit rows in AUDITORIATABLAS (edits to master tables) and AUDITORIAMOVIMIENTOS
''' (recorded movements). It also deletes audit history and lists systems, modules and per-user
''' module permissions. The three insert methods look up the user's name and account level through
''' funcion.Descripcion_Tabla, then insert one row with a number computed as MAX(CODIGO)+1. They
''' differ in who owns the connection: InsertarTabla runs on the caller's command,
''' InsertarMovimiento opens its own unless given one, and InsertarTabla1 uses the instance's
''' connection. The read methods share the fields sqlc, cmd and da, opening with ser.Abrir and
''' closing with ser.Cerrar in Finally. Their result DataTables are fields that are cleared and
''' refilled on each call, so a table returned earlier changes when the next call refills it.
''' </summary>
Public Class Auditoria


#Region "Inicializar Variables"
    ''' <summary>
    ''' Resolves the user's display name and account level for the insert methods.
    ''' </summary>
    Dim funcion As New Funcion.Funcion
    Dim ser As New BD.ABD
    ''' <summary>
    ''' sqlc, cmd and myTrans are shared by every method that does not receive its own command or
    ''' connection. Each of those methods rebinds cmd.Connection before executing.
    ''' </summary>
    Dim sqlc As SqlConnection
    Dim cmd As SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String
    ''' <summary>
    ''' dtCodigo is shared by both date-list methods and dtDetalle by both detail-grid methods. A
    ''' call to either method of a pair empties the table the other one returned.
    ''' </summary>
    Dim dtCodigo As DataTable
    Dim dtDetalle As DataTable
    Dim dtMonitoreo As DataTable
    Dim dr As SqlDataReader
    Dim da As New SqlDataAdapter
    ''' <summary>
    ''' usuario and nivel are overwritten by each insert method right before they are sent as
    ''' parameters.
    ''' </summary>
    Dim usuario As String
    Dim nivel As String
    Dim dtSistema As DataTable
    Dim dtModulo As DataTable
    Dim dtModuloUsuario As DataTable
#End Region

#Region "Constructor"
    Sub New()
        ' Creates the named result tables and an unopened connection object. The read methods
        ' later pass that object to ser.Abrir and ser.Cerrar.
        ser = New BD.ABD()
        dtCodigo = New DataTable("CODIGO")
        dtDetalle = New DataTable("AUDITORIA")
        dtMonitoreo = New DataTable("MONITOREO")
        dtSistema = New DataTable("SISTEMA")
        dtModulo = New DataTable("MODULO")
        dtModuloUsuario = New DataTable("MODULOUSUARIO")
        cmd = New SqlCommand()
        sqlc = New SqlConnection()
    End Sub
#End Region

#Region "Insertar en Tabla Auditoria"
    ''' <summary>
    ''' Runs on the cmd passed in, which hides the cmd field, so the row goes through whatever
    ''' connection and transaction the caller set. That connection must already be open for
    ''' ExecuteNonQuery, and this method neither opens nor closes it.
    ''' </summary>
    Public Sub InsertarTabla(ByVal tabla As String, ByVal codigo As String, ByVal descripcion As String, ByVal insertar As Byte, _
                               ByVal modificar As Byte, ByVal eliminar As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)

        usuario = funcion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", codUsuario, codEmpresa)

        Dim cuenta As String = funcion.Descripcion_Tabla("NIVELCUENTA", "USUARIO", "CODUSUARIO", codUsuario, codEmpresa)
        ' Account level mapping: "1" gives Administrador, "2" gives Supervisor, and anything else,
        ' including an empty lookup result, gives Operador; for example "3" gives Operador.
        If cuenta = "1" Then
            nivel = "Administrador"
        ElseIf cuenta = "2" Then
            nivel = "Supervisor"
        Else
            nivel = "Operador"
        End If

        sql = ""
        ' The new CODIGO is computed inside the same statement: an empty table yields 1, and a
        ' maximum of 41 yields 42. codEmpresa and the three flag bytes are concatenated as
        ' numbers, while the text values travel as parameters. The detail queries read the flags
        ' in the order INSERTAR, MODIFICAR, ELIMINAR.
        Me.sql = "DECLARE @CODIGO AS NUMERIC(25) SET @CODIGO = (SELECT ISNULL(MAX(CODIGO), 0) + 1 FROM AUDITORIATABLAS) INSERT INTO AUDITORIATABLAS(CODIGO, EMPRESA, TABLA, NUMCODIGO, DESCRIPCION, USUARIO, NIVEL, INSERTAR, MODIFICAR, ELIMINAR) VALUES(@CODIGO, " & codEmpresa & ", @TABLA, @NUMCODIGO, @DESCRIPCION, @USUARIO, @NIVEL, " & insertar & ", " & modificar & ", " & eliminar & ")"
        cmd.CommandText = sql
        ' The caller's command may still carry parameters from its earlier statements, so they are
        ' removed before this statement's parameters are added.
        cmd.Parameters.Clear()
        ' If(x, "") turns Nothing into an empty string, so every parameter is sent with a value.
        cmd.Parameters.AddWithValue("@TABLA", If(tabla, ""))
        cmd.Parameters.AddWithValue("@NUMCODIGO", If(codigo, ""))
        cmd.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
        cmd.Parameters.AddWithValue("@USUARIO", If(usuario, ""))
        cmd.Parameters.AddWithValue("@NIVEL", If(nivel, ""))
        cmd.ExecuteNonQuery()
        ' Leaves the caller's command without this statement's parameters for its next use.
        cmd.Parameters.Clear()
    End Sub
    ''' <summary>
    ''' Every value arrives as a string and is stored through text parameters, so the caller formats
    ''' amounts, rates and dates beforehand. With cmdLlamador the row joins the caller's
    ''' transaction; without it the method uses a connection it opens itself.
    ''' </summary>
    Public Sub InsertarMovimiento(ByVal movimiento As String, ByVal sucursal As String, ByVal comprobante As String, ByVal numero As String, ByVal moneda As String, _
                                  ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal fechaMovimiento As String, ByVal fechaProceso As String, _
                                  ByVal observacion As String, ByVal importe As String, ByVal detalle As String, ByVal insertar As Byte, ByVal modificar As Byte, _
                                  ByVal eliminar As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long, Optional ByVal cmdLlamador As SqlCommand = Nothing)
        ' cmdLlamador, when given, writes the row inside the caller's open transaction.
        Dim cmd As New SqlCommand
        Dim sqlc As New SqlConnection
        Dim ser As New BD.ABD
        ' A connection is opened only in standalone mode. In caller mode sqlc stays an unopened
        ' local that is never used.
        If cmdLlamador Is Nothing Then sqlc = ser.Abrir()

        usuario = funcion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", codUsuario, codEmpresa)
        Dim cuenta As String = funcion.Descripcion_Tabla("NIVELCUENTA", "USUARIO", "CODUSUARIO", codUsuario, codEmpresa)
        If cuenta = "1" Then
            nivel = "Administrador"
        ElseIf cuenta = "2" Then
            nivel = "Supervisor"
        Else
            nivel = "Operador"
        End If

        sql = ""
        ' Same MAX(CODIGO)+1 numbering and number concatenation as InsertarTabla, applied to
        ' AUDITORIAMOVIMIENTOS.
        Me.sql = "DECLARE @CODIGO AS NUMERIC(25) SET @CODIGO = (SELECT ISNULL(MAX(CODIGO), 0) + 1 FROM AUDITORIAMOVIMIENTOS) INSERT INTO AUDITORIAMOVIMIENTOS(CODIGO, EMPRESA, MOVIMIENTO, SUCURSAL, COMPROBANTE, NUMERO, MONEDA, COTIZACION1, COTIZACION2, FECHAMOVIMIENTO, FECHAPROCESO, OBSERVACION, IMPORTE, DETALLE, USUARIO, NIVEL, INSERTAR, MODIFICAR, ELIMINAR) VALUES(@CODIGO, " & codEmpresa & ", @MOVIMIENTO, @SUCURSAL, @COMPROBANTE, @NUMERO, @MONEDA, @COTIZACION1, @COTIZACION2, @FECHAMOVIMIENTO, @FECHAPROCESO, @OBSERVACION, @IMPORTE, @DETALLE, @USUARIO, @NIVEL, " & insertar & ", " & modificar & ", " & eliminar & ")"
        If cmdLlamador Is Nothing Then
            ' The new command is bound to the connection opened above, so it carries no
            ' transaction.
            cmd = New SqlCommand(sql, sqlc)
        Else
            ' Reuses the caller's command with its connection and transaction. Only the text and
            ' parameters are replaced.
            cmd = cmdLlamador : cmd.CommandText = sql : cmd.Parameters.Clear()
        End If
        cmd.Parameters.AddWithValue("@MOVIMIENTO", If(movimiento, ""))
        cmd.Parameters.AddWithValue("@SUCURSAL", If(sucursal, ""))
        cmd.Parameters.AddWithValue("@COMPROBANTE", If(comprobante, ""))
        cmd.Parameters.AddWithValue("@NUMERO", If(numero, ""))
        cmd.Parameters.AddWithValue("@MONEDA", If(moneda, ""))
        cmd.Parameters.AddWithValue("@COTIZACION1", If(cotizacion1, ""))
        cmd.Parameters.AddWithValue("@COTIZACION2", If(cotizacion2, ""))
        cmd.Parameters.AddWithValue("@FECHAMOVIMIENTO", If(fechaMovimiento, ""))
        cmd.Parameters.AddWithValue("@FECHAPROCESO", If(fechaProceso, ""))
        cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
        cmd.Parameters.AddWithValue("@IMPORTE", If(importe, ""))
        cmd.Parameters.AddWithValue("@DETALLE", If(detalle, ""))
        cmd.Parameters.AddWithValue("@USUARIO", If(usuario, ""))
        cmd.Parameters.AddWithValue("@NIVEL", If(nivel, ""))
        If cmdLlamador Is Nothing Then
            ' In standalone mode the insert runs through ExecuteReader, and the resulting reader
            ' is kept in the field dr.
            dr = cmd.ExecuteReader
        Else
            ' In caller mode the parameters are cleared after the insert, the same way
            ' InsertarTabla does.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        End If
    End Sub
#End Region

#Region "Elimminar"
    ''' <summary>
    ''' Deletes one CARGO row by CODCARGO on the caller's command and transaction.
    ''' </summary>
    Public Sub Eliminar(ByVal codigo As Long, ByVal cmd As SqlCommand)
        ' Any exception is caught and discarded, so the caller gets no signal that the delete
        ' failed.
        Try
            sql = ""
            sql = "DELETE FROM CARGO WHERE CODCARGO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        Finally

        End Try
    End Sub
#End Region

#Region "Tablas"
    Public Function Tablas() As DataSet
        Dim ds As New DataSet
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        ' Returns each distinct table name twice, once as ARCHIVO and once as VALOR, so one column
        ' can be displayed while the other is used as the value.
        sql = "SELECT DISTINCT TABLA AS ARCHIVO, TABLA AS VALOR FROM AUDITORIATABLAS"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' If the query fails, the exception is swallowed and an empty DataSet is returned.
            ' Finally still closes the shared connection.
            da.Fill(ds)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region

#Region "Movimientos"
    Public Function Movimientos() As DataSet
        Dim ds As New DataSet
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        ' Same display/value pair as Tablas, built from the distinct movement names.
        sql = "SELECT DISTINCT MOVIMIENTO AS ARCHIVO, MOVIMIENTO AS VALOR FROM AUDITORIAMOVIMIENTOS"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(ds)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return ds
    End Function
#End Region

#Region "Eliminar Historial"
    ''' <summary>
    ''' Deletes the company's table-audit rows inside a named transaction. It returns True only
    ''' after Commit, and False for any failure.
    ''' </summary>
    Public Function EliminarHistorialTablas(ByVal condicion As String, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarHistoTablas")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' condicion is appended verbatim after the EMPRESA filter, so it must be empty or
            ' start with an operator such as AND. An empty condicion removes all of the company's
            ' rows.
            Me.sql = "DELETE FROM AUDITORIATABLAS " & " WHERE EMPRESA = " & codEmpresa & " " & condicion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The rollback uses the savepoint name given to BeginTransaction. If the rollback
            ' itself throws, the method still returns False on both paths.
            Try
                myTrans.Rollback("EliminarHistoTablas")
            Catch ex1 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs after the return value has been chosen, so the connection is closed on both the
            ' success and the failure path.
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Same steps as EliminarHistorialTablas, applied to AUDITORIAMOVIMIENTOS under its own
    ''' transaction name.
    ''' </summary>
    Public Function EliminarHistorialMovimientos(ByVal condicion As String, ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarHistoMovimientos")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            ' condicion follows the same rule as in EliminarHistorialTablas: empty, or starting
            ' with an operator such as AND.
            Me.sql = "DELETE FROM AUDITORIAMOVIMIENTOS " & " WHERE EMPRESA = " & codEmpresa & " " & condicion & ""
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarHistoMovimientos")
            Catch ex1 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
#End Region

#Region "Cargar Tablas o Movimientos en el Combo de Fecha"
    ''' <summary>
    ''' Lists the distinct days with table-audit rows for company codigo as dd/mm/yyyy strings
    ''' (CONVERT style 103). There is no ORDER BY, so row order is whatever the server returns.
    ''' </summary>
    Public Function DsRecorrerCodigoTablas(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT DISTINCT CONVERT(VARCHAR(10),FECHA,103) AS FECHA FROM AUDITORIATABLAS WHERE EMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    ''' <summary>
    ''' Same day list for movement-audit rows, filled into the same dtCodigo table.
    ''' </summary>
    Public Function DsRecorrerCodigoMovimientos(ByVal codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT DISTINCT CONVERT(VARCHAR(10),FECHA,103) AS FECHA FROM AUDITORIAMOVIMIENTOS WHERE EMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
#End Region

#Region "Cargar en la Grilla la Tabla Auditoria"
    ''' <summary>
    ''' Returns one day's table-audit rows for the company, joined to EMPRESA for the company's
    ''' name.
    ''' </summary>
    Public Function DsRecorrerDescripcionTablas(ByVal fecha As String, ByVal codEmpresa As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' ABM takes the first flag that equals 1, checking INSERTAR, then MODIFICAR, then
        ' ELIMINAR. For example, MODIFICAR=1 with ELIMINAR=1 shows 'Registro modificado', and all
        ' flags at 0 give NULL. HORAABM is the hh:mi:ss text (style 108) that the rows are sorted
        ' by.
        Me.sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM, A.TABLA AS ARCHIVO, " & _
                 " A.NUMCODIGO AS CODIGO, A.DESCRIPCION AS DESCRIPCION, " & _
                 " A.USUARIO AS USUARIO, A.NIVEL AS NIVEL, " & _
                 " CASE  WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
                 " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
                 " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
                 " END AS ABM, " & _
                 " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM " & _
                 " FROM AUDITORIATABLAS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
                 " WHERE CODEMPRESA = " & codEmpresa & " " & _
                 " AND FECHA >= CAST(@FECHA + ' 00:00:00 ' AS DATETIME) AND FECHA <= CAST(@FECHA + ' 23:59:59 ' AS DATETIME) " & _
                 " ORDER BY HORAABM, ARCHIVO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' Removes any @FECHA left on the shared command by an earlier call, so the parameter
            ' is not added twice.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function
    ''' <summary>
    ''' Movement version of DsRecorrerDescripcionTablas, with the same ABM rule and day window. It
    ''' fills the shared dtDetalle.
    ''' </summary>
    Public Function DsRecorrerDescripcionMovimientos(ByVal fecha As String, ByVal codEmpresa As Long) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        Me.sql = " SELECT A.CODIGO AS NUMEROABM, E.NOMFANTASIA AS EMPRESA, A.MOVIMIENTO AS MOVIMIENTO, " & _
                 " A.SUCURSAL AS SUCURSAL, A.COMPROBANTE AS COMPROBANTE, " & _
                 " A.IMPORTE, " & _
                 " A.NUMERO AS NUMERO, A.MONEDA AS MONEDA, A.COTIZACION1, A.COTIZACION2, " & _
                 " A.FECHAMOVIMIENTO, A.FECHAPROCESO,A.DETALLE AS LINEASDETALLE, " & _
                 " A.USUARIO, A.NIVEL, " & _
                 " CASE  WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
                 " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
                 " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
                 " END AS ABM, " & _
                 " CONVERT(VARCHAR(10), A.FECHA, 103) AS FECHAABM, " & _
                 " CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM " & _
                 " FROM AUDITORIAMOVIMIENTOS A INNER JOIN EMPRESA E ON A.EMPRESA = E.CODEMPRESA " & _
                 " WHERE CODEMPRESA =   " & codEmpresa & " " & _
                 " AND FECHA >= CAST(@FECHA + ' 00:00:00 ' AS DATETIME) AND FECHA <= CAST(@FECHA + ' 23:59:59 ' AS DATETIME) " & _
                 " ORDER BY HORAABM, A.MOVIMIENTO  "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function
#End Region

#Region "Monitoreo"
    ''' <summary>
    ''' Merges both audit tables for one day into a single list. Movement names and table names
    ''' share the MOVIMIENTO column, and rows are sorted by full timestamp and then by name. It uses
    ''' the caller's cnn, opens it only when it is Closed, and never closes it, so the caller owns
    ''' it.
    ''' </summary>
    Public Function Monitoreo(ByVal codEmpresa As Long, ByVal fecha As String, ByRef cnn As SqlConnection) As DataTable
        dtMonitoreo.Rows.Clear()
        If cnn.State = ConnectionState.Closed Then
            ser.Abrir(cnn)
        End If
        sql = ""
        ' UNION ALL keeps rows that are identical in both tables; the branches must keep the same
        ' column count and order for the union to work.
        Me.sql = " SELECT FECHA, CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM, A.MOVIMIENTO AS MOVIMIENTO, " & _
                 " A.USUARIO, A.NIVEL, " & _
                 " CASE  WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
                 " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
                 " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
                 " END AS ABM " & _
                 " FROM AUDITORIAMOVIMIENTOS A " & _
                 " WHERE EMPRESA =   " & codEmpresa & " " & _
                 " AND FECHA >= CAST(@FECHA + ' 00:00:00 ' AS DATETIME) AND FECHA <= CAST(@FECHA + ' 23:59:59 ' AS DATETIME) " & _
                 " UNION ALL " & _
                 " SELECT FECHA, CONVERT(VARCHAR(10), A.FECHA, 108) AS HORAABM, A.TABLA AS MOVIMIENTO, " & _
                 " A.USUARIO, A.NIVEL, " & _
                 " CASE  WHEN A.INSERTAR = 1 THEN 'Registro creado' " & _
                 " WHEN A.MODIFICAR = 1 THEN 'Registro modificado' " & _
                 " WHEN A.ELIMINAR = 1 THEN 'Registro eliminado' " & _
                 " END AS ABM " & _
                 " FROM AUDITORIATABLAS A " & _
                 " WHERE EMPRESA =   " & codEmpresa & " " & _
                 " AND FECHA >= CAST(@FECHA + ' 00:00:00 ' AS DATETIME) AND FECHA <= CAST(@FECHA + ' 23:59:59 ' AS DATETIME) " & _
                 " ORDER BY FECHA, MOVIMIENTO  "
        Try
            ' Points the shared command at the caller's connection. The other read methods rebind
            ' cmd.Connection before their own use.
            cmd.Connection = cnn
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@FECHA", If(fecha, ""))
            da = New SqlDataAdapter(cmd)
            ' On failure the exception is swallowed and the table is returned empty, because it
            ' was cleared above.
            da.Fill(dtMonitoreo)
        Catch ex As Exception
        Finally

        End Try
        Return dtMonitoreo
    End Function
#End Region

#Region "Sistema"
    Public Function DsSistemas(ByVal empcodigo As Long) As DataTable
        dtSistema.Rows.Clear()
        ser.Abrir(sqlc)
        ' Lists the company's systems with trailing spaces trimmed, ordered by description.
        sql = " SELECT CODSISTEMAS AS CODIGO, RTRIM(NUMSISTEMAS)  AS NUMSISTEMA, " & _
              " RTRIM(DESSISTEMAS) AS DESCRIPCION FROM SISTEMAS " & _
              " WHERE CODEMPRESA = " & empcodigo & " " & _
              " ORDER BY DESCRIPCION"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSistema)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtSistema
    End Function
#End Region

#Region "Modulos"
    Public Function DsModulos(ByVal codSistema As Long, ByVal empcodigo As Long) As DataTable
        dtModulo.Rows.Clear()
        ser.Abrir(sqlc)
        ' Lists the modules of one system in the company. The join requires a matching SISTEMAS
        ' row, so modules whose system row is absent are left out.
        Me.sql = " SELECT CODMODULO AS CODIGO, RTRIM(DESMODULO) AS DESCRIPCION " & _
                 " FROM MODULOS M, SISTEMAS S WHERE M.CODSISTEMAS = S.CODSISTEMAS " & _
                 " AND M.CODSISTEMAS = " & codSistema & " AND M.CODEMPRESA = " & empcodigo & " " & _
                 " ORDER BY DESCRIPCION "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtModulo)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtModulo
    End Function
#End Region

#Region "Modulo usuario"
    Public Function DsRecorrerModuloUsuario(ByVal CodUsuario As Long, ByVal CodSistema As Long, ByVal codEmpresa As Long) As DataTable
        dtModuloUsuario.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Each permission column shows 'No' only for 0; any other value shows 'Si', and so does
        ' NULL, because NULL = 0 is not true. The names are bracketed because SELECT, INSERT,
        ' UPDATE, DELETE, PRINT and DESC are reserved words.
        Me.sql = " SELECT MU.CODMODULO AS CODMODULO, " & _
                 " CASE  WHEN  MU.[SELECT] = 0 THEN 'No' ELSE 'Si' END AS SELECTS, " & _
                 " CASE WHEN MU.[INSERT] = 0 THEN 'No' ELSE 'Si'  END AS INSERTS, " & _
                 " CASE WHEN  MU.[UPDATE] = 0 THEN 'No' ELSE 'Si' END AS UPDATES, " & _
                 " CASE WHEN MU.[DELETE] = 0 THEN 'No' ELSE 'Si' END  AS DELETES, " & _
                 " CASE WHEN MU.[PRINT] = 0 THEN 'No' ELSE 'Si' " & _
                 " END AS PRINTS, " & _
                 " CASE WHEN MU.[LIMITECREDITO] = 0 THEN 'No' ELSE 'Si'" & _
                 "END AS LIMITECREDITO, " & _
                 " CASE WHEN MU.[DESC] = 0 THEN 'No'" & _
                 "ELSE 'Si' END AS DESCUENTOS, " & _
                 " CASE WHEN MU.VENCIDAS = 0 THEN 'No' ELSE 'Si' END AS VENCIDAS, " & _
                 " CASE WHEN  MU.ANULAR = 0 THEN 'No' ELSE 'Si' END AS ANULAR, " & _
                 " M.DESMODULO AS DESMODULO " & _
                 " FROM MODULOS M, MODULOUSUARIO MU " & _
                 " WHERE M.CODSISTEMAS =        " & CodSistema & " " & _
                 " AND  MU.CODMODULO = M.CODMODULO AND  MU.CODUSUARIO =   " & CodUsuario & _
                 " AND  MU.CODEMPRESA =   " & codEmpresa & " " & _
                 " ORDER BY DESMODULO "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtModuloUsuario)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtModuloUsuario
    End Function
#End Region

#Region ""
    ''' <summary>
    ''' Builds the same AUDITORIATABLAS row as InsertarTabla, but runs it on the instance's
    ''' connection opened here instead of on a caller's command.
    ''' </summary>
    Public Sub InsertarTabla1(ByVal tabla As String, ByVal codigo As String, ByVal descripcion As String, ByVal insertar As Byte, _
                              ByVal modificar As Byte, ByVal eliminar As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long)
        ser.Abrir(sqlc)
        usuario = funcion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", codUsuario, codEmpresa)

        Dim cuenta As String = funcion.Descripcion_Tabla("NIVELCUENTA", "USUARIO", "CODUSUARIO", codUsuario, codEmpresa)
        If cuenta = "1" Then
            nivel = "Administrador"
        ElseIf cuenta = "2" Then
            nivel = "Supervisor"
        Else
            nivel = "Operador"
        End If

        sql = ""
        Me.sql = "DECLARE @CODIGO AS NUMERIC(25) SET @CODIGO = (SELECT ISNULL(MAX(CODIGO), 0) + 1 FROM AUDITORIATABLAS) INSERT INTO AUDITORIATABLAS(CODIGO, EMPRESA, TABLA, NUMCODIGO, DESCRIPCION, USUARIO, NIVEL, INSERTAR, MODIFICAR, ELIMINAR) VALUES(@CODIGO, " & codEmpresa & ", @TABLA, @NUMCODIGO, @DESCRIPCION, @USUARIO, @NIVEL, " & insertar & ", " & modificar & ", " & eliminar & ")"

        ' The shared command is rebound to sqlc, and the parameters are cleared before and after
        ' the insert, as in InsertarTabla.
        cmd.Connection = sqlc
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@TABLA", If(tabla, ""))
        cmd.Parameters.AddWithValue("@NUMCODIGO", If(codigo, ""))
        cmd.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
        cmd.Parameters.AddWithValue("@USUARIO", If(usuario, ""))
        cmd.Parameters.AddWithValue("@NIVEL", If(nivel, ""))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
    End Sub
#End Region

End Class
