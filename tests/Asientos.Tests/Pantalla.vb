Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' A form test as the program runs it: the session of a new company (Principal's globals and its
''' fiscal period), the main window, and its menu entries opening the forms with the user's
''' permission for each module. Message boxes and the Yes/No question (frmMensaje) are read by a
''' timer, recorded in Avisos and answered: a message box is answered Yes where it asks, else closed; the question is answered Sí.
''' </summary>
Public MustInherit Class PruebaForma
    Inherits PruebaBD
    Implements IDisposable

    Private Const Todo As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Protected ReadOnly E As Empresa
    Protected ReadOnly Avisos As New List(Of String)
    Private ReadOnly vigia As New Timer With {.Interval = 200}
    Private ReadOnly principal As Type = GetType(Contabilidad.MDIContabilidad2).Assembly.GetType("Contabilidad.Principal")
    Private mdi As Contabilidad.MDIContabilidad2
    Private sistema As Long

    Protected Sub New()
        principal.GetMethod("FechaCorta", Todo).Invoke(Nothing, Nothing)
        E = NuevaEmpresa()
        Ejecutar("UPDATE CONPARAMETRO SET MES = 3 WHERE CODEMPRESA = @p0", E.Codigo)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, CODUSUARIO, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, @p2, 1, 1, @p3)", E.Codigo, E.Moneda, E.Usuario, #3/15/2024#)
        Poner("EmpCodigo", E.Codigo) : Poner("EmpDescripcion", "EMPRESA " & E.Codigo) : Poner("SucCodigo", E.Sucursal)
        Poner("SucDescripcion", "CASA CENTRAL") : Poner("UsuCodigo", E.Usuario) : Poner("UsuDescripcion", "USU" & E.Usuario) : Poner("UsuNivel", 1)
        principal.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
        principal.GetMethod("CargarParametrosContables", Todo).Invoke(Nothing, Nothing)
        AddHandler vigia.Tick, AddressOf Vigilar
        vigia.Start()
    End Sub

    Private Sub Poner(ByVal nombre As String, ByVal valor As Object)
        Dim campo As FieldInfo = principal.GetField(nombre, Todo)
        campo.SetValue(Nothing, Convert.ChangeType(valor, campo.FieldType))
    End Sub

    ''' <summary>Clicks the main window's entry (a menu item field of MDIContabilidad2), the user allowed the module, and returns the form it opened.</summary>
    Protected Function Abrir(Of T As Form)(ByVal entrada As String, ByVal modulo As String) As T
        If mdi Is Nothing Then
            sistema = Siguiente("CODSISTEMAS", "SISTEMAS")
            Ejecutar("INSERT INTO SISTEMAS (CODSISTEMAS, CODEMPRESA, NUMSISTEMAS, DESSISTEMAS, CODUSUARIO, FECGRA) VALUES (@p0, @p1, '1', 'CONTABILIDAD', @p2, GETDATE())", sistema, E.Codigo, E.Usuario)
            mdi = New Contabilidad.MDIContabilidad2
            mdi.Show()
        End If
        Dim codigo As Long = Siguiente("CODMODULO", "MODULOS")
        Ejecutar("INSERT INTO MODULOS (CODMODULO, CODEMPRESA, CODSISTEMAS, DESMODULO, CODUSUARIO, FECGRA) VALUES (@p0, @p1, @p2, @p3, @p4, GETDATE())", codigo, E.Codigo, sistema, modulo, E.Usuario)
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT], [INSERT], [UPDATE], [DELETE], [PRINT]) VALUES (@p0, @p1, @p2, 1, 1, 1, 1, 1)", E.Usuario, codigo, E.Codigo)
        Dim antes As Form() = mdi.MdiChildren
        CType(C(mdi, entrada), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        Return mdi.MdiChildren.OfType(Of T).Except(antes.OfType(Of T)).Single()
    End Function

    ''' <summary>A control or other member of the form by its name (the designer's fields are Friend).</summary>
    Protected Shared Function C(ByVal f As Object, ByVal nombre As String) As Object
        Dim p As PropertyInfo = f.GetType().GetProperty(nombre, Todo)
        If p IsNot Nothing Then Return p.GetValue(f, Nothing)
        Return f.GetType().GetField(nombre, Todo).GetValue(f)
    End Function

    ''' <summary>Clicks a button, or a picture used as one.</summary>
    Protected Shared Sub Clic(ByVal f As Form, ByVal boton As String)
        Dim control As Control = CType(C(f, boton), Control)
        If TypeOf control Is Button Then
            CType(control, Button).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>Enters a box, sets its text and raises Validated, as leaving the box does.</summary>
    Protected Shared Sub Escribir(ByVal f As Form, ByVal caja As String, ByVal texto As String)
        Dim control As Control = CType(C(f, caja), Control)
        control.Focus()
        control.Text = texto
        GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>A new entry of Contabilidad › Asientos on that date, its lines given as account, debit, credit, ...; the form is left open.</summary>
    Protected Function Asentar(ByVal fecha As String, ByVal ParamArray lineas() As Object) As Contabilidad.ConAsientos
        Dim f = Abrir(Of Contabilidad.ConAsientos)("AsientosToolStripMenuItem", "ConAsientosEstado")
        Clic(f, "cmdNuevo")
        Escribir(f, "txtFecha", fecha)
        For i As Integer = 0 To lineas.Length - 1 Step 3
            Linea(f, lineas(i), lineas(i + 1), lineas(i + 2))
        Next
        Return f
    End Function

    ''' <summary>One line typed into the line editors and passed to the grid, as the "volcar" picture does.</summary>
    Protected Shared Sub Linea(ByVal f As Form, ByVal cuenta As Object, ByVal debe As String, ByVal haber As String, Optional ByVal comentario As String = "")
        C(f, "txtAsiento1").SetText(CStr(cuenta))
        C(f, "txtAsiento3").Text = debe
        C(f, "txtAsiento4").Text = haber
        C(f, "txtAsiento5").Text = comentario
        Clic(f, "Volcar2")
    End Sub

    ''' <summary>Sets a box's text and leaves it, as tabbing out of it does (the forms that check a box on Leave).</summary>
    Protected Shared Sub Dejar(ByVal f As Form, ByVal caja As String, ByVal texto As String)
        Dim control As Control = CType(C(f, caja), Control)
        control.Text = texto
        GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    Protected Shared Function Textos(ByVal f As Form, ByVal ParamArray cajas() As String) As String()
        Return cajas.Select(Function(n) CStr(C(f, n).Text)).ToArray()
    End Function

    ''' <summary>The notice the form's WinPopup1 shows.</summary>
    Protected Shared Function Aviso(ByVal f As Form) As String
        Return C(f, "WinPopup1").WinPopupMensaje
    End Function

    Private Sub Vigilar(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Avisos.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                Dim si As Button = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                If si IsNot Nothing Then si.PerformClick() Else f.Close()
            ElseIf TypeOf f Is Contabilidad.frmMensaje AndAlso f.Visible Then
                Avisos.Add(CType(C(f, "lblMensaje"), Label).Text)
                CType(C(f, "cmdSi"), Button).PerformClick()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        vigia.Stop()
        If mdi IsNot Nothing Then mdi.Close()
    End Sub
End Class
