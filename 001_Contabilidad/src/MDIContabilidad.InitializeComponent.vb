Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIContabilidad))
        Me.menuMDIContabilidad = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuElriVo = New System.Windows.Forms.MenuItem
        Me.MenuEmpresasMadre = New System.Windows.Forms.MenuItem
        Me.MenuEmpresa = New System.Windows.Forms.MenuItem
        Me.MenuAsistenteEmpresas = New System.Windows.Forms.MenuItem
        Me.MenuSucursal = New System.Windows.Forms.MenuItem
        Me.MenuUsuario = New System.Windows.Forms.MenuItem
        Me.MenuUsuario2 = New System.Windows.Forms.MenuItem
        Me.MenuAsistenteUsuarios = New System.Windows.Forms.MenuItem
        Me.MenuConfiguracionPadre = New System.Windows.Forms.MenuItem
        Me.MenuConfiguracion = New System.Windows.Forms.MenuItem
        Me.MenuMadre = New System.Windows.Forms.MenuItem
        Me.MenuBackup = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuReiniciar = New System.Windows.Forms.MenuItem
        Me.MenuLinea1 = New System.Windows.Forms.MenuItem
        Me.MenuSalir = New System.Windows.Forms.MenuItem
        Me.MenuHeredados = New System.Windows.Forms.MenuItem
        Me.MenuProveedor = New System.Windows.Forms.MenuItem
        Me.MenuAgrupadorClientes = New System.Windows.Forms.MenuItem
        Me.MenuClientes = New System.Windows.Forms.MenuItem
        Me.MenuTipoCliente = New System.Windows.Forms.MenuItem
        Me.MenuCargoContacto = New System.Windows.Forms.MenuItem
        Me.MenuContactosDeClientes = New System.Windows.Forms.MenuItem
        Me.MenuCobrador = New System.Windows.Forms.MenuItem
        Me.MenuVendedor = New System.Windows.Forms.MenuItem
        Me.MenuGeografica = New System.Windows.Forms.MenuItem
        Me.MenuPais = New System.Windows.Forms.MenuItem
        Me.MenuDepartamento = New System.Windows.Forms.MenuItem
        Me.MenuCiudad = New System.Windows.Forms.MenuItem
        Me.MenuZona = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuContabilidad = New System.Windows.Forms.MenuItem
        Me.menuAsientos = New System.Windows.Forms.MenuItem
        Me.MenuLibrosAuxiliares = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem34 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuLibroComprasMIVAfrm = New System.Windows.Forms.MenuItem
        Me.MenuLibroComprasMIVA = New System.Windows.Forms.MenuItem
        Me.MenuGeneAsieLibroComprasMIVA = New System.Windows.Forms.MenuItem
        Me.MenuReverLibroComprasMIVA = New System.Windows.Forms.MenuItem
        Me.MenuTipodeGastosMIVA = New System.Windows.Forms.MenuItem
        Me.MenuLibroVentasMIVAfrm = New System.Windows.Forms.MenuItem
        Me.MenuLibroMultiIVA = New System.Windows.Forms.MenuItem
        Me.MenuGeneraVenMIVA = New System.Windows.Forms.MenuItem
        Me.MenuRevierVenMIVA = New System.Windows.Forms.MenuItem
        Me.MenuLibroComprasfrm = New System.Windows.Forms.MenuItem
        Me.MenuFrmCompras = New System.Windows.Forms.MenuItem
        Me.MenuGeneAsieLibroCompras = New System.Windows.Forms.MenuItem
        Me.MenuReverLibroCompras = New System.Windows.Forms.MenuItem
        Me.MenuTipoGasto = New System.Windows.Forms.MenuItem
        Me.MenuLibroVentasfrm = New System.Windows.Forms.MenuItem
        Me.MenuFrmVentas = New System.Windows.Forms.MenuItem
        Me.MenuGeneLibroVentas = New System.Windows.Forms.MenuItem
        Me.MenuReversionVentas = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuPlanCuentasPadre = New System.Windows.Forms.MenuItem
        Me.MenuPlanCuentas = New System.Windows.Forms.MenuItem
        Me.MenuPredefinidos = New System.Windows.Forms.MenuItem
        Me.MenuModelos = New System.Windows.Forms.MenuItem
        Me.MenuPlanes = New System.Windows.Forms.MenuItem
        Me.MenuProcesos = New System.Windows.Forms.MenuItem
        Me.MenuCopiarPlandeCuentas = New System.Windows.Forms.MenuItem
        Me.MenuEstablecerCuentas = New System.Windows.Forms.MenuItem
        Me.MenuParametros = New System.Windows.Forms.MenuItem
        Me.MenuRenumeracionDeAsientos = New System.Windows.Forms.MenuItem
        Me.MenuCierreAnual = New System.Windows.Forms.MenuItem
        Me.MenuCancelacion = New System.Windows.Forms.MenuItem
        Me.MenuCierre = New System.Windows.Forms.MenuItem
        Me.MenuReapertura = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.MenuItem37 = New System.Windows.Forms.MenuItem
        Me.MenuItem38 = New System.Windows.Forms.MenuItem
        Me.MenuItem39 = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.MenuItem43 = New System.Windows.Forms.MenuItem
        Me.MenuItem44 = New System.Windows.Forms.MenuItem
        Me.MenuItem45 = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem47 = New System.Windows.Forms.MenuItem
        Me.MenuItem48 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuActivoFijo = New System.Windows.Forms.MenuItem
        Me.MenuCargaSActivoF = New System.Windows.Forms.MenuItem
        Me.MenuVidaUtil = New System.Windows.Forms.MenuItem
        Me.MenuCoeficiente = New System.Windows.Forms.MenuItem
        Me.MenuProcesoREvaluo = New System.Windows.Forms.MenuItem
        Me.MenuPRGeneracion = New System.Windows.Forms.MenuItem
        Me.MenuPRAnulacion = New System.Windows.Forms.MenuItem
        Me.MenuPRGAsientos = New System.Windows.Forms.MenuItem
        Me.MenuPRGARevaluo = New System.Windows.Forms.MenuItem
        Me.MenuPRGAADepre = New System.Windows.Forms.MenuItem
        Me.MenuPresupuesto = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.menuMoneda = New System.Windows.Forms.MenuItem
        Me.MenuCentroDeCostos = New System.Windows.Forms.MenuItem
        Me.MenuIVA = New System.Windows.Forms.MenuItem
        Me.MenuComprobante = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuOrdenCuentas = New System.Windows.Forms.MenuItem
        Me.MenuImportarPlan = New System.Windows.Forms.MenuItem
        Me.MenuForms = New System.Windows.Forms.MenuItem
        Me.Menufrm800 = New System.Windows.Forms.MenuItem
        Me.MenuInformes = New System.Windows.Forms.MenuItem
        Me.MenuInformesPlanDeCuentas = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuLibroMayor = New System.Windows.Forms.MenuItem
        Me.MenuLibroDiario = New System.Windows.Forms.MenuItem
        Me.MenuControlDeAsientos = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.MenuLibros = New System.Windows.Forms.MenuItem
        Me.MenuLibroCompras = New System.Windows.Forms.MenuItem
        Me.MenuItem40 = New System.Windows.Forms.MenuItem
        Me.MenuInfComprasMIVAGasto = New System.Windows.Forms.MenuItem
        Me.MenuSubLibroCompras = New System.Windows.Forms.MenuItem
        Me.MenuControlLCompras = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.MenuLibroVentas = New System.Windows.Forms.MenuItem
        Me.MenuItem41 = New System.Windows.Forms.MenuItem
        Me.MenuSubLibroVentas = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.MenuInfLibroComprasMIVA = New System.Windows.Forms.MenuItem
        Me.MenuLibroCompras2 = New System.Windows.Forms.MenuItem
        Me.MenuLibroVentasMIVA = New System.Windows.Forms.MenuItem
        Me.MenuInfConInventario = New System.Windows.Forms.MenuItem
        Me.MenuMayorCompendio = New System.Windows.Forms.MenuItem
        Me.MenuBalances = New System.Windows.Forms.MenuItem
        Me.Menu173 = New System.Windows.Forms.MenuItem
        Me.MenuAdeInformes = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuInformesAuxiliares = New System.Windows.Forms.MenuItem
        Me.MenuinfRevaluo = New System.Windows.Forms.MenuItem
        Me.MenuInfActivoFijo = New System.Windows.Forms.MenuItem
        Me.MenuinfHojaTRabajo = New System.Windows.Forms.MenuItem
        Me.MenuinfRevaluoImpositivo = New System.Windows.Forms.MenuItem
        Me.MenuinfPerioVidaUtil = New System.Windows.Forms.MenuItem
        Me.MenuInfCRevaluo = New System.Windows.Forms.MenuItem
        Me.MenuInfCargaSaldo = New System.Windows.Forms.MenuItem
        Me.MenuInfPresupuesto = New System.Windows.Forms.MenuItem
        Me.MenuInfPresuDetalleResumen = New System.Windows.Forms.MenuItem
        Me.MenuInfEjecucion = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuInfCentroDeCostos = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.MenuInfProveedores = New System.Windows.Forms.MenuItem
        Me.MenuInfClientes = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuinfGeografia = New System.Windows.Forms.MenuItem
        Me.MenuinfPais = New System.Windows.Forms.MenuItem
        Me.MenuinfDepartamento = New System.Windows.Forms.MenuItem
        Me.MenuinfCiudad = New System.Windows.Forms.MenuItem
        Me.MenuinfZona = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuR173 = New System.Windows.Forms.MenuItem
        Me.MenuR173Tipo = New System.Windows.Forms.MenuItem
        Me.MenuR173Modelo = New System.Windows.Forms.MenuItem
        Me.TimerOptimizar = New System.Windows.Forms.Timer(Me.components)
        Me.WinPopup1 = New WinPopup.WinPopup
        Me.VsNetMenuProvider1 = New vbWindowsUI.VSNetMenuProvider(Me.components)
        Me.Refresh1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtFuturo2 = New System.Windows.Forms.TextBox
        Me.txtFuturo1 = New System.Windows.Forms.TextBox
        Me.txtPatrimonio = New System.Windows.Forms.TextBox
        Me.txtResultado = New System.Windows.Forms.TextBox
        Me.txtEgresos = New System.Windows.Forms.TextBox
        Me.txtIngresos = New System.Windows.Forms.TextBox
        Me.txtPasivo = New System.Windows.Forms.TextBox
        Me.txtActivo = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'menuMDIContabilidad
        '
        Me.menuMDIContabilidad.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuElriVo, Me.MenuHeredados, Me.MenuContabilidad, Me.MenuInformes, Me.MenuR173})
        '
        'MenuElriVo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuElriVo, -1)
        Me.MenuElriVo.Index = 0
        Me.MenuElriVo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEmpresasMadre, Me.MenuSucursal, Me.MenuUsuario, Me.MenuConfiguracionPadre, Me.MenuItem9, Me.MenuReiniciar, Me.MenuLinea1, Me.MenuSalir})
        Me.MenuElriVo.OwnerDraw = True
        Me.MenuElriVo.Text = "ElriVo"
        '
        'MenuEmpresasMadre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuEmpresasMadre, -1)
        Me.MenuEmpresasMadre.Index = 0
        Me.MenuEmpresasMadre.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuEmpresa, Me.MenuAsistenteEmpresas})
        Me.MenuEmpresasMadre.OwnerDraw = True
        Me.MenuEmpresasMadre.Text = "Empresas"
        '
        'MenuEmpresa
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuEmpresa, -1)
        Me.MenuEmpresa.Index = 0
        Me.MenuEmpresa.OwnerDraw = True
        Me.MenuEmpresa.Text = "Empresa"
        '
        'MenuAsistenteEmpresas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuAsistenteEmpresas, -1)
        Me.MenuAsistenteEmpresas.Index = 1
        Me.MenuAsistenteEmpresas.OwnerDraw = True
        Me.MenuAsistenteEmpresas.Text = "Asistente de Empresas"
        '
        'MenuSucursal
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuSucursal, -1)
        Me.MenuSucursal.Index = 1
        Me.MenuSucursal.OwnerDraw = True
        Me.MenuSucursal.Text = "Sucursal"
        '
        'MenuUsuario
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuUsuario, -1)
        Me.MenuUsuario.Index = 2
        Me.MenuUsuario.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuUsuario2, Me.MenuAsistenteUsuarios})
        Me.MenuUsuario.OwnerDraw = True
        Me.MenuUsuario.Text = "Usuario"
        '
        'MenuUsuario2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuUsuario2, -1)
        Me.MenuUsuario2.Index = 0
        Me.MenuUsuario2.OwnerDraw = True
        Me.MenuUsuario2.Text = "Usuario"
        '
        'MenuAsistenteUsuarios
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuAsistenteUsuarios, -1)
        Me.MenuAsistenteUsuarios.Index = 1
        Me.MenuAsistenteUsuarios.OwnerDraw = True
        Me.MenuAsistenteUsuarios.Text = "Asistente de Usuarios"
        '
        'MenuConfiguracionPadre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuConfiguracionPadre, -1)
        Me.MenuConfiguracionPadre.Index = 3
        Me.MenuConfiguracionPadre.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuConfiguracion, Me.MenuMadre, Me.MenuBackup, Me.MenuItem26})
        Me.MenuConfiguracionPadre.OwnerDraw = True
        Me.MenuConfiguracionPadre.Text = "Configuraciones"
        '
        'MenuConfiguracion
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuConfiguracion, -1)
        Me.MenuConfiguracion.Index = 0
        Me.MenuConfiguracion.OwnerDraw = True
        Me.MenuConfiguracion.Text = "Configuración"
        '
        'MenuMadre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuMadre, -1)
        Me.MenuMadre.Index = 1
        Me.MenuMadre.OwnerDraw = True
        Me.MenuMadre.Text = "Madre"
        '
        'MenuBackup
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuBackup, -1)
        Me.MenuBackup.Index = 2
        Me.MenuBackup.OwnerDraw = True
        Me.MenuBackup.Text = "Backup"
        '
        'MenuItem26
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem26, -1)
        Me.MenuItem26.Index = 3
        Me.MenuItem26.OwnerDraw = True
        Me.MenuItem26.Text = "Verificar actualizaciones"
        '
        'MenuItem9
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem9, -1)
        Me.MenuItem9.Index = 4
        Me.MenuItem9.OwnerDraw = True
        Me.MenuItem9.Text = "-"
        '
        'MenuReiniciar
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuReiniciar, -1)
        Me.MenuReiniciar.Index = 5
        Me.MenuReiniciar.OwnerDraw = True
        Me.MenuReiniciar.Text = "Cambiar de Empresa"
        '
        'MenuLinea1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLinea1, -1)
        Me.MenuLinea1.Index = 6
        Me.MenuLinea1.OwnerDraw = True
        Me.MenuLinea1.Text = "-"
        '
        'MenuSalir
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuSalir, -1)
        Me.MenuSalir.Index = 7
        Me.MenuSalir.OwnerDraw = True
        Me.MenuSalir.Text = "Salir"
        '
        'MenuHeredados
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuHeredados, -1)
        Me.MenuHeredados.Index = 1
        Me.MenuHeredados.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuProveedor, Me.MenuAgrupadorClientes, Me.MenuCobrador, Me.MenuVendedor, Me.MenuGeografica, Me.MenuItem16})
        Me.MenuHeredados.OwnerDraw = True
        Me.MenuHeredados.Text = "&Archivos "
        '
        'MenuProveedor
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuProveedor, -1)
        Me.MenuProveedor.Index = 0
        Me.MenuProveedor.OwnerDraw = True
        Me.MenuProveedor.Shortcut = System.Windows.Forms.Shortcut.ShiftF1
        Me.MenuProveedor.Text = "Proveedor"
        '
        'MenuAgrupadorClientes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuAgrupadorClientes, -1)
        Me.MenuAgrupadorClientes.Index = 1
        Me.MenuAgrupadorClientes.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuClientes, Me.MenuTipoCliente, Me.MenuCargoContacto, Me.MenuContactosDeClientes})
        Me.MenuAgrupadorClientes.OwnerDraw = True
        Me.MenuAgrupadorClientes.Text = "Clientes"
        '
        'MenuClientes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuClientes, -1)
        Me.MenuClientes.Index = 0
        Me.MenuClientes.OwnerDraw = True
        Me.MenuClientes.Shortcut = System.Windows.Forms.Shortcut.ShiftF3
        Me.MenuClientes.Text = "Clientes"
        '
        'MenuTipoCliente
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuTipoCliente, -1)
        Me.MenuTipoCliente.Index = 1
        Me.MenuTipoCliente.OwnerDraw = True
        Me.MenuTipoCliente.Shortcut = System.Windows.Forms.Shortcut.ShiftF4
        Me.MenuTipoCliente.Text = "Tipo de Cliente"
        '
        'MenuCargoContacto
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCargoContacto, -1)
        Me.MenuCargoContacto.Index = 2
        Me.MenuCargoContacto.OwnerDraw = True
        Me.MenuCargoContacto.Shortcut = System.Windows.Forms.Shortcut.ShiftF2
        Me.MenuCargoContacto.Text = "Cargo Contacto"
        '
        'MenuContactosDeClientes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuContactosDeClientes, -1)
        Me.MenuContactosDeClientes.Index = 3
        Me.MenuContactosDeClientes.OwnerDraw = True
        Me.MenuContactosDeClientes.Shortcut = System.Windows.Forms.Shortcut.ShiftF5
        Me.MenuContactosDeClientes.Text = "Contactos de Clientes"
        '
        'MenuCobrador
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCobrador, -1)
        Me.MenuCobrador.Index = 2
        Me.MenuCobrador.OwnerDraw = True
        Me.MenuCobrador.Text = "Cobrador"
        '
        'MenuVendedor
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuVendedor, -1)
        Me.MenuVendedor.Index = 3
        Me.MenuVendedor.OwnerDraw = True
        Me.MenuVendedor.Text = "Vendedor"
        '
        'MenuGeografica
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuGeografica, -1)
        Me.MenuGeografica.Index = 4
        Me.MenuGeografica.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuPais, Me.MenuDepartamento, Me.MenuCiudad, Me.MenuZona})
        Me.MenuGeografica.OwnerDraw = True
        Me.MenuGeografica.Text = "Geografía"
        '
        'MenuPais
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPais, -1)
        Me.MenuPais.Index = 0
        Me.MenuPais.OwnerDraw = True
        Me.MenuPais.Shortcut = System.Windows.Forms.Shortcut.ShiftF6
        Me.MenuPais.Text = "País"
        '
        'MenuDepartamento
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuDepartamento, -1)
        Me.MenuDepartamento.Index = 1
        Me.MenuDepartamento.OwnerDraw = True
        Me.MenuDepartamento.Shortcut = System.Windows.Forms.Shortcut.ShiftF7
        Me.MenuDepartamento.Text = "Departamento"
        '
        'MenuCiudad
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCiudad, -1)
        Me.MenuCiudad.Index = 2
        Me.MenuCiudad.OwnerDraw = True
        Me.MenuCiudad.Shortcut = System.Windows.Forms.Shortcut.ShiftF8
        Me.MenuCiudad.Text = "Ciudad"
        '
        'MenuZona
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuZona, -1)
        Me.MenuZona.Index = 3
        Me.MenuZona.OwnerDraw = True
        Me.MenuZona.Shortcut = System.Windows.Forms.Shortcut.ShiftF9
        Me.MenuZona.Text = "Zona"
        '
        'MenuItem16
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem16, -1)
        Me.MenuItem16.Index = 5
        Me.MenuItem16.OwnerDraw = True
        Me.MenuItem16.Text = "COA"
        '
        'MenuContabilidad
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuContabilidad, -1)
        Me.MenuContabilidad.Index = 2
        Me.MenuContabilidad.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuAsientos, Me.MenuLibrosAuxiliares, Me.MenuItem19, Me.MenuPlanCuentasPadre, Me.MenuProcesos, Me.MenuItem6, Me.MenuPresupuesto, Me.MenuItem21, Me.menuMoneda, Me.MenuCentroDeCostos, Me.MenuIVA, Me.MenuComprobante, Me.MenuItem20, Me.MenuOrdenCuentas, Me.MenuImportarPlan, Me.MenuForms})
        Me.MenuContabilidad.OwnerDraw = True
        Me.MenuContabilidad.Text = "Contabilidad"
        '
        'menuAsientos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.menuAsientos, -1)
        Me.menuAsientos.Index = 0
        Me.menuAsientos.OwnerDraw = True
        Me.menuAsientos.Shortcut = System.Windows.Forms.Shortcut.ShiftF12
        Me.menuAsientos.Text = "Asientos"
        '
        'MenuLibrosAuxiliares
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibrosAuxiliares, -1)
        Me.MenuLibrosAuxiliares.Index = 1
        Me.MenuLibrosAuxiliares.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem5, Me.MenuLibroComprasMIVAfrm, Me.MenuLibroVentasMIVAfrm, Me.MenuLibroComprasfrm, Me.MenuLibroVentasfrm})
        Me.MenuLibrosAuxiliares.OwnerDraw = True
        Me.MenuLibrosAuxiliares.Text = "Libros Auxiliares"
        '
        'MenuItem2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem32, Me.MenuItem8, Me.MenuItem11, Me.MenuItem34, Me.MenuItem10})
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "Libro de Compras Multi Cuentas"
        '
        'MenuItem4
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 0
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "Libro Compras"
        '
        'MenuItem32
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem32, -1)
        Me.MenuItem32.Index = 1
        Me.MenuItem32.OwnerDraw = True
        Me.MenuItem32.Text = "-"
        '
        'MenuItem8
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem8, -1)
        Me.MenuItem8.Index = 2
        Me.MenuItem8.OwnerDraw = True
        Me.MenuItem8.Text = "Generacion de Asientos"
        '
        'MenuItem11
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem11, -1)
        Me.MenuItem11.Index = 3
        Me.MenuItem11.OwnerDraw = True
        Me.MenuItem11.Text = "Reversion de Asientos"
        '
        'MenuItem34
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem34, -1)
        Me.MenuItem34.Index = 4
        Me.MenuItem34.OwnerDraw = True
        Me.MenuItem34.Text = "-"
        '
        'MenuItem10
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem10, -1)
        Me.MenuItem10.Index = 5
        Me.MenuItem10.OwnerDraw = True
        Me.MenuItem10.Text = "Tipo de Gastos"
        '
        'MenuItem5
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem5, -1)
        Me.MenuItem5.Index = 1
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem7, Me.MenuItem35, Me.MenuItem12, Me.MenuItem13})
        Me.MenuItem5.OwnerDraw = True
        Me.MenuItem5.Text = "Libro de Ventas Multi Cuentas"
        '
        'MenuItem7
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem7, -1)
        Me.MenuItem7.Index = 0
        Me.MenuItem7.OwnerDraw = True
        Me.MenuItem7.Text = "Libro Ventas"
        '
        'MenuItem35
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem35, -1)
        Me.MenuItem35.Index = 1
        Me.MenuItem35.OwnerDraw = True
        Me.MenuItem35.Text = "-"
        '
        'MenuItem12
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem12, -1)
        Me.MenuItem12.Index = 2
        Me.MenuItem12.OwnerDraw = True
        Me.MenuItem12.Text = "Generacion de Asientos"
        '
        'MenuItem13
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem13, -1)
        Me.MenuItem13.Index = 3
        Me.MenuItem13.OwnerDraw = True
        Me.MenuItem13.Text = "Reversion de Asientos"
        '
        'MenuLibroComprasMIVAfrm
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroComprasMIVAfrm, -1)
        Me.MenuLibroComprasMIVAfrm.Index = 2
        Me.MenuLibroComprasMIVAfrm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLibroComprasMIVA, Me.MenuGeneAsieLibroComprasMIVA, Me.MenuReverLibroComprasMIVA, Me.MenuTipodeGastosMIVA})
        Me.MenuLibroComprasMIVAfrm.OwnerDraw = True
        Me.MenuLibroComprasMIVAfrm.Text = "Libro de Compras Multi IVA"
        Me.MenuLibroComprasMIVAfrm.Visible = False
        '
        'MenuLibroComprasMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroComprasMIVA, -1)
        Me.MenuLibroComprasMIVA.Index = 0
        Me.MenuLibroComprasMIVA.OwnerDraw = True
        Me.MenuLibroComprasMIVA.Text = "Libro de Compras MIVA"
        '
        'MenuGeneAsieLibroComprasMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuGeneAsieLibroComprasMIVA, -1)
        Me.MenuGeneAsieLibroComprasMIVA.Index = 1
        Me.MenuGeneAsieLibroComprasMIVA.OwnerDraw = True
        Me.MenuGeneAsieLibroComprasMIVA.Text = "Generación de Asientos MIVA"
        '
        'MenuReverLibroComprasMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuReverLibroComprasMIVA, -1)
        Me.MenuReverLibroComprasMIVA.Index = 2
        Me.MenuReverLibroComprasMIVA.OwnerDraw = True
        Me.MenuReverLibroComprasMIVA.Text = "Reversión de Asientos"
        '
        'MenuTipodeGastosMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuTipodeGastosMIVA, -1)
        Me.MenuTipodeGastosMIVA.Index = 3
        Me.MenuTipodeGastosMIVA.OwnerDraw = True
        Me.MenuTipodeGastosMIVA.Text = "Tipo de Gastos MIVA"
        '
        'MenuLibroVentasMIVAfrm
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroVentasMIVAfrm, -1)
        Me.MenuLibroVentasMIVAfrm.Index = 3
        Me.MenuLibroVentasMIVAfrm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLibroMultiIVA, Me.MenuGeneraVenMIVA, Me.MenuRevierVenMIVA})
        Me.MenuLibroVentasMIVAfrm.OwnerDraw = True
        Me.MenuLibroVentasMIVAfrm.Text = "Libro de Ventas Multi IVA"
        Me.MenuLibroVentasMIVAfrm.Visible = False
        '
        'MenuLibroMultiIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroMultiIVA, -1)
        Me.MenuLibroMultiIVA.Index = 0
        Me.MenuLibroMultiIVA.OwnerDraw = True
        Me.MenuLibroMultiIVA.Text = "Libro de Ventas Multi IVA"
        '
        'MenuGeneraVenMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuGeneraVenMIVA, -1)
        Me.MenuGeneraVenMIVA.Index = 1
        Me.MenuGeneraVenMIVA.OwnerDraw = True
        Me.MenuGeneraVenMIVA.Text = "Generación de Asientos"
        '
        'MenuRevierVenMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuRevierVenMIVA, -1)
        Me.MenuRevierVenMIVA.Index = 2
        Me.MenuRevierVenMIVA.OwnerDraw = True
        Me.MenuRevierVenMIVA.Text = "Reversión de Asientos"
        '
        'MenuLibroComprasfrm
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroComprasfrm, -1)
        Me.MenuLibroComprasfrm.Index = 4
        Me.MenuLibroComprasfrm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFrmCompras, Me.MenuGeneAsieLibroCompras, Me.MenuReverLibroCompras, Me.MenuTipoGasto})
        Me.MenuLibroComprasfrm.OwnerDraw = True
        Me.MenuLibroComprasfrm.Text = "Libro de Compras"
        Me.MenuLibroComprasfrm.Visible = False
        '
        'MenuFrmCompras
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuFrmCompras, -1)
        Me.MenuFrmCompras.Index = 0
        Me.MenuFrmCompras.OwnerDraw = True
        Me.MenuFrmCompras.Text = "Libro de Compras"
        '
        'MenuGeneAsieLibroCompras
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuGeneAsieLibroCompras, -1)
        Me.MenuGeneAsieLibroCompras.Index = 1
        Me.MenuGeneAsieLibroCompras.OwnerDraw = True
        Me.MenuGeneAsieLibroCompras.Text = "Generación de Asientos"
        '
        'MenuReverLibroCompras
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuReverLibroCompras, -1)
        Me.MenuReverLibroCompras.Index = 2
        Me.MenuReverLibroCompras.OwnerDraw = True
        Me.MenuReverLibroCompras.Text = "Reversión de Asientos"
        '
        'MenuTipoGasto
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuTipoGasto, -1)
        Me.MenuTipoGasto.Index = 3
        Me.MenuTipoGasto.OwnerDraw = True
        Me.MenuTipoGasto.Text = "Tipos de  Gastos"
        '
        'MenuLibroVentasfrm
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroVentasfrm, -1)
        Me.MenuLibroVentasfrm.Index = 5
        Me.MenuLibroVentasfrm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuFrmVentas, Me.MenuGeneLibroVentas, Me.MenuReversionVentas})
        Me.MenuLibroVentasfrm.OwnerDraw = True
        Me.MenuLibroVentasfrm.Text = "Libro de Ventas"
        Me.MenuLibroVentasfrm.Visible = False
        '
        'MenuFrmVentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuFrmVentas, -1)
        Me.MenuFrmVentas.Index = 0
        Me.MenuFrmVentas.OwnerDraw = True
        Me.MenuFrmVentas.Text = "Libro de Ventas"
        '
        'MenuGeneLibroVentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuGeneLibroVentas, -1)
        Me.MenuGeneLibroVentas.Index = 1
        Me.MenuGeneLibroVentas.OwnerDraw = True
        Me.MenuGeneLibroVentas.Text = "Generación de Asientos"
        '
        'MenuReversionVentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuReversionVentas, -1)
        Me.MenuReversionVentas.Index = 2
        Me.MenuReversionVentas.OwnerDraw = True
        Me.MenuReversionVentas.Text = "Reversión de Asientos"
        '
        'MenuItem19
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem19, -1)
        Me.MenuItem19.Index = 2
        Me.MenuItem19.OwnerDraw = True
        Me.MenuItem19.Text = "-"
        '
        'MenuPlanCuentasPadre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPlanCuentasPadre, -1)
        Me.MenuPlanCuentasPadre.Index = 3
        Me.MenuPlanCuentasPadre.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuPlanCuentas, Me.MenuPredefinidos})
        Me.MenuPlanCuentasPadre.OwnerDraw = True
        Me.MenuPlanCuentasPadre.Text = "Plan de Cuentas"
        '
        'MenuPlanCuentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPlanCuentas, -1)
        Me.MenuPlanCuentas.Index = 0
        Me.MenuPlanCuentas.OwnerDraw = True
        Me.MenuPlanCuentas.Text = "Plan de Cuentas"
        '
        'MenuPredefinidos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPredefinidos, -1)
        Me.MenuPredefinidos.Index = 1
        Me.MenuPredefinidos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuModelos, Me.MenuPlanes})
        Me.MenuPredefinidos.OwnerDraw = True
        Me.MenuPredefinidos.Text = "Predefinidos"
        '
        'MenuModelos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuModelos, -1)
        Me.MenuModelos.Index = 0
        Me.MenuModelos.OwnerDraw = True
        Me.MenuModelos.Text = "Modelos"
        '
        'MenuPlanes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPlanes, -1)
        Me.MenuPlanes.Index = 1
        Me.MenuPlanes.OwnerDraw = True
        Me.MenuPlanes.Text = "Planes"
        '
        'MenuProcesos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuProcesos, -1)
        Me.MenuProcesos.Index = 4
        Me.MenuProcesos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCopiarPlandeCuentas, Me.MenuEstablecerCuentas, Me.MenuParametros, Me.MenuRenumeracionDeAsientos, Me.MenuCierreAnual, Me.MenuItem36, Me.MenuItem42, Me.MenuItem46})
        Me.MenuProcesos.OwnerDraw = True
        Me.MenuProcesos.Text = "Procesos"
        '
        'MenuCopiarPlandeCuentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCopiarPlandeCuentas, -1)
        Me.MenuCopiarPlandeCuentas.Index = 0
        Me.MenuCopiarPlandeCuentas.OwnerDraw = True
        Me.MenuCopiarPlandeCuentas.Text = "Copiar Plan de Cuentas"
        '
        'MenuEstablecerCuentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuEstablecerCuentas, -1)
        Me.MenuEstablecerCuentas.Index = 1
        Me.MenuEstablecerCuentas.OwnerDraw = True
        Me.MenuEstablecerCuentas.Text = "Establecer Cuentas de Orden"
        '
        'MenuParametros
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuParametros, -1)
        Me.MenuParametros.Index = 2
        Me.MenuParametros.OwnerDraw = True
        Me.MenuParametros.Text = "Parametros de Contabilidad"
        '
        'MenuRenumeracionDeAsientos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuRenumeracionDeAsientos, -1)
        Me.MenuRenumeracionDeAsientos.Index = 3
        Me.MenuRenumeracionDeAsientos.OwnerDraw = True
        Me.MenuRenumeracionDeAsientos.Text = "Renumeración de Asientos"
        '
        'MenuCierreAnual
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCierreAnual, -1)
        Me.MenuCierreAnual.Index = 4
        Me.MenuCierreAnual.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCancelacion, Me.MenuCierre, Me.MenuReapertura})
        Me.MenuCierreAnual.OwnerDraw = True
        Me.MenuCierreAnual.Text = "Cierre Anual"
        '
        'MenuCancelacion
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCancelacion, -1)
        Me.MenuCancelacion.Index = 0
        Me.MenuCancelacion.OwnerDraw = True
        Me.MenuCancelacion.Text = "Cancelación"
        '
        'MenuCierre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCierre, -1)
        Me.MenuCierre.Index = 1
        Me.MenuCierre.OwnerDraw = True
        Me.MenuCierre.Text = "Cierre"
        '
        'MenuReapertura
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuReapertura, -1)
        Me.MenuReapertura.Index = 2
        Me.MenuReapertura.OwnerDraw = True
        Me.MenuReapertura.Text = "Reapertura"
        '
        'MenuItem36
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem36, -1)
        Me.MenuItem36.Index = 5
        Me.MenuItem36.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem37, Me.MenuItem38, Me.MenuItem39})
        Me.MenuItem36.OwnerDraw = True
        Me.MenuItem36.Text = "Hechauka"
        '
        'MenuItem37
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem37, -1)
        Me.MenuItem37.Index = 0
        Me.MenuItem37.OwnerDraw = True
        Me.MenuItem37.Text = "211 - Libro de Compras"
        '
        'MenuItem38
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem38, -1)
        Me.MenuItem38.Index = 1
        Me.MenuItem38.OwnerDraw = True
        Me.MenuItem38.Text = "221 - Libro de Ventas"
        '
        'MenuItem39
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem39, -1)
        Me.MenuItem39.Index = 2
        Me.MenuItem39.OwnerDraw = True
        Me.MenuItem39.Text = "222 - Retenciones en la Fuente"
        '
        'MenuItem42
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem42, -1)
        Me.MenuItem42.Index = 6
        Me.MenuItem42.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem43, Me.MenuItem44, Me.MenuItem45})
        Me.MenuItem42.OwnerDraw = True
        Me.MenuItem42.Text = "Verificación de Asientos"
        '
        'MenuItem43
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem43, -1)
        Me.MenuItem43.Index = 0
        Me.MenuItem43.OwnerDraw = True
        Me.MenuItem43.Text = "Compras"
        '
        'MenuItem44
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem44, -1)
        Me.MenuItem44.Index = 1
        Me.MenuItem44.OwnerDraw = True
        Me.MenuItem44.Text = "Ventas"
        '
        'MenuItem45
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem45, -1)
        Me.MenuItem45.Index = 2
        Me.MenuItem45.OwnerDraw = True
        Me.MenuItem45.Text = "Otros Movim."
        '
        'MenuItem46
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem46, -1)
        Me.MenuItem46.Index = 7
        Me.MenuItem46.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem47, Me.MenuItem48})
        Me.MenuItem46.OwnerDraw = True
        Me.MenuItem46.Text = "Reolución 90"
        '
        'MenuItem47
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem47, -1)
        Me.MenuItem47.Index = 0
        Me.MenuItem47.OwnerDraw = True
        Me.MenuItem47.Text = "Compras"
        '
        'MenuItem48
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem48, -1)
        Me.MenuItem48.Index = 1
        Me.MenuItem48.OwnerDraw = True
        Me.MenuItem48.Text = "Ventas"
        '
        'MenuItem6
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem6, -1)
        Me.MenuItem6.Index = 5
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuActivoFijo, Me.MenuCargaSActivoF, Me.MenuVidaUtil, Me.MenuCoeficiente, Me.MenuProcesoREvaluo, Me.MenuPRGAsientos})
        Me.MenuItem6.OwnerDraw = True
        Me.MenuItem6.Text = "Revaluo"
        '
        'MenuActivoFijo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuActivoFijo, -1)
        Me.MenuActivoFijo.Index = 0
        Me.MenuActivoFijo.OwnerDraw = True
        Me.MenuActivoFijo.Text = "Activo Fijo"
        '
        'MenuCargaSActivoF
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCargaSActivoF, -1)
        Me.MenuCargaSActivoF.Index = 1
        Me.MenuCargaSActivoF.OwnerDraw = True
        Me.MenuCargaSActivoF.Text = "Carga de Saldo Activo Fijo"
        '
        'MenuVidaUtil
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuVidaUtil, -1)
        Me.MenuVidaUtil.Index = 2
        Me.MenuVidaUtil.OwnerDraw = True
        Me.MenuVidaUtil.Text = "Períodos de Vida Util"
        '
        'MenuCoeficiente
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCoeficiente, -1)
        Me.MenuCoeficiente.Index = 3
        Me.MenuCoeficiente.OwnerDraw = True
        Me.MenuCoeficiente.Text = "Coeficientes de Revaluo"
        '
        'MenuProcesoREvaluo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuProcesoREvaluo, -1)
        Me.MenuProcesoREvaluo.Index = 4
        Me.MenuProcesoREvaluo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuPRGeneracion, Me.MenuPRAnulacion})
        Me.MenuProcesoREvaluo.OwnerDraw = True
        Me.MenuProcesoREvaluo.Text = "Procesos de Revaluo"
        '
        'MenuPRGeneracion
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPRGeneracion, -1)
        Me.MenuPRGeneracion.Index = 0
        Me.MenuPRGeneracion.OwnerDraw = True
        Me.MenuPRGeneracion.Text = "Generación"
        '
        'MenuPRAnulacion
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPRAnulacion, -1)
        Me.MenuPRAnulacion.Index = 1
        Me.MenuPRAnulacion.OwnerDraw = True
        Me.MenuPRAnulacion.Text = "Anulación"
        '
        'MenuPRGAsientos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPRGAsientos, -1)
        Me.MenuPRGAsientos.Index = 5
        Me.MenuPRGAsientos.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuPRGARevaluo, Me.MenuPRGAADepre})
        Me.MenuPRGAsientos.OwnerDraw = True
        Me.MenuPRGAsientos.Text = "Generación de Asientos"
        '
        'MenuPRGARevaluo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPRGARevaluo, -1)
        Me.MenuPRGARevaluo.Index = 0
        Me.MenuPRGARevaluo.OwnerDraw = True
        Me.MenuPRGARevaluo.Text = "Asiento de Revaluo"
        '
        'MenuPRGAADepre
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPRGAADepre, -1)
        Me.MenuPRGAADepre.Index = 1
        Me.MenuPRGAADepre.OwnerDraw = True
        Me.MenuPRGAADepre.Text = "Asiento de Depreciación"
        '
        'MenuPresupuesto
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuPresupuesto, -1)
        Me.MenuPresupuesto.Index = 6
        Me.MenuPresupuesto.OwnerDraw = True
        Me.MenuPresupuesto.Text = "Presupuesto"
        '
        'MenuItem21
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem21, -1)
        Me.MenuItem21.Index = 7
        Me.MenuItem21.OwnerDraw = True
        Me.MenuItem21.Text = "-"
        '
        'menuMoneda
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.menuMoneda, -1)
        Me.menuMoneda.Index = 8
        Me.menuMoneda.OwnerDraw = True
        Me.menuMoneda.Text = "Moneda"
        '
        'MenuCentroDeCostos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuCentroDeCostos, -1)
        Me.MenuCentroDeCostos.Index = 9
        Me.MenuCentroDeCostos.OwnerDraw = True
        Me.MenuCentroDeCostos.Text = "Centro de Costos"
        '
        'MenuIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuIVA, -1)
        Me.MenuIVA.Index = 10
        Me.MenuIVA.OwnerDraw = True
        Me.MenuIVA.Text = "IVA"
        '
        'MenuComprobante
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuComprobante, -1)
        Me.MenuComprobante.Index = 11
        Me.MenuComprobante.OwnerDraw = True
        Me.MenuComprobante.Text = "Tipo de Comprobante"
        '
        'MenuItem20
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem20, -1)
        Me.MenuItem20.Index = 12
        Me.MenuItem20.OwnerDraw = True
        Me.MenuItem20.Text = "-"
        '
        'MenuOrdenCuentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuOrdenCuentas, -1)
        Me.MenuOrdenCuentas.Index = 13
        Me.MenuOrdenCuentas.OwnerDraw = True
        Me.MenuOrdenCuentas.Text = "Orden de Cuentas"
        '
        'MenuImportarPlan
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuImportarPlan, -1)
        Me.MenuImportarPlan.Index = 14
        Me.MenuImportarPlan.OwnerDraw = True
        Me.MenuImportarPlan.Text = "Importar Plan Como Modelo"
        '
        'MenuForms
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuForms, -1)
        Me.MenuForms.Index = 15
        Me.MenuForms.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menufrm800})
        Me.MenuForms.OwnerDraw = True
        Me.MenuForms.Text = "Formularios"
        Me.MenuForms.Visible = False
        '
        'Menufrm800
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.Menufrm800, -1)
        Me.Menufrm800.Index = 0
        Me.Menufrm800.OwnerDraw = True
        Me.Menufrm800.Text = "Formulario 800"
        '
        'MenuInformes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInformes, -1)
        Me.MenuInformes.Index = 3
        Me.MenuInformes.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuInformesPlanDeCuentas, Me.MenuItem29, Me.MenuLibroMayor, Me.MenuLibroDiario, Me.MenuControlDeAsientos, Me.MenuItem28, Me.MenuLibros, Me.MenuBalances, Me.Menu173, Me.MenuItem30, Me.MenuInformesAuxiliares, Me.MenuinfRevaluo, Me.MenuInfPresupuesto, Me.MenuItem33, Me.MenuItem18, Me.MenuItem22, Me.MenuItem1})
        Me.MenuInformes.OwnerDraw = True
        Me.MenuInformes.Text = "&Informes"
        '
        'MenuInformesPlanDeCuentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInformesPlanDeCuentas, -1)
        Me.MenuInformesPlanDeCuentas.Index = 0
        Me.MenuInformesPlanDeCuentas.OwnerDraw = True
        Me.MenuInformesPlanDeCuentas.Text = "&Plan de Cuentas"
        '
        'MenuItem29
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem29, -1)
        Me.MenuItem29.Index = 1
        Me.MenuItem29.OwnerDraw = True
        Me.MenuItem29.Text = "-"
        '
        'MenuLibroMayor
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroMayor, -1)
        Me.MenuLibroMayor.Index = 2
        Me.MenuLibroMayor.OwnerDraw = True
        Me.MenuLibroMayor.Text = "Libro Mayor"
        '
        'MenuLibroDiario
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroDiario, -1)
        Me.MenuLibroDiario.Index = 3
        Me.MenuLibroDiario.OwnerDraw = True
        Me.MenuLibroDiario.Text = "Libro Diario"
        '
        'MenuControlDeAsientos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuControlDeAsientos, -1)
        Me.MenuControlDeAsientos.Index = 4
        Me.MenuControlDeAsientos.OwnerDraw = True
        Me.MenuControlDeAsientos.Text = "Control de Asientos"
        '
        'MenuItem28
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem28, -1)
        Me.MenuItem28.Index = 5
        Me.MenuItem28.OwnerDraw = True
        Me.MenuItem28.Text = "-"
        '
        'MenuLibros
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibros, -1)
        Me.MenuLibros.Index = 6
        Me.MenuLibros.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuLibroCompras, Me.MenuItem40, Me.MenuInfComprasMIVAGasto, Me.MenuSubLibroCompras, Me.MenuControlLCompras, Me.MenuItem31, Me.MenuLibroVentas, Me.MenuItem41, Me.MenuSubLibroVentas, Me.MenuItem27, Me.MenuItem15, Me.MenuInfLibroComprasMIVA, Me.MenuLibroCompras2, Me.MenuLibroVentasMIVA, Me.MenuInfConInventario, Me.MenuMayorCompendio})
        Me.MenuLibros.OwnerDraw = True
        Me.MenuLibros.Text = "Libros Auxiliares"
        '
        'MenuLibroCompras
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroCompras, -1)
        Me.MenuLibroCompras.Index = 0
        Me.MenuLibroCompras.OwnerDraw = True
        Me.MenuLibroCompras.Text = "Libro de  Compras"
        '
        'MenuItem40
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem40, -1)
        Me.MenuItem40.Index = 1
        Me.MenuItem40.OwnerDraw = True
        Me.MenuItem40.Text = "Libro de Compras Hechauka"
        '
        'MenuInfComprasMIVAGasto
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfComprasMIVAGasto, -1)
        Me.MenuInfComprasMIVAGasto.Index = 2
        Me.MenuInfComprasMIVAGasto.OwnerDraw = True
        Me.MenuInfComprasMIVAGasto.Text = "Libro de  Compras - Tipo de Gasto"
        '
        'MenuSubLibroCompras
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuSubLibroCompras, -1)
        Me.MenuSubLibroCompras.Index = 3
        Me.MenuSubLibroCompras.OwnerDraw = True
        Me.MenuSubLibroCompras.Text = "Sub Diario Libro de Compras"
        '
        'MenuControlLCompras
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuControlLCompras, -1)
        Me.MenuControlLCompras.Index = 4
        Me.MenuControlLCompras.OwnerDraw = True
        Me.MenuControlLCompras.Text = "Control de Carga Libro de Compras"
        Me.MenuControlLCompras.Visible = False
        '
        'MenuItem31
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem31, -1)
        Me.MenuItem31.Index = 5
        Me.MenuItem31.OwnerDraw = True
        Me.MenuItem31.Text = "-"
        '
        'MenuLibroVentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroVentas, -1)
        Me.MenuLibroVentas.Index = 6
        Me.MenuLibroVentas.OwnerDraw = True
        Me.MenuLibroVentas.Text = "Libro de Ventas"
        '
        'MenuItem41
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem41, -1)
        Me.MenuItem41.Index = 7
        Me.MenuItem41.OwnerDraw = True
        Me.MenuItem41.Text = "Libro de Ventas Hechauka"
        '
        'MenuSubLibroVentas
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuSubLibroVentas, -1)
        Me.MenuSubLibroVentas.Index = 8
        Me.MenuSubLibroVentas.OwnerDraw = True
        Me.MenuSubLibroVentas.Text = "Sub Diario Libro Ventas"
        '
        'MenuItem27
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem27, -1)
        Me.MenuItem27.Index = 9
        Me.MenuItem27.OwnerDraw = True
        Me.MenuItem27.Text = "Sub Diario de Libro de Ventas y Cobranzas"
        '
        'MenuItem15
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem15, -1)
        Me.MenuItem15.Index = 10
        Me.MenuItem15.OwnerDraw = True
        Me.MenuItem15.Text = "Libro Ventas Control de Carga"
        '
        'MenuInfLibroComprasMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfLibroComprasMIVA, -1)
        Me.MenuInfLibroComprasMIVA.Index = 11
        Me.MenuInfLibroComprasMIVA.OwnerDraw = True
        Me.MenuInfLibroComprasMIVA.Text = "Libro Compras MultiIVA"
        Me.MenuInfLibroComprasMIVA.Visible = False
        '
        'MenuLibroCompras2
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroCompras2, -1)
        Me.MenuLibroCompras2.Index = 12
        Me.MenuLibroCompras2.OwnerDraw = True
        Me.MenuLibroCompras2.Text = "Libro Compras - Tipo de Gasto"
        Me.MenuLibroCompras2.Visible = False
        '
        'MenuLibroVentasMIVA
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuLibroVentasMIVA, -1)
        Me.MenuLibroVentasMIVA.Index = 13
        Me.MenuLibroVentasMIVA.OwnerDraw = True
        Me.MenuLibroVentasMIVA.Text = "Libro Ventas MultiIVA"
        Me.MenuLibroVentasMIVA.Visible = False
        '
        'MenuInfConInventario
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfConInventario, -1)
        Me.MenuInfConInventario.Index = 14
        Me.MenuInfConInventario.OwnerDraw = True
        Me.MenuInfConInventario.Text = "Libro Inventario"
        Me.MenuInfConInventario.Visible = False
        '
        'MenuMayorCompendio
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuMayorCompendio, -1)
        Me.MenuMayorCompendio.Index = 15
        Me.MenuMayorCompendio.OwnerDraw = True
        Me.MenuMayorCompendio.Text = "Libro Compra (Mayor-Compendio)"
        Me.MenuMayorCompendio.Visible = False
        '
        'MenuBalances
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuBalances, -1)
        Me.MenuBalances.Index = 7
        Me.MenuBalances.OwnerDraw = True
        Me.MenuBalances.Text = "Balances"
        '
        'Menu173
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.Menu173, -1)
        Me.Menu173.Index = 8
        Me.Menu173.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuAdeInformes})
        Me.Menu173.OwnerDraw = True
        Me.Menu173.Text = "Resolución 173"
        '
        'MenuAdeInformes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuAdeInformes, -1)
        Me.MenuAdeInformes.Index = 0
        Me.MenuAdeInformes.OwnerDraw = True
        Me.MenuAdeInformes.Text = "Informes"
        '
        'MenuItem30
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem30, -1)
        Me.MenuItem30.Index = 9
        Me.MenuItem30.OwnerDraw = True
        Me.MenuItem30.Text = "-"
        '
        'MenuInformesAuxiliares
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInformesAuxiliares, -1)
        Me.MenuInformesAuxiliares.Index = 10
        Me.MenuInformesAuxiliares.OwnerDraw = True
        Me.MenuInformesAuxiliares.Text = "Informes Auxiliares"
        '
        'MenuinfRevaluo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfRevaluo, -1)
        Me.MenuinfRevaluo.Index = 11
        Me.MenuinfRevaluo.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuInfActivoFijo, Me.MenuinfHojaTRabajo, Me.MenuinfRevaluoImpositivo, Me.MenuinfPerioVidaUtil, Me.MenuInfCRevaluo, Me.MenuInfCargaSaldo})
        Me.MenuinfRevaluo.OwnerDraw = True
        Me.MenuinfRevaluo.Text = "Revaluo"
        '
        'MenuInfActivoFijo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfActivoFijo, -1)
        Me.MenuInfActivoFijo.Index = 0
        Me.MenuInfActivoFijo.OwnerDraw = True
        Me.MenuInfActivoFijo.Text = "Activo Fijo"
        '
        'MenuinfHojaTRabajo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfHojaTRabajo, -1)
        Me.MenuinfHojaTRabajo.Index = 1
        Me.MenuinfHojaTRabajo.OwnerDraw = True
        Me.MenuinfHojaTRabajo.Text = "Hoja de Trabajo"
        '
        'MenuinfRevaluoImpositivo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfRevaluoImpositivo, -1)
        Me.MenuinfRevaluoImpositivo.Index = 2
        Me.MenuinfRevaluoImpositivo.OwnerDraw = True
        Me.MenuinfRevaluoImpositivo.Text = "Revaluo Impositivo"
        '
        'MenuinfPerioVidaUtil
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfPerioVidaUtil, -1)
        Me.MenuinfPerioVidaUtil.Index = 3
        Me.MenuinfPerioVidaUtil.OwnerDraw = True
        Me.MenuinfPerioVidaUtil.Text = "Períodos de Vida Util"
        '
        'MenuInfCRevaluo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfCRevaluo, -1)
        Me.MenuInfCRevaluo.Index = 4
        Me.MenuInfCRevaluo.OwnerDraw = True
        Me.MenuInfCRevaluo.Text = "Coeficientes de Revaluo"
        '
        'MenuInfCargaSaldo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfCargaSaldo, -1)
        Me.MenuInfCargaSaldo.Index = 5
        Me.MenuInfCargaSaldo.OwnerDraw = True
        Me.MenuInfCargaSaldo.Text = "Carga de Saldo del Activo Fijo"
        '
        'MenuInfPresupuesto
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfPresupuesto, -1)
        Me.MenuInfPresupuesto.Index = 12
        Me.MenuInfPresupuesto.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuInfPresuDetalleResumen, Me.MenuInfEjecucion})
        Me.MenuInfPresupuesto.OwnerDraw = True
        Me.MenuInfPresupuesto.Text = "Presupuesto"
        '
        'MenuInfPresuDetalleResumen
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfPresuDetalleResumen, -1)
        Me.MenuInfPresuDetalleResumen.Index = 0
        Me.MenuInfPresuDetalleResumen.OwnerDraw = True
        Me.MenuInfPresuDetalleResumen.Text = "Detalle / Resumen"
        '
        'MenuInfEjecucion
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfEjecucion, -1)
        Me.MenuInfEjecucion.Index = 1
        Me.MenuInfEjecucion.OwnerDraw = True
        Me.MenuInfEjecucion.Text = "Ejecución Presupuestaria"
        '
        'MenuItem33
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem33, -1)
        Me.MenuItem33.Index = 13
        Me.MenuItem33.OwnerDraw = True
        Me.MenuItem33.Text = "-"
        '
        'MenuItem18
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem18, -1)
        Me.MenuItem18.Index = 14
        Me.MenuItem18.OwnerDraw = True
        Me.MenuItem18.Text = "Resumen de Compras Mayores y Menores"
        '
        'MenuItem22
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem22, -1)
        Me.MenuItem22.Index = 15
        Me.MenuItem22.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem17, Me.MenuInfCentroDeCostos, Me.MenuItem25, Me.MenuItem24, Me.MenuInfProveedores, Me.MenuInfClientes, Me.MenuItem23, Me.MenuItem3, Me.MenuinfGeografia})
        Me.MenuItem22.OwnerDraw = True
        Me.MenuItem22.Text = "Listados"
        '
        'MenuItem14
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem14, -1)
        Me.MenuItem14.Index = 0
        Me.MenuItem14.OwnerDraw = True
        Me.MenuItem14.Text = "Cotizaciones"
        '
        'MenuItem17
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem17, -1)
        Me.MenuItem17.Index = 1
        Me.MenuItem17.OwnerDraw = True
        Me.MenuItem17.Text = "Tipos de Comprobante"
        '
        'MenuInfCentroDeCostos
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfCentroDeCostos, -1)
        Me.MenuInfCentroDeCostos.Index = 2
        Me.MenuInfCentroDeCostos.OwnerDraw = True
        Me.MenuInfCentroDeCostos.Text = "Centro de Costos"
        '
        'MenuItem25
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem25, -1)
        Me.MenuItem25.Index = 3
        Me.MenuItem25.OwnerDraw = True
        Me.MenuItem25.Text = "Tipos de Gastos"
        '
        'MenuItem24
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem24, -1)
        Me.MenuItem24.Index = 4
        Me.MenuItem24.OwnerDraw = True
        Me.MenuItem24.Text = "-"
        '
        'MenuInfProveedores
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfProveedores, -1)
        Me.MenuInfProveedores.Index = 5
        Me.MenuInfProveedores.OwnerDraw = True
        Me.MenuInfProveedores.Text = "Proveedores"
        '
        'MenuInfClientes
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuInfClientes, -1)
        Me.MenuInfClientes.Index = 6
        Me.MenuInfClientes.OwnerDraw = True
        Me.MenuInfClientes.Text = "Clientes"
        '
        'MenuItem23
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem23, -1)
        Me.MenuItem23.Index = 7
        Me.MenuItem23.OwnerDraw = True
        Me.MenuItem23.Text = "-"
        '
        'MenuItem3
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 8
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "Empresa"
        '
        'MenuinfGeografia
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfGeografia, -1)
        Me.MenuinfGeografia.Index = 9
        Me.MenuinfGeografia.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuinfPais, Me.MenuinfDepartamento, Me.MenuinfCiudad, Me.MenuinfZona})
        Me.MenuinfGeografia.OwnerDraw = True
        Me.MenuinfGeografia.Text = "Geografía"
        '
        'MenuinfPais
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfPais, -1)
        Me.MenuinfPais.Index = 0
        Me.MenuinfPais.OwnerDraw = True
        Me.MenuinfPais.Text = "Pais"
        '
        'MenuinfDepartamento
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfDepartamento, -1)
        Me.MenuinfDepartamento.Index = 1
        Me.MenuinfDepartamento.OwnerDraw = True
        Me.MenuinfDepartamento.Text = "Departamento"
        '
        'MenuinfCiudad
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfCiudad, -1)
        Me.MenuinfCiudad.Index = 2
        Me.MenuinfCiudad.OwnerDraw = True
        Me.MenuinfCiudad.Text = "Ciudad"
        '
        'MenuinfZona
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuinfZona, -1)
        Me.MenuinfZona.Index = 3
        Me.MenuinfZona.OwnerDraw = True
        Me.MenuinfZona.Text = "Zona"
        '
        'MenuItem1
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuItem1, -1)
        Me.MenuItem1.Index = 16
        Me.MenuItem1.OwnerDraw = True
        Me.MenuItem1.Text = "Magic IVA"
        Me.MenuItem1.Visible = False
        '
        'MenuR173
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuR173, -1)
        Me.MenuR173.Index = 4
        Me.MenuR173.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuR173Tipo, Me.MenuR173Modelo})
        Me.MenuR173.OwnerDraw = True
        Me.MenuR173.Text = "Adecuación"
        '
        'MenuR173Tipo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuR173Tipo, -1)
        Me.MenuR173Tipo.Index = 0
        Me.MenuR173Tipo.OwnerDraw = True
        Me.MenuR173Tipo.Text = "Tipos de Informes"
        '
        'MenuR173Modelo
        '
        Me.VsNetMenuProvider1.SetImageIndex(Me.MenuR173Modelo, -1)
        Me.MenuR173Modelo.Index = 1
        Me.MenuR173Modelo.OwnerDraw = True
        Me.MenuR173Modelo.Text = "Modelo de Informe"
        '
        'TimerOptimizar
        '
        Me.TimerOptimizar.Interval = 2500
        '
        'WinPopup1
        '
        Me.WinPopup1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WinPopup1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.WinPopup1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WinPopup1.Location = New System.Drawing.Point(344, 280)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 289
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupMensaje = "Fuck You - Deja de Truchar"
        Me.WinPopup1.WinPopupTitulo = "by soporte@dominio.example"
        '
        'Refresh1
        '
        Me.Refresh1.Enabled = True
        Me.Refresh1.Interval = 2500
        '
        'txtFuturo2
        '
        Me.txtFuturo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFuturo2.Location = New System.Drawing.Point(464, 360)
        Me.txtFuturo2.Name = "txtFuturo2"
        Me.txtFuturo2.Size = New System.Drawing.Size(100, 20)
        Me.txtFuturo2.TabIndex = 297
        Me.txtFuturo2.Text = "Futuro2"
        '
        'txtFuturo1
        '
        Me.txtFuturo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFuturo1.Location = New System.Drawing.Point(464, 336)
        Me.txtFuturo1.Name = "txtFuturo1"
        Me.txtFuturo1.Size = New System.Drawing.Size(100, 20)
        Me.txtFuturo1.TabIndex = 296
        Me.txtFuturo1.Text = "Futuro1"
        '
        'txtPatrimonio
        '
        Me.txtPatrimonio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPatrimonio.Location = New System.Drawing.Point(464, 312)
        Me.txtPatrimonio.Name = "txtPatrimonio"
        Me.txtPatrimonio.Size = New System.Drawing.Size(100, 20)
        Me.txtPatrimonio.TabIndex = 295
        Me.txtPatrimonio.Text = "Patrimonio"
        '
        'txtResultado
        '
        Me.txtResultado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResultado.Location = New System.Drawing.Point(464, 288)
        Me.txtResultado.Name = "txtResultado"
        Me.txtResultado.Size = New System.Drawing.Size(100, 20)
        Me.txtResultado.TabIndex = 294
        Me.txtResultado.Text = "Resultado"
        '
        'txtEgresos
        '
        Me.txtEgresos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEgresos.Location = New System.Drawing.Point(464, 264)
        Me.txtEgresos.Name = "txtEgresos"
        Me.txtEgresos.Size = New System.Drawing.Size(100, 20)
        Me.txtEgresos.TabIndex = 293
        Me.txtEgresos.Text = "Egresos"
        '
        'txtIngresos
        '
        Me.txtIngresos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIngresos.Location = New System.Drawing.Point(464, 240)
        Me.txtIngresos.Name = "txtIngresos"
        Me.txtIngresos.Size = New System.Drawing.Size(100, 20)
        Me.txtIngresos.TabIndex = 292
        Me.txtIngresos.Text = "Ingresos"
        '
        'txtPasivo
        '
        Me.txtPasivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPasivo.Location = New System.Drawing.Point(464, 216)
        Me.txtPasivo.Name = "txtPasivo"
        Me.txtPasivo.Size = New System.Drawing.Size(100, 20)
        Me.txtPasivo.TabIndex = 291
        Me.txtPasivo.Text = "Pasivo"
        '
        'txtActivo
        '
        Me.txtActivo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtActivo.Location = New System.Drawing.Point(464, 192)
        Me.txtActivo.Name = "txtActivo"
        Me.txtActivo.Size = New System.Drawing.Size(100, 20)
        Me.txtActivo.TabIndex = 290
        Me.txtActivo.Text = "Activo"
        '
        'MDIContabilidad
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(592, 393)
        Me.Controls.Add(Me.txtFuturo2)
        Me.Controls.Add(Me.txtFuturo1)
        Me.Controls.Add(Me.txtPatrimonio)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.txtEgresos)
        Me.Controls.Add(Me.txtIngresos)
        Me.Controls.Add(Me.txtPasivo)
        Me.Controls.Add(Me.txtActivo)
        Me.Controls.Add(Me.WinPopup1)
        Me.Menu = Me.menuMDIContabilidad
        Me.Name = "MDIContabilidad"
        Me.Text = "MDIContabilidad"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
