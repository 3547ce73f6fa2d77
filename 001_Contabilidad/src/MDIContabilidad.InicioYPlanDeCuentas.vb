' Main MDI window of the accounting module: on load it hides two menus for user level 3, builds
' the DsBalance.xsd path in Direccion, loads the company's account-order values into shared
' globals and warns through a popup about any that are zero. Each menu handler follows one
' sequence: create the child form, parent it to this window, set ModuloCodigo, ask sentFuncion
' whether the user may enter, then show the form and apply button permissions. UsuCodigo,
' EmpCodigo and NumSistemas are shared globals read by every handler; Configuraciones fills the
' user, company and branch ones from ElriVo.XML.
Option Strict Off
Option Explicit On
Imports MetroFramework
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Minimizes the window and starts TimerOptimizar; the tick handler maximizes it again, so the
    ''' window comes back after one timer interval, set outside this code.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.WindowState = FormWindowState.Minimized
        TimerOptimizar.Enabled = True
    End Sub

    ''' <summary>
    ''' Disabling the timer inside its own tick makes the restore one-shot; without it the window
    ''' would be re-maximized on every interval.
    ''' </summary>
    Private Sub TimerOptimizar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOptimizar.Tick
        Me.WindowState = FormWindowState.Maximized
        TimerOptimizar.Enabled = False
    End Sub

 
    ''' <summary>
    ''' Forces a full repaint of the MDI window on every size change, including the minimize and
    ''' maximize done by the timer pair above.
    ''' </summary>
    Private Sub MDIContabilidad_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the account-order numbers for EmpCodigo through the hidden text boxes: each is bound
    ''' to a column of the table named "Table", which pushes the first row's value into its Text;
    ''' the bindings are then removed and the text is turned into numbers in the shared globals.
    ''' </summary>
    Sub CargarOrden()
        Dim dsOrden As New DataSet
        ' Bindings are cleared first because adding a second binding on the same "Text" property
        ' throws, which would happen if this runs more than once.
        Me.txtActivo.DataBindings.Clear()
        Me.txtPasivo.DataBindings.Clear()
        Me.txtIngresos.DataBindings.Clear()
        Me.txtEgresos.DataBindings.Clear()
        Me.txtResultado.DataBindings.Clear()
        Me.txtPatrimonio.DataBindings.Clear()
        Me.txtFuturo1.DataBindings.Clear()
        Me.txtFuturo2.DataBindings.Clear()

        ' The result must hold a table named "Table" with columns Activo, Pasivo, Ingresos,
        ' Egresos, Resultado, Patrimonio, Futuro1 and Futuro2, matching the binding paths below.
        dsOrden = sentOrdenCuentas.DsRecorrerDescripcion(EmpCodigo)

        Me.txtActivo.DataBindings.Add(New Binding("Text", dsOrden, "Table.Activo"))
        Me.txtPasivo.DataBindings.Add(New Binding("Text", dsOrden, "Table.Pasivo"))
        Me.txtIngresos.DataBindings.Add(New Binding("Text", dsOrden, "Table.Ingresos"))
        Me.txtEgresos.DataBindings.Add(New Binding("Text", dsOrden, "Table.Egresos"))
        Me.txtResultado.DataBindings.Add(New Binding("Text", dsOrden, "Table.Resultado"))
        Me.txtPatrimonio.DataBindings.Add(New Binding("Text", dsOrden, "Table.Patrimonio"))
        Me.txtFuturo1.DataBindings.Add(New Binding("Text", dsOrden, "Table.Futuro1"))
        Me.txtFuturo2.DataBindings.Add(New Binding("Text", dsOrden, "Table.Futuro2"))

        ' Once the bindings are removed, each Text keeps the value it was given, so disposing the
        ' DataSet here does not empty the boxes read below.
        dsOrden.Dispose()
        Me.txtActivo.DataBindings.Clear()
        Me.txtPasivo.DataBindings.Clear()
        Me.txtIngresos.DataBindings.Clear()
        Me.txtEgresos.DataBindings.Clear()
        Me.txtResultado.DataBindings.Clear()
        Me.txtPatrimonio.DataBindings.Clear()
        Me.txtFuturo1.DataBindings.Clear()
        Me.txtFuturo2.DataBindings.Clear()

        ' Val reads the leading number and yields 0 for empty or non-numeric text, e.g. "12" gives
        ' 12, "" gives 0, so a missing value counts as undefined.
        Activo = Val(Me.txtActivo.Text)
        Pasivo = Val(Me.txtPasivo.Text)
        Ingresos = Val(Me.txtIngresos.Text)
        Egresos = Val(Me.txtEgresos.Text)
        Resultados = Val(Me.txtResultado.Text)
        Patrimonio = Val(Me.txtPatrimonio.Text)
        Futuro1 = Val(Me.txtFuturo1.Text)
        Futuro2 = Val(Me.txtFuturo2.Text)

        ' A single message covers all six main groups; Futuro1 and Futuro2 are not checked, so
        ' zero is accepted for them.
        If Activo = 0 Or _
                     Pasivo = 0 Or _
                     Ingresos = 0 Or _
                     Egresos = 0 Or _
                     Resultados = 0 Or _
                     Patrimonio = 0 Then
            Call Mensaje("No ha definido el Orden de su Plan de Cuentas aún!!!")
        End If


    End Sub
    ''' <summary>
    ''' Every call reuses the one WinPopup1 control and overwrites its title and message, so several
    ''' calls in a row, as in the load handler, write to that same control.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' User level 3 loses the MenuEmpresasMadre and MenuUsuario entries; other levels see all
    ''' menus.
    ''' </summary>
    Private Sub MDIContabilidad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If UsuNivel = 3 Then
            MenuEmpresasMadre.Visible = False
            MenuUsuario.Visible = False
        End If

        ' If the application path ends in "bin", the last four characters (the separator plus
        ' "bin") are cut, e.g. "C:\App\bin" becomes "C:\App" and then "C:\App\DsBalance.xsd".
        Direccion = sentSistema.AppPath(False)
        ' A path shorter than three characters makes Substring throw; the empty Catch swallows
        ' that and Finally still appends the file name.
        Try
            Dim cadena As String = Direccion.Substring(Direccion.Length - 3, 3)
            If cadena = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion + "\DsBalance.xsd"
        End Try

        ' CargarOrden may already show its own general warning; the checks below then write one
        ' message per missing group to the same popup.
        CargarOrden()

        If Activo = 0 Then
            Call Mensaje("No ha establecido el orden de las cuentas para el Activo")
        End If
        If Pasivo = 0 Then
            Call Mensaje("No ha establecido el orden de las cuentas para el Pasivo")
        End If

        If Ingresos = 0 Then
            Call Mensaje("No ha establecido el orden de las cuentas para los Ingresos")
        End If

        If Egresos = 0 Then
            Call Mensaje("No ha establecido el orden de las cuentas para los Egresos")
        End If

        ' Patrimonio gets no separate message here, although CargarOrden counts it in its general
        ' warning.
        If Resultados = 0 Then
            Call Mensaje("No ha establecido el orden de las cuentas para el Resultado del Ejercicio")
        End If

        ' The boxes exist only as binding targets for CargarOrden, so they are hidden once the
        ' values have been read.
        Me.txtActivo.Visible = False
        Me.txtPasivo.Visible = False
        Me.txtIngresos.Visible = False
        Me.txtEgresos.Visible = False
        Me.txtPatrimonio.Visible = False
        Me.txtResultado.Visible = False
        Me.txtFuturo1.Visible = False
        Me.txtFuturo2.Visible = False
    End Sub
    ''' <summary>
    ''' Fills the user, company and branch globals from ElriVo.XML, which sits in the same folder
    ''' as the executing assembly, not the working directory.
    ''' </summary>
    Public Sub Configuraciones()
        Dim thisAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim fullName As String = thisAssembly.Location
        Dim carpeta As String = fullName

        ' Only the folder is kept, so ElriVo.XML is looked up beside the assembly file.
        carpeta = System.IO.Path.GetDirectoryName(fullName)
        Dim fic As New System.IO.FileInfo(carpeta & "\ElriVo.XML")
        Dim documentoXml As New System.Xml.XmlDocument()
        Dim nodo As System.Xml.XmlNode

        ' A missing or malformed file makes Load throw; there is no handler here, so the exception
        ' reaches the caller.
        documentoXml.Load(fic.FullName) 'carga archivo a memoria 

        ' Walks the child nodes of the "Usuario" element under "configuration"; the indexer
        ' returns Nothing when either element is absent.
        For Each nodo In documentoXml("configuration")("Usuario")
            ' Only "add" elements carry settings; comments and other nodes are skipped.
            If nodo.Name = "add" Then
                ' Each key is compared on its own, so if a key appears twice the later value wins;
                ' keys not listed here are ignored.
                If nodo.Attributes.GetNamedItem("key").Value = "UsuCodigo" Then
                    UsuCodigo = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "UsuDescripcion" Then
                    UsuDescripcion = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "UsuNivel" Then
                    UsuNivel = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "EmpCodigo" Then
                    EmpCodigo = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "EmpDescripcion" Then
                    EmpDescripcion = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "SucCodigo" Then
                    SucCodigo = nodo.Attributes.GetNamedItem("value").Value
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "SucDescripcion" Then
                    SucDescripcion = nodo.Attributes.GetNamedItem("value").Value
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The pattern shared by all menu handlers below: the child is created and parented before the
    ''' access check, and on a nonzero result it is shown before permissions are applied.
    ''' </summary>
    Private Sub menuAsientos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAsientos.Click
        Dim frm As New ConAsientos
        ' Setting IsMdiContainer on every click is harmless once it is already True, and it must
        ' be True before a child's MdiParent can be set.
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ' ModuloCodigo is a shared global, so after each click it holds the code of the last menu
        ' option opened.
        ModuloCodigo = "ConAsientosEstado"
        ' The child form is built and parented before the check. On a 0 result it is disposed
        ' unshown, and the handler leaves before the permission step.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        ' Passes the child's navigation and edit buttons together with the permission table names;
        ' when this returns False, a message is shown and the handler exits, while the already
        ' shown form is left open.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same sequence as the entries handler, with module code "MonedaEstado" and the Moneda form.
    ''' </summary>
    Private Sub menuMoneda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuMoneda.Click
        Dim frm As New Moneda
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "MonedaEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same sequence, using module code "Empresa" for the company form.
    ''' </summary>
    Private Sub MenuEmpresa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEmpresa.Click
        Dim frm As New Empresa
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "Empresa"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same sequence, using module code "Sucursal" for the branch form.
    ''' </summary>
    Private Sub MenuSucursal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSucursal.Click
        Dim frm As New Sucursal
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "Sucursal"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        ' cmdbuscar differs from cmdBuscar only in case, and Visual Basic names are
        ' case-insensitive, so it is the same member.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' End stops the process at once, without raising the forms' closing events.
    ''' </summary>
    Private Sub MenuSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSalir.Click
        End
    End Sub

    ''' <summary>
    ''' Same sequence, using module code "ConPlan" for the PlanCuentas form.
    ''' </summary>
    Private Sub MenuPlanCuentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPlanCuentas.Click
        Dim frm As New PlanCuentas
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConPlan"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same sequence, using module code "ConModeloEstado" for the ConModelo form.
    ''' </summary>
    Private Sub MenuModelos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModelos.Click
        Dim frm As New ConModelo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConModeloEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Same sequence, using module code "ConPlanModelo" for the ConPlanDeCuentas form.
    ''' </summary>
    Private Sub MenuPlanes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPlanes.Click
        Dim frm As New ConPlanDeCuentas
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConPlanModelo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' ConProcesos is checked with Otorgarpermisos_reportes, which receives only its cmdSiguiente
    ''' button instead of the full set of navigation and edit buttons.
    ''' </summary>
    Private Sub MenuCopiarPlandeCuentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopiarPlandeCuentas.Click
        Dim frm As New ConProcesos
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConProcesos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdSiguiente, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens the same ConProcesos form under the same "ConProcesos" access code as the menu above,
    ''' so both entries share one permission setting.
    ''' </summary>
    Private Sub MenuEstablecerCuentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEstablecerCuentas.Click
        Dim frm As New ConProcesos
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConProcesos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            ' The tab is chosen before Show, so the form first appears on its second tab (index 1)
            ' instead of the first.
            frm.TabControl1.SelectedIndex = 1
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdSiguiente, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub


End Class
