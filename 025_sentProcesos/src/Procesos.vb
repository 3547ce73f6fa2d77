' Reads and maintains chart-of-accounts data in SQL Server: the company plan table PLANCUENTAS,
' the model plan table PLANES and the entries table ASIENTOS. Each Ds method takes the connection
' returned by ser.Abrir, fills a new DataSet and closes the connection. The Establecer methods
' read matching account codes and pass each one to the matching Update method. CopiarPlanes reads
' a model's rows and passes each one to Insertar, numbering the new codes after the current
' maximum. ResetCuentasDeOrden and RenumeracionDeAsientos run their writes inside a named
' transaction, and every method works through the shared instance fields, so a method that calls
' another has its connection, command and SQL text replaced by the callee.
Imports System.Data.SqlClient

Public Class Procesos
    ''' <summary>
    ''' These fields are shared by every method, so an instance should run one operation at a time.
    ''' The nested calls in CopiarPlanes and the Establecer methods replace ser, cnn, cmd and sql
    ''' while the caller's reader is still open.
    ''' </summary>
    Private ser As New BD.ABD
    Private max As New Funcion.Funcion
    Private sql As String
    Private cmd, cmd2 As SqlCommand
    Private ds As DataSet
    Private dr As sqlDataReader
    Private da As sqlDataAdapter
    Private cnn, cnn2 As SqlConnection
    Private codPlanes As Long
    Private strFecha As String
    Private fecha As Date
    Private b As Date
    ''' <summary>
    ''' Returns every column of the PLANES rows that belong to the given model. The integer is
    ''' written into the SQL as a quoted literal, and SQL Server converts it back for the
    ''' comparison.
    ''' </summary>
    Public Function DsPlanes(ByVal parametro_busqueda As Integer) As DataSet

        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir 'CAMBIAR NOM.TABLA
        Me.da = New sqlDataAdapter
        Me.da = New sqlDataAdapter("SELECT * FROM PLANES WHERE CODMODELO = '" & parametro_busqueda & "'", Me.cnn)
        Me.ds = New DataSet
        Me.da.Fill(Me.ds)
        Me.cnn.Close()

        Return Me.ds
    End Function

    ''' <summary>
    ''' Returns an account and its subaccounts for one company by matching on the account-number
    ''' prefix. For example, cuenta 41 matches '41', '4101' and '411'. Number and description are
    ''' right-trimmed.
    ''' </summary>
    Public Function DsCargarNivel(ByVal cuenta As Long, ByVal empresa As Integer) As DataSet
        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir
        Me.da = New sqlDataAdapter
        Me.sql = ""
        Me.sql = "SELECT CODPLANCUENTA, rtrim(NUMPLANCUENTA) as NUMPLANCUENTA, rtrim(DESPLANCUENTA) as DESPLANCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = '" & empresa & "' AND NUMPLANCUENTA LIKE('" & cuenta & "%')"
        Me.da = New sqlDataAdapter(Me.sql, Me.cnn)
        Me.ds = New DataSet
        Me.da.Fill(Me.ds)
        Me.cnn.Close()
        Return Me.ds
    End Function

    'Fecha: 13/05/2021. Metodo para cargar el DataSelt con la grilla al Modelo seleccionado
    Public Function DsCargarNivelModelo(ByVal cuenta As Long, ByVal Codigo_de_Modelo As Long) As DataSet
        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir
        Me.da = New sqlDataAdapter
        Me.sql = ""
        Me.sql = "SELECT CODPLANCUENTAMOD AS CODPLANCUENTA, NUMPLANCUENTAMOD AS NUMPLANCUENTA, DESPLANCUENTAMOD AS DESPLANCUENTA FROM PLANES WHERE NUMPLANCUENTAMOD LIKE('" & cuenta & "%') " & " AND CODMODELO = " & Codigo_de_Modelo & " Order by NUMPLANCUENTAMOD"
        Me.da = New sqlDataAdapter(Me.sql, Me.cnn)
        Me.ds = New DataSet
        Me.da.Fill(Me.ds)
        Me.cnn.Close()
        Return Me.ds
    End Function

    ''' <summary>
    ''' Only nivel 1 builds a query. It keeps the company's accounts whose number text sorts below
    ''' '10', so '1' qualifies and '11' or '101' do not. Any other nivel leaves the command text
    ''' empty, and Fill then raises an exception.
    ''' </summary>
    Public Function DsPlanesNivel(ByVal nivel As Integer, ByVal empresa As Integer) As DataSet
        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir
        Me.da = New sqlDataAdapter
        Me.sql = ""
        If nivel = 1 Then
            Me.sql = "SELECT CODPLANCUENTA, rtrim(NUMPLANCUENTA) as NUMPLANCUENTA, rtrim(DESPLANCUENTA) as DESPLANCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = '" & empresa & "' AND NUMPLANCUENTA < '10' Order by NUMPLANCUENTA"
        End If
        Me.da = New SqlClient.SqlDataAdapter(Me.sql, Me.cnn)
        Me.ds = New DataSet
        Me.da.Fill(Me.ds)
        Me.cnn.Close()
        Return Me.ds
    End Function

    'Fecha: 13/05/2021. Metodo para cargar el DataSelt con el nivel al Modelo seleccionado
    Public Function DsPlanesModeloNivel(ByVal nivel As Integer, ByVal Codigo_de_Modelo As Long) As DataSet
        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir
        Me.da = New sqlDataAdapter
        Me.sql = ""
        If nivel = 1 Then
            Me.sql = "SELECT CODPLANCUENTAMOD AS CODPLANCUENTA, NUMPLANCUENTAMOD AS NUMPLANCUENTA,  DESPLANCUENTAMOD AS DESPLANCUENTA FROM PLANES WHERE NUMPLANCUENTAMOD < '10' " & " AND CODMODELO = " & Codigo_de_Modelo & " " & " Order by NUMPLANCUENTAMOD "
        End If
        Me.da = New SqlClient.SqlDataAdapter(Me.sql, Me.cnn)
        Me.ds = New DataSet
        Me.da.Fill(Me.ds)
        Me.cnn.Close()
        Return Me.ds
    End Function


    ''' <summary>
    ''' Returns the whole plan of one company, ordered by account number, with all columns.
    ''' </summary>
    Public Function DsPlanCuentas(ByVal empresa As Long) As DataSet
        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir 'CAMBIAR NOM.TABLA
        Me.da = New sqlDataAdapter
        Me.da = New sqlDataAdapter("SELECT * FROM PLANCUENTAS WHERE CODEMPRESA = '" & empresa & "' ORDER BY NUMPLANCUENTA", Me.cnn)
        Me.ds = New DataSet
        Me.da.Fill(Me.ds)
        Me.cnn.Close()

        Return Me.ds
    End Function

    ''' <summary>
    ''' reseteo las cuentas para establecer las cuentas de resultado
    ''' </summary>
    Public Function ResetCuentasDeOrden(Optional ByVal codigo_empresa As Long = 0, Optional ByVal Codigo_de_Modelo As Long = 0) As Long

        Dim tx As sqlTransaction
        Dim cmd As sqlCommand
        Me.cnn = New SqlConnection
        Me.cnn = Me.ser.Abrir()
        cmd = Me.cnn.CreateCommand()
        Me.b = Now
        Me.strFecha = b
        ' The transaction name is reused by Rollback below, so the two strings must stay
        ' identical.
        tx = Me.cnn.BeginTransaction(IsolationLevel.ReadCommitted, "ResetCuentas")
        cmd.Connection = Me.cnn
        cmd.Transaction = tx
        Dim retorno As Long
        Try
            Me.sql = ""
            ' The company case clears TIPOCUENTA in PLANCUENTAS; otherwise TIPOCUENTAMOD in PLANES
            ' is cleared for the given model.
            If codigo_empresa <> 0 Then
                Me.sql = "UPDATE PLANCUENTAS SET TIPOCUENTA = 0 WHERE CODEMPRESA = " & codigo_empresa & ""
            Else
                Me.sql = "UPDATE PLANES SET TIPOCUENTAMOD = 0 WHERE CODPLANCUENTAMOD > 0" & " AND CODMODELO = " & Codigo_de_Modelo & " " & "" 'PARA EL CASO DE PARAGUAY Y PANAMA HAY COSAS QUE SE HACEN DE MANERA DIFERENTE SE LO HARA AQUI NO PUEDE QUEDAR EN UNA HERENCIA
            End If

            cmd.CommandText = Me.sql
            cmd.ExecuteNonQuery()
            tx.Commit()
            retorno = 1
        Catch ex As Exception
            Try
                'Conectar y hacer rollback
                tx.Rollback("ResetCuentas")
            Catch exx As SqlException
                If Not (tx.Connection Is Nothing) Then
                    retorno = 0
                End If
                retorno = 0
            End Try
            retorno = 0
        Finally
            Me.cnn.Close()
        End Try
        Return retorno
    End Function

    ''' <summary>
    ''' actualizacion en la tabla planes para identificar que cuentas son de RESULTADO.
    ''' </summary>
    Public Function EstablecerCuentasDeOrdenModelo(ByVal empresa As Long, ByVal sucursal As Long, ByVal cuenta As Long, ByVal usuario As Integer, ByVal Codigo_de_Modelo As Long) As Boolean
        'recuperar las subcuentas de resultado en una tabla sin importar el nivel con el que se buscapasaria mucos parametros
        Me.ser = New BD.ABD
        Me.cnn = Me.ser.Abrir()
        Me.sql = ""
        Me.sql = "SELECT CODPLANCUENTAMOD FROM PLANES WHERE CODMODELO = " & Codigo_de_Modelo & " AND NUMPLANCUENTAMOD LIKE('" & cuenta & "%')"
        Dim codigo_cuenta As Long
        Try
            Me.cmd = New SqlCommand(Me.sql, Me.cnn)
            Me.dr = Me.cmd.ExecuteReader
            Try
                While Me.dr.Read()
                    ' Each call opens and closes its own connection and replaces Me.cnn. After at
                    ' least one row, the Finally below closes the connection of the last update
                    ' rather than the reader's.
                    UpdateCuentaDeOrdenModelo(Me.dr.Item("CODPLANCUENTAMOD"), usuario, 1, Codigo_de_Modelo) 'TIPO = 1 PARA LAS CUENTAS DE RESULTADO
                End While
            Catch ex As Exception
                'razon, ya existe
                Return False
            Finally
                Me.dr.Close()
                Me.cnn.Close()
            End Try
        Finally
        End Try

        'ya se completo la cuenta en la tabla planes
        Return True
    End Function

    ''' <summary>
    ''' Renumbers the open entries (marcacierre = 0) of a company from Fecha_Desde onward within
    ''' Inicio..Fin, continuing the numbering after the highest number used before Fecha_Desde. The
    ''' dates are passed as parameters and converted on the server.
    ''' </summary>
    Public Function RenumeracionDeAsientos(ByVal Codigo_De_Empresa As Long, ByVal Fecha_Desde As String, ByVal Inicio As String, ByVal Fin As String) As Boolean
        ' Two connections are needed: cnn keeps the reader open while cnn2 carries the transaction
        ' that runs every UPDATE.
        Me.cnn2 = New SqlConnection
        Me.cnn2 = Me.ser.Abrir
        Dim cmd2 As SqlCommand = Me.cnn2.CreateCommand
        Dim Codigo_De_Asiento As Long
        Dim tx As SqlTransaction = Me.cnn2.BeginTransaction(IsolationLevel.ReadCommitted, "RenumerarAsientos")
        cmd2.Connection = Me.cnn2
        cmd2.Transaction = tx
        Dim Nuevo_Nro_Asiento As Long
        Dim primer_asientos As Boolean = True

        ser = New BD.ABD()
        cnn = ser.Abrir()

        Dim maximo_numero_de_asiento_anterior As Long = 0
        ' Finds the last number used before the renumbering range in the same Inicio..Fin window.
        ' If no earlier entry exists, MAX returns NULL, the value stays 0, and numbering starts at
        ' 1.
        Dim cmdMaximo As New SqlCommand("SELECT MAX(NUMASIENTO) FROM ASIENTOS WHERE CODEMPRESA = " & Codigo_De_Empresa & " AND CAST(FECHAASIENTO AS DATETIME) < CAST(@FechaDesde AS DATETIME) AND CONVERT(datetime, FECHAASIENTO, 103) BETWEEN (cast(@Inicio AS DATETIME)) AND (cast(@Fin AS DATETIME))", cnn)
        cmdMaximo.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
        cmdMaximo.Parameters.AddWithValue("@Inicio", If(Inicio, ""))
        cmdMaximo.Parameters.AddWithValue("@Fin", If(Fin, ""))
        Dim valorMaximo As Object = cmdMaximo.ExecuteScalar()
        If valorMaximo IsNot Nothing AndAlso Not IsDBNull(valorMaximo) Then
            maximo_numero_de_asiento_anterior = CLng(valorMaximo)
        End If
        sql = ""
        ' Ordering by date and then by the old number keeps entries on the same day in their
        ' previous relative order.
        Me.sql = "SELECT CODASIENTO, NUMASIENTO, FECHAASIENTO FROM asientos WHERE marcacierre = 0 AND CONVERT(datetime, FECHAASIENTO, 103) >= CONVERT(datetime, @FechaDesde, 103) AND CONVERT(datetime, FECHAASIENTO, 103) BETWEEN (cast(@Inicio AS DATETIME)) AND (cast(@Fin AS DATETIME))  AND CODEMPRESA = " & Codigo_De_Empresa & " order by fechaasiento, numasiento "

        Try
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@FechaDesde", If(Fecha_Desde, ""))
            cmd.Parameters.AddWithValue("@Inicio", If(Inicio, ""))
            cmd.Parameters.AddWithValue("@Fin", If(Fin, ""))
            dr = cmd.ExecuteReader()
            Try
                While dr.Read()
                    Try
                        ' The first row takes the previous maximum plus one and each later row
                        ' adds one. For example, a maximum of 57 gives three rows the numbers 58,
                        ' 59 and 60.
                        If primer_asientos = True Then
                            Nuevo_Nro_Asiento = maximo_numero_de_asiento_anterior + 1
                            primer_asientos = False
                        Else
                            Nuevo_Nro_Asiento = Nuevo_Nro_Asiento + 1
                        End If

                        Codigo_De_Asiento = dr.Item("CODASIENTO")

                        sql = ""
                        Me.sql = "UPDATE ASIENTOS SET NUMASIENTO = " & Nuevo_Nro_Asiento & " WHERE CODASIENTO = " & Codigo_De_Asiento & " AND CODEMPRESA = " & Codigo_De_Empresa & ""
                        cmd2.CommandText = sql
                        cmd2.ExecuteNonQuery()
                    Catch ex As Exception
                        ' Rolling back here clears tx.Connection, so the Finally below skips the
                        ' commit, and the method returns False without applying any of the
                        ' updates.
                        tx.Rollback("RenumerarAsientos")
                        Return False
                    End Try
                End While

            Catch ex As SqlException
                MsgBox(ex.ToString)

                Try
                    tx.Rollback("RenumerarAsientos")
                Catch exx As SqlException
                    MsgBox(exx.ToString)
                    If Not (tx.Connection Is Nothing) Then
                        Return False
                    End If
                    Return False
                End Try
                Return False
            Finally
                ' A transaction that was rolled back has no connection, so this commits only when
                ' no rollback happened. After a normal end of the loop, all renumbering is applied
                ' at once.
                If Not (tx.Connection Is Nothing) Then tx.Commit()
            End Try
        Catch ex As SqlException
            MsgBox(ex.ToString)
        Finally
            Me.dr.Close()
            Me.cnn.Close()
            Me.cnn2.Close()
        End Try
        Return True
    End Function

    'Fecha: 13/05/2021 UPDATE PARA EL MODELO SELECCIONADO
    Public Function UpdateCuentaDeOrdenModelo(ByVal codPlanCuenta As Long, ByVal codigo_usuario As Integer, ByVal tipo_cuenta As Integer, ByVal Codigo_de_Modelo As Long) As Long

        Me.ser = New BD.ABD
        Me.cnn = Me.ser.Abrir
        b = Now
        Me.strFecha = b
        Try
            Me.sql = ""
            Me.sql = "UPDATE PLANES SET CODUSUARIO = " & codigo_usuario & ", TIPOCUENTAMOD = " & tipo_cuenta & ", FECGRA = '" & strFecha & "' WHERE CODPLANCUENTAMOD = " & codPlanCuenta & " AND CODMODELO = " & Codigo_de_Modelo & ""
            Me.cmd = New SqlClient.SqlCommand(Me.sql, Me.cnn)
            Me.cmd.ExecuteNonQuery()
            Return -1
        Catch ex As Exception
            Return 0
        Finally
            Me.cnn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Company counterpart of EstablecerCuentasDeOrdenModelo: every PLANCUENTAS code of the company
    ''' whose number starts with cuenta is passed to UpdateCuentaDeOrden with type 1. The empresa
    ''' argument filters, and sucursal is not used.
    ''' </summary>
    Public Function EstablecerCuentasDeOrden(ByVal empresa As Long, ByVal sucursal As Long, ByVal cuenta As Long, ByVal usuario As Integer) As Boolean
        'recuperar las subcuentas de resultado en una tabla sin importar el nivel con el que se buscapasaria mucos parametros
        Me.ser = New BD.ABD
        Me.cnn = Me.ser.Abrir()
        Me.sql = ""
        Me.sql = "SELECT CODPLANCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = '" & empresa & "' AND NUMPLANCUENTA LIKE('" & cuenta & "%')"
        Dim codigo_cuenta As Long
        Try
            Me.cmd = New SqlCommand(Me.sql, Me.cnn)
            Me.dr = Me.cmd.ExecuteReader
            Try
                While Me.dr.Read()
                    UpdateCuentaDeOrden(Me.dr.Item("CODPLANCUENTA"), usuario, 1) 'TIPO = 1 PARA LAS CUENTAS DE RESULTADO
                End While
            Catch ex As Exception
                'razon, ya existe
                Return False
            Finally
                Me.dr.Close()
                Me.cnn.Close()
            End Try
        Finally
        End Try

        'ya se completo la cuenta en la tabla planes
        Return True
    End Function


    ''' <summary>
    ''' Returns -1 on success and 0 on failure, like the model version. The code is written back to
    ''' itself, so only user, type and FECGRA change.
    ''' </summary>
    Public Function UpdateCuentaDeOrden(ByVal codPlanCuenta As Long, ByVal codigo_usuario As Integer, ByVal tipo_cuenta As Integer) As Long

        Me.ser = New BD.ABD
        Me.cnn = Me.ser.Abrir
        b = Now
        Me.strFecha = b
        Try
            Me.sql = ""
            Me.sql = "UPDATE PLANCUENTAS SET CODPLANCUENTA = '" & codPlanCuenta & "', CODUSUARIO = '" & codigo_usuario & "', TIPOCUENTA = '" & tipo_cuenta & "', FECGRA = '" & strFecha & "' WHERE CODPLANCUENTA ='" & codPlanCuenta & "'" 'para copiar el plan de cuentas para la planificacion financiera
            Me.cmd = New SqlClient.SqlCommand(Me.sql, Me.cnn)
            Me.cmd.ExecuteNonQuery()
            Return -1
        Catch ex As Exception
            Return 0
        Finally
            Me.cnn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Copies every PLANES row of a model into PLANCUENTAS for the company, giving each row a new
    ''' consecutive code.
    ''' </summary>
    Public Function CopiarPlanes(ByVal empresa As Long, ByVal sucursal As Long, ByVal codmodelo As Integer, ByVal usuario As Integer, Optional ByVal PNUD As Boolean = False) As Boolean
        Dim codPlanCuenta As Long
        Me.ser = New BD.ABD
        Me.cnn = Me.ser.Abrir
        Me.sql = ""
        Me.sql = "SELECT * FROM PLANES WHERE CODMODELO = " & codmodelo & ""
        Try
            Me.cmd = New SqlCommand(Me.sql, Me.cnn)
            Me.dr = Me.cmd.ExecuteReader()

            Try
                If PNUD = False Then 'Opcion original
                    While Me.dr.Read
                        ' codPlanCuenta is 0 only on the first row, so the maximum is fetched
                        ' once. If Maximo returns 120, the rows get 121, 122, and so on.
                        If codPlanCuenta = 0 Then
                            codPlanCuenta = max.Maximo("CODPLANCUENTA", "PLANCUENTAS")
                        End If
                        codPlanCuenta = codPlanCuenta + 1

                        ' Passing "#LINEA" makes Insertar use the column list without
                        ' DESSUBCUENTA. The PNUD branch passes the model's DESSUBCUENTAMOD
                        ' instead.
                        Insertar(codPlanCuenta, sucursal, usuario, Me.dr.Item("NUMPLANCUENTAMOD"), empresa, Me.dr.Item("DESPLANCUENTAMOD"), Me.dr.Item("TIPOCUENTAMOD"), Me.dr.Item("ASENTABLEMOD"), Me.dr.Item("NIVELCUENTAMOD"), Me.dr.Item("SUBCUENTAMOD"), "#LINEA")
                    End While
                Else  'PNUD DESCRIPCION EN COLUMAN DESSUBCUENTA
                    While Me.dr.Read
                        If codPlanCuenta = 0 Then
                            codPlanCuenta = max.Maximo("CODPLANCUENTA", "PLANCUENTAS")
                        End If
                        codPlanCuenta = codPlanCuenta + 1

                        Insertar(codPlanCuenta, sucursal, usuario, Me.dr.Item("NUMPLANCUENTAMOD"), empresa, Me.dr.Item("DESPLANCUENTAMOD"), Me.dr.Item("TIPOCUENTAMOD"), Me.dr.Item("ASENTABLEMOD"), Me.dr.Item("NIVELCUENTAMOD"), Me.dr.Item("SUBCUENTAMOD"), Me.dr.Item("DESSUBCUENTAMOD"))
                    End While

                End If


            Catch ex As Exception
                Return False
            Finally
                Me.dr.Close()
                Me.cnn.Close()
            End Try
        Finally
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Inserts one PLANCUENTAS row and returns its code, or 0 if the insert throws. FECGRA comes
    ''' from the server's GETDATE(), not from strFecha.
    ''' </summary>
    Public Function Insertar(ByVal codPlanCuenta As Long, ByVal codigo_sucursal As Long, ByVal codigo_usuario As Integer, ByVal numPlanCuenta As String, ByVal codigo_empresa As Integer, ByVal desPlanCuenta As String, ByVal tipo_cuenta As Integer, ByVal asentable As Integer, ByVal nivel_cuenta As Integer, ByVal subcuenta As Long, Optional ByVal Descripcion_Sub_Cuenta As String = "#LINEA") As Long

        Me.ser = New BD.ABD
        Me.cnn = Me.ser.Abrir 'ABRIR LA COXEXION
        b = Now
        Me.strFecha = b
        Try
            Me.sql = ""
            ' "#LINEA" is the default and marks that no subaccount description is given. Any other
            ' value, including Nothing, selects the statement with @desSubCuenta.
            If (Descripcion_Sub_Cuenta = "#LINEA") Then
                Me.sql = "INSERT INTO PLANCUENTAS(CODPLANCUENTA, CODSUCURSAL, CODUSUARIO, NUMPLANCUENTA, CODEMPRESA, DESPLANCUENTA, TIPOCUENTA, ASENTABLE, NIVELCUENTA, SUBCUENTA, FECGRA) " & " VALUES ('" & codPlanCuenta & "', '" & codigo_sucursal & "', '" & codigo_usuario & "',@numPlanCuenta, '" & codigo_empresa & "', @desPlanCuenta, '" & tipo_cuenta & "', '" & asentable & "', '" & nivel_cuenta & "', '" & subcuenta & "', GETDATE() )"
            Else
                Me.sql = "INSERT INTO PLANCUENTAS(CODPLANCUENTA, CODSUCURSAL, CODUSUARIO, NUMPLANCUENTA, CODEMPRESA, DESPLANCUENTA, TIPOCUENTA, ASENTABLE, NIVELCUENTA, SUBCUENTA, DESSUBCUENTA, FECGRA) " & " VALUES ('" & codPlanCuenta & "', '" & codigo_sucursal & "', '" & codigo_usuario & "',@numPlanCuenta, '" & codigo_empresa & "', @desPlanCuenta, '" & tipo_cuenta & "', '" & asentable & "', '" & nivel_cuenta & "', '" & subcuenta & "', @desSubCuenta, GETDATE() )"
            End If
            Me.cmd = New SqlClient.SqlCommand(Me.sql, Me.cnn)
            Me.cmd.Parameters.AddWithValue("@numPlanCuenta", If(numPlanCuenta, ""))
            Me.cmd.Parameters.AddWithValue("@desPlanCuenta", If(desPlanCuenta, ""))
            ' @desSubCuenta is added in both cases; the first statement does not reference it.
            Me.cmd.Parameters.AddWithValue("@desSubCuenta", If(Descripcion_Sub_Cuenta, ""))
            Me.cmd.ExecuteNonQuery()
            Return codPlanCuenta 'nueva
        Catch ex As Exception
            Return 0
        Finally
            Me.cnn.Close()
        End Try

    End Function

    ''' <summary>
    ''' True only when the company's highest account code is non-zero. With no rows, MAX yields
    ''' NULL, converting it to Long throws, and the catch returns False.
    ''' </summary>
    Public Function ExistePlan(ByVal empresa As String) As Boolean
        ser = New BD.ABD
        cnn = ser.Abrir

        sql = ""
        sql = "SELECT MAX(CODPLANCUENTA) AS maximo FROM PLANCUENTAS WHERE CODEMPRESA = @empresa"

        Dim maximo As Long

        Try
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@empresa", If(empresa, ""))
            dr = cmd.ExecuteReader
            Try
                dr.Read()
                maximo = dr.Item("maximo")

                If maximo <> 0 Then
                    Return True 'paso la validacion
                Else
                    Return False
                End If
            Catch ex As Exception
                dr.Close()
                Return False
            Finally
                dr.Close()
                cnn.Close()
            End Try
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Deletes the company's entire plan and returns False only if the statement throws. It reuses
    ''' the current ser instead of creating a new one.
    ''' </summary>
    Public Function Eliminar(ByVal empresa As String) As Boolean

        cnn = ser.Abrir

        sql = ""
        Try
            sql = "DELETE FROM PLANCUENTAS WHERE CODEMPRESA = @empresa"
            cmd = New SqlClient.SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@empresa", If(empresa, ""))
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        Finally
            cnn.Close()
        End Try
        Return True
    End Function
End Class
