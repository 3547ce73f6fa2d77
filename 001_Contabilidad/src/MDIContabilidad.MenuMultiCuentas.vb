' Menu handlers in the main MDI window that open the multi-account ledger, expense-type, backup,
' exchange-rate and related modules behind a shared access check. Most handlers follow one
' sequence: build the form, make this window an MDI container, parent the form, store the module
' key in the shared field ModuloCodigo, then ask sentFuncion.Entrar_OpciondeMenu whether the user
' may enter. A zero answer shows a denial and disposes the form. Otherwise the form is shown and
' its buttons go to Otorgarpermisos_reportes or Otorgarpermisos_sin_reporte. A False result there
' only raises a notice and the form stays open. MenuItem1, MenuItem17 and MenuItem18 skip the
' check.
#Region "Imports"
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports BD
#End Region

Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

#Region "Declaracion de variables"
#End Region

#Region "Menu Tab"
    ''' <summary>
    ''' Opens the purchase-ledger reversion module. This is the single-button variant: the form's
    ''' AcceptButton is the only control passed to the permission routine.
    ''' </summary>
    Private Sub MenuReverLibroComprasMIVA_Click(sender As Object, e As EventArgs) Handles MenuReverLibroComprasMIVA.Click
        Dim ModuloForm As New ReversionLibroCompraMIVA
        ' This must be set before MdiParent is assigned, because Windows Forms rejects a parent
        ' that is not an MDI container. Every parented handler repeats it, so none depends on
        ' another having run first.
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ' ModuloCodigo is a class-level field, not a local. It keeps the last module key opened,
        ' and later code reading it sees that value.
        ModuloCodigo = "ReversionLibroCompraMIVA"
        Dim resp As Long
        ' The user, module key, company and system number select the permission. The result is
        ' held as a Long, and only an exact zero counts as denial, so any nonzero value grants
        ' entry.
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ' The form was built and parented before the check, so disposing it here releases that
            ' instance.
            ModuloForm.Dispose()
        Else
            ' The window is shown first and its buttons are restricted afterwards. On denial the
            ' form is created and parented, then disposed unshown.
            ModuloForm.Show()
            ' Passes the module key and the lookup table names with the form's AcceptButton. The
            ' Boolean result is the only thing acted on here.
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            ' A False result only informs the user. The form already shown is not closed.
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens TipoGasto under the key "TipoGasto". MenuItem10_Click does exactly the same, so both
    ''' menu entries lead to the same permission record.
    ''' </summary>
    Private Sub MenuTipodeGastosMIVA_Click(sender As Object, e As EventArgs) Handles MenuTipodeGastosMIVA.Click
        Dim ModuloForm As New TipoGasto
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "TipoGasto"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            ' The eight-button variant: navigation (first, previous, next, last), delete, search,
            ' new and modify are handed over in that order. A form given to this call must expose
            ' all eight controls. The buttons here are wired to cmdbuscar, spelled as declared on
            ' TipoGasto.
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdAnterior, ModuloForm.cmdPrimero, ModuloForm.cmdSiguiente, ModuloForm.cmdUltimo, ModuloForm.cmdEliminar, ModuloForm.cmdbuscar, ModuloForm.cmdNuevo, ModuloForm.cmdModificar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same eight-button sequence as TipoGasto, for Form800 under the key "Form800".
    ''' </summary>
    Private Sub Menufrm800_Click(sender As Object, e As EventArgs) Handles Menufrm800.Click
        Dim ModuloForm As New Form800
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "Form800"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdAnterior, ModuloForm.cmdPrimero, ModuloForm.cmdSiguiente, ModuloForm.cmdUltimo, ModuloForm.cmdEliminar, ModuloForm.cmdBuscar, ModuloForm.cmdNuevo, ModuloForm.cmdModificar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens frmBackup with the single-button check, keyed "Backup".
    ''' </summary>
    Private Sub MenuBackup_Click(sender As Object, e As EventArgs) Handles MenuBackup.Click
        Dim ModuloForm As New frmBackup
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "Backup"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()

            ' As with the other report-style modules, AcceptButton is the control handed to the
            ' permission routine. If the form defines none, whatever the property returns is what
            ' gets passed.
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

    Private Sub PictureBox1_Resize(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Opens frmSaldoActivo under "SaldoActivo" with the eight-button permission call.
    ''' </summary>
    Private Sub MenuCargaSActivoF_Click(sender As Object, e As EventArgs) Handles MenuCargaSActivoF.Click
        Dim ModuloForm As New frmSaldoActivo
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "SaldoActivo"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdAnterior, ModuloForm.cmdPrimero, ModuloForm.cmdSiguiente, ModuloForm.cmdUltimo, ModuloForm.cmdEliminar, ModuloForm.cmdBuscar, ModuloForm.cmdNuevo, ModuloForm.cmdModificar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' No access check, no MDI parent and no module key are involved. The form opens outside this
    ''' window's client area, and ModuloCodigo keeps its previous value.
    ''' </summary>
    Private Sub MenuItem1_Click(sender As Object, e As EventArgs) Handles MenuItem1.Click
        Dim ModuloForm As New frmMagicIVATest
        ModuloForm.Show()
    End Sub

    ''' <summary>
    ''' Opens the multi-account purchase ledger with the eight-button permission call under
    ''' "LibroCompraMultiCuentas".
    ''' </summary>
    Private Sub MenuItem4_Click_1(sender As Object, e As EventArgs) Handles MenuItem4.Click
        Dim ModuloForm As New frmLibroCompraMultiCuentas
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "LibroCompraMultiCuentas"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdAnterior, ModuloForm.cmdPrimero, ModuloForm.cmdSiguiente, ModuloForm.cmdUltimo, ModuloForm.cmdEliminar, ModuloForm.cmdBuscar, ModuloForm.cmdNuevo, ModuloForm.cmdModificar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the multi-account sales ledger form.
    ''' </summary>
    Private Sub MenuItem7_Click_1(sender As Object, e As EventArgs) Handles MenuItem7.Click
        Dim ModuloForm As New LibroVentasMulticuentas
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ' The key is the same one the purchase-ledger handler uses. Entry to this sales form is
        ' therefore granted or denied by the "LibroCompraMultiCuentas" permission.
        ModuloCodigo = "LibroCompraMultiCuentas"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdAnterior, ModuloForm.cmdPrimero, ModuloForm.cmdSiguiente, ModuloForm.cmdUltimo, ModuloForm.cmdEliminar, ModuloForm.cmdBuscar, ModuloForm.cmdNuevo, ModuloForm.cmdModificar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Generation of the multi-account purchase ledger, checked under its own key with the single
    ''' AcceptButton variant.
    ''' </summary>
    Private Sub MenuItem8_Click(sender As Object, e As EventArgs) Handles MenuItem8.Click
        Dim ModuloForm As New GeneracionLibroComprasMIvaMCuenta
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "GeneracionLibroComprasMIvaMCuenta"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()

            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Duplicate of MenuTipodeGastosMIVA_Click. Any change to one should be mirrored in the other
    ''' to keep both menu entries consistent.
    ''' </summary>
    Private Sub MenuItem10_Click(sender As Object, e As EventArgs) Handles MenuItem10.Click
        Dim ModuloForm As New TipoGasto
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "TipoGasto"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdAnterior, ModuloForm.cmdPrimero, ModuloForm.cmdSiguiente, ModuloForm.cmdUltimo, ModuloForm.cmdEliminar, ModuloForm.cmdbuscar, ModuloForm.cmdNuevo, ModuloForm.cmdModificar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reversion of the multi-account purchase ledger, single-button variant, key
    ''' "ReversionLibroCompraMIvaMCuenta".
    ''' </summary>
    Private Sub MenuItem11_Click(sender As Object, e As EventArgs) Handles MenuItem11.Click
        Dim ModuloForm As New ReversionLibroCompraMIvaMCuenta
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "ReversionLibroCompraMIvaMCuenta"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Generation of the multi-account sales ledger.
    ''' </summary>
    Private Sub MenuItem12_Click(sender As Object, e As EventArgs) Handles MenuItem12.Click
        Dim ModuloForm As New GeneracionLibroVentasMC
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ' The permission key does not match the form's class name. The "GeneracionLibroVentasMIVA"
        ' entry is what governs access here.
        ModuloCodigo = "GeneracionLibroVentasMIVA"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reversion of the multi-account sales ledger, single-button variant.
    ''' </summary>
    Private Sub MenuItem13_Click(sender As Object, e As EventArgs) Handles MenuItem13.Click
        Dim ModuloForm As New ReversionLibroVentasMC
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ' As with generation, access is looked up under the key "ReversionLibroVentaMIVA" rather
        ' than one derived from the class name.
        ModuloCodigo = "ReversionLibroVentaMIVA"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens RangoMoneda, keyed "RangoCotizaciones". The button handed to the permission routine is
    ''' cmdMostrar instead of AcceptButton.
    ''' </summary>
    Private Sub MenuItem14_Click(sender As Object, e As EventArgs) Handles MenuItem14.Click
        Dim ModuloForm As New RangoMoneda
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "RangoCotizaciones"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ' The caption is set before Show, so the window first appears with this title.
            ModuloForm.Text = "Cotizaciones"
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdMostrar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoLibroVentas, captioned for the multi-account sales ledger.
    ''' </summary>
    Private Sub MenuItem15_Click(sender As Object, e As EventArgs) Handles MenuItem15.Click
        Dim ModuloForm As New RangoLibroVentas
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ' The key names the purchase book even though the form and caption concern sales.
        ' Permissions configured for "RangoLibroCompras" decide entry.
        ModuloCodigo = "RangoLibroCompras"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ' Caption assigned before Show. The permission call then receives cmdRango as its
            ' single button.
            ModuloForm.Text = "Control de Libro de Ventas Multi Cuentas"
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdRango, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens frmCOA under the key "COA". Its single permission button is cmdGrabar.
    ''' </summary>
    Private Sub MenuItem16_Click(sender As Object, e As EventArgs) Handles MenuItem16.Click
        Dim ModuloForm As New frmCOA
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "COA"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else

            ModuloForm.Show()
            ' Here the caption is set after Show, so it changes on a window that is already
            ' visible, unlike the two range handlers above.
            ModuloForm.Text = "Confrontación de Operaciones Autodeclaradas (C.O.A)"
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdGrabar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoTipoComprobante with no access check and no MDI parent. The window sits outside
    ''' this container, and ModuloCodigo is left untouched.
    ''' </summary>
    Private Sub MenuItem17_Click(sender As Object, e As EventArgs) Handles MenuItem17.Click
        Dim ModuloForm As New RangoTipoComprobante
        ModuloForm.Show()
    End Sub

    ''' <summary>
    ''' Opens VentasContabilidad as an MDI child but skips Entrar_OpciondeMenu and both permission
    ''' calls. Any user who can reach this menu entry gets the form.
    ''' </summary>
    Private Sub MenuItem18_Click(sender As Object, e As EventArgs) Handles MenuItem18.Click
        Dim ModuloForm As New VentasContabilidad
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ' ModuloCodigo is not updated, so after this form opens the field still names whichever
        ' module was opened before.
        ModuloForm.Show()
    End Sub
#End Region

End Class
