Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Drives the program's forms as the menu leaves them: the session globals of the module Principal
''' (Friend, so reached by reflection), the forms' Friend controls by name, their WinPopup notices.
''' </summary>
Public Module Campos
    ''' <summary>A control or component of the form by its field name (TextBox2, cmdGrabar, ...).</summary>
    Public Function C(ByVal f As Form, ByVal nombre As String) As Object
        Return f.GetType().GetProperty(nombre, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing)
    End Function
End Module

Public MustInherit Class PruebaFormulario
    Inherits PruebaBD

    Private Const Todo As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Protected Shared ReadOnly Modulo As Type = GetType(Contabilidad.Pais).Assembly.GetType("Contabilidad.Principal")

    ''' <summary>The session Acceso and Principal.Configuraciones leave for company e, then its settings.</summary>
    Protected Shared Sub Sesion(ByVal e As Empresa)
        Modulo.GetMethod("FechaCorta", Todo).Invoke(Nothing, Nothing)
        Fijar("UsuCodigo", e.Usuario)
        Fijar("UsuNivel", 1)
        Fijar("EmpCodigo", e.Codigo)
        Fijar("EmpDescripcion", "EMPRESA " & e.Codigo)
        Fijar("SucCodigo", e.Sucursal)
        Fijar("SucDescripcion", "CASA CENTRAL")
        Modulo.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
    End Sub

    Protected Shared Sub Fijar(ByVal nombre As String, ByVal valor As Object)
        Dim f As FieldInfo = Modulo.GetField(nombre, Todo)
        f.SetValue(Nothing, Convert.ChangeType(valor, f.FieldType))
    End Sub

    Protected Shared Function Sesionado(ByVal nombre As String) As Object
        Return Modulo.GetField(nombre, Todo).GetValue(Nothing)
    End Function

    Protected Shared Sub Escribir(ByVal f As Form, ByVal ParamArray campos() As String)
        For i As Integer = 0 To campos.Length - 1 Step 2
            CType(C(f, campos(i)), Control).Text = campos(i + 1)
        Next
    End Sub

    ''' <summary>A click: the button takes the focus (the field left raises its Leave), then Click.</summary>
    Protected Shared Sub Pulsar(ByVal f As Form, ByVal boton As String)
        Dim b As Button = CType(C(f, boton), Button)
        f.ActiveControl = b
        b.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Moves the focus from one field to another, which raises the first one's Leave.</summary>
    Protected Shared Sub Pasar(ByVal f As Form, ByVal desde As String, ByVal hasta As String)
        f.ActiveControl = CType(C(f, desde), Control)
        f.ActiveControl = CType(C(f, hasta), Control)
        Application.DoEvents()
    End Sub

    ''' <summary>The last notice the form showed in its WinPopup1.</summary>
    Protected Shared Function Aviso(ByVal f As Form) As String
        Return CType(C(f, "WinPopup1"), WinPopup.WinPopup).WinPopupMensaje
    End Function

    Protected Shared Function Abrir(Of T As {Form, New})() As T
        Dim f As New T
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Class

''' <summary>
''' Answers the modal windows a form opens while it is alive: message boxes are read and closed,
''' frmMensaje is answered Sí, the search window Buscar gets the text to look for and is closed.
''' </summary>
Public Class Dialogos
    Implements IDisposable

    Public ReadOnly Textos As New List(Of String)
    ''' <summary>What is typed into the search window's box.</summary>
    Public Buscar As String
    Private WithEvents reloj As New Timer With {.Interval = 200}

    Public Sub New()
        reloj.Start()
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    Textos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.Close()
                Case "frmMensaje"
                    Textos.Add(CType(C(f, "lblMensaje"), Label).Text)
                    CType(C(f, "cmdSi"), Button).PerformClick()
                Case "Buscar"
                    CType(C(f, "txtBuscar"), TextBox).Text = Buscar
                    f.Close()
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Dispose()
    End Sub
End Class
