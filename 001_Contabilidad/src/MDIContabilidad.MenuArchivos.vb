' Opens the accounting menu's maintenance screens, with one click handler per screen, and every
' handler follows the same gate. It creates the form and stores its module code in the shared
' ModuloCodigo. It then asks sentFuncion.Entrar_OpciondeMenu whether UsuCodigo may enter that
' module for EmpCodigo and NumSistemas, and either reports denial and disposes the form or shows
' it. After the form is shown, a second sentFuncion call receives some of the form's command
' buttons with the strings MODULOS, USUARIO, SISTEMAS and MODULOUSUARIO; a False result only
' raises a notice and the form stays open. Every screen except Configuracion becomes an MDI child
' of this window, while Configuracion runs as a modal dialog. ModuloCodigo is written before each
' check and never reset here, so it keeps the code of the last screen requested, whether or not
' access was granted.
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form
#Region " variables "

#End Region
    ''' <summary>
    ''' Opens ConProcesos on its third tab and hands only cmdSiguiente to the report-style
    ''' permission call, unlike the record screens below, which hand over eight buttons.
    ''' </summary>
    Private Sub MenuParametros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuParametros.Click
        Dim frm As New ConProcesos
        ' WinForms throws when MdiParent is set to a form that is not an MDI container, so the
        ' flag must be switched on first; each handler repeats it so any of them can be the first
        ' to run.
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ' Both calls below receive this shared value, so it has to be assigned before them.
        ModuloCodigo = "ConProcesos"
        ' Zero means no access and the new form is disposed unshown; any other value lets the screen
        ' open.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            ' The form was created and parented but never shown, so disposing it releases it
            ' without any window appearing.
            frm.Dispose()
        Else
            ' Index 2 is the third page, so the TabControl needs at least three pages or this
            ' assignment throws; setting it before Show makes the form open on that page.
            frm.TabControl1.SelectedIndex = 2
            frm.Show()
            ' This runs after Show, so the form's Load event has already fired when its button
            ' reaches the permission call.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdSiguiente, EmpCodigo) = False Then
                ' Nothing is undone on False; the user is told and the screen remains open.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The module code ConCentroCostoEstado differs from the class name ConCentroCostos, so access
    ''' and permissions for this screen are looked up under that code.
    ''' </summary>
    Private Sub MenuCentroDeCostos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCentroDeCostos.Click
        Dim CenCos As New ConCentroCostos
        Me.IsMdiContainer = True
        CenCos.MdiParent = Me
        ModuloCodigo = "ConCentroCostoEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            CenCos.Dispose()
        Else
            CenCos.Show()
            ' The buttons go in a fixed order: cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo,
            ' cmdEliminar, the search button, cmdNuevo, cmdModificar, then EmpCodigo. Every record
            ' screen in this class uses the same order, so a new screen must supply its search
            ' button in the sixth slot whatever it is called.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", CenCos.cmdAnterior, CenCos.cmdPrimero, CenCos.cmdSiguiente, CenCos.cmdUltimo, CenCos.cmdEliminar, CenCos.cmdBuscar, CenCos.cmdNuevo, CenCos.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Configuracion is shown modally and never gets an MDI parent, because WinForms refuses
    ''' ShowDialog on a form that has one.
    ''' </summary>
    Private Sub MenuConfiguracion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfiguracion.Click
        Dim Conf As New Configuracion

        ModuloCodigo = "Configuracion"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
        Else
            ' Unlike the other handlers, the permission call comes before the form opens, because
            ' ShowDialog blocks until the dialog closes; cmdGrabar is the only button passed.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Conf.cmdGrabar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
            Conf.ShowDialog()
        End If
        ' Dispose is needed on both paths: a form closed after ShowDialog is only hidden, and on
        ' the denied path it was never shown.
        Conf.Dispose()
    End Sub
    Private Sub MenuPais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPais.Click
        Dim paises As New Pais
        Me.IsMdiContainer = True
        paises.MdiParent = Me
        ModuloCodigo = "Pais"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            paises.Dispose()
        Else
            paises.Show()
            ' VB names are case-insensitive, so cmdbuscar here and cmdBuscar in other handlers
            ' both bind to whatever search member each form declares.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", paises.cmdAnterior, paises.cmdPrimero, paises.cmdSiguiente, paises.cmdUltimo, paises.cmdEliminar, paises.cmdbuscar, paises.cmdNuevo, paises.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuCiudad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCiudad.Click
        ' The local variable has the same name as its class, so from this line on
        ' Ciudad.cmdAnterior and the other members read the new instance's buttons.
        Dim Ciudad As New Ciudad

        Me.IsMdiContainer = True
        Ciudad.MdiParent = Me
        ModuloCodigo = "Ciudad"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Ciudad.Dispose()
        Else
            Ciudad.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Ciudad.cmdAnterior, Ciudad.cmdPrimero, Ciudad.cmdSiguiente, Ciudad.cmdUltimo, Ciudad.cmdEliminar, Ciudad.cmdbuscar, Ciudad.cmdNuevo, Ciudad.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuDepartamento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuDepartamento.Click
        Dim Dept As New Departamento


        Me.IsMdiContainer = True
        Dept.MdiParent = Me
        Dept.MdiParent = Me
        ' Access and permissions for this screen are keyed by the string Departamento.
        ModuloCodigo = "Departamento"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Dept.Dispose()
        Else
            Dept.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Dept.cmdAnterior, Dept.cmdPrimero, Dept.cmdSiguiente, Dept.cmdUltimo, Dept.cmdEliminar, Dept.cmdbuscar, Dept.cmdNuevo, Dept.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuZona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuZona.Click
        ' As with Ciudad, the variable Zona shadows the class name, so every later Zona reference
        ' means this instance.
        Dim Zona As New Zona


        Me.IsMdiContainer = True
        Zona.MdiParent = Me
        ModuloCodigo = "Zona"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Zona.Dispose()
        Else
            Zona.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Zona.cmdAnterior, Zona.cmdPrimero, Zona.cmdSiguiente, Zona.cmdUltimo, Zona.cmdEliminar, Zona.cmdBuscar, Zona.cmdNuevo, Zona.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuProveedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProveedor.Click
        Dim Prove As New Proveedor

        Me.IsMdiContainer = True
        Prove.MdiParent = Me
        ' The module code here matches the class name Proveedor, and the rest of the handler
        ' follows the shared gate unchanged.
        ModuloCodigo = "Proveedor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Prove.Dispose()
        Else
            Prove.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Prove.cmdAnterior, Prove.cmdPrimero, Prove.cmdSiguiente, Prove.cmdUltimo, Prove.cmdEliminar, Prove.cmdbuscar, Prove.cmdNuevo, Prove.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' CargoContacto is both the class and the module code used for its access and permission
    ''' lookups.
    ''' </summary>
    Private Sub MenuCargoContacto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCargoContacto.Click
        Dim CargoC As New CargoContacto

        Me.IsMdiContainer = True
        CargoC.MdiParent = Me
        ModuloCodigo = "CargoContacto"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            CargoC.Dispose()
        Else
            CargoC.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", CargoC.cmdAnterior, CargoC.cmdPrimero, CargoC.cmdSiguiente, CargoC.cmdUltimo, CargoC.cmdEliminar, CargoC.cmdBuscar, CargoC.cmdNuevo, CargoC.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuTipoCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTipoCliente.Click
        ' The module code is TipoCliente, which is singular, while the local variable is
        ' TipoClientes; only the string decides which permissions apply.
        Dim TipoClientes As New TipoCliente

        Me.IsMdiContainer = True
        TipoClientes.MdiParent = Me
        ModuloCodigo = "TipoCliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            TipoClientes.Dispose()
        Else
            TipoClientes.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", TipoClientes.cmdAnterior, TipoClientes.cmdPrimero, TipoClientes.cmdSiguiente, TipoClientes.cmdUltimo, TipoClientes.cmdEliminar, TipoClientes.cmdbuscar, TipoClientes.cmdNuevo, TipoClientes.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClientes.Click
        Dim Client As New Cliente


        Me.IsMdiContainer = True
        Client.MdiParent = Me
        ' The module code Clientes differs from the class name Cliente, so a rename on either side
        ' must keep this string matching the stored module entry.
        ModuloCodigo = "Clientes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Client.Dispose()
        Else
            Client.Show()
            ' This screen fills the sixth, search slot with cmdBuscarCodigo because the form has
            ' no control named cmdBuscar or cmdbuscar.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Client.cmdAnterior, Client.cmdPrimero, Client.cmdSiguiente, Client.cmdUltimo, Client.cmdEliminar, Client.cmdBuscarCodigo, Client.cmdNuevo, Client.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuCobrador_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCobrador.Click
        Dim cobra As New Cobrador

        Me.IsMdiContainer = True
        cobra.MdiParent = Me
        ' Cobrador follows the shared gate: an access check first, then Show, then the
        ' eight-button permission call.
        ModuloCodigo = "Cobrador"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            cobra.Dispose()
        Else
            cobra.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cobra.cmdAnterior, cobra.cmdPrimero, cobra.cmdSiguiente, cobra.cmdUltimo, cobra.cmdEliminar, cobra.cmdbuscar, cobra.cmdNuevo, cobra.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    Private Sub MenuVendedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVendedor.Click
        Dim vende As New Vendedor
        Me.IsMdiContainer = True
        vende.MdiParent = Me
        ModuloCodigo = "Vendedor"
        ' Vendedor is the last handler and repeats the same sequence, so a change to the gate has
        ' to be applied to each handler in this class.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vende.Dispose()
        Else
            vende.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vende.cmdAnterior, vende.cmdPrimero, vende.cmdSiguiente, vende.cmdUltimo, vende.cmdEliminar, vende.cmdbuscar, vende.cmdNuevo, vende.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

End Class
