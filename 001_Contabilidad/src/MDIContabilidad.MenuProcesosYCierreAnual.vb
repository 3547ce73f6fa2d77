' Menu handlers on the main MDI window for the process, table, operation and report entries each
' open one child form inside this window. Each handler follows the same sequence. It creates the
' form, makes this window its MDI parent and stores the module key in the shared ModuloCodigo
' field. It then asks sentFuncion.Entrar_OpciondeMenu whether user UsuCodigo may enter that module
' for company EmpCodigo and system NumSistemas. A result of 0 discards the form. Otherwise the
' form is shown and one of two permission routines receives its buttons, with a False result
' producing only a message while the form stays open.
Imports MetroFramework.Forms



Partial Public Class MDIContabilidad
    Inherits Form

#Region "MENU CONTRUCTIVO"


#Region "PROCESOS"

    ''' <summary>
    ''' Opens the contact form. It is the pattern the other handlers repeat, so a change to the
    ''' access sequence here usually has to be copied to every handler below.
    ''' </summary>
    Private Sub MenuContactosDeClientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuContactosDeClientes.Click
        Dim frm As New NombreContacto2 ' Form1 para abrir
        ' Setting IsMdiContainer on every click does no harm, because the property is already True
        ' after the first one. It must be True before MdiParent is assigned, or WinForms rejects
        ' this window as a parent.
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ' ModuloCodigo is shared state on this form, and every click overwrites it. Both the entry
        ' check and the permission call below read the value set here.
        ModuloCodigo = "NombreContacto2"
        Dim i As Long
        ' Only a return of 0 denies entry; any other value, positive or negative, lets the form
        ' open.
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ' The form was built and parented but never shown, so it is disposed here rather than
            ' left waiting until this window closes.
            frm.Dispose()
            Exit Sub
        End If
        ' The form is shown before the permission call, so the call works on its live buttons. If
        ' permissions fail, the user still sees the open form.
        frm.Show()
        ' This routine receives the eight navigation and edit buttons of a record-maintenance
        ' form, together with the table names used to resolve modules, users, systems and their
        ' links.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens user maintenance. Users whose UsuNivel is 1 bypass both the entry check and the button
    ''' permission call.
    ''' </summary>
    Private Sub MenuUsuario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUsuario.Click

        Dim frm As New Usuario ' Form1 para abrir
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        Dim i As Long
        ModuloCodigo = "Usuario"
        ' For level 1 the form opens with whatever button state it builds itself. Every other
        ' level goes through the usual check.
        If Not UsuNivel = 1 Then
            i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
            If i = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                frm.Dispose()
                Exit Sub
            End If
            frm.Show()
            ' This form's search button is cmdBuscarCodigo, not cmdBuscar. It fills the search
            ' slot in the argument list.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscarCodigo, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        Else
            ' The bypass path still sets ModuloCodigo above, so the shared field reflects this
            ' module either way.
            frm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Opens the budget form using the standard check followed by the eight-button permission call.
    ''' </summary>
    Private Sub MenuPresupuesto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPresupuesto.Click

        Dim frm As New Presupuesto ' Form1 para abrir
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "Presupuesto"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If

        frm.Show()
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    Private Sub MenuAsistenteEmpresas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAsistenteEmpresas.Click

        ' Of all the handlers, only this one catches exceptions. A failure in the constructor,
        ' either check or Show appears as a critical message instead of leaving the click handler.
        Try
            Dim frm As New AsistenteEmpresas ' Form1 para abrir
            Me.IsMdiContainer = True
            frm.MdiParent = Me
            ModuloCodigo = "AsistenteEmpresas"
            Dim i As Long
            i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
            If i = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                frm.Dispose()
                Exit Sub
            End If
            frm.Show()
            ' The single-button routine receives the wizard's cmdFinalizar, the one action the
            ' permission result applies to.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdFinalizar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the user wizard and checks a single button, as the report-style handlers do.
    ''' </summary>
    Private Sub MenuAsistenteUsuarios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAsistenteUsuarios.Click
        Dim frm As New AsistenteUsuarios ' Form1 para abrir
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "AsistenteUsuarios"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()
        ' The form's AcceptButton property is passed instead of a named field. The button checked
        ' is whichever one the form designates as its accept button.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    ''' <summary>
    ''' Opens the journal entry renumbering process, gated on the single AcceptButton like the
    ''' generation handlers below.
    ''' </summary>
    Private Sub MenuRenumeracionDeAsientos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRenumeracionDeAsientos.Click
        Dim frm As New Renumeracion
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "Renumeracion"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

#End Region

#Region "TABLAS"
    ''' <summary>
    ''' Table maintenance for the VidaUtil form uses the full navigation and edit permission set.
    ''' </summary>
    Private Sub MenuVidaUtil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVidaUtil.Click

        Dim frm As New VidaUtil
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "VidaUtil"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' The same table-maintenance sequence is applied to the Coeficiente form.
    ''' </summary>
    Private Sub MenuCoeficiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCoeficiente.Click

        Dim frm As New Coeficiente
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "Coeficiente"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

#End Region

#Region "OPERACIONES"

    ''' <summary>
    ''' Opens the purchase-book entry generation process. Only its AcceptButton is passed for
    ''' permission control.
    ''' </summary>
    Private Sub MenuGeneAsieLibroCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuGeneAsieLibroCompras.Click
        Dim frm As New GeneracionLibroCompras ' Form1 para abrir
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionLibroCompras"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    ''' <summary>
    ''' Opens the reversal of generated purchase-book entries, with the same single-button
    ''' permission check.
    ''' </summary>
    Private Sub MenuReverLibroCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReverLibroCompras.Click
        Dim frm As New ReversionLibroCompra ' Form1 para abrir
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ReversionLibroCompra"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens the reopening-entry generation form under its own module key.
    ''' </summary>
    Private Sub MenuReapertura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReapertura.Click
        Dim frm As New GeneracionReapertura
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionReapertura"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        ' The caption is set before Show, so the window appears with this title straight away.
        frm.Text = "Generación Asiento Reapertura"
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same GeneracionCierre form as the closing menu. The key GeneracionCancelacion,
    ''' however, grants or denies access separately from GeneracionCierre.
    ''' </summary>
    Private Sub MenuCancelacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCancelacion.Click
        Dim frm As New GeneracionCierre
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionCancelacion"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        ' The caption and title are rewritten before the form is shown, turning the shared form
        ' into the cancellation variant.
        frm.Text = "Generación Asiento Cancelacion"
        frm.lblTitulo.Text = "Generar Asientos de Cancelación"
        ' Hides the Label3/TextBox3 pair for this variant. The closing variant keeps that pair and
        ' hides Label7/TextBox5 instead.
        frm.Label3.Visible = False
        frm.TextBox3.Visible = False
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens GeneracionCierre as the closing variant, rearranging its fields before showing it.
    ''' </summary>
    Private Sub MenuCierre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCierre.Click

        Dim frm As New GeneracionCierre
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "GeneracionCierre"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Text = "Generación Asiento Cierre"
        frm.lblTitulo.Text = "Generar Asientos de Cierre"
        ' Label3 and TextBox3 move onto the spot held by Label7 and TextBox5, whose positions are
        ' read here. Once those two are hidden, the remaining field fills their slot and leaves no
        ' gap. For example, if Label7 sits at (20, 90), Label3 is placed at (20, 90).
        frm.Label3.Location = New Point(frm.Label7.Location.X, frm.Label7.Location.Y)
        frm.TextBox3.Location = New Point(frm.TextBox5.Location.X, frm.TextBox5.Location.Y)
        ' Hiding happens after the positions are copied, though hiding does not change Location in
        ' any case.
        frm.Label7.Visible = False
        frm.TextBox5.Visible = False
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens the revaluation range form under the RangoRevaluo key.
    ''' </summary>
    Private Sub MenuProcesoREvaluo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuProcesoREvaluo.Click
        Dim frm As New RangoRevaluo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "RangoRevaluo"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If

        ' The caption is set before Show, so the window opens titled as the revaluation process.
        frm.Text = "Proceso de Revaluo"
        frm.Show()
        ' The permission result applies to cmdRango, the form's range button, instead of
        ' AcceptButton.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

#End Region

#Region "INFORMES"

    ''' <summary>
    ''' This handler sits under the report section but opens ABMAdecuacion, which is checked like a
    ''' maintenance table.
    ''' </summary>
    Private Sub MenuR173Tipo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuR173Tipo.Click

        Dim frm As New ABMAdecuacion
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ABMAdecuacion"
        Dim i As Long
        i = Me.sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, CStr(NumSistemas))
        If i = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        End If
        frm.Show()
        ' The full eight-button permission set is passed here, as for the table forms.
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

#End Region

#End Region


End Class ' FIN
