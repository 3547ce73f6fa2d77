' Menu handlers of the main MDI window that open the vendor, account-order and chart-import forms,
' the accounting books (ledger, journal, entry control, purchase and sales books, sub-journals,
' inventory) and the balances form as child windows. Every handler follows one sequence: create
' the form, make this window an MDI container and the form's parent, store a module code in the
' shared ModuloCodigo, ask sentFuncion.Entrar_OpciondeMenu whether UsuCodigo may enter that module
' for EmpCodigo and NumSistemas, and then either dispose the form or show it. After showing, some
' of the form's buttons go to a sentFuncion.Otorgarpermisos routine along with the same user,
' module, system and company values and the table names MODULOS, USUARIO, SISTEMAS and
' MODULOUSUARIO. Several purchase-book entries reuse one form class and one module code and differ
' only in the window title.
Imports System.Data.SqlClient
Imports MetroFramework
Imports BD
Imports MetroFramework.Components
Imports MetroFramework.Drawing
Imports MetroFramework.Native
Imports MetroFramework.Fonts
Imports MetroFramework.Animation

Partial Public Class MDIContabilidad2
    Inherits System.Windows.Forms.Form

#Region "Control de Acceso"

    ''' <summary>
    ''' Vendor form. Unlike the other entries, permissions go through Otorgarpermisos_sin_reporte,
    ''' which receives eight of the form's buttons: the four navigation buttons plus delete, search,
    ''' new and modify.
    ''' </summary>
    Private Sub VendedorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VendedorToolStripMenuItem.Click
        Dim vendedor As New Vendedor
        ' Setting IsMdiContainer on every click ensures the next assignment is valid; WinForms
        ' throws when MdiParent is set to a form that is not an MDI container.
        IsMdiContainer = True
        vendedor.MdiParent = Me
        ' ModuloCodigo is shared state. It must be assigned before the access check, because both
        ' Entrar_OpciondeMenu and the later permission call receive it, and any later menu click
        ' overwrites it.
        ModuloCodigo = "Vendedor"
        ' A False result means access is denied. The form, already created and parented, is
        ' disposed without ever being shown, and the handler returns before any permission call
        ' runs.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            vendedor.Dispose()
            Exit Sub
        End If
        ' The form is shown before permissions are applied, so the buttons passed next belong to a
        ' loaded, visible window.
        vendedor.Show()

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vendedor.cmdAnterior, vendedor.cmdPrimero, vendedor.cmdSiguiente, vendedor.cmdUltimo, vendedor.cmdEliminar, vendedor.cmdbuscar, vendedor.cmdNuevo, vendedor.cmdModificar, EmpCodigo) = False Then
            ' A False result here leaves the form open and only shows an informational message,
            ' unlike the critical message used when entry is denied.
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Account-order form checked under module OrdenCuentas; its single cmdEstablecer button is
    ''' what the report-permission routine receives.
    ''' </summary>
    Private Sub OrdenDeCuentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdenDeCuentasToolStripMenuItem.Click
        Dim ordenCuentas As New OrdenCuentas
        IsMdiContainer = True
        ordenCuentas.MdiParent = Me
        ModuloCodigo = "OrdenCuentas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ordenCuentas.Dispose()
            Exit Sub
        End If
        ordenCuentas.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ordenCuentas.cmdEstablecer, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Chart importer; only cmdImportar is handed to the permission routine, and it is applied
    ''' under the model-chart module code.
    ''' </summary>
    Private Sub ImportarPlanComoModeloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportarPlanComoModeloToolStripMenuItem.Click
        Dim sentImportador As New Importador
        IsMdiContainer = True
        sentImportador.MdiParent = Me
        ' Access is checked under the module of the model charts (PLANES), which the importer fills.
        ModuloCodigo = "ConPlanModelo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            sentImportador.Dispose()
            Exit Sub
        End If
        sentImportador.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", sentImportador.cmdImportar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

#End Region

#Region "Libros"

    ''' <summary>
    ''' General ledger range form under module RangoLibroMayor. Only cmdMostrar is passed for
    ''' permissions, while the other book forms in this region pass cmdRango.
    ''' </summary>
    Private Sub LibroMayorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroMayorToolStripMenuItem.Click
        Dim libro_Mayor As New RangoLibroMayor
        IsMdiContainer = True
        libro_Mayor.MdiParent = Me
        ModuloCodigo = "RangoLibroMayor"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            libro_Mayor.Dispose()
            Exit Sub
        End If
        libro_Mayor.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", libro_Mayor.cmdMostrar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Journal book. The module code LibroDiario differs from the form class name RangoLibroDiario,
    ''' so access records must use the code given here.
    ''' </summary>
    Private Sub LibroDiarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroDiarioToolStripMenuItem.Click
        Dim libro_diario As New RangoLibroDiario
        IsMdiContainer = True
        libro_diario.MdiParent = Me
        ModuloCodigo = "LibroDiario"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            libro_diario.Dispose()
            Exit Sub
        End If
        libro_diario.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", libro_diario.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Entry-control form, checked under its own module RangoControlDeAsientos.
    ''' </summary>
    Private Sub ControlDeAsientosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControlDeAsientosToolStripMenuItem.Click
        Dim control_de_asientos As New RangoControlDeAsientos
        IsMdiContainer = True
        control_de_asientos.MdiParent = Me
        ModuloCodigo = "RangoControlDeAsientos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            control_de_asientos.Dispose()
            Exit Sub
        End If
        ' The form is preset only after access is granted. The first item of CheckedListBox1 is
        ' checked and selected, and both text boxes are cleared, so every opening starts from the
        ' same state. SetItemChecked(0, ...) needs the list to hold at least one item, otherwise
        ' it throws.
        control_de_asientos.Text = "Control de Asientos"
        control_de_asientos.CheckedListBox1.SetItemChecked(0, True)
        control_de_asientos.CheckedListBox1.SelectedIndex = 0
        control_de_asientos.TextBox1.Text = ""
        control_de_asientos.TextBox2.Text = ""

        ' Show comes after the presets, so the user never sees the form before they are applied.
        control_de_asientos.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", control_de_asientos.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' The IVA purchase book has its own form class but shares module code RangoLibroCompras with
    ''' the multi-IVA, expense-type, load-control and compendium entries, so one access record
    ''' governs all of them.
    ''' </summary>
    Private Sub LibroDeComprasToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles LibroDeComprasToolStripMenuItem3.Click
        Dim LibroComprasIva As New RangoLibroComprasIva
        IsMdiContainer = True
        LibroComprasIva.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroComprasIva.Dispose()
            Exit Sub
        End If
        ' The title is assigned before Show, so it is already set when the form's Load runs.
        LibroComprasIva.Text = "Libro de Compras"
        LibroComprasIva.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroComprasIva.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    ''' <summary>
    ''' From here on, several handlers open RangoLibroCompras with the same module code and the same
    ''' cmdRango button. The window Text is the only value they set differently.
    ''' </summary>
    Private Sub LibroComprasMultiIVAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroComprasMultiIVAToolStripMenuItem.Click

        Dim LibroCompras As New RangoLibroCompras
        IsMdiContainer = True
        LibroCompras.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroCompras.Dispose()
            Exit Sub
        End If
        LibroCompras.Text = "Libro de Compras MIVA"
        LibroCompras.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroCompras.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' This handler and LibroDeComprasTipoDeGastoToolStripMenuItem_Click run identical code and
    ''' give the same title, so both menu items open an equivalent window.
    ''' </summary>
    Private Sub LibroComprasTipoDeGastoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroComprasTipoDeGastoToolStripMenuItem.Click
        Dim LibroCompras As New RangoLibroCompras
        IsMdiContainer = True
        LibroCompras.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroCompras.Dispose()
            Exit Sub
        End If
        LibroCompras.Text = "Libro de Compras - Tipo de Gasto"
        LibroCompras.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroCompras.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    ''' <summary>
    ''' Same form, module, title and permission button as the expense-type entry above.
    ''' </summary>
    Private Sub LibroDeComprasTipoDeGastoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroDeComprasTipoDeGastoToolStripMenuItem.Click
        Dim LibroCompras As New RangoLibroCompras
        IsMdiContainer = True
        LibroCompras.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroCompras.Dispose()
            Exit Sub
        End If
        LibroCompras.Text = "Libro de Compras - Tipo de Gasto"
        LibroCompras.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroCompras.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

    ''' <summary>
    ''' Purchase sub-journal: it uses its own form class and module RangoSubDiarioCompra, so its
    ''' access is granted separately from the purchase books.
    ''' </summary>
    Private Sub SubDiarioLibroDeComprasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SubDiarioLibroDeComprasToolStripMenuItem.Click
        Dim LibroSubDiario As New RangoSubDiarioCompra
        IsMdiContainer = True
        LibroSubDiario.MdiParent = Me
        ModuloCodigo = "RangoSubDiarioCompra"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroSubDiario.Dispose()
            Exit Sub
        End If
        LibroSubDiario.Text = "Rango SubDiario Compra Multicuenta"
        LibroSubDiario.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroSubDiario.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Same form and module as the other purchase-book entries, titled for multi-account load
    ''' control.
    ''' </summary>
    Private Sub ControlDeCargaLibroDeComprasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControlDeCargaLibroDeComprasToolStripMenuItem.Click

        Dim LibroCompras As New RangoLibroCompras
        IsMdiContainer = True
        LibroCompras.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroCompras.Dispose()
            Exit Sub
        End If
        LibroCompras.Text = "Control de Libro de Compras Multi Cuentas"
        LibroCompras.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroCompras.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' The compendium ledger view is reached through the purchase-book form and its module code,
    ''' not through RangoLibroMayor, so access to the general ledger alone does not open it.
    ''' </summary>
    Private Sub LibroCompraMayorCompendioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroCompraMayorCompendioToolStripMenuItem.Click
        Dim LibroCompras As New RangoLibroCompras
        IsMdiContainer = True
        LibroCompras.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroCompras.Dispose()
            Exit Sub
        End If
        LibroCompras.Text = "Libro Mayor Compendio"
        LibroCompras.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroCompras.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' IVA sales book. Module RangoLibroVentas is shared with the multi entry below, in the same
    ''' way as on the purchase side.
    ''' </summary>
    Private Sub LibroDeVentasToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles LibroDeVentasToolStripMenuItem3.Click
        Dim LibroVentasIva As New RangoLibroVentasIva
        IsMdiContainer = True
        LibroVentasIva.MdiParent = Me
        ModuloCodigo = "RangoLibroVentas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroVentasIva.Dispose()
            Exit Sub
        End If
        LibroVentasIva.Text = "Libro de Ventas"
        LibroVentasIva.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroVentasIva.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Same module code and permission button as the IVA sales book, but a different form class,
    ''' RangoLibroVentas, with its own title.
    ''' </summary>
    Private Sub LibroVentasMultiIVAToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroVentasMultiIVAToolStripMenuItem.Click
        Dim LibroVentas As New RangoLibroVentas
        IsMdiContainer = True
        LibroVentas.MdiParent = Me
        ModuloCodigo = "RangoLibroVentas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroVentas.Dispose()
            Exit Sub
        End If
        LibroVentas.Text = "Libro de Ventas MIMC"
        LibroVentas.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroVentas.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Sales sub-journal with its own form class and module RangoSubDiarioVenta, checked
    ''' independently of the sales books.
    ''' </summary>
    Private Sub SubDiarioLibroVentasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SubDiarioLibroVentasToolStripMenuItem.Click
        Dim LibroSubDiario As New RangoSubDiarioVenta
        IsMdiContainer = True
        LibroSubDiario.MdiParent = Me
        ModuloCodigo = "RangoSubDiarioVenta"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroSubDiario.Dispose()
            Exit Sub
        End If
        LibroSubDiario.Text = "Rango SubDiario Venta Multicuentas"
        LibroSubDiario.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroSubDiario.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ''' <summary>
    ''' Inventory book checked under module ConInventario, which differs from the form class name
    ''' RangoConInventario.
    ''' </summary>
    Private Sub LibroInventarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LibroInventarioToolStripMenuItem.Click
        Dim LibroInve As New RangoConInventario
        IsMdiContainer = True
        LibroInve.MdiParent = Me
        ModuloCodigo = "ConInventario"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            LibroInve.Dispose()
            Exit Sub
        End If
        LibroInve.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", LibroInve.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
#End Region

#Region "Balances"
    ''' <summary>
    ''' Balances form under module Balances. As in the other report entries, only cmdRango is handed
    ''' to the permission routine, and a failed call leaves the form open.
    ''' </summary>
    Private Sub BalancesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BalancesToolStripMenuItem.Click
        Dim balance As New RangoBalances
        IsMdiContainer = True
        balance.MdiParent = Me
        ModuloCodigo = "Balances"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = False Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            balance.Dispose()
            Exit Sub
        End If
        balance.Show()

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", balance.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
#End Region


End Class
