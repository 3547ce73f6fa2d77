Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Drives the program's forms: the session globals of the module Principal (Friend, so set through
''' reflection), the controls by name, the WinPopup notices, and the modal dialogs (frmMensaje is
''' answered Yes, message boxes are read and closed) while a call that may show one runs.
''' </summary>
Public MustInherit Class PruebaFormulario
    Inherits PruebaBD
    Implements IDisposable

    Protected Const Todo As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Protected e As Empresa = NuevaEmpresa()
    Protected Abiertos As New List(Of Form)
    ''' <summary>The texts of the dialogs seen (message boxes and frmMensaje questions).</summary>
    Protected Dialogos As New List(Of String)

    Protected Sub New()
        Modulo.GetMethod("FechaCorta", Todo).Invoke(Nothing, Nothing)
        ' The settings of the shipped ElriVo.XML, read as at login; the session below then replaces its user, company and branch.
        Modulo.GetMethod("Configuraciones", Todo).Invoke(Nothing, Nothing)
        Ejecutar("UPDATE CONFIGURACION SET CANDECIMALESIMPORTE = 0, CANDECIMALESCANTIDAD = 0 WHERE CODEMPRESA = @p0", e.Codigo)
        Global_("EmpCodigo", e.Codigo) : Global_("SucCodigo", e.Sucursal) : Global_("UsuCodigo", e.Usuario)
        Global_("EmpDescripcion", "EMPRESA " & e.Codigo) : Global_("SucDescripcion", "CASA CENTRAL") : Global_("UsuNivel", 1)
        Modulo.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
        Modulo.GetMethod("CargarParametrosContables", Todo).Invoke(Nothing, Nothing)
    End Sub

    Protected Shared ReadOnly Property Modulo As Type
        Get
            Return GetType(Contabilidad.frmMensaje).Assembly.GetType("Contabilidad.Principal")
        End Get
    End Property

    Protected Shared Sub Global_(ByVal nombre As String, ByVal valor As Object)
        Dim f As FieldInfo = Modulo.GetField(nombre, Todo)
        f.SetValue(Nothing, Convert.ChangeType(valor, f.FieldType))
    End Sub

    Protected Function Abrir(Of T As {Form, New})() As T
        Dim f As New T
        Abiertos.Add(f)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Protected Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal nombre As String) As T
        Return CType(f.Controls.Find(nombre, True)(0), T)
    End Function

    ''' <summary>Types a value in a box and raises its Validated, as leaving the box does.</summary>
    Protected Shared Sub Escribir(ByVal f As Form, ByVal caja As String, ByVal texto As String)
        Dim c As Control = Ctl(Of Control)(f, caja)
        c.Text = texto
        GetType(Control).GetMethod("OnValidated", Todo).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>The report a report form's cmdRango last left in Principal.reporte.</summary>
    Protected Shared Function Reporte() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Return CType(Modulo.GetField("reporte", Todo).GetValue(Nothing), CrystalDecisions.CrystalReports.Engine.ReportDocument)
    End Function

    Protected Shared Function Aviso(ByVal f As Form) As String
        Return Ctl(Of WinPopup.WinPopup)(f, "WinPopup1").WinPopupMensaje
    End Function

    ''' <summary>Runs a method of obj's class or of the class it inherits (a form as frmLibroCompraMIva).</summary>
    Protected Shared Function Llamar(ByVal obj As Object, ByVal metodo As String, ByVal ParamArray args() As Object) As Object
        Dim tipo As Type = obj.GetType()
        Do While tipo.GetMethod(metodo, Todo) Is Nothing
            tipo = tipo.BaseType
        Loop
        Return tipo.GetMethod(metodo, Todo).Invoke(obj, args)
    End Function

    ''' <summary>Runs accion while a timer answers the modal dialogs it opens (frmMensaje with respuesta).</summary>
    Protected Sub ConDialogos(ByVal accion As Action, Optional ByVal respuesta As DialogResult = DialogResult.Yes)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           Dialogos.Add(CStr(f.GetType().GetField("msgbox_text", Todo).GetValue(f)))
                                           f.Close()
                                       ElseIf TypeOf f Is Contabilidad.frmMensaje AndAlso f.Modal Then
                                           Dialogos.Add(f.Controls(0).Text)
                                           f.DialogResult = respuesta
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            accion()
        Finally
            reloj.Stop()
            reloj.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Opens a sales book's generation form, gives it the date range, the entry date 31/03/2024 and
    ''' a comment, and clicks Generar (answering Yes); returns its notice.
    ''' </summary>
    Protected Function GenerarAsientos(Of T As {Form, New})(ByVal desde As String, ByVal hasta As String) As String
        Dim f As Form = Abrir(Of T)()
        Ctl(Of TextBox)(f, "TextBox1").Text = desde
        Ctl(Of TextBox)(f, "TextBox2").Text = hasta
        Escribir(f, "TextBox4", "31/03/2024")
        Ctl(Of TextBox)(f, "TextBox5").Text = "VENTAS DE MARZO"
        ConDialogos(Sub() Llamar(f, "cmdGenerar_Click", f, EventArgs.Empty))
        Return Aviso(f)
    End Function

    ''' <summary>Opens a book's reversal form, gives it the date range and clicks Revertir (answering Yes); returns its notice.</summary>
    Protected Function Revertir(Of T As {Form, New})(ByVal desde As String, ByVal hasta As String) As String
        Dim f As Form = Abrir(Of T)()
        Ctl(Of TextBox)(f, "TextBox1").Text = desde
        Ctl(Of TextBox)(f, "TextBox2").Text = hasta
        ConDialogos(Sub() Llamar(f, "cmdRevertir_Click", f, EventArgs.Empty))
        Return Aviso(f)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Abiertos
            f.Dispose()
        Next
    End Sub
End Class
