Imports System.Data.SqlClient
Public Class Funcion
    Public Shared Function ColorRed(ByVal color As String) As Integer
        Throw New NotImplementedException
    End Function
    Public Shared Function ColorGreen(ByVal color As String) As Integer
        Throw New NotImplementedException
    End Function
    Public Shared Function ColorBlue(ByVal color As String) As Integer
        Throw New NotImplementedException
    End Function
    Public Shared Function Descripcion_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function Validar_Tabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As Long
        Throw New NotImplementedException
    End Function
    Public Shared Function Validar_Tabla_Sin_Empresa(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String) As Long
        Throw New NotImplementedException
    End Function
    Public Shared Function Validar_NumCodigo(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal condicion As String, ByVal codigo_empresa As String) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function Entrar_OpciondeMenu(ByVal codUsuario As Long, ByVal codModulo As String, ByVal codEmpresa As Long, ByVal numSistemas As String) As Integer
        Throw New NotImplementedException
    End Function
    Public Shared Function Otorgarpermisos_reportes(ByVal codModulo As String, ByVal numSistemas As String, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, ByVal cmdImprimir As Object, ByVal codEmpresa As Long) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function Otorgarpermisos_sin_reporte(ByVal codModulo As String, ByVal numSistemas As String, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, ByVal cmdAnterior As Object, ByVal cmdPrimero As Object, ByVal cmdSiguiente As Object, ByVal cmdUltimo As Object, ByVal cmdEliminar As Object, ByVal cmdBuscar As Object, ByVal cmdNuevo As Object, ByVal cmdGrabar As Object, ByVal codEmpresa As Long) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function DsRecorrerTabla(ByVal nombre_campo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal variable_ingresada As String, ByVal codigo_empresa As String) As DataSet
        Throw New NotImplementedException
    End Function
    Public Shared Function Buscar(ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal codigo_empresa As String, ByVal tipo As Integer, Optional ByVal texto As String = "") As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function Buscar_Where(ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal sentencia_where As String, ByVal codigo_empresa As String, ByVal tipo As Integer) As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function BuscarCuenta(ByVal codigo_empresa As String, ByVal tipo As Integer, ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal campo_subcuenta As String, ByVal nombre_tabla As String, ByVal campo_empresa As String) As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function BuscarMovimientoCompra(ByVal codigo_empresa As Long, ByVal tipo As Integer, ByVal c1 As String, ByVal c2 As String, ByVal c3 As String, ByVal c4 As String, ByVal c5 As String, ByVal c6 As String, ByVal b1 As Boolean, ByVal b2 As Boolean) As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function BuscarMovimientoVenta(ByVal codigo_empresa As Long, ByVal tipo As Integer, ByVal c1 As String, ByVal c2 As String, ByVal c3 As String, ByVal c4 As String, ByVal c5 As String, ByVal c6 As String, ByVal b1 As Boolean, ByVal b2 As Boolean) As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function Periodo_Fecha_Inicio(ByVal codigo_empresa As Long) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function Periodo_Fecha_Fin(ByVal codigo_empresa As Long) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function FechaEnPeriodo(ByVal fecha As String, ByVal codigo_empresa As Long) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function Predeterminado(ByVal campo_codigo As String, ByVal campo_numcodigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal codigo_empresa As Long, ByVal campo_prioridad As String) As DataSet
        Throw New NotImplementedException
    End Function
    Public Shared Function Moneda_Cotizacion(ByVal codigo_empresa As Long, ByVal codigo_moneda As Object, ByVal fecha As String) As DataSet
        Throw New NotImplementedException
    End Function
    Public Shared Function Moneda_Predeterminada(ByVal codigo_empresa As Long) As DataSet
        Throw New NotImplementedException
    End Function
    Public Shared Function DecimalPrincipal(ByVal codigo_empresa As Long) As Boolean
        Throw New NotImplementedException
    End Function
    Public Function MaximoMas1(ByVal campo As String, ByVal tabla As String, ByVal cnn As SqlConnection) As Long
        Throw New NotImplementedException
    End Function
    Public Shared Function Maximo(ByVal campo As String, ByVal tabla As String) As Long
        Throw New NotImplementedException
    End Function
    Public Shared Function Ajuste(ByVal valor As Decimal, ByVal decimales As Integer) As Decimal
        Throw New NotImplementedException
    End Function
    Public Shared Function AjusteS(ByVal valor As Decimal, ByVal decimales As Integer) As Decimal
        Throw New NotImplementedException
    End Function
    Public Shared Function MakeTableMIVA(ByVal tabla As DataTable) As DataTable
        Throw New NotImplementedException
    End Function
    Public Function EstablerPrioridad(ByVal nombre_tabla As String, ByVal codigo_usuario As String, ByVal codigo_empresa As String, ByVal campo_usuario As String, ByVal campo_fecha As String, ByVal campo_empresa As String, ByVal campo_prioridad As String, ByVal valor As Integer) As Boolean
        Throw New NotImplementedException
    End Function
    Public Function ExistePrioridad(ByVal nombre_tabla As String, ByVal campo_codigo As String, ByVal codigo_empresa As Integer, ByVal campo_empresa As String, ByVal campo_prioridad As String) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function ExisteResgistroParaMiEmpresa(ByVal nombre_tabla As String, ByVal codigo_empresa As Long, ByVal campo_empresa As String) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function AsientoDeDonde(ByVal codigo_empresa As Long, ByVal codigo_asiento As Long) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function DatosEmpresa(ByVal codigo_empresa As Long, ByVal codigo_sucursal As Long) As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function descripcion_rango(ByVal texto As TextBox, ByVal etiqueta As Label, ByVal campo_buscado As String, ByVal nombre_tabla As String, ByVal nombre_campo As String, ByVal codigo_empresa As Long) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function validacion_codigo_tabla_dependiente(ByVal boton As Button, ByVal texto As TextBox, ByVal etiqueta As Label, ByVal campo_codigo As String, ByVal nombre_tabla As String, ByVal campo_descripcion As String, ByVal campo_buscado As String, ByVal codigo_empresa As String) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function crear_validated_codigo(ByVal boton As Button, ByVal texto As TextBox, ByVal texto2 As TextBox, ByVal campo_codigo As String, ByVal nombre_tabla As String, ByVal campo_buscado As String, ByVal codigo_empresa As Long) As String
        Throw New NotImplementedException
    End Function
    Public Shared Function Cantidad_De_Registros_Sin_Empresa(ByVal campo As String, ByVal tabla_where As String) As Long
        Throw New NotImplementedException
    End Function
    Public Shared Function ConBuscar(ByVal campo_codigo As String, ByVal campo_descripcion As String, ByVal nombre_tabla As String, ByVal tipo As Integer) As SqlDataReader
        Throw New NotImplementedException
    End Function
    Public Shared Function Insertar(ByVal sql As String) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Sub InsertarSistemas(ByVal codigo_usuario As Long, ByVal codigo_empresa As Long, ByVal numsistemas As String, ByVal clave As String)
        Throw New NotImplementedException
    End Sub
    Public Shared Function ModulosExiste(ByVal codigo As String, ByVal valor As String, ByVal texto As String) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function SistemasExiste(ByVal clave As String, ByVal codigo_empresa As Long) As Boolean
        Throw New NotImplementedException
    End Function
    Public Shared Function Validar_CuentaAsentable(ByVal codigo_cuenta As Long, ByVal codigo_empresa As Long) As Long
        Throw New NotImplementedException
    End Function
    Public Shared Function Backup(ByVal archivo As String, ByVal comprimir As Boolean, ByVal eliminar As Boolean) As Boolean
        Throw New NotImplementedException
    End Function
End Class
