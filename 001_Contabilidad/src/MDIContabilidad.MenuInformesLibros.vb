' Handles the report and book menu items of the MDI main form, and every handler runs the same
' sequence. It creates the child form, turns this form into an MDI container, attaches the child,
' and writes the screen's module code into ModuloCodigo. It then asks
' sentFuncion.Entrar_OpciondeMenu whether the user may enter. A result of 0 disposes the child
' unshown and stops. Otherwise the child is shown and then passed, with one of its buttons, to
' sentFuncion.Otorgarpermisos_reportes. ModuloCodigo is overwritten by each click, so it always
' holds the most recently requested module code, whether or not access was granted.
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the shared sequence for OrdenCuentas. The button handed to the rights call is
    ''' cmdEstablecer, while most other handlers pass cmdRango.
    ''' </summary>
    Private Sub MenuOrdenCuentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOrdenCuentas.Click
        ' The form is created before the access check. When access is denied, this instance is
        ' disposed unshown.
        Dim vista As New OrdenCuentas
        ' IsMdiContainer must be True before MdiParent is assigned, because WinForms throws
        ' ArgumentException when the assigned parent is not an MDI container. Setting it on every
        ' click is harmless once it is already True.
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ' ModuloCodigo is written before the check because it is the module argument of both
        ' sentFuncion calls. It keeps this value after the handler returns, including when access
        ' is denied.
        ModuloCodigo = "OrdenCuentas"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            ' Only a return of exactly 0 counts as denied. Any other value, positive or negative,
            ' lets the form open.
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            ' Dispose releases the child that was created and parented but never shown. Exit Sub
            ' then skips both Show and the rights call, so a denied user gets only the message
            ' above.
            vista.Dispose()
            Exit Sub
        End If
        'Fin 
        vista.Show()
        ' The rights call comes after Show, so a False result only raises an information message
        ' and the form stays open. The four table names are passed literally and are identical in
        ' every handler of this class.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdEstablecer, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' The sequence is the same for the Importador form, with cmdImportar as the control handed to
    ''' the rights call.
    ''' </summary>
    Private Sub MenuImportarPlan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuImportarPlan.Click
        Dim vista As New Importador
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ' The import screen is checked under the "ConPlanModelo" module code, the model charts'
        ' module, whose accounts (PLANES) it fills.
        ModuloCodigo = "ConPlanModelo"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin 
        vista.Show()
        ' A False result here also leaves Importador open. The user is only informed.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdImportar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Opens RangoLibroMayor under the code "RangoLibroMayor". It is the only handler that passes
    ''' cmdMostrar to the rights call.
    ''' </summary>
    Private Sub MenuLibroMayor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLibroMayor.Click
        Dim vista As New RangoLibroMayor
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroMayor"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin 
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdMostrar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' The module code is "LibroDiario", not the form's class name RangoLibroDiario. That string is
    ''' what both sentFuncion calls receive for this screen.
    ''' </summary>
    Private Sub MenuLibroDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLibroDiario.Click
        Dim vista As New RangoLibroDiario
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "LibroDiario"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin 
        vista.Show()
        ' cmdRango of RangoLibroDiario is the control handed over. From here on, most range
        ' screens pass a button with this same name.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Only this handler presets controls on the child. The presets run after the access check and
    ''' before Show, so a denied user never triggers them, and a granted user sees them from the
    ''' first paint.
    ''' </summary>
    Private Sub MenuControlDeAsientos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuControlDeAsientos.Click
        Dim vista As New RangoControlDeAsientos
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoControlDeAsientos"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Control de Asientos"
        ' Checks and selects the first item of CheckedListBox1. This requires the list to already
        ' hold at least one item, otherwise SetItemChecked throws ArgumentOutOfRangeException.
        vista.CheckedListBox1.SetItemChecked(0, True)
        vista.CheckedListBox1.SelectedIndex = 0
        ' Both text boxes are emptied here, so whatever text they held from construction is
        ' discarded before the form appears.
        vista.TextBox1.Text = ""
        vista.TextBox2.Text = ""
        vista.Show()
        ' The rights call again follows Show, so a False result leaves the preset form visible and
        ' adds only a message.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' RangoLibroComprasIva runs under the code "RangoLibroCompras". The RangoLibroCompras handlers
    ''' below use the same code, so all of them send identical module arguments to sentFuncion.
    ''' </summary>
    Private Sub MenuLibroCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLibroCompras.Click
        Dim vista As New RangoLibroComprasIva
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro de Compras"
        ' The title was assigned before Show, so the MDI child appears with "Libro de Compras"
        ' from the start.
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' This handler and four more below create RangoLibroCompras with the same module code and the
    ''' same cmdRango button. Within this class, only the title set before Show tells these entries
    ''' apart.
    ''' </summary>
    Private Sub MenuInfLibroComprasMIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfLibroComprasMIVA.Click
        Dim vista As New RangoLibroCompras
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro de Compras MIVA"
        ' Shown with the title "Libro de Compras MIVA". The access and rights steps match the
        ' other RangoLibroCompras handlers exactly.
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Another RangoLibroCompras entry, this time titled "Libro de Compras - Tipo de Gasto".
    ''' </summary>
    Private Sub MenuLibroCompras2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLibroCompras2.Click
        Dim vista As New RangoLibroCompras
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro de Compras - Tipo de Gasto"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Matches MenuLibroCompras2_Click line for line, title included, so both menu items produce
    ''' the same screen.
    ''' </summary>
    Private Sub MenuInfComprasMIVAGasto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfComprasMIVAGasto.Click
        Dim vista As New RangoLibroCompras
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro de Compras - Tipo de Gasto"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' RangoSubDiarioCompra has its own module code, "RangoSubDiarioCompra", separate from the
    ''' purchase-book code above.
    ''' </summary>
    Private Sub MenuSubLibroCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSubLibroCompras.Click
        Dim vista As New RangoSubDiarioCompra
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoSubDiarioCompra"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Rango SubDiario Compra Multicuenta"
        ' The multi-account purchase subdiary title is set just before this Show.
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Another RangoLibroCompras entry, titled "Control de Libro de Compras Multi Cuentas". The
    ''' module code and button are unchanged.
    ''' </summary>
    Private Sub MenuControlLCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuControlLCompras.Click
        Dim vista As New RangoLibroCompras
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Control de Libro de Compras Multi Cuentas"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Although it is the ledger compendium menu, it opens RangoLibroCompras under
    ''' "RangoLibroCompras". Only the title "Libro Mayor Compendio" distinguishes it here.
    ''' </summary>
    Private Sub MenuMayorCompendio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMayorCompendio.Click
        Dim vista As New RangoLibroCompras
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro Mayor Compendio"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the purchases pair. RangoLibroVentasIva uses the code "RangoLibroVentas", which the
    ''' next handler also uses for the RangoLibroVentas form.
    ''' </summary>
    Private Sub MenuLibroVentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLibroVentas.Click
        Dim vista As New RangoLibroVentasIva
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroVentas"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro de Ventas"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Creates RangoLibroVentas under the same "RangoLibroVentas" code as the previous handler. The
    ''' only difference is the title "Libro de Ventas MIMC".
    ''' </summary>
    Private Sub MenuLibroVentasMIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLibroVentasMIVA.Click
        Dim vista As New RangoLibroVentas
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoLibroVentas"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Libro de Ventas MIMC"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' RangoSubDiarioVenta is checked under its own code, "RangoSubDiarioVenta", not the sales-book
    ''' code.
    ''' </summary>
    Private Sub MenuSubLibroVentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSubLibroVentas.Click
        Dim vista As New RangoSubDiarioVenta
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoSubDiarioVenta"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Text = "Rango SubDiario Venta Multicuentas"
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' The module code "ConInventario" differs from the form name RangoConInventario. No title is
    ''' assigned, so the form keeps the one it sets for itself.
    ''' </summary>
    Private Sub MenuInfConInventario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfConInventario.Click
        Dim vista As New RangoConInventario
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "ConInventario"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' RangoBalances is checked under the short code "Balances" rather than its class name.
    ''' </summary>
    Private Sub MenuBalances_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBalances.Click
        Dim vista As New RangoBalances
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "Balances"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin 
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' This method is wired to MenuAdeInformes.Click. It opens RangoFlujo under the code
    ''' "RangoFlujo".
    ''' </summary>
    Private Sub MenuFlujoEfectivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAdeInformes.Click
        Dim vista As New RangoFlujo
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoFlujo"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Show()
        ' As elsewhere, a False result from the rights call leaves RangoFlujo open and only shows
        ' a message.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Wired to MenuR173Modelo.Click, it opens ABMDetAdecuacion under a module code equal to that
    ''' class name.
    ''' </summary>
    Private Sub MenuR173Modelo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuR173Modelo.Click
        Dim vista As New ABMDetAdecuacion
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "ABMDetAdecuacion"
        'Funcion de ingreso de modulo
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        'Fin
        vista.Show()
        ' Instead of a named button, this passes the form's AcceptButton property, typed
        ' IButtonControl. If ABMDetAdecuacion assigns no AcceptButton, Nothing reaches
        ' Otorgarpermisos_reportes.
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

End Class
