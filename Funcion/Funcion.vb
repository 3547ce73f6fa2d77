Imports System.Data.SqlClient
Imports System.Globalization
''' <summary>
''' Shared helpers of the program: table lookups, code validation, menu permissions, colours,
''' currencies and fiscal period. Connections come from BD.ABD (Total.xml). Lookups whose callers
''' pass SQL pieces (column names, conditions that end in "... AND CODEMPRESA", a value closed by
''' "' ---") build their SQL by concatenation; plain values go as parameters.
''' Members used unqualified through Imports Funcion.Funcion are Shared. MaximoMas1,
''' EstablerPrioridad and ExistePrioridad are instance members, because the C# parts call them
''' through an instance.
''' </summary>
Public Class Funcion

#Region "Acceso a datos"
    Private Shared Function Conectar() As SqlConnection
        Dim ser As New BD.ABD
        Return ser.Abrir()
    End Function

    Private Shared Function Comando(ByVal sql As String, ByVal cnn As SqlConnection, ByVal parametros() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, cnn)
        If parametros IsNot Nothing Then
            For i As Integer = 0 To parametros.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(parametros(i)), If(parametros(i + 1), DBNull.Value))
            Next
        End If
        Return cmd
    End Function

    ''' <summary>First column of the first row, or Nothing when there is no row.</summary>
    Private Shared Function Escalar(ByVal sql As String, ByVal ParamArray parametros() As Object) As Object
        Using cnn As SqlConnection = Conectar()
            Return Comando(sql, cnn, parametros).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Result in a DataSet whose table is named "Table", as the callers' bindings expect.</summary>
    Private Shared Function Tabla(ByVal sql As String, ByVal ParamArray parametros() As Object) As DataSet
        Dim ds As New DataSet
        Using cnn As SqlConnection = Conectar()
            Dim da As New SqlDataAdapter(Comando(sql, cnn, parametros))
            da.Fill(ds)
        End Using
        If ds.Tables.Count = 0 Then ds.Tables.Add("Table")
        Return ds
    End Function

    ''' <summary>Open reader; closing it closes its connection.</summary>
    Private Shared Function Lector(ByVal sql As String, ByVal ParamArray parametros() As Object) As SqlDataReader
        Dim cnn As SqlConnection = Conectar()
        Try
            Return Comando(sql, cnn, parametros).ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cnn.Close()
            Throw
        End Try
    End Function

    Private Shared Function Ejecutar(ByVal sql As String, ByVal ParamArray parametros() As Object) As Boolean
        Try
            Using cnn As SqlConnection = Conectar()
                Comando(sql, cnn, parametros).ExecuteNonQuery()
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Shared Function Nulo(ByVal valor As Object) As Boolean
        Return valor Is Nothing OrElse IsDBNull(valor)
    End Function
#End Region

#Region "Colores"
    ' Colours are kept as colour names, the form the program writes with Color.Name and reads back
    ' with ColorDesdeNombre. An empty or unknown name gives 0 for each component.
    Public Shared Function ColorRed(ByVal color As String) As Integer
        Return ColorDesdeNombre(If(color, "").Trim).R
    End Function
    Public Shared Function ColorGreen(ByVal color As String) As Integer
        Return ColorDesdeNombre(If(color, "").Trim).G
    End Function
    Public Shared Function ColorBlue(ByVal color As String) As Integer
        Return ColorDesdeNombre(If(color, "").Trim).B
    End Function

    ''' <summary>
    ''' Turns a saved Color.Name back into a colour: a known name by name, a custom colour's name
    ''' (its ARGB in hexadecimal, e.g. "ff8080c0") as that ARGB.
    ''' </summary>
    Public Shared Function ColorDesdeNombre(ByVal nombre As String) As Drawing.Color
        Dim c As Drawing.Color = Drawing.Color.FromName(nombre)
        Dim argb As Integer
        If Not c.IsKnownColor AndAlso Integer.TryParse(nombre, NumberStyles.HexNumber, CultureInfo.InvariantCulture, argb) Then
            c = Drawing.Color.FromArgb(argb)
        End If
        Return c
    End Function
#End Region

#Region "Búsquedas en tablas"
    ''' <summary>
    ''' SELECT RTRIM(campo) AS descripcion FROM tabla WHERE col = 'valor' AND CODEMPRESA = emp.
    ''' Callers pass SQL pieces in every argument, so all are concatenated; the value is read by
    ''' its alias, as a field "''), SUM(IMPORTED" puts a column before it. "0" when there is no
    ''' row or the value is NULL, and for an empty value (a code not loaded yet), which finds no
    ''' row and would not convert in a numeric column.
    ''' </summary>
    Public Shared Function Descripcion_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As String
        If variable_ingresada = "" Then Return "0"
        Dim t As DataTable = Tabla("SELECT RTRIM(" & nombre_campo & ") AS descripcion FROM " & nombre_tabla & " WHERE " & campo_buscado & " = '" & variable_ingresada & "' AND CODEMPRESA = " & codigo_empresa).Tables(0)
        If t.Rows.Count = 0 OrElse Nulo(t.Rows(0)("descripcion")) Then Return "0"
        Return CStr(t.Rows(0)("descripcion"))
    End Function

    ''' <summary>
    ''' Value of campo for the row found (usually its code), 0 when there is none. An empty value
    ''' names no row and is not asked for: '' against a numeric column is a conversion error.
    ''' </summary>
    Public Shared Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As Long
        If Trim(variable_ingresada) = "" Then Return 0
        Dim r As Object = Escalar("SELECT " & nombre_campo & " FROM " & nombre_tabla & " WHERE " & campo_buscado & " = '" & variable_ingresada & "' AND CODEMPRESA = " & codigo_empresa)
        If Nulo(r) Then Return 0
        Return CLng(r)
    End Function

    Public Shared Function Validar_Tabla_Sin_Empresa(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Long
        Dim r As Object = Escalar("SELECT " & nombre_campo & " FROM " & nombre_tabla & " WHERE " & campo_buscado & " = '" & variable_ingresada & "'")
        If Nulo(r) Then Return 0
        Return CLng(r)
    End Function

    ''' <summary>True when a row exists. condicion ends in "... AND CODEMPRESA = ", the company follows it.</summary>
    Public Shared Function Validar_NumCodigo(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal condicion As String, ByVal codigo_empresa As String) As Boolean
        Return CLng(Escalar("SELECT COUNT(" & nombre_campo & ") FROM " & nombre_tabla & " WHERE " & condicion & codigo_empresa)) > 0
    End Function

    ''' <summary>DataSet with one column NUMCODIGO (the value of campo) for the row with col = valor.</summary>
    Public Shared Function DsRecorrerTabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As DataSet
        Return Tabla("SELECT RTRIM(" & nombre_campo & ") AS NUMCODIGO FROM " & nombre_tabla & " WHERE " & campo_buscado & " = @valor AND CODEMPRESA = @empresa",
                     "@valor", variable_ingresada, "@empresa", codigo_empresa)
    End Function

    Private Shared Function Orden(ByVal tipo As Integer) As String
        ' 1 lists by description, anything else by number. The order starts on its own line so a
        ' caller's "--" that ends the WHERE does not swallow it.
        Return vbCrLf & " ORDER BY " & If(tipo = 1, "Descripcion", "NumCodigo")
    End Function

    ''' <summary>
    ''' Reader with Codigo, NumCodigo and Descripcion for the search window. A non-empty sql is the
    ''' caller's own statement and is run as given. codigo_empresa may carry more conditions.
    ''' </summary>
    Public Shared Function Buscar(ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal codigo_empresa As String, ByVal tipo As Integer, Optional ByVal sql As String = "") As SqlDataReader
        If sql <> "" Then Return Lector(sql)
        Return Lector("SELECT " & campo_codigo & " AS Codigo, RTRIM(" & campo_numcodigo & ") AS NumCodigo, RTRIM(" & campo_descripcion & ") AS Descripcion FROM " & nombre_tabla &
                      " WHERE CODEMPRESA = " & codigo_empresa & Orden(tipo))
    End Function

    ''' <summary>As Buscar; sentencia_where ends in "... CODEMPRESA = " and the company follows it.</summary>
    Public Shared Function Buscar_Where(ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal sentencia_where As String, ByVal codigo_empresa As String, ByVal tipo As Integer) As SqlDataReader
        If sentencia_where = "" Then sentencia_where = "CODEMPRESA = "
        Return Lector("SELECT " & campo_codigo & " AS Codigo, RTRIM(" & campo_numcodigo & ") AS NumCodigo, RTRIM(" & campo_descripcion & ") AS Descripcion FROM " & nombre_tabla &
                      " WHERE " & sentencia_where & codigo_empresa & Orden(tipo))
    End Function

    ''' <summary>Reader with CodCuenta, NumCuenta, DesCuenta and SubCuenta for the account search.</summary>
    Public Shared Function BuscarCuenta(ByVal codigo_empresa As String, ByVal tipo As Integer, ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal campo_subcuenta As String, ByVal nombre_tabla As String, ByVal campo_empresa As String) As SqlDataReader
        Return Lector("SELECT " & campo_codigo & " AS CodCuenta, RTRIM(" & campo_numcodigo & ") AS NumCuenta, RTRIM(" & campo_descripcion & ") AS DesCuenta, RTRIM(ISNULL(" & campo_subcuenta & ", '')) AS SubCuenta FROM " & nombre_tabla &
                      " WHERE " & campo_empresa & " = " & codigo_empresa & vbCrLf & " ORDER BY " & If(tipo = 1, "NumCuenta", "DesCuenta"))
    End Function

    ''' <summary>Reader with Codigo and Descripcion (and the code as NumCodigo) of a whole table.</summary>
    Public Shared Function ConBuscar(ByVal campo_codigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal tipo As Integer) As SqlDataReader
        Return Lector("SELECT " & campo_codigo & " AS Codigo, RTRIM(" & campo_codigo & ") AS NumCodigo, RTRIM(" & campo_descripcion & ") AS Descripcion FROM " & nombre_tabla & Orden(tipo))
    End Function

    ''' <summary>
    ''' Purchase-book search: tipo 1 lists suppliers (Descripcion, Codigo), tipo 2 vouchers (Codigo,
    ''' NumCodigo, Descripcion, Orden), tipo 3 the voucher dates (FECCOMPROBANTE). condicion ends in
    ''' "... LC.CODEMPRESA" and " = company" is added.
    ''' </summary>
    Public Shared Function BuscarMovimientoCompra(ByVal codigo_empresa As Long, ByVal tipo As Integer, ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal campo_orden As String, ByVal tablas As String, ByVal condicion As String, ByVal miva As Boolean, ByVal mcuenta As Boolean) As SqlDataReader
        Return BuscarMovimiento("CONCOMPRAS", "LC.CODPROVEEDOR", codigo_empresa, tipo, campo_codigo, campo_numcodigo, campo_descripcion, campo_orden, tablas, condicion)
    End Function

    ''' <summary>Sales-book search, as BuscarMovimientoCompra with customers.</summary>
    Public Shared Function BuscarMovimientoVenta(ByVal codigo_empresa As Long, ByVal tipo As Integer, ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal campo_orden As String, ByVal tablas As String, ByVal condicion As String, ByVal miva As Boolean, ByVal mcuenta As Boolean) As SqlDataReader
        Return BuscarMovimiento("CONVENTAS", "LC.CODCLIENTE", codigo_empresa, tipo, campo_codigo, campo_numcodigo, campo_descripcion, campo_orden, tablas, condicion)
    End Function

    Private Shared Function BuscarMovimiento(ByVal libro As String, ByVal campo_tercero As String, ByVal codigo_empresa As Long, ByVal tipo As Integer, ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal campo_orden As String, ByVal tablas As String, ByVal condicion As String) As SqlDataReader
        If tablas = "" Then
            tablas = libro & " LC"
            condicion = "LC.CODEMPRESA"
        End If
        Dim donde As String = " FROM " & tablas & " WHERE " & condicion & " = @empresa"
        Select Case tipo
            Case 1
                Return Lector("SELECT DISTINCT " & campo_descripcion & " AS Descripcion, " & campo_tercero & " AS Codigo" & donde & " ORDER BY Descripcion", "@empresa", codigo_empresa)
            Case 3
                Return Lector("SELECT DISTINCT CONVERT(VARCHAR(10), LC." & campo_numcodigo & ", 103) AS FECCOMPROBANTE, LC." & campo_numcodigo & donde & " ORDER BY LC." & campo_numcodigo, "@empresa", codigo_empresa)
            Case Else
                Return Lector("SELECT " & campo_codigo & " AS Codigo, " & campo_numcodigo & " AS NumCodigo, " & campo_descripcion & " AS Descripcion, CONVERT(VARCHAR(10), " & campo_orden & ", 103) AS Orden" & donde & " ORDER BY " & campo_numcodigo, "@empresa", codigo_empresa)
        End Select
    End Function

    Public Shared Function Cantidad_De_Registros_Sin_Empresa(ByVal campo As String, ByVal tabla_y_condicion As String) As Long
        Return CLng(Escalar("SELECT COUNT(" & campo & ") FROM " & tabla_y_condicion))
    End Function

    Public Shared Function ExisteResgistroParaMiEmpresa(ByVal nombre_tabla As String, ByVal codigo_empresa As Long, ByVal campo_empresa As String) As Boolean
        Return CLng(Escalar("SELECT COUNT(*) FROM " & nombre_tabla & " WHERE " & campo_empresa & " = @empresa", "@empresa", codigo_empresa)) > 0
    End Function

    ''' <summary>1 when the account is postable (ASENTABLE), 0 otherwise.</summary>
    Public Shared Function Validar_CuentaAsentable(ByVal codigo_cuenta As Long, ByVal codigo_empresa As Long) As Long
        Dim r As Object = Escalar("SELECT ASENTABLE FROM PLANCUENTAS WHERE CODPLANCUENTA = @cuenta AND CODEMPRESA = @empresa", "@cuenta", codigo_cuenta, "@empresa", codigo_empresa)
        If Nulo(r) Then Return 0
        Return If(CLng(r) <> 0, 1, 0)
    End Function

    ''' <summary>Largest value of campo, 0 for an empty table.</summary>
    Public Shared Function Maximo(ByVal campo As String, ByVal tabla As String) As Long
        Dim r As Object = Escalar("SELECT MAX(" & campo & ") FROM " & tabla)
        If Nulo(r) Then Return 0
        Return CLng(r)
    End Function

    ''' <summary>Next key on the caller's open connection; 0 for an empty table (callers turn it into 1).</summary>
    Public Function MaximoMas1(ByVal campo As String, ByVal tabla As String, ByVal cnn As SqlConnection) As Long
        Dim r As Object = New SqlCommand("SELECT MAX(" & campo & ") + 1 FROM " & tabla, cnn).ExecuteScalar()
        If Nulo(r) Then Return 0
        Return CLng(r)
    End Function

    ''' <summary>Runs the caller's batch in one transaction; False when any statement fails.</summary>
    Public Shared Function Insertar(ByVal sql As String) As Boolean
        Using cnn As SqlConnection = Conectar()
            Dim tr As SqlTransaction = cnn.BeginTransaction()
            Try
                Dim cmd As New SqlCommand(sql, cnn, tr)
                cmd.ExecuteNonQuery()
                tr.Commit()
                Return True
            Catch
                Try
                    tr.Rollback()
                Catch
                End Try
                Return False
            End Try
        End Using
    End Function
#End Region

#Region "Validación en formularios"
    ''' <summary>
    ''' Shows in etiqueta the description of the row whose campo_buscado is the text typed. Returns
    ''' the message to show, "0" for none.
    ''' </summary>
    Public Shared Function descripcion_rango(ByVal texto As TextBox, ByVal etiqueta As Label, ByVal campo_buscado As String, ByVal nombre_tabla As String, ByVal nombre_campo As String, ByVal codigo_empresa As Long) As String
        etiqueta.Text = ""
        If texto.Text.Trim = "" Then Return "0"
        Dim r As Object = Escalar("SELECT RTRIM(" & nombre_campo & ") FROM " & nombre_tabla & " WHERE " & campo_buscado & " = @valor AND CODEMPRESA = @empresa",
                                  "@valor", texto.Text.Trim, "@empresa", codigo_empresa)
        If Nulo(r) Then Return "El código ingresado no existe"
        etiqueta.Text = CStr(r)
        Return "0"
    End Function

    ''' <summary>
    ''' Looks up the typed number (campo_buscado, which may carry leading conditions). Found: the
    ''' code goes to texto.Tag, the description to etiqueta and the button is enabled. Not found:
    ''' Tag 0, label cleared, button disabled and a message returned. "0" means no message.
    ''' </summary>
    Public Shared Function validacion_codigo_tabla_dependiente(ByVal boton As Button, ByVal texto As TextBox, ByVal etiqueta As Label, ByVal campo_codigo As String, ByVal nombre_tabla As String, ByVal campo_descripcion As String, ByVal campo_buscado As String, ByVal codigo_empresa As String) As String
        texto.Tag = 0
        etiqueta.Text = ""
        If texto.Text.Trim = "" Then Return "0"
        Dim ds As DataSet = Tabla("SELECT " & campo_codigo & " AS CODIGO, RTRIM(" & campo_descripcion & ") AS DESCRIPCION FROM " & nombre_tabla &
                                  " WHERE " & campo_buscado & " = '" & texto.Text.Trim.Replace("'", "''") & "' AND CODEMPRESA = " & codigo_empresa)
        If ds.Tables(0).Rows.Count = 0 Then
            If boton IsNot Nothing Then boton.Enabled = False
            Return "El código ingresado no existe"
        End If
        texto.Tag = ds.Tables(0).Rows(0)("CODIGO")
        etiqueta.Text = ds.Tables(0).Rows(0)("DESCRIPCION").ToString
        If boton IsNot Nothing Then boton.Enabled = True
        Return "0"
    End Function

    ''' <summary>
    ''' Checks a new number typed in texto (campo_buscado may carry leading conditions). Already in
    ''' use: focus back on texto, button disabled. Free: focus on the next box, button enabled.
    ''' </summary>
    Public Shared Function crear_validated_codigo(ByVal boton As Button, ByVal texto As TextBox, ByVal siguiente As TextBox, ByVal campo_codigo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal codigo_empresa As Long) As String
        If texto.Text.Trim = "" Then Return "0"
        texto.Text = texto.Text.ToUpper
        Dim n As Long = CLng(Escalar("SELECT COUNT(" & campo_codigo & ") FROM " & nombre_tabla & " WHERE " & campo_buscado & " = @valor AND CODEMPRESA = @empresa",
                                     "@valor", texto.Text.Trim, "@empresa", codigo_empresa))
        If n > 0 Then
            If boton IsNot Nothing Then boton.Enabled = False
            texto.Focus()
            Return "Código ya Existe..!!!"
        End If
        If boton IsNot Nothing Then boton.Enabled = True
        If siguiente IsNot Nothing Then siguiente.Focus()
        Return "Código Nuevo!!!"
    End Function
#End Region

#Region "Permisos"
    Private Shared Function PermisosSql(ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String) As String
        Return "SELECT MU.[SELECT], MU.[INSERT], MU.[UPDATE], MU.[DELETE], MU.[PRINT] FROM " &
               tablaModulos & " M INNER JOIN " & tablaModuloUsuario & " MU ON MU.CODMODULO = M.CODMODULO" &
               " INNER JOIN " & tablaSistemas & " S ON S.CODSISTEMAS = M.CODSISTEMAS" &
               " INNER JOIN " & tablaUsuario & " U ON U.CODUSUARIO = MU.CODUSUARIO" &
               " WHERE RTRIM(M.DESMODULO) = @modulo AND RTRIM(S.NUMSISTEMAS) = @sistema AND MU.CODUSUARIO = @usuario" &
               " AND MU.CODEMPRESA = @empresa AND M.CODEMPRESA = @empresa"
    End Function

    Private Shared Function Permisos(ByVal codModulo As String, ByVal numSistemas As String, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String) As DataRow
        Dim ds As DataSet = Tabla(PermisosSql(tablaModulos, tablaUsuario, tablaSistemas, tablaModuloUsuario),
                                  "@modulo", codModulo, "@sistema", numSistemas.Trim, "@usuario", codUsuario, "@empresa", codEmpresa)
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ds.Tables(0).Rows(0)
    End Function

    Private Shared Function Marcado(ByVal fila As DataRow, ByVal columna As String) As Boolean
        Return fila IsNot Nothing AndAlso Not IsDBNull(fila(columna)) AndAlso CDec(fila(columna)) <> 0
    End Function

    Private Shared Sub Habilitar(ByVal boton As Object, ByVal permitido As Boolean)
        If TypeOf boton Is Control Then CType(boton, Control).Enabled = permitido
    End Sub

    ''' <summary>Number of permission rows that let the user open the module (SELECT); 0 denies entry.</summary>
    Public Shared Function Entrar_OpciondeMenu(ByVal codUsuario As Long, ByVal codModulo As String, ByVal codEmpresa As Long, ByVal numSistemas As String) As Integer
        Dim fila As DataRow = Permisos(codModulo, numSistemas, codUsuario, codEmpresa, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO")
        Return If(Marcado(fila, "SELECT"), 1, 0)
    End Function

    ''' <summary>Enables the report button by the PRINT permission; False when the user has no permission row.</summary>
    Public Shared Function Otorgarpermisos_reportes(ByVal codModulo As String, ByVal numSistemas As String, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, ByVal cmdImprimir As Object, ByVal codEmpresa As Long) As Boolean
        Dim fila As DataRow = Permisos(codModulo, numSistemas, codUsuario, codEmpresa, tablaModulos, tablaUsuario, tablaSistemas, tablaModuloUsuario)
        Habilitar(cmdImprimir, Marcado(fila, "PRINT"))
        Return fila IsNot Nothing
    End Function

    ''' <summary>
    ''' Navigation and search buttons follow SELECT, Eliminar DELETE, Nuevo INSERT and the edit
    ''' button UPDATE. False when the user has no permission row (all buttons disabled).
    ''' </summary>
    Public Shared Function Otorgarpermisos_sin_reporte(ByVal codModulo As String, ByVal numSistemas As String, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, ByVal cmdAnterior As Object, ByVal cmdPrimero As Object, ByVal cmdSiguiente As Object, ByVal cmdUltimo As Object, ByVal cmdEliminar As Object, ByVal cmdBuscar As Object, ByVal cmdNuevo As Object, ByVal cmdModificar As Object, ByVal codEmpresa As Long) As Boolean
        Dim fila As DataRow = Permisos(codModulo, numSistemas, codUsuario, codEmpresa, tablaModulos, tablaUsuario, tablaSistemas, tablaModuloUsuario)
        Dim ver As Boolean = Marcado(fila, "SELECT")
        Habilitar(cmdAnterior, ver)
        Habilitar(cmdPrimero, ver)
        Habilitar(cmdSiguiente, ver)
        Habilitar(cmdUltimo, ver)
        Habilitar(cmdBuscar, ver)
        Habilitar(cmdEliminar, Marcado(fila, "DELETE"))
        Habilitar(cmdNuevo, Marcado(fila, "INSERT"))
        Habilitar(cmdModificar, Marcado(fila, "UPDATE"))
        Return fila IsNot Nothing
    End Function

    ''' <summary>True when the system named clave is registered for the company.</summary>
    Public Shared Function SistemasExiste(ByVal clave As String, ByVal codigo_empresa As Long) As Boolean
        Return CLng(Escalar("SELECT COUNT(*) FROM SISTEMAS WHERE RTRIM(DESSISTEMAS) = @clave AND CODEMPRESA = @empresa",
                            "@clave", If(clave, "").Trim, "@empresa", codigo_empresa)) > 0
    End Function

    ''' <summary>Registers the system clave with its number for the company, with the next CODSISTEMAS.</summary>
    Public Shared Sub InsertarSistemas(ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal numsistemas As String, ByVal clave As String)
        Ejecutar("INSERT INTO SISTEMAS (CODSISTEMAS, CODEMPRESA, CODUSUARIO, NUMSISTEMAS, DESSISTEMAS, FECGRA) " &
                 "SELECT ISNULL(MAX(CODSISTEMAS), 0) + 1, @empresa, @usuario, @numero, @clave, GETDATE() FROM SISTEMAS",
                 "@empresa", codigo_empresa, "@usuario", codigo_usuario, "@numero", numsistemas, "@clave", clave)
    End Sub

    ''' <summary>True when the user already holds a permission row for module codigo.</summary>
    Public Shared Function ModulosExiste(ByVal codigo As String, ByVal valor As String, ByVal codigo_usuario As String) As Boolean
        Return CLng(Escalar("SELECT COUNT(*) FROM MODULOUSUARIO WHERE CODMODULO = @modulo AND CODUSUARIO = @usuario",
                            "@modulo", codigo, "@usuario", codigo_usuario)) > 0
    End Function
#End Region

#Region "Predeterminados"
    ''' <summary>Row of tabla marked as default (campo_prioridad = 1) for the company, columns named as given.</summary>
    Public Shared Function Predeterminado(ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal codigo_empresa As Long, ByVal campo_prioridad As String) As DataSet
        Return Tabla("SELECT " & campo_codigo & ", " & campo_numcodigo & ", " & campo_descripcion & " FROM " & nombre_tabla &
                     " WHERE CODEMPRESA = @empresa AND " & campo_prioridad & " = 1", "@empresa", codigo_empresa)
    End Function

    ''' <summary>
    ''' Sets campo_prioridad = valor, with user and date, on the rows where campo_condicion equals
    ''' the third argument (a value or an SQL piece such as "'GC' AND CODEMPRESA = 7").
    ''' </summary>
    Public Function EstablerPrioridad(ByVal nombre_tabla As String, ByVal codigo_usuario As String, ByVal condicion As String, ByVal campo_usuario As String, ByVal campo_fecha As String, ByVal campo_condicion As String, ByVal campo_prioridad As String, ByVal valor As Integer) As Boolean
        Return Ejecutar("UPDATE " & nombre_tabla & " SET " & campo_prioridad & " = @valor, " & campo_usuario & " = @usuario, " & campo_fecha & " = GETDATE() WHERE " & campo_condicion & " = " & condicion,
                        "@valor", valor, "@usuario", codigo_usuario)
    End Function

    ''' <summary>True when the company already has a row with campo_prioridad = 1.</summary>
    Public Function ExistePrioridad(ByVal nombre_tabla As String, ByVal campo_codigo As String, ByVal codigo_empresa As Integer, ByVal campo_empresa As String, ByVal campo_prioridad As String) As Boolean
        Return CLng(Escalar("SELECT COUNT(" & campo_codigo & ") FROM " & nombre_tabla & " WHERE " & campo_empresa & " = @empresa AND " & campo_prioridad & " = 1",
                            "@empresa", codigo_empresa)) > 0
    End Function

    ''' <summary>Default currency (PRIORIDAD = 1) of the company.</summary>
    Public Shared Function Moneda_Predeterminada(ByVal codigo_empresa As Long) As DataSet
        Return Tabla("SELECT CODMONEDA, RTRIM(NUMMONEDA) AS NUMMONEDA, RTRIM(DESMONEDA) AS DESMONEDA, RTRIM(SIMBOLO) AS SIMBOLO FROM MONEDA WHERE CODEMPRESA = @empresa AND PRIORIDAD = 1",
                     "@empresa", codigo_empresa)
    End Function

    ''' <summary>True when the company's main currency (CONFIGURACION.MONEDA1) uses decimals.</summary>
    Public Shared Function DecimalPrincipal(ByVal codigo_empresa As Long) As Boolean
        Dim r As Object = Escalar("SELECT M.DECIMALES FROM MONEDA M INNER JOIN CONFIGURACION C ON C.MONEDA1 = M.CODMONEDA WHERE C.CODEMPRESA = @empresa",
                                  "@empresa", codigo_empresa)
        Return Not Nulo(r) AndAlso CDec(r) <> 0
    End Function

    ''' <summary>
    ''' One row with the buying and selling rates on fecha of the given currency (Cotizacion1Compra,
    ''' Cotizacion1Venta) and of the company's second currency CONFIGURACION.MONEDA2 (Cotizacion2*),
    ''' as text in the current culture without thousands separator ("7300", "7250,5", as CStr gives
    ''' a number, which TxtMoneda.TextoSQL and the callers' Replace read); "0" where no rate is
    ''' loaded for that date.
    ''' </summary>
    Public Shared Function Moneda_Cotizacion(ByVal codigo_empresa As Long, ByVal codigo_moneda As Object, ByVal fecha As String) As DataSet
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Table")
        For Each c As String In {"Cotizacion1Compra", "Cotizacion1Venta", "Cotizacion2Compra", "Cotizacion2Venta"}
            t.Columns.Add(c, GetType(String))
        Next
        Dim fila As DataRow = t.NewRow()
        Dim dia As Date
        Dim valido As Boolean = Date.TryParse(fecha, dia)
        Dim sql As String = "SELECT FACTORCOBRO, FACTORVENTA FROM COTIZACION WHERE CODEMPRESA = @empresa AND CODMONEDA = {0}" &
                            " AND FECHAMOVIMIENTO >= @dia AND FECHAMOVIMIENTO < @siguiente"
        Dim moneda1 As DataSet = Nothing, moneda2 As DataSet = Nothing
        If valido Then
            moneda1 = Tabla(String.Format(sql, "@moneda"), "@empresa", codigo_empresa, "@moneda", If(Nulo(codigo_moneda), 0, codigo_moneda), "@dia", dia.Date, "@siguiente", dia.Date.AddDays(1))
            moneda2 = Tabla(String.Format(sql, "(SELECT MONEDA2 FROM CONFIGURACION WHERE CODEMPRESA = @empresa)"), "@empresa", codigo_empresa, "@dia", dia.Date, "@siguiente", dia.Date.AddDays(1))
        End If
        fila("Cotizacion1Compra") = Factor(moneda1, "FACTORCOBRO")
        fila("Cotizacion1Venta") = Factor(moneda1, "FACTORVENTA")
        fila("Cotizacion2Compra") = Factor(moneda2, "FACTORCOBRO")
        fila("Cotizacion2Venta") = Factor(moneda2, "FACTORVENTA")
        t.Rows.Add(fila)
        Return ds
    End Function

    Private Shared Function Factor(ByVal ds As DataSet, ByVal columna As String) As String
        If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 OrElse IsDBNull(ds.Tables(0).Rows(0)(columna)) Then Return "0"
        Return CDec(ds.Tables(0).Rows(0)(columna)).ToString("0.#####", CultureInfo.CurrentCulture)
    End Function
