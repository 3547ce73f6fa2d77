Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' The start-up, timer and menu handlers of this window, after the old window's handlers for the
''' same events and entries (MDIContabilidad*.vb): same target form, ModuloCodigo and permission
''' call.
''' </summary>
Partial Public Class MDIContabilidad2

    ''' <summary>
    ''' As MDIContabilidad_Load: level 3 loses the company and user menus, Direccion points at
    ''' DsBalance.xsd, the account order is loaded and each undefined part is warned about. The
    ''' header labels show the session's company, user, branch and the program version.
    ''' </summary>
    Private Sub MDIContabilidad2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If UsuNivel = 3 Then
            EmpresasToolStripMenuItem.Visible = False
            UsuarioToolStripMenuItem.Visible = False
        End If

        Direccion = sentSistema.AppPath(False)
        Try
            Dim cadena As String = Direccion.Substring(Direccion.Length - 3, 3)
            If cadena = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion + "\DsBalance.xsd"
        End Try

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
        If Resultados = 0 Then
            Call Mensaje("No ha establecido el orden de las cuentas para el Resultado del Ejercicio")
        End If

        Me.txtActivo.Visible = False
        Me.txtPasivo.Visible = False
        Me.txtIngresos.Visible = False
        Me.txtEgresos.Visible = False
        Me.txtPatrimonio.Visible = False
        Me.txtResultado.Visible = False
        Me.txtFuturo1.Visible = False
        Me.txtFuturo2.Visible = False

        lblEmpresa.Text = EmpDescripcion
        lblUsuario.Text = UsuDescripcion
        lblDatosSucursal.Text = SucDescripcion
        lblVersion.Text = Application.ProductVersion
    End Sub

    ''' <summary>As the old window's CargarOrden: the account-order numbers of the company into the globals.</summary>
    Sub CargarOrden()
        Dim dsOrden As New DataSet
        Dim cajas() As TextBox = {txtActivo, txtPasivo, txtIngresos, txtEgresos, txtResultado, txtPatrimonio, txtFuturo1, txtFuturo2}
        Dim columnas() As String = {"Activo", "Pasivo", "Ingresos", "Egresos", "Resultado", "Patrimonio", "Futuro1", "Futuro2"}
        For Each caja As TextBox In cajas
            caja.DataBindings.Clear()
        Next
        dsOrden = sentOrdenCuentas.DsRecorrerDescripcion(EmpCodigo)
        For i As Integer = 0 To cajas.Length - 1
            cajas(i).DataBindings.Add(New Binding("Text", dsOrden, "Table." & columnas(i)))
        Next
        dsOrden.Dispose()
        For Each caja As TextBox In cajas
            caja.DataBindings.Clear()
        Next

        Activo = Val(Me.txtActivo.Text)
        Pasivo = Val(Me.txtPasivo.Text)
        Ingresos = Val(Me.txtIngresos.Text)
        Egresos = Val(Me.txtEgresos.Text)
        Resultados = Val(Me.txtResultado.Text)
        Patrimonio = Val(Me.txtPatrimonio.Text)
        Futuro1 = Val(Me.txtFuturo1.Text)
        Futuro2 = Val(Me.txtFuturo2.Text)

        If Activo = 0 Or Pasivo = 0 Or Ingresos = 0 Or Egresos = 0 Or Resultados = 0 Or Patrimonio = 0 Then
            Call Mensaje("No ha definido el Orden de su Plan de Cuentas aún!!!")
        End If
    End Sub

    Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub MDIContabilidad2_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    Private Sub Refresh1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Refresh1.Tick
        Me.Refresh()
    End Sub

    Private Sub TimerOptimizar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOptimizar.Tick
        Me.WindowState = FormWindowState.Maximized
        TimerOptimizar.Enabled = False
    End Sub

    ' ElriVo > Empresas > Empresa: as MenuEmpresa_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub EmpresaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmpresaToolStripMenuItem.Click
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

    ' ElriVo > Empresas > Asistente de Empresas: as MenuAsistenteEmpresas_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub AsistenteDeEmpresasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsistenteDeEmpresasToolStripMenuItem.Click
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
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdFinalizar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        End Try
    End Sub

    ' ElriVo > Sucursal: as MenuSucursal_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub SucursalToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SucursalToolStripMenuItem1.Click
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

        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, _
                                                     frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, _
                                                     frm.cmdEliminar, frm.cmdbuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

    ' ElriVo > Usuario > Usuario: as MenuUsuario2_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub UsuarioToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsuarioToolStripMenuItem1.Click
        Dim UsuarioFrm As New Usuario
        Me.IsMdiContainer = True
        UsuarioFrm.MdiParent = Me
        ModuloCodigo = "Usuario"
        If UsuNivel <> 1 Then
            If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
                MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
                UsuarioFrm.Dispose()
                Exit Sub
            Else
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

    ' ElriVo > Usuario > Asistente de Usuarios: as MenuAsistenteUsuarios_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub AsistenteDeUsuariosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsistenteDeUsuariosToolStripMenuItem.Click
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
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' ElriVo > Configuraciones > Configuración: as MenuConfiguracion_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub ConfiguraciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfiguraciónToolStripMenuItem.Click
        Dim Conf As New Configuracion

        ModuloCodigo = "Configuracion"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
        Else
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Conf.cmdGrabar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
            Conf.ShowDialog()
        End If
        Conf.Dispose()
    End Sub

    ' ElriVo > Configuraciones > Madre: as MenuMadre_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub MadreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MadreToolStripMenuItem.Click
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

    ' ElriVo > Configuraciones > Backup: as MenuBackup_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub BackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackupToolStripMenuItem.Click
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

            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.AcceptButton, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub

    ' ElriVo > Cambiar de Empresa: as MenuReiniciar_Click (MDIContabilidad.MenuInformesListados.vb), which closes the
    ' window and starts Principal.main again. The window closes with Retry, so Principal.main
    ' starts again once this click has returned and the window's dialog has ended.
    Private Sub CambiarDeEmpresaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CambiarDeEmpresaToolStripMenuItem.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
    End Sub

    ' ElriVo > Salir: as MenuSalir_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub SalirToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem1.Click
        End
    End Sub

    ' Archivos > Proveedor: as MenuProveedor_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub ProveedorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProveedorToolStripMenuItem.Click
        Dim Prove As New Proveedor

        Me.IsMdiContainer = True
        Prove.MdiParent = Me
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

    ' Archivos > Clientes > Clientes: as MenuClientes_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub ClientesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientesToolStripMenuItem1.Click
        Dim Client As New Cliente


        Me.IsMdiContainer = True
        Client.MdiParent = Me
        ModuloCodigo = "Clientes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Client.Dispose()
        Else
            Client.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", Client.cmdAnterior, Client.cmdPrimero, Client.cmdSiguiente, Client.cmdUltimo, Client.cmdEliminar, Client.cmdBuscarCodigo, Client.cmdNuevo, Client.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ' Archivos > Clientes > Tipo de Cliente: as MenuTipoCliente_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub TipoDeClienteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeClienteToolStripMenuItem.Click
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

    ' Archivos > Clientes > Cargo Contacto: as MenuCargoContacto_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub CargoContactoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargoContactoToolStripMenuItem.Click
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

    ' Archivos > Clientes > Contactos de Clientes: as MenuContactosDeClientes_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub ContactosDeClientesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContactosDeClientesToolStripMenuItem.Click
        Dim frm As New NombreContacto2 ' Form1 para abrir
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "NombreContacto2"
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

    ' Archivos > Cobrador: as MenuCobrador_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub CobradorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CobradorToolStripMenuItem.Click
        Dim cobra As New Cobrador

        Me.IsMdiContainer = True
        cobra.MdiParent = Me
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

    ' Archivos > Geografía > País: as MenuPais_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub PaísToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaísToolStripMenuItem.Click
        Dim paises As New Pais
        Me.IsMdiContainer = True
        paises.MdiParent = Me
        ModuloCodigo = "Pais"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            paises.Dispose()
        Else
            paises.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", paises.cmdAnterior, paises.cmdPrimero, paises.cmdSiguiente, paises.cmdUltimo, paises.cmdEliminar, paises.cmdbuscar, paises.cmdNuevo, paises.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ' Archivos > Geografía > Departamento: as MenuDepartamento_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub DepartamentoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepartamentoToolStripMenuItem.Click
        Dim Dept As New Departamento


        Me.IsMdiContainer = True
        Dept.MdiParent = Me
        Dept.MdiParent = Me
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

    ' Archivos > Geografía > Ciudad: as MenuCiudad_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub CiudadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CiudadToolStripMenuItem.Click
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

    ' Archivos > Geografía > Zona: as MenuZona_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub ZonaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZonaToolStripMenuItem.Click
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

    ' Contabilidad > Asientos: as menuAsientos_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub AsientosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsientosToolStripMenuItem.Click
        Dim frm As New ConAsientos
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConAsientosEstado"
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

    ' Contabilidad > Libros Auxiliares > Libros de Compras Multi Cuentas > Libro Compras: as MenuItem4_Click_1 (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub LibroComprasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroComprasToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libros de Compras Multi Cuentas > Generación de Asientos: as MenuItem8_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub GeneraciónDeAsientosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónDeAsientosToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libros de Compras Multi Cuentas > Reversion de Asientos: as MenuItem11_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub ReversionDeAsientosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReversionDeAsientosToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libros de Compras Multi Cuentas > Tipo de Gastos: as MenuItem10_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub TipoDeGastosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeGastosToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas Multi Cuentas > Libro Ventas: as MenuItem7_Click_1 (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub LibroVentasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroVentasToolStripMenuItem.Click
        Dim ModuloForm As New LibroVentasMulticuentas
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas Multi Cuentas > Generación de Asientos: as MenuItem12_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub GeneraciónDeAsientosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónDeAsientosToolStripMenuItem1.Click
        Dim ModuloForm As New GeneracionLibroVentasMC
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas Multi Cuentas > Reversión de Asientos: as MenuItem13_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub ReversiónDeAsientosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReversiónDeAsientosToolStripMenuItem.Click
        Dim ModuloForm As New ReversionLibroVentasMC
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras Multi IVA > Libro de Compras MIVA: as MenuLibroComprasMIVA_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub LibroDeComprasMIVAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroDeComprasMIVAToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras Multi IVA > Generación de Asientos MIVA: as MenuGeneAsieLibroComprasMIVA_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub GeneraciónDeAsientosMIVAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónDeAsientosMIVAToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras Multi IVA > Revesión de Asientos: as MenuReverLibroComprasMIVA_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub RevesiónDeAsientosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RevesiónDeAsientosToolStripMenuItem.Click
        Dim ModuloForm As New ReversionLibroCompraMIVA
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "ReversionLibroCompraMIVA"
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras Multi IVA > Tipo de Gastos MIVA: as MenuTipodeGastosMIVA_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub TipoDeGastosMIVAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeGastosMIVAToolStripMenuItem.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas Multi IVA > Libro de Ventas Multi IVA: as MenuLibroMultiIVA_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub LibroDeVentasMultiIVAToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroDeVentasMultiIVAToolStripMenuItem1.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas Multi IVA > Generación de Asientos: as MenuGeneraVenMIVA_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub GeneraciónDeAsientosToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónDeAsientosToolStripMenuItem2.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas Multi IVA > Reversión de Asientos: as MenuRevierVenMIVA_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub ReversiónDeAsientosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReversiónDeAsientosToolStripMenuItem1.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras > Libro de Compras: as MenuFrmCompras_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub LibroDeComprasToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroDeComprasToolStripMenuItem1.Click
        Dim frmLC As New LibroCompra
        Me.IsMdiContainer = True
        frmLC.MdiParent = Me
        ModuloCodigo = "LibroCompraEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frmLC.Dispose()
        Else
            frmLC.Show()
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmLC.cmdAnterior _
                                                            , frmLC.cmdPrimero, frmLC.cmdSiguiente, frmLC.cmdUltimo _
                                                            , frmLC.cmdEliminar, frmLC.cmdBuscar, frmLC.cmdNuevo, frmLC.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Contabilidad > Libros Auxiliares > Libro de Compras > Generación de Asientos: as MenuGeneAsieLibroCompras_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub GeneraciónDeAsientosToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónDeAsientosToolStripMenuItem3.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras > Reversión de Asientos: as MenuReverLibroCompras_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub ReversiónDeAsientosToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReversiónDeAsientosToolStripMenuItem2.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Compras > Tipo de Gastos: as MenuTipoGasto_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub TipoDeGastosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeGastosToolStripMenuItem1.Click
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
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", TipoGasto.cmdAnterior, TipoGasto.cmdPrimero, TipoGasto.cmdSiguiente, TipoGasto.cmdUltimo, TipoGasto.cmdEliminar, TipoGasto.cmdbuscar, TipoGasto.cmdNuevo, TipoGasto.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

    ' Contabilidad > Libros Auxiliares > Libro de Ventas > Libro de Ventas: as MenuFrmVentas_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub LibroDeVentasToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroDeVentasToolStripMenuItem1.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas > Generación de Asientos: as MenuGeneLibroVentas_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub GeneraciónDeAsientosToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónDeAsientosToolStripMenuItem4.Click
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

    ' Contabilidad > Libros Auxiliares > Libro de Ventas > Reversión de Asientos: as MenuReversionVentas_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub ReversiónDeAsientosToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReversiónDeAsientosToolStripMenuItem3.Click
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

    ' Contabilidad > Plan de Cuentas > Plan de Cuentas: as MenuPlanCuentas_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub PlanDeCuentasToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanDeCuentasToolStripMenuItem1.Click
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

    ' Contabilidad > Plan de Cuentas > Predefinidos > Modelos: as MenuModelos_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub ModelosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModelosToolStripMenuItem.Click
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

    ' Contabilidad > Plan de Cuentas > Predefinidos > Planes: as MenuPlanes_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub PlanesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanesToolStripMenuItem.Click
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

    ' Contabilidad > Procesos > Copiar Plan de Cuentas: as MenuCopiarPlandeCuentas_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub CopiarPlanDeCuentasToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarPlanDeCuentasToolStripMenuItem.Click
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

    ' Contabilidad > Procesos > Establecer Cuentas de Orden: as MenuEstablecerCuentas_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub EstablecerCuentasDeOrdenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstablecerCuentasDeOrdenToolStripMenuItem.Click
        Dim frm As New ConProcesos
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConProcesos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            frm.Dispose()
            Exit Sub
        Else
            frm.TabControl1.SelectedIndex = 1
            frm.Show()
        End If

        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, _
                                                     UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdSiguiente, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

    ' Contabilidad > Procesos > Parametros de Contabilidad: as MenuParametros_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub ParametrosDeContabilidadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParametrosDeContabilidadToolStripMenuItem.Click
        Dim frm As New ConProcesos
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        ModuloCodigo = "ConProcesos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            frm.Dispose()
        Else
            frm.TabControl1.SelectedIndex = 2
            frm.Show()
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdSiguiente, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ' Contabilidad > Procesos > Renumeración de Asientos: as MenuRenumeracionDeAsientos_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub RenumeraciónDeAsientosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenumeraciónDeAsientosToolStripMenuItem.Click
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

    ' Contabilidad > Procesos > Cierre Anual > Cancelación: as MenuCancelacion_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub CancelaciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelaciónToolStripMenuItem.Click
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
        frm.Text = "Generación Asiento Cancelacion"
        frm.lblTitulo.Text = "Generar Asientos de Cancelación"
        frm.Label3.Visible = False
        frm.TextBox3.Visible = False
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' Contabilidad > Procesos > Cierre Anual > Cierre: as MenuCierre_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub CierreToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CierreToolStripMenuItem.Click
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
        frm.Label3.Location = New Point(frm.Label7.Location.X, frm.Label7.Location.Y)
        frm.TextBox3.Location = New Point(frm.TextBox5.Location.X, frm.TextBox5.Location.Y)
        frm.Label7.Visible = False
        frm.TextBox5.Visible = False
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' Contabilidad > Procesos > Cierre Anual > Reapertura: as MenuReapertura_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub ReaperturaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReaperturaToolStripMenuItem.Click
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
        frm.Text = "Generación Asiento Reapertura"
        frm.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' Contabilidad > Revaluo > Activo Fijo: as MenuActivoFijo_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub ActivoFijoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivoFijoToolStripMenuItem.Click
        Dim ActivoFijoFrm As New ActivoFijo
        Me.IsMdiContainer = True
        ActivoFijoFrm.MdiParent = Me
        ModuloCodigo = "ActivoFijo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ActivoFijoFrm.Dispose()
            Exit Sub
        Else
            ActivoFijoFrm.Show()
        End If
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ActivoFijoFrm.cmdAnterior, ActivoFijoFrm.cmdPrimero, ActivoFijoFrm.cmdSiguiente, ActivoFijoFrm.cmdUltimo, ActivoFijoFrm.cmdEliminar, ActivoFijoFrm.cmdBuscar, ActivoFijoFrm.cmdNuevo, ActivoFijoFrm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

    ' Contabilidad > Revaluo > Carga de Saldo Activo Fijo: as MenuCargaSActivoF_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub CargaDeSaldoActivoFijoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargaDeSaldoActivoFijoToolStripMenuItem.Click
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

    ' Contabilidad > Revaluo > Periodos de Vida Util: as MenuVidaUtil_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub PeriodosDeVidaUtilToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodosDeVidaUtilToolStripMenuItem.Click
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

    ' Contabilidad > Revaluo > Coeficientes de Revaluo: as MenuCoeficiente_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub CoeficientesDeRevaluoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoeficientesDeRevaluoToolStripMenuItem.Click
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

    ' Contabilidad > Revaluo > Procesos de Revaluo > Generación: as MenuPRGeneracion_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub GeneraciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeneraciónToolStripMenuItem.Click
        Dim frm As New RangoProcRevaluo
        Me.IsMdiContainer = True
        frm.MdiParent = Me
        frm.Text = "Proceso de Revaluo"
        ModuloCodigo = "RangoProcRevaluo"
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

    ' Contabilidad > Revaluo > Procesos de Revaluo > Anulación: as MenuPRAnulacion_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub AnulaciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnulaciónToolStripMenuItem.Click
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
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            Exit Sub
        End If
    End Sub

    ' Contabilidad > Revaluo > Generación de Asientos > Asiento de Revaluo: as MenuPRGARevaluo_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub AsientoDeRevaluoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsientoDeRevaluoToolStripMenuItem.Click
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

    ' Contabilidad > Revaluo > Generación de Asientos > Asiento de Depreciación: as MenuPRGAADepre_Click (MDIContabilidad.MenuRevaluoYMultiIVA.vb).
    Private Sub AsientoDeDepreciaciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsientoDeDepreciaciónToolStripMenuItem.Click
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

    ' Contabilidad > Presupuesto: as MenuPresupuesto_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub PresupuestoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PresupuestoToolStripMenuItem.Click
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

    ' Contabilidad > Moneda: as menuMoneda_Click (MDIContabilidad.InicioYPlanDeCuentas.vb).
    Private Sub MonedaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonedaToolStripMenuItem.Click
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

    ' Contabilidad > Centro de Costos: as MenuCentroDeCostos_Click (MDIContabilidad.MenuArchivos.vb).
    Private Sub CentroDeCostosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentroDeCostosToolStripMenuItem.Click
        Dim CenCos As New ConCentroCostos
        Me.IsMdiContainer = True
        CenCos.MdiParent = Me
        ModuloCodigo = "ConCentroCostoEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            CenCos.Dispose()
        Else
            CenCos.Show()
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", CenCos.cmdAnterior, CenCos.cmdPrimero, CenCos.cmdSiguiente, CenCos.cmdUltimo, CenCos.cmdEliminar, CenCos.cmdBuscar, CenCos.cmdNuevo, CenCos.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ' Contabilidad > IVA: as MenuIVA_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub IVAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IVAToolStripMenuItem.Click
        Dim CIva As New Iva()
        Me.IsMdiContainer = True
        CIva.MdiParent = Me
        ModuloCodigo = "IvaEstado"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            CIva.Dispose()
        Else
            CIva.Show()
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", CIva.cmdAnterior _
                                                            , CIva.cmdPrimero, CIva.cmdSiguiente, CIva.cmdUltimo _
                                                            , CIva.cmdEliminar, CIva.cmdbuscar, CIva.cmdNuevo, CIva.cmdModificar, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Contabilidad > Tipo de Comprobante: as MenuComprobante_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub TipoDeComprobanteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoDeComprobanteToolStripMenuItem.Click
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

    ' Contabilidad > Formularios > Formulario 800: as Menufrm800_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub Formulario800ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Formulario800ToolStripMenuItem.Click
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

    ' Informes > Libros Auxiliares > Libro Ventas Control de Carga: as MenuItem15_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub LibroVentasControlDeCargaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LibroVentasControlDeCargaToolStripMenuItem.Click
        Dim ModuloForm As New RangoLibroVentas
        Me.IsMdiContainer = True
        ModuloForm.MdiParent = Me
        ModuloCodigo = "RangoLibroCompras"
        Dim resp As Long
        resp = sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas)
        If resp = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            ModuloForm.Dispose()
        Else
            ModuloForm.Text = "Control de Libro de Ventas Multi Cuentas"
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdRango, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Informes > Resolución 173 > Informes: as MenuFlujoEfectivo_Click (MDIContabilidad.MenuInformesLibros.vb).
    Private Sub InformesToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InformesToolStripMenuItem1.Click
        Dim vista As New RangoFlujo
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "RangoFlujo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.cmdRango, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' Informes > Informes Auxiliares: as MenuInformesAuxiliares_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub InformesAuxiliaresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InformesAuxiliaresToolStripMenuItem.Click
        Dim DetallesxCta As New InformesAuxiliares()
        Me.IsMdiContainer = True
        DetallesxCta.MdiParent = Me
        ModuloCodigo = "InformesAuxiliares"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            DetallesxCta.Dispose()
        Else
            DetallesxCta.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", DetallesxCta.AcceptButton, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Informes > Revaluo > Activo Fijo: as MenuInfActivoFijo_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub ActivoFijoToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivoFijoToolStripMenuItem1.Click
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

    ' Informes > Revaluo > Hoja de Trabajo: as MenuinfHojaTRabajo_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub HojaDeTrabajoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HojaDeTrabajoToolStripMenuItem.Click
        Dim HojaTrabajo As New RangoRevaluo()
        Me.IsMdiContainer = True
        HojaTrabajo.MdiParent = Me
        ModuloCodigo = "RangoRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            HojaTrabajo.Dispose()
        Else
            HojaTrabajo.Text = "Hoja de Trabajo"
            HojaTrabajo.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", HojaTrabajo.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Informes > Revaluo > Revaluo Impositivo: as MenuinfRevaluoImpositivo_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub RevaluoImpositivoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RevaluoImpositivoToolStripMenuItem.Click
        Dim RevaluoImp As New RangoRevaluo()
        Me.IsMdiContainer = True
        RevaluoImp.MdiParent = Me
        ModuloCodigo = "RangoRevaluo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            RevaluoImp.Dispose()
        Else
            RevaluoImp.Text = "Revaluo Impositivo"
            RevaluoImp.Show()
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo _
                                                            , "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", RevaluoImp.cmdRango, EmpCodigo) Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Informes > Presupuesto > Detalle/Resumen: as MenuInfPresuDetalleResumen_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub DetalleResumenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetalleResumenToolStripMenuItem.Click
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

    ' Informes > Presupuesto > Ejecución Presupuestaria: as MenuInfEjecucion_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub EjecuciónPresupuestariaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EjecuciónPresupuestariaToolStripMenuItem.Click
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

    ' Informes > Listados > Cotizaciones: as MenuItem14_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub CotizacionesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CotizacionesToolStripMenuItem.Click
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
            ModuloForm.Text = "Cotizaciones"
            ModuloForm.Show()
            Dim resp1 As Boolean = sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", ModuloForm.cmdMostrar, EmpCodigo)
            If resp1 = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub

    ' Informes > Listados > Proveedores: as MenuInfProveedores_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub ProveedoresToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProveedoresToolStripMenuItem.Click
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

    ' Informes > Listados > Clientes: as MenuInfClientes_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub ClientesToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientesToolStripMenuItem2.Click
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

    ' Informes > Listados > Geografía > Departamento: as MenuinfDepartamento_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub DepartamentoToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DepartamentoToolStripMenuItem1.Click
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

    ' Informes > Listados > Geografía > Ciudad: as MenuinfCiudad_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub CiudadToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CiudadToolStripMenuItem1.Click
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

    ' Informes > Listados > Geografía > Zona: as MenuinfZona_Click (MDIContabilidad.MenuInformesListados.vb).
    Private Sub ZonaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZonaToolStripMenuItem1.Click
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

    ' Informes > Magic IVA: as MenuItem1_Click (MDIContabilidad.MenuMultiCuentas.vb).
    Private Sub MagicIVAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagicIVAToolStripMenuItem.Click
        Dim ModuloForm As New frmMagicIVATest
        ModuloForm.Show()
    End Sub

    ' Adecuación > Tipos de Informes: as MenuR173Tipo_Click (MDIContabilidad.MenuProcesosYCierreAnual.vb).
    Private Sub TiposDeInformesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiposDeInformesToolStripMenuItem.Click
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
        If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, CStr(NumSistemas), UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, frm.cmdModificar, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    ' Adecuación > Modelo de Informe: as MenuR173Modelo_Click (MDIContabilidad.MenuInformesLibros.vb).
    Private Sub ModeloDeInformeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModeloDeInformeToolStripMenuItem.Click
        Dim vista As New ABMDetAdecuacion
        Me.IsMdiContainer = True
        vista.MdiParent = Me
        ModuloCodigo = "ABMDetAdecuacion"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            vista.Dispose()
            Exit Sub
        End If
        vista.Show()
        If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", vista.AcceptButton, EmpCodigo) = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

End Class
