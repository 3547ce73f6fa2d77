' Handles the report and register menu items of the accounting MDI window by building a child
' form, checking access, and applying per-button permissions. Every form-opening handler follows
' one sequence: create the form, make this window an MDI container and parent the form to it,
' store the module key in the shared ModuloCodigo field, ask sentFuncion.Entrar_OpciondeMenu
' whether user UsuCodigo may enter that module for EmpCodigo and NumSistemas, and then either
' dispose the form or show it. After showing, report and range forms hand one launch button to
' Otorgarpermisos_reportes, while the four register forms hand eight navigation and editing
' buttons to Otorgarpermisos_sin_reporte. ModuloCodigo is overwritten on each click, so after any
' of these handlers it holds that item's key. The restart item instead closes and disposes this
' window and calls Principal.main again.
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the InformesAuxiliares report form, passing its AcceptButton property rather than a
    ''' named button field to the report permission check, so the button the form designates as its
    ''' accept button is the one governed by permissions.
    ''' </summary>
    Private Sub MenuInformesAuxiliares_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInformesAuxiliares.Click
        Dim DetallesxCta As New InformesAuxiliares()
        ' Setting IsMdiContainer is repeated in every handler; it has no further effect once True,
        ' and it must come before assigning MdiParent, which needs the parent to be an MDI
        ' container.
        Me.IsMdiContainer = True
        DetallesxCta.MdiParent = Me
        ' ModuloCodigo must be assigned before both calls below, because both receive it as the
        ' module key; the same key governs entry and button permissions.
        ModuloCodigo = "InformesAuxiliares"
        ' A result of 0 means access is denied. Any other value opens the form. On denial the form
        ' has already been built and parented, and it is disposed unshown.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            DetallesxCta.Dispose()
        Else
            ' The form is shown before permissions are applied, so the permission call runs
            ' against a form that is already visible.
            DetallesxCta.Show()
            ' The four literal strings are identical in every handler of this file; only the
            ' module key and the controls passed vary from one item to another.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", DetallesxCta.AcceptButton, EmpCodigo) Then
                ' A False result leaves the form open; only this informational message is shown,
                ' and the form is neither closed nor disposed.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the RangoActivoFijo range form under its own class name as module key; its cmdRango
    ''' button is the control passed to the permission check.
    ''' </summary>
    Private Sub MenuInfActivoFijo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfActivoFijo.Click
        Dim ActivosFijos As New RangoActivoFijo()
        Me.IsMdiContainer = True
        ActivosFijos.MdiParent = Me
        ModuloCodigo = "RangoActivoFijo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ActivosFijos.Dispose()
        Else
            ActivosFijos.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ActivosFijos.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub MenuinfHojaTRabajo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfHojaTRabajo.Click
        ' RangoRevaluo backs three menu items, all under module key RangoRevaluo, so one access
        ' grant covers all three and only the caption tells them apart.
        Dim HojaTrabajo As New RangoRevaluo()
        Me.IsMdiContainer = True
        HojaTrabajo.MdiParent = Me
        ModuloCodigo = "RangoRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            HojaTrabajo.Dispose()
        Else
            ' The caption is set only after access succeeds and before Show, so the denied path
            ' never changes it and the user sees the final title from the first paint.
            HojaTrabajo.Text = "Hoja de Trabajo"
            HojaTrabajo.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", HojaTrabajo.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two RangoRevaluo items, this one sets no caption, so the form keeps
    ''' whatever Text it was constructed with.
    ''' </summary>
    Private Sub MenuinfRevaluo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfRevaluo.Click
        Dim Revaluo As New RangoRevaluo()
        Me.IsMdiContainer = True
        Revaluo.MdiParent = Me
        ModuloCodigo = "RangoRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Revaluo.Dispose()
        Else
            Revaluo.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Revaluo.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    Private Sub MenuinfRevaluoImpositivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfRevaluoImpositivo.Click
        Dim RevaluoImp As New RangoRevaluo()
        Me.IsMdiContainer = True
        RevaluoImp.MdiParent = Me
        ModuloCodigo = "RangoRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            RevaluoImp.Dispose()
        Else
            ' Example: an allowed user choosing this item gets a RangoRevaluo window titled
            ' Revaluo Impositivo, while both access calls still receive RangoRevaluo as the module
            ' key.
            RevaluoImp.Text = "Revaluo Impositivo"
            RevaluoImp.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", RevaluoImp.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' RangoPresupuesto is shared by this item and the Ejecucion item below under one module key;
    ''' the caption is the only difference between them.
    ''' </summary>
    Private Sub MenuInfPresuDetalleResumen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfPresuDetalleResumen.Click
        Dim Presupuesto As New RangoPresupuesto()
        Me.IsMdiContainer = True
        Presupuesto.MdiParent = Me
        ModuloCodigo = "RangoPresupuesto"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Presupuesto.Dispose()
        Else
            Presupuesto.Text = "Presupuesto"
            Presupuesto.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Presupuesto.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same form class and module key as the Presupuesto item; the caption Ejecución Presupuestaria
    ''' is what distinguishes this view.
    ''' </summary>
    Private Sub MenuInfEjecucion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfEjecucion.Click
        Dim Ejecucion As New RangoPresupuesto()
        Me.IsMdiContainer = True
        Ejecucion.MdiParent = Me
        ModuloCodigo = "RangoPresupuesto"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Ejecucion.Dispose()
        Else
            Ejecucion.Text = "Ejecución Presupuestaria"
            Ejecucion.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Ejecucion.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' RangoGeografia is opened by the department, city and zone items, each under module key
    ''' RangoGeografia, with the caption naming the level chosen.
    ''' </summary>
    Private Sub MenuinfDepartamento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfDepartamento.Click
        Dim Departamento As New RangoGeografia()
        Me.IsMdiContainer = True
        Departamento.MdiParent = Me
        ModuloCodigo = "RangoGeografia"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Departamento.Dispose()
        Else
            Departamento.Text = "RangoGeografia - Departamentos"
            Departamento.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Departamento.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Identical to the department handler except for the caption, so any change to the access flow
    ''' must be made in all three RangoGeografia handlers.
    ''' </summary>
    Private Sub MenuinfCiudad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfCiudad.Click
        Dim Ciudad As New RangoGeografia()
        Me.IsMdiContainer = True
        Ciudad.MdiParent = Me
        ModuloCodigo = "RangoGeografia"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Ciudad.Dispose()
        Else
            Ciudad.Text = "RangoGeografia - Ciudades"
            Ciudad.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Ciudad.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Third RangoGeografia entry; its caption ends in Zonas, and its permissions are the same
    ''' grant as the other two.
    ''' </summary>
    Private Sub MenuinfZona_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfZona.Click
        Dim Zona As New RangoGeografia()
        Me.IsMdiContainer = True
        Zona.MdiParent = Me
        ModuloCodigo = "RangoGeografia"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Zona.Dispose()
        Else
            Zona.Text = "RangoGeografia - Zonas"
            Zona.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Zona.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The RangoClientes form exposes cmdMostrar instead of cmdRango as the button given to the
    ''' report permission check.
    ''' </summary>
    Private Sub MenuInfClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfClientes.Click
        Dim Clientes As New RangoClientes()
        Me.IsMdiContainer = True
        Clientes.MdiParent = Me
        ModuloCodigo = "RangoClientes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Clientes.Dispose()
        Else
            Clientes.Text = "Clientes"
            Clientes.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Clientes.cmdMostrar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the RangoClientes handler with class RangoProveedores, the same-named module key,
    ''' and its cmdMostrar button.
    ''' </summary>
    Private Sub MenuInfProveedores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfProveedores.Click
        Dim Proveedores As New RangoProveedores()
        Me.IsMdiContainer = True
        Proveedores.MdiParent = Me
        ModuloCodigo = "RangoProveedores"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Proveedores.Dispose()
        Else
            Proveedores.Text = "Proveedores"
            Proveedores.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Proveedores.cmdMostrar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the Iva register form under key IvaEstado, which differs from the class name, and
    ''' routes permissions through Otorgarpermisos_sin_reporte instead of the report call.
    ''' </summary>
    Private Sub MenuIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuIVA.Click
        Dim CIva As New Iva()
        Me.IsMdiContainer = True
        CIva.MdiParent = Me
        ModuloCodigo = "IvaEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            CIva.Dispose()
        Else
            CIva.Show()
            ' Eight buttons are passed in a fixed order, cmdAnterior, cmdPrimero, cmdSiguiente,
            ' cmdUltimo, cmdEliminar, the search button, cmdNuevo, cmdModificar, and each register
            ' form in this file supplies its controls in those same positions.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", CIva.cmdAnterior _
                                                            , CIva.cmdPrimero, CIva.cmdSiguiente, CIva.cmdUltimo _
                                                            , CIva.cmdEliminar, CIva.cmdbuscar, CIva.cmdNuevo, CIva.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Comprobante's search button is cmdBuscarCodigo, which fills the sixth position where Iva
    ''' passes cmdbuscar and the book forms pass cmdBuscar.
    ''' </summary>
    Private Sub MenuComprobante_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuComprobante.Click
        Dim comprobantes As New Comprobante()
        Me.IsMdiContainer = True
        comprobantes.MdiParent = Me
        ModuloCodigo = "ComprobanteEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            comprobantes.Dispose()
        Else
            comprobantes.Show()
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", comprobantes.cmdAnterior _
                                                            , comprobantes.cmdPrimero, comprobantes.cmdSiguiente, comprobantes.cmdUltimo _
                                                            , comprobantes.cmdEliminar, comprobantes.cmdBuscarCodigo, comprobantes.cmdNuevo, comprobantes.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Close raises the form's closing events, MyBase.Dispose then releases the window, and
    ''' Principal.main is called from inside this click handler, so whatever main does runs before
    ''' this handler returns.
    ''' </summary>
    Private Sub MenuReiniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReiniciar.Click
        Me.Close()
        MyBase.Dispose()
        Principal.main()
    End Sub

    ''' <summary>
    ''' LibroCompra is constructed without parentheses, which in Visual Basic is the same as calling
    ''' its parameterless constructor; its module key is LibroCompraEstado.
    ''' </summary>
    Private Sub MenuFrmCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFrmCompras.Click
        Dim frmLC As New LibroCompra
        Me.IsMdiContainer = True
        frmLC.MdiParent = Me
        ModuloCodigo = "LibroCompraEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frmLC.Dispose()
        Else
            frmLC.Show()
            ' This call has the same argument layout as the Iva and Comprobante calls, with
            ' cmdBuscar in the sixth button position.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmLC.cmdAnterior _
                                                            , frmLC.cmdPrimero, frmLC.cmdSiguiente, frmLC.cmdUltimo _
                                                            , frmLC.cmdEliminar, frmLC.cmdBuscar, frmLC.cmdNuevo, frmLC.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the LibroCompra handler, using module key LibroVentaEstado and the same eight-button
    ''' permission call on the LibroVenta form.
    ''' </summary>
    Private Sub MenuFrmVentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFrmVentas.Click
        Dim frmLV As New LibroVenta()
        Me.IsMdiContainer = True
        frmLV.MdiParent = Me
        ModuloCodigo = "LibroVentaEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frmLV.Dispose()
        Else
            frmLV.Show()
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmLV.cmdAnterior _
                                                            , frmLV.cmdPrimero, frmLV.cmdSiguiente, frmLV.cmdUltimo _
                                                            , frmLV.cmdEliminar, frmLV.cmdBuscar, frmLV.cmdNuevo, frmLV.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If

    End Sub

End Class