#End Region

#Region "Periodo fiscal"
    ''' <summary>Start of the company's fiscal period (CONPARAMETRO.INICIO) as dd/mm/yyyy, "" when not set.</summary>
    Public Shared Function Periodo_Fecha_Inicio(ByVal codigo_empresa As Long) As String
        Return Periodo("INICIO", codigo_empresa)
    End Function

    ''' <summary>End of the company's fiscal period (CONPARAMETRO.FIN) as dd/mm/yyyy, "" when not set.</summary>
    Public Shared Function Periodo_Fecha_Fin(ByVal codigo_empresa As Long) As String
        Return Periodo("FIN", codigo_empresa)
    End Function

    Private Shared Function Periodo(ByVal campo As String, ByVal codigo_empresa As Long) As String
        Dim r As Object = Escalar("SELECT CONVERT(VARCHAR(10), " & campo & ", 103) FROM CONPARAMETRO WHERE CODEMPRESA = @empresa", "@empresa", codigo_empresa)
        If Nulo(r) Then Return ""
        Return CStr(r)
    End Function

    ''' <summary>True when fecha (a date text) falls within the fiscal period, both ends included.</summary>
    Public Shared Function FechaEnPeriodo(ByVal fecha As String, ByVal codigo_empresa As Long) As Boolean
        Dim dia, inicio, fin As Date
        If Not Date.TryParse(fecha, dia) Then Return False
        If Not Date.TryParseExact(Periodo_Fecha_Inicio(codigo_empresa), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, inicio) Then Return False
        If Not Date.TryParseExact(Periodo_Fecha_Fin(codigo_empresa), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, fin) Then Return False
        Return dia.Date >= inicio AndAlso dia.Date <= fin
    End Function
#End Region

#Region "Importes"
    ''' <summary>Rounds to the given decimals, halves away from zero (0,5 gives 1).</summary>
    Public Shared Function Ajuste(ByVal valor As Decimal, ByVal decimales As Integer) As Decimal
        Return Math.Round(valor, decimales, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>Same rounding as Ajuste.</summary>
    Public Shared Function AjusteS(ByVal valor As Decimal, ByVal decimales As Integer) As Decimal
        Return Ajuste(valor, decimales)
    End Function

    ''' <summary>Gives the table the columns of the VAT summary (mIVA) that the book and entry generators fill.</summary>
    Public Shared Function MakeTableMIVA(ByVal tabla As DataTable) As DataTable
        tabla.TableName = "mIVA"
        tabla.Columns.Add("Codigo", GetType(Decimal))
        tabla.Columns.Add("NumIVA", GetType(String))
        tabla.Columns.Add("Descripcion", GetType(String))
        tabla.Columns.Add("Importe", GetType(Decimal))
        tabla.Columns.Add("Impuesto", GetType(Decimal))
        tabla.Columns.Add("CuentaDebe", GetType(Decimal))
        tabla.Columns.Add("CuentaHaber", GetType(Decimal))
        Return tabla
    End Function
#End Region

#Region "Empresa y asientos"
    ''' <summary>Company data for report headers: RUC, FORMULARIONRO, NROORDEN2 and the branch name.</summary>
    Public Shared Function DatosEmpresa(ByVal codigo_empresa As Long, ByVal codigo_sucursal As Long) As SqlDataReader
        Return Lector("SELECT RTRIM(E.RUCCONTRIBUYENTE) AS RUC, RTRIM(E.DESEMPRESA) AS DESEMPRESA, P.FORMULARIONRO, P.NROORDEN2, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL" &
                      " FROM EMPRESA E LEFT JOIN CONPARAMETRO P ON P.CODEMPRESA = E.CODEMPRESA" &
                      " LEFT JOIN SUCURSAL S ON S.CODEMPRESA = E.CODEMPRESA AND S.CODSUCURSAL = @sucursal" &
                      " WHERE E.CODEMPRESA = @empresa", "@empresa", codigo_empresa, "@sucursal", codigo_sucursal)
    End Function

    ''' <summary>Names the book that generated the entry (purchases, sales or revaluation), "" if none.</summary>
    Public Shared Function AsientoDeDonde(ByVal codigo_empresa As Long, ByVal codigo_asiento As Long) As String
        Dim origenes(,) As String = {{"CONCOMPRAS", "Libro de Compras"}, {"CONVENTAS", "Libro de Ventas"}, {"REVALUO", "Revalúo"}}
        For i As Integer = 0 To origenes.GetUpperBound(0)
            If CLng(Escalar("SELECT COUNT(*) FROM " & origenes(i, 0) & " WHERE CODASIENTO = @asiento AND CODEMPRESA = @empresa",
                            "@asiento", codigo_asiento, "@empresa", codigo_empresa)) > 0 Then
                Return ": " & origenes(i, 1)
            End If
        Next
        Return ""
    End Function
#End Region

#Region "Backup"
    ''' <summary>
    ''' Backs the database of Total.xml up to a .bak file in the folder carpeta, named after the
    ''' database and the time. comprimir zips it; eliminar then removes the .bak and keeps the zip.
    ''' </summary>
    Public Shared Function Backup(ByVal carpeta As String, ByVal comprimir As Boolean, ByVal eliminar As Boolean) As Boolean
        Dim ser As New BD.ABD
        ser.Leer()
        Dim baseDatos As String = New SqlConnectionStringBuilder(ser.Conect).InitialCatalog
        Dim archivo As String = IO.Path.Combine(carpeta, baseDatos & "_" & Now.ToString("yyyyMMdd_HHmmss") & ".bak")
        Using cnn As SqlConnection = Conectar()
            Dim cmd As New SqlCommand("BACKUP DATABASE [" & baseDatos.Replace("]", "]]") & "] TO DISK = @archivo", cnn)
            cmd.Parameters.AddWithValue("@archivo", archivo)
            cmd.CommandTimeout = 0
            cmd.ExecuteNonQuery()
        End Using
        If comprimir Then
            Dim zip As String = IO.Path.ChangeExtension(archivo, ".zip")
            Using z As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(zip, IO.Compression.ZipArchiveMode.Create)
                IO.Compression.ZipFileExtensions.CreateEntryFromFile(z, archivo, IO.Path.GetFileName(archivo))
            End Using
            If eliminar Then IO.File.Delete(archivo)
        End If
        Return True
    End Function
#End Region

End Class
