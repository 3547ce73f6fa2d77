' Inserts, updates, deletes and reads chart-of-accounts rows in the PLANCUENTAS table, and loads
' the MODELO list for a combo box. Each method opens a connection through ser.Abrir, keeps it in
' the shared cnn field and closes it before returning. Completo is the exception: it returns an
' open reader that closes the connection itself. Every method reuses the same cnn, cmd, da, ds and
' sql fields, so one instance must not run two methods at the same time.
Imports System.Data.SqlClient
Imports BD
Imports Funcion
Imports System.Data
Imports System.Globalization

Public Class PlanesCuenta
    ''' <summary>
    ''' Supplies Abrir and Cerrar for every method; Completo replaces this instance with a new one
    ''' before opening.
    ''' </summary>
    Private ser As BD.ABD = New BD.ABD()
    ''' <summary>
    ''' Used only by Insertar, to compute the next free CODPLANCUENTA.
    ''' </summary>
    Private max As New Funcion.Funcion()
    Private sql As String
    Private cmd As SqlCommand
    Private ds As DataSet
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private cnn As SqlConnection
    Private codPlanes As Long
    Private strFecha As String
    Private formato As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("es-PY", True)
    Private fecha, b As Date

    ''' <summary>
    ''' Returns the new CODPLANCUENTA, or 0 if the INSERT throws. When Descripcion_Sub_Cuenta keeps
    ''' its "#LINEA" default, DESSUBCUENTA is not written. For example, if MaximoMas1 yields 15, the
    ''' row is stored with key 15 and 15 is returned.
    ''' </summary>
    Function Insertar(ByVal codigo_sucursal As Long, ByVal codigo_usuario As Integer, ByVal numPlanCuenta As Long, ByVal codigo_empresa As Integer, ByVal desPlanCuenta As String, ByVal tipo_cuenta As Integer, ByVal asentable As Integer, ByVal nivel_cuenta As Integer, ByVal subcuenta As Long, Optional ByVal Descripcion_Sub_Cuenta As String = "#LINEA") As Long
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        ' The key is read before the Try block, so an exception from opening the connection or
        ' from this lookup reaches the caller instead of producing 0.
        codPlanes = max.MaximoMas1("CODPLANCUENTA", "PLANCUENTAS", cnn)
        ' If the helper yields 0, the key is forced to 1, so a successful insert never returns the
        ' 0 that signals failure.
        If codPlanes = 0 Then codPlanes = 1
        Try

            sql = ""


            ' "#LINEA" marks that the caller gave no sub-account description, so this branch
            ' leaves the DESSUBCUENTA column out entirely.
            If Descripcion_Sub_Cuenta = "#LINEA" Then
                sql = "INSERT INTO PLANCUENTAS(CODPLANCUENTA, CODSUCURSAL, CODUSUARIO, NUMPLANCUENTA, CODEMPRESA, DESPLANCUENTA, TIPOCUENTA, ASENTABLE, NIVELCUENTA, SUBCUENTA, FECGRA)  VALUES ('" & codPlanes & "', '" & codigo_sucursal & "', '" & codigo_usuario & "','" & numPlanCuenta & "', '" & codigo_empresa & "', @desplancuenta, '" & tipo_cuenta & "', '" & asentable & "', '" & nivel_cuenta & "', " & subcuenta & ", GETDATE() )"
            Else
                sql = "INSERT INTO PLANCUENTAS(CODPLANCUENTA, CODSUCURSAL, CODUSUARIO, NUMPLANCUENTA, CODEMPRESA, DESPLANCUENTA, TIPOCUENTA, ASENTABLE, NIVELCUENTA, SUBCUENTA, FECGRA, DESSUBCUENTA)  VALUES ('" & codPlanes & "', '" & codigo_sucursal & "', '" & codigo_usuario & "','" & numPlanCuenta & "', '" & codigo_empresa & "', @desplancuenta, '" & tipo_cuenta & "', '" & asentable & "', '" & nivel_cuenta & "', " & subcuenta & ", GETDATE(), @dessubcuenta )"

            End If

            cmd = New SqlCommand(sql, cnn)
            ' If(..., String.Empty) turns Nothing into an empty string, so the parameter always
            ' carries a value.
            cmd.Parameters.AddWithValue("@desplancuenta", If(desPlanCuenta, String.Empty))
            ' This parameter is added in both branches, but only the second SQL text references
            ' it.
            cmd.Parameters.AddWithValue("@dessubcuenta", If(Descripcion_Sub_Cuenta, String.Empty))
            cmd.ExecuteNonQuery()
            Insertar = codPlanes
        Catch
            Insertar = 0
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' The key arrives as a string and is trimmed before it is bound. Returns True even when no row
    ''' matched, because the affected-row count is not checked. Returns False only if an exception
    ''' occurs; Exit Function in the Catch still runs the Finally block.
    ''' </summary>
    Function Eliminar(ByVal valor_de_la_clave_primaria As String) As Boolean
        cnn = ser.Abrir()
        sql = ""
        Try
            sql = "DELETE FROM PLANCUENTAS WHERE CODPLANCUENTA = @codplancuenta"
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@codplancuenta", valor_de_la_clave_primaria.Trim)
            cmd.ExecuteNonQuery()
        Catch
            Eliminar = False
            Exit Function
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        Eliminar = True
    End Function

    ''' <summary>
    ''' Rewrites every column of the row with key codplancuenta except CODEMPRESA, and stamps FECGRA
    ''' with the server time. The "#LINEA" default works as in Insertar. Returns True when no
    ''' exception occurs, even if no row matched the key.
    ''' </summary>
    Public Function Modificar(ByVal codplancuenta As Long, ByVal codigo_sucursal As Long, ByVal codigo_usuario As Integer, ByVal numPlanCuenta As Long, ByVal codigo_empresa As Integer, ByVal desPlanCuenta As String, ByVal tipo_cuenta As Integer, ByVal asentable As Integer, ByVal nivel_cuenta As Integer, ByVal subcuenta As Long, Optional ByVal Descripcion_Sub_Cuenta As String = "#LINEA") As Boolean
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        Try
            sql = ""

            If (Descripcion_Sub_Cuenta = "#LINEA") Then
                sql = "UPDATE PLANCUENTAS SET CODSUCURSAL = " & codigo_sucursal & ", CODUSUARIO = " & codigo_usuario & ", NUMPLANCUENTA = '" & numPlanCuenta & "', " & " DESPLANCUENTA = @desplancuenta, TIPOCUENTA = '" & tipo_cuenta & "', " & " ASENTABLE = '" & asentable & "', " & " NIVELCUENTA = '" & nivel_cuenta & "', SUBCUENTA = " & subcuenta & ", FECGRA = GETDATE() WHERE CODPLANCUENTA = " & codplancuenta & ""

            Else

                sql = "UPDATE PLANCUENTAS SET CODSUCURSAL = " & codigo_sucursal & ", CODUSUARIO = " & codigo_usuario & ", NUMPLANCUENTA = '" & numPlanCuenta & "', " & " DESPLANCUENTA = @desplancuenta, TIPOCUENTA = '" & tipo_cuenta & "', " & " ASENTABLE = '" & asentable & "', " & " NIVELCUENTA = '" & nivel_cuenta & "', SUBCUENTA = " & subcuenta & ", FECGRA = GETDATE(), DESSUBCUENTA = @dessubcuenta WHERE CODPLANCUENTA = " & codplancuenta & ""

            End If

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@desplancuenta", If(desPlanCuenta, String.Empty))
            cmd.Parameters.AddWithValue("@dessubcuenta", If(Descripcion_Sub_Cuenta, String.Empty))
            cmd.ExecuteNonQuery()
            Modificar = True
        Catch
            Modificar = False
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
    End Function

    ''' <summary>
    ''' Fill errors are not caught; the Finally block still closes the connection before the
    ''' exception propagates.
    ''' </summary>
    Function ComBoBoxModelo() As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter()
        da = New SqlDataAdapter("SELECT CODMODELO, DESMODELO FROM MODELO", cnn)
        ds = New DataSet
        Try
            da.Fill(ds)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        ComBoBoxModelo = ds
    End Function

    ''' <summary>
    ''' Returns only the key column for the given company, for callers that step through the
    ''' accounts.
    ''' </summary>
    Function DsRecorrerCodigo(ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter()
        sql = ""
        sql = "SELECT CODPLANCUENTA  FROM PLANCUENTAS WHERE CODEMPRESA = " & codigo_empresa & ""
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        Try
            da.Fill(ds)
        Finally
            cnn.Close()
            ser.Cerrar(cnn)
        End Try
        DsRecorrerCodigo = ds
    End Function

    ''' <summary>
    ''' Returns the full row matching both the key and the company, or an empty table when none
    ''' matches.
    ''' </summary>
    Function DsRecorrerDescripcion(ByVal codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter()
        sql = ""
        sql = "SELECT * FROM PLANCUENTAS WHERE CODPLANCUENTA = " & codigo_de_busqueda & " AND CODEMPRESA = " & codigo_empresa & ""
        da = New SqlDataAdapter(sql, cnn)
        ds = New DataSet
        Try
            da.Fill(ds)
        Finally
            cnn.Close()
        End Try
        DsRecorrerDescripcion = ds
    End Function

    ''' <summary>
    ''' The caller must close the returned reader, because CommandBehavior.CloseConnection makes
    ''' that close release the connection. If the command fails, the connection is closed here and
    ''' the exception is rethrown.
    ''' </summary>
    Function Completo(ByVal Codigo_De_Empresa As Long) As SqlDataReader
        ser = New BD.ABD()
        cnn = ser.Abrir()
        sql = ""
        ' ISNULL turns a missing sub-account description into a single space, so a reader gets a
        ' string rather than DBNull.
        sql = "SELECT CODPLANCUENTA, NUMPLANCUENTA, DESPLANCUENTA, TIPOCUENTA, ASENTABLE, NIVELCUENTA, SUBCUENTA, ISNULL(DESSUBCUENTA, ' ') AS DESSUBCUENTA " & _
        " FROM PLANCUENTAS WHERE CODEMPRESA = " & Codigo_De_Empresa & ""
        Try
            cmd = New SqlCommand(sql, cnn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Return dr
        Catch
            cnn.Close()
            Throw
        Finally
        End Try
    End Function

End Class
