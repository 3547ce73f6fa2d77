Partial Class MDIContabilidad2
    Inherits System.Windows.Forms.Form

    'Windows Form Designer generated code
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIContabilidad2))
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
        Me.tlpMenu = New System.Windows.Forms.TableLayoutPanel
        Me.lblVersion = New MetroFormCustomControls.CustomControl1
        Me.lblUsuario = New MetroFormCustomControls.CustomControl1
        Me.lblDatosSucursal = New MetroFormCustomControls.CustomControl1
        Me.lblEmpresa = New MetroFormCustomControls.CustomControl1
        Me.msMenuPrincipal = New System.Windows.Forms.MenuStrip
        Me.ElriVoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.EmpresasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EmpresaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsistenteDeEmpresasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SucursalToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.UsuarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UsuarioToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AsistenteDeUsuariosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfiguracionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfiguraciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MadreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VerificarActualizacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.CambiarDeEmpresaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SalirToolStripMenuItem = New System.Windows.Forms.ToolStripSeparator
        Me.SalirToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ArchivosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProveedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClientesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TipoDeClienteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CargoContactoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContactosDeClientesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CobradorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VendedorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GeografíaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PaísToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DepartamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CiudadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ZonaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.COAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContabilidadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibrosAuxiliaresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibrosDeComprasMultiCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroComprasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.GeneraciónDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReversionDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.TipoDeGastosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasMultiCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroVentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.GeneraciónDeAsientosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReversiónDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasMultiIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasMIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneraciónDeAsientosMIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RevesiónDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TipoDeGastosMIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasMultiIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasMultiIVAToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneraciónDeAsientosToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReversiónDeAsientosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneraciónDeAsientosToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReversiónDeAsientosToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.TipoDeGastosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneraciónDeAsientosToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReversiónDeAsientosToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.PlanDeCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlanDeCuentasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PredefinidosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlanesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProcesosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopiarPlanDeCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EstablecerCuentasDeOrdenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ParametrosDeContabilidadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RenumeraciónDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CierreAnualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CancelaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CierreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReaperturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HechakuaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.RetencionesEnLaFuenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VerificaciónDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ComprasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OtrosMovimToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Resolución90ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.VentasToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.RevaluoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActivoFijoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CargaDeSaldoActivoFijoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PeriodosDeVidaUtilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CoeficientesDeRevaluoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProcesosDeRevaluoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneraciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AnulaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.GeneraciónDeAsientosToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.AsientoDeRevaluoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AsientoDeDepreciaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PresupuestoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.MonedaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CentroDeCostosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TipoDeComprobanteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.OrdenDeCuentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ImportarPlanComoModeloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FormulariosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Formulario800ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InformesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlanDeCuentasToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.LibroMayorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDiarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ControlDeAsientosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.LibrosAuxiliaresToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasHechaukaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeComprasTipoDeGastoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SubDiarioLibroDeComprasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ControlDeCargaLibroDeComprasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.LibroDeVentasToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroDeVentasHechaukaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SubDiarioLibroVentasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroVentasControlDeCargaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroComprasMultiIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroComprasTipoDeGastoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroVentasMultiIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroInventarioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LibroCompraMayorCompendioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BalancesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Resolución173ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InformesToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.InformesAuxiliaresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RevaluoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ActivoFijoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HojaDeTrabajoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RevaluoImpositivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PeriodosDeVidaUtilToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CoeficientesDeRevaluoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CargaDeSaldoDelActivoFijoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PresupuestoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DetalleResumenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EjecuciónPresupuestariaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.ResumenDeComprasMayoresYMenoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CotizacionesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TiposDeComprobanteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CentroDeCostosToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TiposDeGastosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.ProveedoresToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClientesToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.EmpresaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.GeografíaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.PaisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DepartamentoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CiudadToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ZonaToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MagicIVAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdecuaciónToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TiposDeInformesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModeloDeInformeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tlpMenu.SuspendLayout()
        Me.msMenuPrincipal.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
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
        Me.WinPopup1.Location = New System.Drawing.Point(1142, 454)
        Me.WinPopup1.Name = "WinPopup1"
        Me.WinPopup1.Size = New System.Drawing.Size(230, 100)
        Me.WinPopup1.TabIndex = 289
        Me.WinPopup1.Visible = False
        Me.WinPopup1.WinPopupAutoHide = False
        Me.WinPopup1.WinPopupAutoShow = False
        Me.WinPopup1.WinPopupGosth = False
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupMensaje = "Fuck You - Deja de Truchar"
        Me.WinPopup1.WinPopupTitulo = "by soporte@correo.example"
        '
        'Refresh1
        '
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
        'tlpMenu
        '
        Me.tlpMenu.BackColor = System.Drawing.Color.White
        Me.tlpMenu.ColumnCount = 5
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.0!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.0!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.5!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpMenu.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.tlpMenu.Controls.Add(Me.lblVersion, 4, 0)
        Me.tlpMenu.Controls.Add(Me.lblUsuario, 3, 0)
        Me.tlpMenu.Controls.Add(Me.lblDatosSucursal, 2, 0)
        Me.tlpMenu.Controls.Add(Me.lblEmpresa, 0, 0)
        Me.tlpMenu.Controls.Add(Me.msMenuPrincipal, 1, 0)
        Me.tlpMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpMenu.Location = New System.Drawing.Point(0, 0)
        Me.tlpMenu.Name = "tlpMenu"
        Me.tlpMenu.RowCount = 1
        Me.tlpMenu.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMenu.Size = New System.Drawing.Size(1370, 50)
        Me.tlpMenu.TabIndex = 306
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.White
        Me.lblVersion.BorderColor = System.Drawing.Color.Empty
        Me.lblVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblVersion.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.Black
        Me.lblVersion.Location = New System.Drawing.Point(1180, 0)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(187, 50)
        Me.lblVersion.TabIndex = 308
        Me.lblVersion.Text = "Version"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUsuario
        '
        Me.lblUsuario.BackColor = System.Drawing.Color.White
        Me.lblUsuario.BorderColor = System.Drawing.Color.Empty
        Me.lblUsuario.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblUsuario.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsuario.ForeColor = System.Drawing.Color.Black
        Me.lblUsuario.Location = New System.Drawing.Point(1009, 0)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(165, 50)
        Me.lblUsuario.TabIndex = 308
        Me.lblUsuario.Text = "Usuario"
        Me.lblUsuario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDatosSucursal
        '
        Me.lblDatosSucursal.BackColor = System.Drawing.Color.White
        Me.lblDatosSucursal.BorderColor = System.Drawing.Color.Empty
        Me.lblDatosSucursal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDatosSucursal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblDatosSucursal.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatosSucursal.ForeColor = System.Drawing.Color.Black
        Me.lblDatosSucursal.Location = New System.Drawing.Point(783, 0)
        Me.lblDatosSucursal.Name = "lblDatosSucursal"
        Me.lblDatosSucursal.Size = New System.Drawing.Size(220, 50)
        Me.lblDatosSucursal.TabIndex = 307
        Me.lblDatosSucursal.Text = "Datos Sucursal"
        Me.lblDatosSucursal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEmpresa
        '
        Me.lblEmpresa.BackColor = System.Drawing.Color.White
        Me.lblEmpresa.BorderColor = System.Drawing.Color.Empty
        Me.lblEmpresa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEmpresa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblEmpresa.Font = New System.Drawing.Font("Yu Gothic", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresa.ForeColor = System.Drawing.Color.Black
        Me.lblEmpresa.Location = New System.Drawing.Point(3, 0)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmpresa.Size = New System.Drawing.Size(199, 50)
        Me.lblEmpresa.TabIndex = 306
        Me.lblEmpresa.Text = "Datos Empresa"
        Me.lblEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'msMenuPrincipal
        '
        Me.msMenuPrincipal.BackColor = System.Drawing.Color.White
        Me.msMenuPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.msMenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ElriVoMenu, Me.ArchivosToolStripMenuItem, Me.ContabilidadToolStripMenuItem, Me.InformesToolStripMenuItem, Me.AdecuaciónToolStripMenuItem})
        Me.msMenuPrincipal.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.msMenuPrincipal.Location = New System.Drawing.Point(205, 0)
        Me.msMenuPrincipal.Name = "msMenuPrincipal"
        Me.msMenuPrincipal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.msMenuPrincipal.Size = New System.Drawing.Size(575, 50)
        Me.msMenuPrincipal.TabIndex = 299
        Me.msMenuPrincipal.Text = "MenuStrip1"
        '
        'ElriVoMenu
        '
        Me.ElriVoMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmpresasToolStripMenuItem, Me.SucursalToolStripMenuItem1, Me.UsuarioToolStripMenuItem, Me.ConfiguracionesToolStripMenuItem, Me.ToolStripMenuItem3, Me.CambiarDeEmpresaToolStripMenuItem, Me.SalirToolStripMenuItem, Me.SalirToolStripMenuItem1})
        Me.ElriVoMenu.Name = "ElriVoMenu"
        Me.ElriVoMenu.Size = New System.Drawing.Size(67, 46)
        Me.ElriVoMenu.Text = "&ElriVo"
        '
        'EmpresasToolStripMenuItem
        '
        Me.EmpresasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EmpresaToolStripMenuItem, Me.AsistenteDeEmpresasToolStripMenuItem})
        Me.EmpresasToolStripMenuItem.Name = "EmpresasToolStripMenuItem"
        Me.EmpresasToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.EmpresasToolStripMenuItem.Text = "Empresas"
        '
        'EmpresaToolStripMenuItem
        '
        Me.EmpresaToolStripMenuItem.Name = "EmpresaToolStripMenuItem"
        Me.EmpresaToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.EmpresaToolStripMenuItem.Text = "Empresa"
        '
        'AsistenteDeEmpresasToolStripMenuItem
        '
        Me.AsistenteDeEmpresasToolStripMenuItem.Name = "AsistenteDeEmpresasToolStripMenuItem"
        Me.AsistenteDeEmpresasToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.AsistenteDeEmpresasToolStripMenuItem.Text = "Asistente de Empresas"
        '
        'SucursalToolStripMenuItem1
        '
        Me.SucursalToolStripMenuItem1.Name = "SucursalToolStripMenuItem1"
        Me.SucursalToolStripMenuItem1.Size = New System.Drawing.Size(183, 22)
        Me.SucursalToolStripMenuItem1.Text = "Sucursal"
        '
        'UsuarioToolStripMenuItem
        '
        Me.UsuarioToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UsuarioToolStripMenuItem1, Me.AsistenteDeUsuariosToolStripMenuItem})
        Me.UsuarioToolStripMenuItem.Name = "UsuarioToolStripMenuItem"
        Me.UsuarioToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.UsuarioToolStripMenuItem.Text = "Usuario"
        '
        'UsuarioToolStripMenuItem1
        '
        Me.UsuarioToolStripMenuItem1.Name = "UsuarioToolStripMenuItem1"
        Me.UsuarioToolStripMenuItem1.Size = New System.Drawing.Size(186, 22)
        Me.UsuarioToolStripMenuItem1.Text = "Usuario"
        '
        'AsistenteDeUsuariosToolStripMenuItem
        '
        Me.AsistenteDeUsuariosToolStripMenuItem.Name = "AsistenteDeUsuariosToolStripMenuItem"
        Me.AsistenteDeUsuariosToolStripMenuItem.Size = New System.Drawing.Size(186, 22)
        Me.AsistenteDeUsuariosToolStripMenuItem.Text = "Asistente de Usuarios"
        '
        'ConfiguracionesToolStripMenuItem
        '
        Me.ConfiguracionesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfiguraciónToolStripMenuItem, Me.MadreToolStripMenuItem, Me.BackupToolStripMenuItem, Me.VerificarActualizacionesToolStripMenuItem})
        Me.ConfiguracionesToolStripMenuItem.Name = "ConfiguracionesToolStripMenuItem"
        Me.ConfiguracionesToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ConfiguracionesToolStripMenuItem.Text = "Configuraciones"
        '
        'ConfiguraciónToolStripMenuItem
        '
        Me.ConfiguraciónToolStripMenuItem.Name = "ConfiguraciónToolStripMenuItem"
        Me.ConfiguraciónToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.ConfiguraciónToolStripMenuItem.Text = "Configuración"
        '
        'MadreToolStripMenuItem
        '
        Me.MadreToolStripMenuItem.Name = "MadreToolStripMenuItem"
        Me.MadreToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.MadreToolStripMenuItem.Text = "Madre"
        '
        'BackupToolStripMenuItem
        '
        Me.BackupToolStripMenuItem.Name = "BackupToolStripMenuItem"
        Me.BackupToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.BackupToolStripMenuItem.Text = "Backup"
        '
        'VerificarActualizacionesToolStripMenuItem
        '
        Me.VerificarActualizacionesToolStripMenuItem.Name = "VerificarActualizacionesToolStripMenuItem"
        Me.VerificarActualizacionesToolStripMenuItem.Size = New System.Drawing.Size(201, 22)
        Me.VerificarActualizacionesToolStripMenuItem.Text = "Verificar Actualizaciones"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(180, 6)
        '
        'CambiarDeEmpresaToolStripMenuItem
        '
        Me.CambiarDeEmpresaToolStripMenuItem.Name = "CambiarDeEmpresaToolStripMenuItem"
        Me.CambiarDeEmpresaToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CambiarDeEmpresaToolStripMenuItem.Text = "Cambiar de Empresa"
        '
        'SalirToolStripMenuItem
        '
        Me.SalirToolStripMenuItem.Name = "SalirToolStripMenuItem"
        Me.SalirToolStripMenuItem.Size = New System.Drawing.Size(180, 6)
        '
        'SalirToolStripMenuItem1
        '
        Me.SalirToolStripMenuItem1.AutoSize = False
        Me.SalirToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.White
        Me.SalirToolStripMenuItem1.Name = "SalirToolStripMenuItem1"
        Me.SalirToolStripMenuItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SalirToolStripMenuItem1.Size = New System.Drawing.Size(183, 30)
        Me.SalirToolStripMenuItem1.Text = "Salir"
        '
        'ArchivosToolStripMenuItem
        '
        Me.ArchivosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProveedorToolStripMenuItem, Me.ClientesToolStripMenuItem, Me.CobradorToolStripMenuItem, Me.VendedorToolStripMenuItem, Me.GeografíaToolStripMenuItem, Me.COAToolStripMenuItem})
        Me.ArchivosToolStripMenuItem.Name = "ArchivosToolStripMenuItem"
        Me.ArchivosToolStripMenuItem.Size = New System.Drawing.Size(65, 46)
        Me.ArchivosToolStripMenuItem.Text = "&Archivos"
        '
        'ProveedorToolStripMenuItem
        '
        Me.ProveedorToolStripMenuItem.Name = "ProveedorToolStripMenuItem"
        Me.ProveedorToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ProveedorToolStripMenuItem.Text = "Proveedor"
        '
        'ClientesToolStripMenuItem
        '
        Me.ClientesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientesToolStripMenuItem1, Me.TipoDeClienteToolStripMenuItem, Me.CargoContactoToolStripMenuItem, Me.ContactosDeClientesToolStripMenuItem})
        Me.ClientesToolStripMenuItem.Name = "ClientesToolStripMenuItem"
        Me.ClientesToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ClientesToolStripMenuItem.Text = "Clientes"
        '
        'ClientesToolStripMenuItem1
        '
        Me.ClientesToolStripMenuItem1.Name = "ClientesToolStripMenuItem1"
        Me.ClientesToolStripMenuItem1.Size = New System.Drawing.Size(189, 22)
        Me.ClientesToolStripMenuItem1.Text = "Clientes"
        '
        'TipoDeClienteToolStripMenuItem
        '
        Me.TipoDeClienteToolStripMenuItem.Name = "TipoDeClienteToolStripMenuItem"
        Me.TipoDeClienteToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.TipoDeClienteToolStripMenuItem.Text = "Tipo de Cliente"
        '
        'CargoContactoToolStripMenuItem
        '
        Me.CargoContactoToolStripMenuItem.Name = "CargoContactoToolStripMenuItem"
        Me.CargoContactoToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.CargoContactoToolStripMenuItem.Text = "Cargo Contacto"
        '
        'ContactosDeClientesToolStripMenuItem
        '
        Me.ContactosDeClientesToolStripMenuItem.Name = "ContactosDeClientesToolStripMenuItem"
        Me.ContactosDeClientesToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ContactosDeClientesToolStripMenuItem.Text = "Contactos de Clientes"
        '
        'CobradorToolStripMenuItem
        '
        Me.CobradorToolStripMenuItem.Name = "CobradorToolStripMenuItem"
        Me.CobradorToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CobradorToolStripMenuItem.Text = "Cobrador"
        '
        'VendedorToolStripMenuItem
        '
        Me.VendedorToolStripMenuItem.Name = "VendedorToolStripMenuItem"
        Me.VendedorToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.VendedorToolStripMenuItem.Text = "Vendedor"
        '
        'GeografíaToolStripMenuItem
        '
        Me.GeografíaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PaísToolStripMenuItem, Me.DepartamentoToolStripMenuItem, Me.CiudadToolStripMenuItem, Me.ZonaToolStripMenuItem})
        Me.GeografíaToolStripMenuItem.Name = "GeografíaToolStripMenuItem"
        Me.GeografíaToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.GeografíaToolStripMenuItem.Text = "Geografía"
        '
        'PaísToolStripMenuItem
        '
        Me.PaísToolStripMenuItem.Name = "PaísToolStripMenuItem"
        Me.PaísToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.PaísToolStripMenuItem.Text = "País"
        '
        'DepartamentoToolStripMenuItem
        '
        Me.DepartamentoToolStripMenuItem.Name = "DepartamentoToolStripMenuItem"
        Me.DepartamentoToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.DepartamentoToolStripMenuItem.Text = "Departamento"
        '
        'CiudadToolStripMenuItem
        '
        Me.CiudadToolStripMenuItem.Name = "CiudadToolStripMenuItem"
        Me.CiudadToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.CiudadToolStripMenuItem.Text = "Ciudad"
        '
        'ZonaToolStripMenuItem
        '
        Me.ZonaToolStripMenuItem.Name = "ZonaToolStripMenuItem"
        Me.ZonaToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ZonaToolStripMenuItem.Text = "Zona"
        '
        'COAToolStripMenuItem
        '
        Me.COAToolStripMenuItem.Name = "COAToolStripMenuItem"
        Me.COAToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.COAToolStripMenuItem.Text = "COA"
        '
        'ContabilidadToolStripMenuItem
        '
        Me.ContabilidadToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsientosToolStripMenuItem, Me.LibrosAuxiliaresToolStripMenuItem, Me.ToolStripSeparator1, Me.PlanDeCuentasToolStripMenuItem, Me.ProcesosToolStripMenuItem, Me.RevaluoToolStripMenuItem, Me.PresupuestoToolStripMenuItem, Me.ToolStripSeparator5, Me.MonedaToolStripMenuItem, Me.CentroDeCostosToolStripMenuItem, Me.IVAToolStripMenuItem, Me.TipoDeComprobanteToolStripMenuItem, Me.ToolStripSeparator6, Me.OrdenDeCuentasToolStripMenuItem, Me.ImportarPlanComoModeloToolStripMenuItem, Me.FormulariosToolStripMenuItem})
        Me.ContabilidadToolStripMenuItem.Name = "ContabilidadToolStripMenuItem"
        Me.ContabilidadToolStripMenuItem.Size = New System.Drawing.Size(87, 46)
        Me.ContabilidadToolStripMenuItem.Text = "&Contabilidad"
        '
        'AsientosToolStripMenuItem
        '
        Me.AsientosToolStripMenuItem.Name = "AsientosToolStripMenuItem"
        Me.AsientosToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.AsientosToolStripMenuItem.Text = "Asientos"
        '
        'LibrosAuxiliaresToolStripMenuItem
        '
        Me.LibrosAuxiliaresToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibrosDeComprasMultiCuentasToolStripMenuItem, Me.LibroDeVentasMultiCuentasToolStripMenuItem, Me.LibroDeComprasMultiIVAToolStripMenuItem, Me.LibroDeVentasMultiIVAToolStripMenuItem, Me.LibroDeComprasToolStripMenuItem, Me.LibroDeVentasToolStripMenuItem})
        Me.LibrosAuxiliaresToolStripMenuItem.Name = "LibrosAuxiliaresToolStripMenuItem"
        Me.LibrosAuxiliaresToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.LibrosAuxiliaresToolStripMenuItem.Text = "Libros Auxiliares"
        '
        'LibrosDeComprasMultiCuentasToolStripMenuItem
        '
        Me.LibrosDeComprasMultiCuentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroComprasToolStripMenuItem, Me.ToolStripSeparator7, Me.GeneraciónDeAsientosToolStripMenuItem, Me.ReversionDeAsientosToolStripMenuItem, Me.ToolStripSeparator8, Me.TipoDeGastosToolStripMenuItem})
        Me.LibrosDeComprasMultiCuentasToolStripMenuItem.Name = "LibrosDeComprasMultiCuentasToolStripMenuItem"
        Me.LibrosDeComprasMultiCuentasToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.LibrosDeComprasMultiCuentasToolStripMenuItem.Text = "Libros de Compras Multi Cuentas"
        '
        'LibroComprasToolStripMenuItem
        '
        Me.LibroComprasToolStripMenuItem.Name = "LibroComprasToolStripMenuItem"
        Me.LibroComprasToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.LibroComprasToolStripMenuItem.Text = "Libro Compras"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(195, 6)
        '
        'GeneraciónDeAsientosToolStripMenuItem
        '
        Me.GeneraciónDeAsientosToolStripMenuItem.Name = "GeneraciónDeAsientosToolStripMenuItem"
        Me.GeneraciónDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.GeneraciónDeAsientosToolStripMenuItem.Text = "Generación de Asientos"
        '
        'ReversionDeAsientosToolStripMenuItem
        '
        Me.ReversionDeAsientosToolStripMenuItem.Name = "ReversionDeAsientosToolStripMenuItem"
        Me.ReversionDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ReversionDeAsientosToolStripMenuItem.Text = "Reversion de Asientos"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(195, 6)
        '
        'TipoDeGastosToolStripMenuItem
        '
        Me.TipoDeGastosToolStripMenuItem.Name = "TipoDeGastosToolStripMenuItem"
        Me.TipoDeGastosToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.TipoDeGastosToolStripMenuItem.Text = "Tipo de Gastos"
        '
        'LibroDeVentasMultiCuentasToolStripMenuItem
        '
        Me.LibroDeVentasMultiCuentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroVentasToolStripMenuItem, Me.ToolStripSeparator9, Me.GeneraciónDeAsientosToolStripMenuItem1, Me.ReversiónDeAsientosToolStripMenuItem})
        Me.LibroDeVentasMultiCuentasToolStripMenuItem.Name = "LibroDeVentasMultiCuentasToolStripMenuItem"
        Me.LibroDeVentasMultiCuentasToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.LibroDeVentasMultiCuentasToolStripMenuItem.Text = "Libro de Ventas Multi Cuentas"
        '
        'LibroVentasToolStripMenuItem
        '
        Me.LibroVentasToolStripMenuItem.Name = "LibroVentasToolStripMenuItem"
        Me.LibroVentasToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.LibroVentasToolStripMenuItem.Text = "Libro Ventas"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(195, 6)
        '
        'GeneraciónDeAsientosToolStripMenuItem1
        '
        Me.GeneraciónDeAsientosToolStripMenuItem1.Name = "GeneraciónDeAsientosToolStripMenuItem1"
        Me.GeneraciónDeAsientosToolStripMenuItem1.Size = New System.Drawing.Size(198, 22)
        Me.GeneraciónDeAsientosToolStripMenuItem1.Text = "Generación de Asientos"
        '
        'ReversiónDeAsientosToolStripMenuItem
        '
        Me.ReversiónDeAsientosToolStripMenuItem.Name = "ReversiónDeAsientosToolStripMenuItem"
        Me.ReversiónDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.ReversiónDeAsientosToolStripMenuItem.Text = "Reversión de Asientos"
        '
        'LibroDeComprasMultiIVAToolStripMenuItem
        '
        Me.LibroDeComprasMultiIVAToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroDeComprasMIVAToolStripMenuItem, Me.GeneraciónDeAsientosMIVAToolStripMenuItem, Me.RevesiónDeAsientosToolStripMenuItem, Me.TipoDeGastosMIVAToolStripMenuItem})
        Me.LibroDeComprasMultiIVAToolStripMenuItem.Name = "LibroDeComprasMultiIVAToolStripMenuItem"
        Me.LibroDeComprasMultiIVAToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.LibroDeComprasMultiIVAToolStripMenuItem.Text = "Libro de Compras Multi IVA"
        '
        'LibroDeComprasMIVAToolStripMenuItem
        '
        Me.LibroDeComprasMIVAToolStripMenuItem.Name = "LibroDeComprasMIVAToolStripMenuItem"
        Me.LibroDeComprasMIVAToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.LibroDeComprasMIVAToolStripMenuItem.Text = "Libro de Compras MIVA"
        '
        'GeneraciónDeAsientosMIVAToolStripMenuItem
        '
        Me.GeneraciónDeAsientosMIVAToolStripMenuItem.Name = "GeneraciónDeAsientosMIVAToolStripMenuItem"
        Me.GeneraciónDeAsientosMIVAToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.GeneraciónDeAsientosMIVAToolStripMenuItem.Text = "Generación de Asientos MIVA"
        '
        'RevesiónDeAsientosToolStripMenuItem
        '
        Me.RevesiónDeAsientosToolStripMenuItem.Name = "RevesiónDeAsientosToolStripMenuItem"
        Me.RevesiónDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.RevesiónDeAsientosToolStripMenuItem.Text = "Revesión de Asientos"
        '
        'TipoDeGastosMIVAToolStripMenuItem
        '
        Me.TipoDeGastosMIVAToolStripMenuItem.Name = "TipoDeGastosMIVAToolStripMenuItem"
        Me.TipoDeGastosMIVAToolStripMenuItem.Size = New System.Drawing.Size(229, 22)
        Me.TipoDeGastosMIVAToolStripMenuItem.Text = "Tipo de Gastos MIVA"
        '
        'LibroDeVentasMultiIVAToolStripMenuItem
        '
        Me.LibroDeVentasMultiIVAToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroDeVentasMultiIVAToolStripMenuItem1, Me.GeneraciónDeAsientosToolStripMenuItem2, Me.ReversiónDeAsientosToolStripMenuItem1})
        Me.LibroDeVentasMultiIVAToolStripMenuItem.Name = "LibroDeVentasMultiIVAToolStripMenuItem"
        Me.LibroDeVentasMultiIVAToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.LibroDeVentasMultiIVAToolStripMenuItem.Text = "Libro de Ventas Multi IVA"
        '
        'LibroDeVentasMultiIVAToolStripMenuItem1
        '
        Me.LibroDeVentasMultiIVAToolStripMenuItem1.Name = "LibroDeVentasMultiIVAToolStripMenuItem1"
        Me.LibroDeVentasMultiIVAToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.LibroDeVentasMultiIVAToolStripMenuItem1.Text = "Libro de Ventas Multi IVA"
        '
        'GeneraciónDeAsientosToolStripMenuItem2
        '
        Me.GeneraciónDeAsientosToolStripMenuItem2.Name = "GeneraciónDeAsientosToolStripMenuItem2"
        Me.GeneraciónDeAsientosToolStripMenuItem2.Size = New System.Drawing.Size(205, 22)
        Me.GeneraciónDeAsientosToolStripMenuItem2.Text = "Generación de Asientos"
        '
        'ReversiónDeAsientosToolStripMenuItem1
        '
        Me.ReversiónDeAsientosToolStripMenuItem1.Name = "ReversiónDeAsientosToolStripMenuItem1"
        Me.ReversiónDeAsientosToolStripMenuItem1.Size = New System.Drawing.Size(205, 22)
        Me.ReversiónDeAsientosToolStripMenuItem1.Text = "Reversión de Asientos"
        '
        'LibroDeComprasToolStripMenuItem
        '
        Me.LibroDeComprasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroDeComprasToolStripMenuItem1, Me.GeneraciónDeAsientosToolStripMenuItem3, Me.ReversiónDeAsientosToolStripMenuItem2, Me.TipoDeGastosToolStripMenuItem1})
        Me.LibroDeComprasToolStripMenuItem.Name = "LibroDeComprasToolStripMenuItem"
        Me.LibroDeComprasToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.LibroDeComprasToolStripMenuItem.Text = "Libro de Compras"
        '
        'LibroDeComprasToolStripMenuItem1
        '
        Me.LibroDeComprasToolStripMenuItem1.Name = "LibroDeComprasToolStripMenuItem1"
        Me.LibroDeComprasToolStripMenuItem1.Size = New System.Drawing.Size(198, 22)
        Me.LibroDeComprasToolStripMenuItem1.Text = "Libro de Compras"
        '
        'GeneraciónDeAsientosToolStripMenuItem3
        '
        Me.GeneraciónDeAsientosToolStripMenuItem3.Name = "GeneraciónDeAsientosToolStripMenuItem3"
        Me.GeneraciónDeAsientosToolStripMenuItem3.Size = New System.Drawing.Size(198, 22)
        Me.GeneraciónDeAsientosToolStripMenuItem3.Text = "Generación de Asientos"
        '
        'ReversiónDeAsientosToolStripMenuItem2
        '
        Me.ReversiónDeAsientosToolStripMenuItem2.Name = "ReversiónDeAsientosToolStripMenuItem2"
        Me.ReversiónDeAsientosToolStripMenuItem2.Size = New System.Drawing.Size(198, 22)
        Me.ReversiónDeAsientosToolStripMenuItem2.Text = "Reversión de Asientos"
        '
        'TipoDeGastosToolStripMenuItem1
        '
        Me.TipoDeGastosToolStripMenuItem1.Name = "TipoDeGastosToolStripMenuItem1"
        Me.TipoDeGastosToolStripMenuItem1.Size = New System.Drawing.Size(198, 22)
        Me.TipoDeGastosToolStripMenuItem1.Text = "Tipo de Gastos"
        '
        'LibroDeVentasToolStripMenuItem
        '
        Me.LibroDeVentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroDeVentasToolStripMenuItem1, Me.GeneraciónDeAsientosToolStripMenuItem4, Me.ReversiónDeAsientosToolStripMenuItem3})
        Me.LibroDeVentasToolStripMenuItem.Name = "LibroDeVentasToolStripMenuItem"
        Me.LibroDeVentasToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.LibroDeVentasToolStripMenuItem.Text = "Libro de Ventas"
        '
        'LibroDeVentasToolStripMenuItem1
        '
        Me.LibroDeVentasToolStripMenuItem1.Name = "LibroDeVentasToolStripMenuItem1"
        Me.LibroDeVentasToolStripMenuItem1.Size = New System.Drawing.Size(198, 22)
        Me.LibroDeVentasToolStripMenuItem1.Text = "Libro de Ventas"
        '
        'GeneraciónDeAsientosToolStripMenuItem4
        '
        Me.GeneraciónDeAsientosToolStripMenuItem4.Name = "GeneraciónDeAsientosToolStripMenuItem4"
        Me.GeneraciónDeAsientosToolStripMenuItem4.Size = New System.Drawing.Size(198, 22)
        Me.GeneraciónDeAsientosToolStripMenuItem4.Text = "Generación de Asientos"
        '
        'ReversiónDeAsientosToolStripMenuItem3
        '
        Me.ReversiónDeAsientosToolStripMenuItem3.Name = "ReversiónDeAsientosToolStripMenuItem3"
        Me.ReversiónDeAsientosToolStripMenuItem3.Size = New System.Drawing.Size(198, 22)
        Me.ReversiónDeAsientosToolStripMenuItem3.Text = "Reversión de Asientos"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(223, 6)
        '
        'PlanDeCuentasToolStripMenuItem
        '
        Me.PlanDeCuentasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlanDeCuentasToolStripMenuItem1, Me.PredefinidosToolStripMenuItem})
        Me.PlanDeCuentasToolStripMenuItem.Name = "PlanDeCuentasToolStripMenuItem"
        Me.PlanDeCuentasToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.PlanDeCuentasToolStripMenuItem.Text = "Plan de Cuentas"
        '
        'PlanDeCuentasToolStripMenuItem1
        '
        Me.PlanDeCuentasToolStripMenuItem1.Name = "PlanDeCuentasToolStripMenuItem1"
        Me.PlanDeCuentasToolStripMenuItem1.Size = New System.Drawing.Size(159, 22)
        Me.PlanDeCuentasToolStripMenuItem1.Text = "Plan de Cuentas"
        '
        'PredefinidosToolStripMenuItem
        '
        Me.PredefinidosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModelosToolStripMenuItem, Me.PlanesToolStripMenuItem})
        Me.PredefinidosToolStripMenuItem.Name = "PredefinidosToolStripMenuItem"
        Me.PredefinidosToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.PredefinidosToolStripMenuItem.Text = "Predefinidos"
        '
        'ModelosToolStripMenuItem
        '
        Me.ModelosToolStripMenuItem.Name = "ModelosToolStripMenuItem"
        Me.ModelosToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.ModelosToolStripMenuItem.Text = "Modelos"
        '
        'PlanesToolStripMenuItem
        '
        Me.PlanesToolStripMenuItem.Name = "PlanesToolStripMenuItem"
        Me.PlanesToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.PlanesToolStripMenuItem.Text = "Planes"
        '
        'ProcesosToolStripMenuItem
        '
        Me.ProcesosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopiarPlanDeCuentasToolStripMenuItem, Me.EstablecerCuentasDeOrdenToolStripMenuItem, Me.ParametrosDeContabilidadToolStripMenuItem, Me.RenumeraciónDeAsientosToolStripMenuItem, Me.CierreAnualToolStripMenuItem, Me.HechakuaToolStripMenuItem, Me.VerificaciónDeAsientosToolStripMenuItem, Me.Resolución90ToolStripMenuItem})
        Me.ProcesosToolStripMenuItem.Name = "ProcesosToolStripMenuItem"
        Me.ProcesosToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.ProcesosToolStripMenuItem.Text = "Procesos"
        '
        'CopiarPlanDeCuentasToolStripMenuItem
        '
        Me.CopiarPlanDeCuentasToolStripMenuItem.Name = "CopiarPlanDeCuentasToolStripMenuItem"
        Me.CopiarPlanDeCuentasToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CopiarPlanDeCuentasToolStripMenuItem.Text = "Copiar Plan de Cuentas"
        '
        'EstablecerCuentasDeOrdenToolStripMenuItem
        '
        Me.EstablecerCuentasDeOrdenToolStripMenuItem.Name = "EstablecerCuentasDeOrdenToolStripMenuItem"
        Me.EstablecerCuentasDeOrdenToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.EstablecerCuentasDeOrdenToolStripMenuItem.Text = "Establecer Cuentas de Orden"
        '
        'ParametrosDeContabilidadToolStripMenuItem
        '
        Me.ParametrosDeContabilidadToolStripMenuItem.Name = "ParametrosDeContabilidadToolStripMenuItem"
        Me.ParametrosDeContabilidadToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ParametrosDeContabilidadToolStripMenuItem.Text = "Parametros de Contabilidad"
        '
        'RenumeraciónDeAsientosToolStripMenuItem
        '
        Me.RenumeraciónDeAsientosToolStripMenuItem.Name = "RenumeraciónDeAsientosToolStripMenuItem"
        Me.RenumeraciónDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.RenumeraciónDeAsientosToolStripMenuItem.Text = "Renumeración de Asientos"
        '
        'CierreAnualToolStripMenuItem
        '
        Me.CierreAnualToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CancelaciónToolStripMenuItem, Me.CierreToolStripMenuItem, Me.ReaperturaToolStripMenuItem})
        Me.CierreAnualToolStripMenuItem.Name = "CierreAnualToolStripMenuItem"
        Me.CierreAnualToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.CierreAnualToolStripMenuItem.Text = "Cierre Anual"
        '
        'CancelaciónToolStripMenuItem
        '
        Me.CancelaciónToolStripMenuItem.Name = "CancelaciónToolStripMenuItem"
        Me.CancelaciónToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CancelaciónToolStripMenuItem.Text = "Cancelación"
        '
        'CierreToolStripMenuItem
        '
        Me.CierreToolStripMenuItem.Name = "CierreToolStripMenuItem"
        Me.CierreToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CierreToolStripMenuItem.Text = "Cierre"
        '
        'ReaperturaToolStripMenuItem
        '
        Me.ReaperturaToolStripMenuItem.Name = "ReaperturaToolStripMenuItem"
        Me.ReaperturaToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ReaperturaToolStripMenuItem.Text = "Reapertura"
        '
        'HechakuaToolStripMenuItem
        '
        Me.HechakuaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroDeComprasToolStripMenuItem2, Me.LibroDeVentasToolStripMenuItem2, Me.RetencionesEnLaFuenteToolStripMenuItem})
        Me.HechakuaToolStripMenuItem.Name = "HechakuaToolStripMenuItem"
        Me.HechakuaToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.HechakuaToolStripMenuItem.Text = "Hechakua"
        '
        'LibroDeComprasToolStripMenuItem2
        '
        Me.LibroDeComprasToolStripMenuItem2.Name = "LibroDeComprasToolStripMenuItem2"
        Me.LibroDeComprasToolStripMenuItem2.Size = New System.Drawing.Size(234, 22)
        Me.LibroDeComprasToolStripMenuItem2.Text = "211 - Libro de Compras"
        '
        'LibroDeVentasToolStripMenuItem2
        '
        Me.LibroDeVentasToolStripMenuItem2.Name = "LibroDeVentasToolStripMenuItem2"
        Me.LibroDeVentasToolStripMenuItem2.Size = New System.Drawing.Size(234, 22)
        Me.LibroDeVentasToolStripMenuItem2.Text = "221 - Libro de Ventas"
        '
        'RetencionesEnLaFuenteToolStripMenuItem
        '
        Me.RetencionesEnLaFuenteToolStripMenuItem.Name = "RetencionesEnLaFuenteToolStripMenuItem"
        Me.RetencionesEnLaFuenteToolStripMenuItem.Size = New System.Drawing.Size(234, 22)
        Me.RetencionesEnLaFuenteToolStripMenuItem.Text = "222 - Retenciones en la Fuente"
        '
        'VerificaciónDeAsientosToolStripMenuItem
        '
        Me.VerificaciónDeAsientosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ComprasToolStripMenuItem, Me.VentasToolStripMenuItem, Me.OtrosMovimToolStripMenuItem})
        Me.VerificaciónDeAsientosToolStripMenuItem.Name = "VerificaciónDeAsientosToolStripMenuItem"
        Me.VerificaciónDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.VerificaciónDeAsientosToolStripMenuItem.Text = "Verificación de Asientos"
        '
        'ComprasToolStripMenuItem
        '
        Me.ComprasToolStripMenuItem.Name = "ComprasToolStripMenuItem"
        Me.ComprasToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.ComprasToolStripMenuItem.Text = "Compras"
        '
        'VentasToolStripMenuItem
        '
        Me.VentasToolStripMenuItem.Name = "VentasToolStripMenuItem"
        Me.VentasToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.VentasToolStripMenuItem.Text = "Ventas"
        '
        'OtrosMovimToolStripMenuItem
        '
        Me.OtrosMovimToolStripMenuItem.Name = "OtrosMovimToolStripMenuItem"
        Me.OtrosMovimToolStripMenuItem.Size = New System.Drawing.Size(147, 22)
        Me.OtrosMovimToolStripMenuItem.Text = "Otros Movim."
        '
        'Resolución90ToolStripMenuItem
        '
        Me.Resolución90ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.VentasToolStripMenuItem1})
        Me.Resolución90ToolStripMenuItem.Name = "Resolución90ToolStripMenuItem"
        Me.Resolución90ToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.Resolución90ToolStripMenuItem.Text = "Resolución 90"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.ToolStripMenuItem1.Text = "Compras"
        '
        'VentasToolStripMenuItem1
        '
        Me.VentasToolStripMenuItem1.Name = "VentasToolStripMenuItem1"
        Me.VentasToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.VentasToolStripMenuItem1.Text = "Ventas"
        '
        'RevaluoToolStripMenuItem
        '
        Me.RevaluoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivoFijoToolStripMenuItem, Me.CargaDeSaldoActivoFijoToolStripMenuItem, Me.PeriodosDeVidaUtilToolStripMenuItem, Me.CoeficientesDeRevaluoToolStripMenuItem, Me.ProcesosDeRevaluoToolStripMenuItem, Me.GeneraciónDeAsientosToolStripMenuItem5})
        Me.RevaluoToolStripMenuItem.Name = "RevaluoToolStripMenuItem"
        Me.RevaluoToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.RevaluoToolStripMenuItem.Text = "Revaluo"
        '
        'ActivoFijoToolStripMenuItem
        '
        Me.ActivoFijoToolStripMenuItem.Name = "ActivoFijoToolStripMenuItem"
        Me.ActivoFijoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ActivoFijoToolStripMenuItem.Text = "Activo Fijo"
        '
        'CargaDeSaldoActivoFijoToolStripMenuItem
        '
        Me.CargaDeSaldoActivoFijoToolStripMenuItem.Name = "CargaDeSaldoActivoFijoToolStripMenuItem"
        Me.CargaDeSaldoActivoFijoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CargaDeSaldoActivoFijoToolStripMenuItem.Text = "Carga de Saldo Activo Fijo"
        '
        'PeriodosDeVidaUtilToolStripMenuItem
        '
        Me.PeriodosDeVidaUtilToolStripMenuItem.Name = "PeriodosDeVidaUtilToolStripMenuItem"
        Me.PeriodosDeVidaUtilToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.PeriodosDeVidaUtilToolStripMenuItem.Text = "Periodos de Vida Util"
        '
        'CoeficientesDeRevaluoToolStripMenuItem
        '
        Me.CoeficientesDeRevaluoToolStripMenuItem.Name = "CoeficientesDeRevaluoToolStripMenuItem"
        Me.CoeficientesDeRevaluoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CoeficientesDeRevaluoToolStripMenuItem.Text = "Coeficientes de Revaluo"
        '
        'ProcesosDeRevaluoToolStripMenuItem
        '
        Me.ProcesosDeRevaluoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneraciónToolStripMenuItem, Me.AnulaciónToolStripMenuItem})
        Me.ProcesosDeRevaluoToolStripMenuItem.Name = "ProcesosDeRevaluoToolStripMenuItem"
        Me.ProcesosDeRevaluoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ProcesosDeRevaluoToolStripMenuItem.Text = "Procesos de Revaluo"
        '
        'GeneraciónToolStripMenuItem
        '
        Me.GeneraciónToolStripMenuItem.Name = "GeneraciónToolStripMenuItem"
        Me.GeneraciónToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.GeneraciónToolStripMenuItem.Text = "Generación"
        '
        'AnulaciónToolStripMenuItem
        '
        Me.AnulaciónToolStripMenuItem.Name = "AnulaciónToolStripMenuItem"
        Me.AnulaciónToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.AnulaciónToolStripMenuItem.Text = "Anulación"
        '
        'GeneraciónDeAsientosToolStripMenuItem5
        '
        Me.GeneraciónDeAsientosToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AsientoDeRevaluoToolStripMenuItem, Me.AsientoDeDepreciaciónToolStripMenuItem})
        Me.GeneraciónDeAsientosToolStripMenuItem5.Name = "GeneraciónDeAsientosToolStripMenuItem5"
        Me.GeneraciónDeAsientosToolStripMenuItem5.Size = New System.Drawing.Size(212, 22)
        Me.GeneraciónDeAsientosToolStripMenuItem5.Text = "Generación de Asientos"
        '
        'AsientoDeRevaluoToolStripMenuItem
        '
        Me.AsientoDeRevaluoToolStripMenuItem.Name = "AsientoDeRevaluoToolStripMenuItem"
        Me.AsientoDeRevaluoToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AsientoDeRevaluoToolStripMenuItem.Text = "Asiento de Revaluo"
        '
        'AsientoDeDepreciaciónToolStripMenuItem
        '
        Me.AsientoDeDepreciaciónToolStripMenuItem.Name = "AsientoDeDepreciaciónToolStripMenuItem"
        Me.AsientoDeDepreciaciónToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.AsientoDeDepreciaciónToolStripMenuItem.Text = "Asiento de Depreciación"
        '
        'PresupuestoToolStripMenuItem
        '
        Me.PresupuestoToolStripMenuItem.Name = "PresupuestoToolStripMenuItem"
        Me.PresupuestoToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.PresupuestoToolStripMenuItem.Text = "Presupuesto"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(223, 6)
        '
        'MonedaToolStripMenuItem
        '
        Me.MonedaToolStripMenuItem.Name = "MonedaToolStripMenuItem"
        Me.MonedaToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.MonedaToolStripMenuItem.Text = "Moneda"
        '
        'CentroDeCostosToolStripMenuItem
        '
        Me.CentroDeCostosToolStripMenuItem.Name = "CentroDeCostosToolStripMenuItem"
        Me.CentroDeCostosToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.CentroDeCostosToolStripMenuItem.Text = "Centro de Costos"
        '
        'IVAToolStripMenuItem
        '
        Me.IVAToolStripMenuItem.Name = "IVAToolStripMenuItem"
        Me.IVAToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.IVAToolStripMenuItem.Text = "IVA"
        '
        'TipoDeComprobanteToolStripMenuItem
        '
        Me.TipoDeComprobanteToolStripMenuItem.Name = "TipoDeComprobanteToolStripMenuItem"
        Me.TipoDeComprobanteToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.TipoDeComprobanteToolStripMenuItem.Text = "Tipo de Comprobante"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(223, 6)
        '
        'OrdenDeCuentasToolStripMenuItem
        '
        Me.OrdenDeCuentasToolStripMenuItem.Name = "OrdenDeCuentasToolStripMenuItem"
        Me.OrdenDeCuentasToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.OrdenDeCuentasToolStripMenuItem.Text = "Orden de Cuentas"
        '
        'ImportarPlanComoModeloToolStripMenuItem
        '
        Me.ImportarPlanComoModeloToolStripMenuItem.Name = "ImportarPlanComoModeloToolStripMenuItem"
        Me.ImportarPlanComoModeloToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.ImportarPlanComoModeloToolStripMenuItem.Text = "Importar Plan Como Modelo"
        '
        'FormulariosToolStripMenuItem
        '
        Me.FormulariosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Formulario800ToolStripMenuItem})
        Me.FormulariosToolStripMenuItem.Name = "FormulariosToolStripMenuItem"
        Me.FormulariosToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.FormulariosToolStripMenuItem.Text = "Formularios"
        '
        'Formulario800ToolStripMenuItem
        '
        Me.Formulario800ToolStripMenuItem.Name = "Formulario800ToolStripMenuItem"
        Me.Formulario800ToolStripMenuItem.Size = New System.Drawing.Size(153, 22)
        Me.Formulario800ToolStripMenuItem.Text = "Formulario 800"
        '
        'InformesToolStripMenuItem
        '
        Me.InformesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PlanDeCuentasToolStripMenuItem2, Me.ToolStripSeparator2, Me.LibroMayorToolStripMenuItem, Me.LibroDiarioToolStripMenuItem, Me.ControlDeAsientosToolStripMenuItem, Me.ToolStripSeparator3, Me.LibrosAuxiliaresToolStripMenuItem1, Me.BalancesToolStripMenuItem, Me.Resolución173ToolStripMenuItem, Me.ToolStripSeparator10, Me.InformesAuxiliaresToolStripMenuItem, Me.RevaluoToolStripMenuItem1, Me.PresupuestoToolStripMenuItem1, Me.ToolStripSeparator11, Me.ResumenDeComprasMayoresYMenoresToolStripMenuItem, Me.ListadosToolStripMenuItem, Me.MagicIVAToolStripMenuItem})
        Me.InformesToolStripMenuItem.Name = "InformesToolStripMenuItem"
        Me.InformesToolStripMenuItem.Size = New System.Drawing.Size(66, 46)
        Me.InformesToolStripMenuItem.Text = "&Informes"
        '
        'PlanDeCuentasToolStripMenuItem2
        '
        Me.PlanDeCuentasToolStripMenuItem2.Name = "PlanDeCuentasToolStripMenuItem2"
        Me.PlanDeCuentasToolStripMenuItem2.Size = New System.Drawing.Size(296, 22)
        Me.PlanDeCuentasToolStripMenuItem2.Text = "Plan de Cuentas"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(293, 6)
        '
        'LibroMayorToolStripMenuItem
        '
        Me.LibroMayorToolStripMenuItem.Name = "LibroMayorToolStripMenuItem"
        Me.LibroMayorToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.LibroMayorToolStripMenuItem.Text = "Libro Mayor"
        '
        'LibroDiarioToolStripMenuItem
        '
        Me.LibroDiarioToolStripMenuItem.Name = "LibroDiarioToolStripMenuItem"
        Me.LibroDiarioToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.LibroDiarioToolStripMenuItem.Text = "Libro Diario"
        '
        'ControlDeAsientosToolStripMenuItem
        '
        Me.ControlDeAsientosToolStripMenuItem.Name = "ControlDeAsientosToolStripMenuItem"
        Me.ControlDeAsientosToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.ControlDeAsientosToolStripMenuItem.Text = "Control de Asientos"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(293, 6)
        '
        'LibrosAuxiliaresToolStripMenuItem1
        '
        Me.LibrosAuxiliaresToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LibroDeComprasToolStripMenuItem3, Me.LibroDeComprasHechaukaToolStripMenuItem, Me.LibroDeComprasTipoDeGastoToolStripMenuItem, Me.SubDiarioLibroDeComprasToolStripMenuItem, Me.ControlDeCargaLibroDeComprasToolStripMenuItem, Me.ToolStripSeparator12, Me.LibroDeVentasToolStripMenuItem3, Me.LibroDeVentasHechaukaToolStripMenuItem, Me.SubDiarioLibroVentasToolStripMenuItem, Me.SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem, Me.LibroVentasControlDeCargaToolStripMenuItem, Me.LibroComprasMultiIVAToolStripMenuItem, Me.LibroComprasTipoDeGastoToolStripMenuItem, Me.LibroVentasMultiIVAToolStripMenuItem, Me.LibroInventarioToolStripMenuItem, Me.LibroCompraMayorCompendioToolStripMenuItem})
        Me.LibrosAuxiliaresToolStripMenuItem1.Name = "LibrosAuxiliaresToolStripMenuItem1"
        Me.LibrosAuxiliaresToolStripMenuItem1.Size = New System.Drawing.Size(296, 22)
        Me.LibrosAuxiliaresToolStripMenuItem1.Text = "Libros Auxiliares"
        '
        'LibroDeComprasToolStripMenuItem3
        '
        Me.LibroDeComprasToolStripMenuItem3.Name = "LibroDeComprasToolStripMenuItem3"
        Me.LibroDeComprasToolStripMenuItem3.Size = New System.Drawing.Size(294, 22)
        Me.LibroDeComprasToolStripMenuItem3.Text = "Libro de Compras"
        '
        'LibroDeComprasHechaukaToolStripMenuItem
        '
        Me.LibroDeComprasHechaukaToolStripMenuItem.Name = "LibroDeComprasHechaukaToolStripMenuItem"
        Me.LibroDeComprasHechaukaToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroDeComprasHechaukaToolStripMenuItem.Text = "Libro de Compras Hechauka"
        '
        'LibroDeComprasTipoDeGastoToolStripMenuItem
        '
        Me.LibroDeComprasTipoDeGastoToolStripMenuItem.Name = "LibroDeComprasTipoDeGastoToolStripMenuItem"
        Me.LibroDeComprasTipoDeGastoToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroDeComprasTipoDeGastoToolStripMenuItem.Text = "Libro de Compras - Tipo de Gasto"
        '
        'SubDiarioLibroDeComprasToolStripMenuItem
        '
        Me.SubDiarioLibroDeComprasToolStripMenuItem.Name = "SubDiarioLibroDeComprasToolStripMenuItem"
        Me.SubDiarioLibroDeComprasToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.SubDiarioLibroDeComprasToolStripMenuItem.Text = "Sub Diario Libro de Compras"
        '
        'ControlDeCargaLibroDeComprasToolStripMenuItem
        '
        Me.ControlDeCargaLibroDeComprasToolStripMenuItem.Name = "ControlDeCargaLibroDeComprasToolStripMenuItem"
        Me.ControlDeCargaLibroDeComprasToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.ControlDeCargaLibroDeComprasToolStripMenuItem.Text = "Control de Carga Libro de Compras"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(291, 6)
        '
        'LibroDeVentasToolStripMenuItem3
        '
        Me.LibroDeVentasToolStripMenuItem3.Name = "LibroDeVentasToolStripMenuItem3"
        Me.LibroDeVentasToolStripMenuItem3.Size = New System.Drawing.Size(294, 22)
        Me.LibroDeVentasToolStripMenuItem3.Text = "Libro de Ventas"
        '
        'LibroDeVentasHechaukaToolStripMenuItem
        '
        Me.LibroDeVentasHechaukaToolStripMenuItem.Name = "LibroDeVentasHechaukaToolStripMenuItem"
        Me.LibroDeVentasHechaukaToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroDeVentasHechaukaToolStripMenuItem.Text = "Libro de Ventas Hechauka"
        '
        'SubDiarioLibroVentasToolStripMenuItem
        '
        Me.SubDiarioLibroVentasToolStripMenuItem.Name = "SubDiarioLibroVentasToolStripMenuItem"
        Me.SubDiarioLibroVentasToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.SubDiarioLibroVentasToolStripMenuItem.Text = "Sub Diario Libro Ventas"
        '
        'SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem
        '
        Me.SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem.Name = "SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem"
        Me.SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem.Text = "Sub Diario de Libro de Ventas y Cobranzas"
        '
        'LibroVentasControlDeCargaToolStripMenuItem
        '
        Me.LibroVentasControlDeCargaToolStripMenuItem.Name = "LibroVentasControlDeCargaToolStripMenuItem"
        Me.LibroVentasControlDeCargaToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroVentasControlDeCargaToolStripMenuItem.Text = "Libro Ventas Control de Carga"
        '
        'LibroComprasMultiIVAToolStripMenuItem
        '
        Me.LibroComprasMultiIVAToolStripMenuItem.Name = "LibroComprasMultiIVAToolStripMenuItem"
        Me.LibroComprasMultiIVAToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroComprasMultiIVAToolStripMenuItem.Text = "Libro Compras MultiIVA"
        '
        'LibroComprasTipoDeGastoToolStripMenuItem
        '
        Me.LibroComprasTipoDeGastoToolStripMenuItem.Name = "LibroComprasTipoDeGastoToolStripMenuItem"
        Me.LibroComprasTipoDeGastoToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroComprasTipoDeGastoToolStripMenuItem.Text = "Libro Compras - Tipo de Gasto"
        '
        'LibroVentasMultiIVAToolStripMenuItem
        '
        Me.LibroVentasMultiIVAToolStripMenuItem.Name = "LibroVentasMultiIVAToolStripMenuItem"
        Me.LibroVentasMultiIVAToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroVentasMultiIVAToolStripMenuItem.Text = "Libro Ventas MultiIVA"
        '
        'LibroInventarioToolStripMenuItem
        '
        Me.LibroInventarioToolStripMenuItem.Name = "LibroInventarioToolStripMenuItem"
        Me.LibroInventarioToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroInventarioToolStripMenuItem.Text = "Libro Inventario"
        '
        'LibroCompraMayorCompendioToolStripMenuItem
        '
        Me.LibroCompraMayorCompendioToolStripMenuItem.Name = "LibroCompraMayorCompendioToolStripMenuItem"
        Me.LibroCompraMayorCompendioToolStripMenuItem.Size = New System.Drawing.Size(294, 22)
        Me.LibroCompraMayorCompendioToolStripMenuItem.Text = "Libro Compra (Mayor-Compendio)"
        '
        'BalancesToolStripMenuItem
        '
        Me.BalancesToolStripMenuItem.Name = "BalancesToolStripMenuItem"
        Me.BalancesToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.BalancesToolStripMenuItem.Text = "Balances"
        '
        'Resolución173ToolStripMenuItem
        '
        Me.Resolución173ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InformesToolStripMenuItem1})
        Me.Resolución173ToolStripMenuItem.Name = "Resolución173ToolStripMenuItem"
        Me.Resolución173ToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.Resolución173ToolStripMenuItem.Text = "Resolución 173"
        '
        'InformesToolStripMenuItem1
        '
        Me.InformesToolStripMenuItem1.Name = "InformesToolStripMenuItem1"
        Me.InformesToolStripMenuItem1.Size = New System.Drawing.Size(121, 22)
        Me.InformesToolStripMenuItem1.Text = "Informes"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(293, 6)
        '
        'InformesAuxiliaresToolStripMenuItem
        '
        Me.InformesAuxiliaresToolStripMenuItem.Name = "InformesAuxiliaresToolStripMenuItem"
        Me.InformesAuxiliaresToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.InformesAuxiliaresToolStripMenuItem.Text = "Informes Auxiliares"
        '
        'RevaluoToolStripMenuItem1
        '
        Me.RevaluoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ActivoFijoToolStripMenuItem1, Me.HojaDeTrabajoToolStripMenuItem, Me.RevaluoImpositivoToolStripMenuItem, Me.PeriodosDeVidaUtilToolStripMenuItem1, Me.CoeficientesDeRevaluoToolStripMenuItem1, Me.CargaDeSaldoDelActivoFijoToolStripMenuItem})
        Me.RevaluoToolStripMenuItem1.Name = "RevaluoToolStripMenuItem1"
        Me.RevaluoToolStripMenuItem1.Size = New System.Drawing.Size(296, 22)
        Me.RevaluoToolStripMenuItem1.Text = "Revaluo"
        '
        'ActivoFijoToolStripMenuItem1
        '
        Me.ActivoFijoToolStripMenuItem1.Name = "ActivoFijoToolStripMenuItem1"
        Me.ActivoFijoToolStripMenuItem1.Size = New System.Drawing.Size(231, 22)
        Me.ActivoFijoToolStripMenuItem1.Text = "Activo Fijo"
        '
        'HojaDeTrabajoToolStripMenuItem
        '
        Me.HojaDeTrabajoToolStripMenuItem.Name = "HojaDeTrabajoToolStripMenuItem"
        Me.HojaDeTrabajoToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.HojaDeTrabajoToolStripMenuItem.Text = "Hoja de Trabajo"
        '
        'RevaluoImpositivoToolStripMenuItem
        '
        Me.RevaluoImpositivoToolStripMenuItem.Name = "RevaluoImpositivoToolStripMenuItem"
        Me.RevaluoImpositivoToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.RevaluoImpositivoToolStripMenuItem.Text = "Revaluo Impositivo"
        '
        'PeriodosDeVidaUtilToolStripMenuItem1
        '
        Me.PeriodosDeVidaUtilToolStripMenuItem1.Name = "PeriodosDeVidaUtilToolStripMenuItem1"
        Me.PeriodosDeVidaUtilToolStripMenuItem1.Size = New System.Drawing.Size(231, 22)
        Me.PeriodosDeVidaUtilToolStripMenuItem1.Text = "Periodos de Vida Util"
        '
        'CoeficientesDeRevaluoToolStripMenuItem1
        '
        Me.CoeficientesDeRevaluoToolStripMenuItem1.Name = "CoeficientesDeRevaluoToolStripMenuItem1"
        Me.CoeficientesDeRevaluoToolStripMenuItem1.Size = New System.Drawing.Size(231, 22)
        Me.CoeficientesDeRevaluoToolStripMenuItem1.Text = "Coeficientes de Revaluo"
        '
        'CargaDeSaldoDelActivoFijoToolStripMenuItem
        '
        Me.CargaDeSaldoDelActivoFijoToolStripMenuItem.Name = "CargaDeSaldoDelActivoFijoToolStripMenuItem"
        Me.CargaDeSaldoDelActivoFijoToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.CargaDeSaldoDelActivoFijoToolStripMenuItem.Text = "Carga de Saldo del Activo Fijo"
        '
        'PresupuestoToolStripMenuItem1
        '
        Me.PresupuestoToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DetalleResumenToolStripMenuItem, Me.EjecuciónPresupuestariaToolStripMenuItem})
        Me.PresupuestoToolStripMenuItem1.Name = "PresupuestoToolStripMenuItem1"
        Me.PresupuestoToolStripMenuItem1.Size = New System.Drawing.Size(296, 22)
        Me.PresupuestoToolStripMenuItem1.Text = "Presupuesto"
        '
        'DetalleResumenToolStripMenuItem
        '
        Me.DetalleResumenToolStripMenuItem.Name = "DetalleResumenToolStripMenuItem"
        Me.DetalleResumenToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.DetalleResumenToolStripMenuItem.Text = "Detalle/Resumen"
        '
        'EjecuciónPresupuestariaToolStripMenuItem
        '
        Me.EjecuciónPresupuestariaToolStripMenuItem.Name = "EjecuciónPresupuestariaToolStripMenuItem"
        Me.EjecuciónPresupuestariaToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.EjecuciónPresupuestariaToolStripMenuItem.Text = "Ejecución Presupuestaria"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(293, 6)
        '
        'ResumenDeComprasMayoresYMenoresToolStripMenuItem
        '
        Me.ResumenDeComprasMayoresYMenoresToolStripMenuItem.Name = "ResumenDeComprasMayoresYMenoresToolStripMenuItem"
        Me.ResumenDeComprasMayoresYMenoresToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.ResumenDeComprasMayoresYMenoresToolStripMenuItem.Text = "Resumen de Compras Mayores y Menores"
        '
        'ListadosToolStripMenuItem
        '
        Me.ListadosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CotizacionesToolStripMenuItem, Me.TiposDeComprobanteToolStripMenuItem, Me.CentroDeCostosToolStripMenuItem1, Me.TiposDeGastosToolStripMenuItem, Me.ToolStripSeparator14, Me.ProveedoresToolStripMenuItem, Me.ClientesToolStripMenuItem2, Me.ToolStripSeparator13, Me.EmpresaToolStripMenuItem1, Me.GeografíaToolStripMenuItem1})
        Me.ListadosToolStripMenuItem.Name = "ListadosToolStripMenuItem"
        Me.ListadosToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.ListadosToolStripMenuItem.Text = "Listados"
        '
        'CotizacionesToolStripMenuItem
        '
        Me.CotizacionesToolStripMenuItem.Name = "CotizacionesToolStripMenuItem"
        Me.CotizacionesToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.CotizacionesToolStripMenuItem.Text = "Cotizaciones"
        '
        'TiposDeComprobanteToolStripMenuItem
        '
        Me.TiposDeComprobanteToolStripMenuItem.Name = "TiposDeComprobanteToolStripMenuItem"
        Me.TiposDeComprobanteToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.TiposDeComprobanteToolStripMenuItem.Text = "Tipos de Comprobante"
        '
        'CentroDeCostosToolStripMenuItem1
        '
        Me.CentroDeCostosToolStripMenuItem1.Name = "CentroDeCostosToolStripMenuItem1"
        Me.CentroDeCostosToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.CentroDeCostosToolStripMenuItem1.Text = "Centro de Costos"
        '
        'TiposDeGastosToolStripMenuItem
        '
        Me.TiposDeGastosToolStripMenuItem.Name = "TiposDeGastosToolStripMenuItem"
        Me.TiposDeGastosToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.TiposDeGastosToolStripMenuItem.Text = "Tipos de Gastos"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(193, 6)
        '
        'ProveedoresToolStripMenuItem
        '
        Me.ProveedoresToolStripMenuItem.Name = "ProveedoresToolStripMenuItem"
        Me.ProveedoresToolStripMenuItem.Size = New System.Drawing.Size(196, 22)
        Me.ProveedoresToolStripMenuItem.Text = "Proveedores"
        '
        'ClientesToolStripMenuItem2
        '
        Me.ClientesToolStripMenuItem2.Name = "ClientesToolStripMenuItem2"
        Me.ClientesToolStripMenuItem2.Size = New System.Drawing.Size(196, 22)
        Me.ClientesToolStripMenuItem2.Text = "Clientes"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(193, 6)
        '
        'EmpresaToolStripMenuItem1
        '
        Me.EmpresaToolStripMenuItem1.Name = "EmpresaToolStripMenuItem1"
        Me.EmpresaToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.EmpresaToolStripMenuItem1.Text = "Empresa"
        '
        'GeografíaToolStripMenuItem1
        '
        Me.GeografíaToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PaisToolStripMenuItem, Me.DepartamentoToolStripMenuItem1, Me.CiudadToolStripMenuItem1, Me.ZonaToolStripMenuItem1})
        Me.GeografíaToolStripMenuItem1.Name = "GeografíaToolStripMenuItem1"
        Me.GeografíaToolStripMenuItem1.Size = New System.Drawing.Size(196, 22)
        Me.GeografíaToolStripMenuItem1.Text = "Geografía"
        '
        'PaisToolStripMenuItem
        '
        Me.PaisToolStripMenuItem.Name = "PaisToolStripMenuItem"
        Me.PaisToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.PaisToolStripMenuItem.Text = "Pais"
        '
        'DepartamentoToolStripMenuItem1
        '
        Me.DepartamentoToolStripMenuItem1.Name = "DepartamentoToolStripMenuItem1"
        Me.DepartamentoToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.DepartamentoToolStripMenuItem1.Text = "Departamento"
        '
        'CiudadToolStripMenuItem1
        '
        Me.CiudadToolStripMenuItem1.Name = "CiudadToolStripMenuItem1"
        Me.CiudadToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.CiudadToolStripMenuItem1.Text = "Ciudad"
        '
        'ZonaToolStripMenuItem1
        '
        Me.ZonaToolStripMenuItem1.Name = "ZonaToolStripMenuItem1"
        Me.ZonaToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.ZonaToolStripMenuItem1.Text = "Zona"
        '
        'MagicIVAToolStripMenuItem
        '
        Me.MagicIVAToolStripMenuItem.Name = "MagicIVAToolStripMenuItem"
        Me.MagicIVAToolStripMenuItem.Size = New System.Drawing.Size(296, 22)
        Me.MagicIVAToolStripMenuItem.Text = "Magic IVA"
        '
        'AdecuaciónToolStripMenuItem
        '
        Me.AdecuaciónToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TiposDeInformesToolStripMenuItem, Me.ModeloDeInformeToolStripMenuItem})
        Me.AdecuaciónToolStripMenuItem.Name = "AdecuaciónToolStripMenuItem"
        Me.AdecuaciónToolStripMenuItem.Size = New System.Drawing.Size(82, 46)
        Me.AdecuaciónToolStripMenuItem.Text = "Adecuación"
        '
        'TiposDeInformesToolStripMenuItem
        '
        Me.TiposDeInformesToolStripMenuItem.Name = "TiposDeInformesToolStripMenuItem"
        Me.TiposDeInformesToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.TiposDeInformesToolStripMenuItem.Text = "Tipos de Informes"
        '
        'ModeloDeInformeToolStripMenuItem
        '
        Me.ModeloDeInformeToolStripMenuItem.Name = "ModeloDeInformeToolStripMenuItem"
        Me.ModeloDeInformeToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ModeloDeInformeToolStripMenuItem.Text = "Modelo de Informe"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(889, 87)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(320, 48)
        Me.Panel2.TabIndex = 308
        Me.Panel2.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(313, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(313, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'MDIContabilidad2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1370, 547)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.tlpMenu)
        Me.Controls.Add(Me.txtFuturo2)
        Me.Controls.Add(Me.txtFuturo1)
        Me.Controls.Add(Me.txtPatrimonio)
        Me.Controls.Add(Me.txtResultado)
        Me.Controls.Add(Me.txtEgresos)
        Me.Controls.Add(Me.txtIngresos)
        Me.Controls.Add(Me.txtPasivo)
        Me.Controls.Add(Me.txtActivo)
        Me.Controls.Add(Me.WinPopup1)
        Me.DoubleBuffered = True
        Me.IsMdiContainer = True
        Me.MinimumSize = New System.Drawing.Size(800, 0)
        Me.Name = "MDIContabilidad2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tlpMenu.ResumeLayout(False)
        Me.tlpMenu.PerformLayout()
        Me.msMenuPrincipal.ResumeLayout(False)
        Me.msMenuPrincipal.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
