Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Reaches the program's Friend members the tests drive: the module Principal (its session globals
''' and start-up subs) and the forms' Friend WithEvents controls.
''' </summary>
Friend Module Programa
    Private ReadOnly Principal As Type = GetType(Contabilidad.Acceso).Assembly.GetType("Contabilidad.Principal", True)
    Private Const Todo As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Function Leer(ByVal nombre As String) As Object
        Return Principal.GetField(nombre, Todo).GetValue(Nothing)
    End Function

    Sub Poner(ByVal nombre As String, ByVal valor As Object)
        Dim campo As FieldInfo = Principal.GetField(nombre, Todo)
        campo.SetValue(Nothing, If(valor Is Nothing, Nothing, Convert.ChangeType(valor, campo.FieldType)))
    End Sub

    Function Llamar(ByVal nombre As String, ByVal ParamArray argumentos() As Object) As Object
        Return Principal.GetMethod(nombre, Todo).Invoke(Nothing, argumentos)
    End Function

    ''' <summary>The form's control (or menu item) declared as Friend WithEvents nombre.</summary>
    Function Miembro(Of T)(ByVal formulario As Object, ByVal nombre As String) As T
        Return CType(formulario.GetType().GetProperty(nombre, Todo).GetValue(formulario, Nothing), T)
    End Function

    ''' <summary>The session of a user as Configuraciones would set it.</summary>
    Sub Sesion(ByVal empresa As Long, ByVal sucursal As Long, ByVal usuario As Long, ByVal nivel As Integer)
        Llamar("FechaCorta")
        Poner("EmpCodigo", empresa)
        Poner("SucCodigo", sucursal)
        Poner("UsuCodigo", usuario)
        Poner("UsuNivel", nivel)
    End Sub
End Module
