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

    Sub Llamar(ByVal nombre As String)
        Principal.GetMethod(nombre, Todo).Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>The form's control (or menu item) declared as Friend WithEvents nombre.</summary>
    Function Miembro(Of T)(ByVal formulario As Object, ByVal nombre As String) As T
        Return CType(formulario.GetType().GetProperty(nombre, Todo).GetValue(formulario, Nothing), T)
    End Function

    ''' <summary>The session of a user as Configuraciones would set it.</summary>
    Sub Sesion(ByVal empresa As Long, ByVal sucursal As Long, ByVal usuario As Long, ByVal nivel As Integer)
        Poner("EmpCodigo", empresa)
        Poner("SucCodigo", sucursal)
        Poner("UsuCodigo", usuario)
        Poner("UsuNivel", nivel)
    End Sub
End Module

''' <summary>
''' Answers the message boxes shown while it lives: a timer finds the open MessageBoxForm, records
''' its text and closes it.
''' </summary>
Friend Class Mensajes
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    Private WithEvents Reloj As New Timer With {.Interval = 200}

    Public Sub New()
        Reloj.Start()
    End Sub

    Private Sub Reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name = "MessageBoxForm" Then
                Textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reloj.Stop()
        Reloj.Dispose()
    End Sub
End Class
