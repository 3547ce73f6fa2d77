' Menu click handlers for an MDI main window, each opening one child form behind a two-stage
' permission check. Each handler makes the window an MDI container, creates the child and parents
' it to the window, and stores a module key in the shared ModuloCodigo. It then asks
' sentFuncion.Entrar_OpciondeMenu whether the user may enter that module, using the shared
' UsuCodigo, EmpCodigo and NumSistemas. If entry is allowed, the form is shown and a second call
' receives some of the form's buttons: Otorgarpermisos_sin_reporte for record-browsing forms and
' Otorgarpermisos_reportes for process and report forms. A timer handler repaints the window on
' each tick.
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

#Region "Menus"
    ''' <summary>
    ''' The fixed-asset form takes the record-browsing path, so the second check gets eight of its
    ''' buttons instead of a single default button.
    ''' </summary>
    Private Sub MenuActivoFijo_Click(sender As Object, e As EventArgs) Handles MenuActivoFijo.Click
        Dim ActivoFijoFrm As New ActivoFijo
        ' WinForms only accepts a form as MdiParent if that form is already an MDI container, so
        ' this assignment has to come before the next line.
        Me.IsMdiContainer = True
        ActivoFijoFrm.MdiParent = Me
        ' ModuloCodigo is shared state. It is set before both permission calls so they refer to
        ' the same module, and the next menu handler that runs overwrites it.
        ModuloCodigo = "ActivoFijo"
        ' A result of 0 means the user may not enter this module. The form has been created and is
        ' disposed unshown.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ActivoFijoFrm.Dispose()
            Exit Sub
        Else
            ' Show runs before the button check below, so a False result from that check shows its
            ' message while the form is already open. Exit Sub then only ends this handler.
            ActivoFijoFrm.Show()
        End If
        ' The buttons are passed in the same order in every call of this variant here:
        ' cmdAnterior, cmdPrimero, cmdSiguiente, cmdUltimo, cmdEliminar, the form's search button,
        ' cmdNuevo, cmdModificar, then the company code.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ActivoFijoFrm.cmdAnterior, ActivoFijoFrm.cmdPrimero, ActivoFijoFrm.cmdSiguiente, ActivoFijoFrm.cmdUltimo, ActivoFijoFrm.cmdEliminar, ActivoFijoFrm.cmdBuscar, ActivoFijoFrm.cmdNuevo, ActivoFijoFrm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' This handler and the next one both open RangoProcRevaluo under the same module key, so one
    ''' permission entry governs both. They differ only in the caption and in the control passed to
    ''' the second check.
    ''' </summary>
    Private Sub MenuPRGeneracion_Click(sender As Object, e As EventArgs) Handles MenuPRGeneracion.Click
        Dim frm As New RangoProcRevaluo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ' The caption is set before the entry check, whereas the cancellation handler sets its
        ' caption only in the branch that shows the form.
        frm.Text = "Proceso de Revaluo"
        ModuloCodigo = "RangoProcRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If
        ' The report variant gets a single control. AcceptButton is the form's designated default
        ' button, typed as IButtonControl, so whichever button the form sets as default is what
        ' gets checked.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    Private Sub MenuPRAnulacion_Click(sender As Object, e As EventArgs) Handles MenuPRAnulacion.Click
        Dim frm As New RangoProcRevaluo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "RangoProcRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Text = "Anulación de Revaluo"
            frm.Show()
        End If
        ' The cancellation entry passes cmdRango by name rather than the form's default button.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Revaluation entries and the next handler's depreciation entries both open GeneracionRevaluo
    ''' under the key "GeneracionRevaluo". Only the caption assigned after the entry check tells the
    ''' two apart.
    ''' </summary>
    Private Sub MenuPRGARevaluo_Click(sender As Object, e As EventArgs) Handles MenuPRGARevaluo.Click
        Dim frm As New GeneracionRevaluo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Text = "Generación Asiento Revaluo"
            frm.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Same form and module key as the revaluation handler above, so granting either menu's module
    ''' grants both.
    ''' </summary>
    Private Sub MenuPRGAADepre_Click(sender As Object, e As EventArgs) Handles MenuPRGAADepre.Click
        Dim frm As New GeneracionRevaluo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Text = "Generación Asiento Depreciación"
            frm.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Sales-book generation takes the report path, with the form's default button as the only
    ''' control checked.
    ''' </summary>
    Private Sub MenuGeneLibroVentas_Click(sender As Object, e As EventArgs) Handles MenuGeneLibroVentas.Click
        Dim GeneracionLibroVentas As New GeneracionLibroVentas
        Me.IsMdiContainer = True
        GeneracionLibroVentas.MdiParent = Me
        ModuloCodigo = "GeneracionLibroVentas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            GeneracionLibroVentas.Dispose()
            Exit Sub
        Else
            GeneracionLibroVentas.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", GeneracionLibroVentas.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Sales-book reversion follows the same report path. Its module key is the literal
    ''' "ReversionLibroVenta", matching the form class name.
    ''' </summary>
    Private Sub MenuReversionVentas_Click(sender As Object, e As EventArgs) Handles MenuReversionVentas.Click
        Dim ReversionLibroVenta As New ReversionLibroVenta
        Me.IsMdiContainer = True
        ReversionLibroVenta.MdiParent = Me
        ModuloCodigo = "ReversionLibroVenta"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ReversionLibroVenta.Dispose()
            Exit Sub
        Else
            ReversionLibroVenta.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ReversionLibroVenta.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The multi-VAT sales book is a record-browsing form, so it uses the eight-button variant like
    ''' the fixed-asset handler.
    ''' </summary>
    Private Sub MenuLibroMultiIVA_Click(sender As Object, e As EventArgs) Handles MenuLibroMultiIVA.Click
        Dim LibroVentaMIVA As New LibroVentaMIVA
        Me.IsMdiContainer = True
        LibroVentaMIVA.MdiParent = Me
        ModuloCodigo = "LibroVentaMIVA"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroVentaMIVA.Dispose()
            Exit Sub
        Else
            LibroVentaMIVA.Show()
        End If
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroVentaMIVA.cmdAnterior, LibroVentaMIVA.cmdPrimero, LibroVentaMIVA.cmdSiguiente, LibroVentaMIVA.cmdUltimo, LibroVentaMIVA.cmdEliminar, LibroVentaMIVA.cmdBuscar, LibroVentaMIVA.cmdNuevo, LibroVentaMIVA.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Multi-VAT sales generation: report path, default button only.
    ''' </summary>
    Private Sub MenuGeneraVenMIVA_Click(sender As Object, e As EventArgs) Handles MenuGeneraVenMIVA.Click
        Dim GeneracionLibroVentasMIVA As New GeneracionLibroVentasMIVA
        Me.IsMdiContainer = True
        GeneracionLibroVentasMIVA.MdiParent = Me
        ModuloCodigo = "GeneracionLibroVentasMIVA"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            GeneracionLibroVentasMIVA.Dispose()
            Exit Sub
        Else
            GeneracionLibroVentasMIVA.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", GeneracionLibroVentasMIVA.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    Private Sub MenuRevierVenMIVA_Click(sender As Object, e As EventArgs) Handles MenuRevierVenMIVA.Click
        ' The local variable is named ReversionsLibroVentaMIVA, while both the class and the
        ' module key are ReversionLibroVentaMIVA.
        Dim ReversionsLibroVentaMIVA As New ReversionLibroVentaMIVA
        Me.IsMdiContainer = True
        ReversionsLibroVentaMIVA.MdiParent = Me
        ModuloCodigo = "ReversionLibroVentaMIVA"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ReversionsLibroVentaMIVA.Dispose()
            Exit Sub
        Else
            ReversionsLibroVentaMIVA.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ReversionsLibroVentaMIVA.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Control.Refresh invalidates this window and forces an immediate repaint of it and its child
    ''' controls on every timer tick.
    ''' </summary>
    Private Sub Refresh1_Tick(sender As Object, e As EventArgs) Handles Refresh1.Tick
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, this one lets level 1 users skip both checks. For other levels it
    ''' runs the button check before Show, so a False result returns without ever showing the form.
    ''' </summary>
    Private Sub MenuUsuario2_Click(sender As Object, e As EventArgs) Handles MenuUsuario2.Click
        Dim UsuarioFrm As New Usuario
        Me.IsMdiContainer = True
        UsuarioFrm.MdiParent = Me
        ModuloCodigo = "Usuario"
        ' For example, UsuNivel = 1 goes straight to Show on the Else branch. UsuNivel = 2 must
        ' pass Entrar_OpciondeMenu and then Otorgarpermisos_sin_reporte before the form appears.
        If UsuNivel <> 1 Then
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                UsuarioFrm.Dispose()
                Exit Sub
            Else
                ' The user form's search button is cmdBuscarCodigo, passed in the slot where the
                ' other record forms pass cmdBuscar.
                If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", UsuarioFrm.cmdAnterior, UsuarioFrm.cmdPrimero, UsuarioFrm.cmdSiguiente, UsuarioFrm.cmdUltimo, UsuarioFrm.cmdEliminar, UsuarioFrm.cmdBuscarCodigo, UsuarioFrm.cmdNuevo, UsuarioFrm.cmdModificar, EmpCodigo) = False Then
                    MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
                    Exit Sub
                End If
                UsuarioFrm.Show()
            End If
        Else
            UsuarioFrm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Madre takes the report path, with only its default button handed to the check.
    ''' </summary>
    Private Sub MenuMadre_Click(sender As Object, e As EventArgs) Handles MenuMadre.Click
        Dim MadreFrm As New Madre
        Me.IsMdiContainer = True
        MadreFrm.MdiParent = Me
        ModuloCodigo = "Madre"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            MadreFrm.Dispose()
            Exit Sub
        Else
            MadreFrm.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", MadreFrm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The variable shadows the class name TipoGasto, so TipoGasto inside this method refers to the
    ''' new instance.
    ''' </summary>
    Private Sub MenuTipoGasto_Click(sender As Object, e As EventArgs) Handles MenuTipoGasto.Click
        Dim TipoGasto As New TipoGasto
        Me.IsMdiContainer = True
        TipoGasto.MdiParent = Me
        ModuloCodigo = "TipoGasto"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            TipoGasto.Dispose()
            Exit Sub
        Else
            TipoGasto.Show()
        End If
        ' This form's search button is cmdbuscar in lower case, and Visual Basic resolves member
        ' names case-insensitively.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", TipoGasto.cmdAnterior, TipoGasto.cmdPrimero, TipoGasto.cmdSiguiente, TipoGasto.cmdUltimo, TipoGasto.cmdEliminar, TipoGasto.cmdbuscar, TipoGasto.cmdNuevo, TipoGasto.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    Private Sub MenuLibroComprasMIVA_Click(sender As Object, e As EventArgs) Handles MenuLibroComprasMIVA.Click
        ' Module keys are literals chosen per handler, not derived from the class. Here the class
        ' is frmLibroCompraMIva while the key on the next line is "LibroCompraMIVA", so renaming
        ' either one does not change the other.
        Dim frm As New frmLibroCompraMIva
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "LibroCompraMIVA"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub
    Private Sub MenuGeneAsieLibroComprasMIVA_Click(sender As Object, e As EventArgs) Handles MenuGeneAsieLibroComprasMIVA.Click
        ' Multi-VAT purchase-book entry generation goes through the report path with its default
        ' button, like the sales counterpart.
        Dim frm As New GeneracionLibroComprasMIVA
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionLibroComprasMIVA"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.Show()
        End If
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

#End Region


End Class
