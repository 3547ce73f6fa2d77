Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class MDIContabilidad2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Main screen of the accounting application: its menus open each module, and it shows the
    ''' totals summary. objInformes has no initializer, so it stays Nothing until assigned, and any
    ''' member reading it earlier throws NullReferenceException.
    ''' </summary>
    Private objInformes As TalnoTec.Informes
    ''' <summary>
    ''' Starts as Nothing. Code that calls String methods on it must run after it is assigned.
    ''' </summary>
    Private Direccion As String

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Any Friend WithEvents field in this region can be the target of a Handles clause. Renaming
    ''' one breaks every handler bound to it by name, and assigning a new object to it moves those
    ''' handlers to the new object. Friend makes each control reachable from anywhere in the
    ''' assembly, not only from this form.
    ''' </summary>
    Friend WithEvents tlpMenu As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' lblVersion, lblUsuario, lblDatosSucursal and lblEmpresa share the type
    ''' MetroFormCustomControls.CustomControl1, so a change to that type's members or events reaches
    ''' all four at once. Each is still its own field with its own Handles bindings.
    ''' </summary>
    Friend WithEvents lblVersion As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblUsuario As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblDatosSucursal As MetroFormCustomControls.CustomControl1
    Friend WithEvents lblEmpresa As MetroFormCustomControls.CustomControl1
    ''' <summary>
    ''' Field order here does not set the menu layout. A MenuStrip shows its Items collection in
    ''' order across the bar, and each ToolStripMenuItem keeps its children in its own DropDownItems
    ''' collection, so nesting and order come from which collection each item is added to, not from
    ''' where the field is declared.
    ''' </summary>
    Friend WithEvents msMenuPrincipal As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' A ToolStripMenuItem raises Click even when it also has drop-down children. A handler bound
    ''' to a parent entry such as ElriVoMenu therefore runs whenever the user clicks that entry, not
    ''' only when a leaf entry is picked.
    ''' </summary>
    Friend WithEvents ElriVoMenu As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ConfiguracionesToolStripMenuItem and ConfiguraciónToolStripMenuItem further down differ in
    ''' number and accent and are separate items. Naming the wrong one in a Handles clause still
    ''' compiles and quietly binds the handler to the other entry.
    ''' </summary>
    Friend WithEvents ConfiguracionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its name this is a separator, not a clickable item. ToolStripMenuItem1 further down
    ''' is a real menu item.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' EmpresasToolStripMenuItem, EmpresaToolStripMenuItem, EmpresaToolStripMenuItem1,
    ''' AsistenteDeEmpresasToolStripMenuItem and CambiarDeEmpresaToolStripMenuItem are five distinct
    ''' fields. Their names alone do not show which one sits under which parent menu.
    ''' </summary>
    Friend WithEvents EmpresasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CambiarDeEmpresaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Despite its name this is a separator, so it raises no Click. The clickable exit entry is
    ''' SalirToolStripMenuItem1 on the next line.
    ''' </summary>
    Friend WithEvents SalirToolStripMenuItem As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Calling Me.Close from a handler on this item raises FormClosing first, and a handler there
    ''' that sets e.Cancel keeps the form open.
    ''' </summary>
    Friend WithEvents SalirToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArchivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContabilidadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' InformesToolStripMenuItem and InformesToolStripMenuItem1 are two separate menu entries. Both
    ''' are also unrelated to the objInformes field, which holds a TalnoTec.Informes object rather
    ''' than a control.
    ''' </summary>
    Friend WithEvents InformesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Visual Basic identifiers ignore case but not accents. A new field named
    ''' adecuaciónToolStripMenuItem would clash with this one, while a spelling without the accent
    ''' would declare a different field.
    ''' </summary>
    Friend WithEvents AdecuaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handlers may touch controls
    ''' directly. A slow handler freezes the whole window, and ticks do not queue up while the
    ''' message loop is busy.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Timer2 starts disabled until Enabled is set or Start is called. Its Interval defaults to 100
    ''' ms, and any value below 1 throws ArgumentOutOfRangeException. Stopping a timer does not
    ''' interrupt a Tick handler that is already running.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Hiding, moving or disposing a Panel does the same to every control placed inside it.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' A Label takes no focus, so Tab order skips it. With UseMnemonic on, which is the default, an
    ''' ampersand in its Text marks an access key instead of being printed.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SucursalToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' UsuarioToolStripMenuItem, UsuarioToolStripMenuItem1 and AsistenteDeUsuariosToolStripMenuItem
    ''' are three separate items, so a handler written for one is not run by the others.
    ''' </summary>
    Friend WithEvents UsuarioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmpresaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsistenteDeEmpresasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UsuarioToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsistenteDeUsuariosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfiguraciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MadreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Click handler runs on the UI thread. Long work started from these entries, such as copying
    ''' files or checking over the network, freezes the menus and the whole window until it returns,
    ''' unless it is moved to another thread.
    ''' </summary>
    Friend WithEvents BackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificarActualizacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ProveedorToolStripMenuItem and ProveedoresToolStripMenuItem further down are distinct
    ''' fields. In the same way, ClientesToolStripMenuItem, ClientesToolStripMenuItem1 and
    ''' ClientesToolStripMenuItem2 are three entries, each with its own bindings.
    ''' </summary>
    Friend WithEvents ProveedorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipoDeClienteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CargoContactoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContactosDeClientesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CobradorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendedorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The geography items come in pairs: GeografíaToolStripMenuItem,
    ''' DepartamentoToolStripMenuItem, CiudadToolStripMenuItem and ZonaToolStripMenuItem, each with
    ''' a counterpart ending in 1 further down. Changing the behavior behind one entry of a pair
    ''' leaves its twin unchanged.
    ''' </summary>
    Friend WithEvents GeografíaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' PaísToolStripMenuItem and PaisToolStripMenuItem further down differ only by the accent and
    ''' are two separate fields. A Handles clause must use the exact spelling of the item it means.
    ''' </summary>
    Friend WithEvents PaísToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DepartamentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CiudadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZonaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Because names match without regard to case, writing coaToolStripMenuItem or
    ''' ivaToolStripMenuItem in code refers to this field and to IVAToolStripMenuItem.
    ''' </summary>
    Friend WithEvents COAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' LibrosAuxiliaresToolStripMenuItem and LibrosAuxiliaresToolStripMenuItem1 are separate
    ''' entries, so code that enables or hides one has no effect on the other.
    ''' </summary>
    Friend WithEvents LibrosAuxiliaresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibrosDeComprasMultiCuentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroComprasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator cannot be selected and has no DropDownItems collection, so no child
    ''' entries can hang under it. The numbered separators are declared out of numeric order, and
    ''' their numbers say nothing about their position in the menus.
    ''' </summary>
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Numbered suffixes keep items with the same base name apart.
    ''' GeneraciónDeAsientosToolStripMenuItem through GeneraciónDeAsientosToolStripMenuItem5 are six
    ''' distinct items, and each needs its own handler binding. The same holds for the other
    ''' suffixed groups such as LibroDeComprasToolStripMenuItem through
    ''' LibroDeComprasToolStripMenuItem3.
    ''' </summary>
    Friend WithEvents GeneraciónDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ReversionDeAsientosToolStripMenuItem has no accent, unlike
    ''' ReversiónDeAsientosToolStripMenuItem and its suffixes 1 to 3. Handles clauses and searches
    ''' must use the exact spelling of each field.
    ''' </summary>
    Friend WithEvents ReversionDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TipoDeGastosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeVentasMultiCuentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroVentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GeneraciónDeAsientosToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversiónDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' LibroDeComprasMultiIVAToolStripMenuItem, LibroDeComprasMIVAToolStripMenuItem and
    ''' LibroComprasMultiIVAToolStripMenuItem further down are three separate items with similar
    ''' names. Check the exact field before binding or changing a handler.
    ''' </summary>
    Friend WithEvents LibroDeComprasMultiIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasMIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraciónDeAsientosMIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' RevesiónDeAsientosToolStripMenuItem is spelled differently from the other reversal items. A
    ''' search for "Reversión" does not find it.
    ''' </summary>
    Friend WithEvents RevesiónDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipoDeGastosMIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' LibroDeVentasMultiIVAToolStripMenuItem, LibroDeVentasMultiIVAToolStripMenuItem1 and
    ''' LibroVentasMultiIVAToolStripMenuItem further down are three distinct fields.
    ''' </summary>
    Friend WithEvents LibroDeVentasMultiIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeVentasMultiIVAToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraciónDeAsientosToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversiónDeAsientosToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraciónDeAsientosToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversiónDeAsientosToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' TipoDeGastosToolStripMenuItem, TipoDeGastosToolStripMenuItem1,
    ''' TipoDeGastosMIVAToolStripMenuItem and TiposDeGastosToolStripMenuItem are four separate
    ''' entries. A handler bound to one does not run for the others.
    ''' </summary>
    Friend WithEvents TipoDeGastosToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeVentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeVentasToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraciónDeAsientosToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReversiónDeAsientosToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' PlanDeCuentasToolStripMenuItem, PlanDeCuentasToolStripMenuItem1 and
    ''' PlanDeCuentasToolStripMenuItem2 further down are three distinct items.
    ''' </summary>
    Friend WithEvents PlanDeCuentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlanDeCuentasToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PredefinidosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlanesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcesosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopiarPlanDeCuentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstablecerCuentasDeOrdenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParametrosDeContabilidadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenumeraciónDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CierreAnualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CierreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReaperturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' HechakuaToolStripMenuItem is spelled differently from
    ''' LibroDeComprasHechaukaToolStripMenuItem and LibroDeVentasHechaukaToolStripMenuItem, so a
    ''' search for one spelling misses the other items.
    ''' </summary>
    Friend WithEvents HechakuaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeVentasToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetencionesEnLaFuenteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificaciónDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComprasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OtrosMovimToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' RevaluoToolStripMenuItem, RevaluoToolStripMenuItem1 and RevaluoImpositivoToolStripMenuItem
    ''' are separate fields. The same holds for PeriodosDeVidaUtil and CoeficientesDeRevaluo, each
    ''' of which has a twin ending in 1.
    ''' </summary>
    Friend WithEvents RevaluoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivoFijoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CargaDeSaldoActivoFijoToolStripMenuItem and CargaDeSaldoDelActivoFijoToolStripMenuItem
    ''' further down differ only by "Del" and are two separate items.
    ''' </summary>
    Friend WithEvents CargaDeSaldoActivoFijoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PeriodosDeVidaUtilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoeficientesDeRevaluoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProcesosDeRevaluoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnulaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeneraciónDeAsientosToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsientoDeRevaluoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AsientoDeDepreciaciónToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' PresupuestoToolStripMenuItem and PresupuestoToolStripMenuItem1 are two entries. Changing the
    ''' behavior behind one leaves the other as it was.
    ''' </summary>
    Friend WithEvents PresupuestoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MonedaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CentroDeCostosToolStripMenuItem and CentroDeCostosToolStripMenuItem1 are separate entries.
    ''' Likewise, TipoDeComprobanteToolStripMenuItem and TiposDeComprobanteToolStripMenuItem further
    ''' down differ only by the plural.
    ''' </summary>
    Friend WithEvents CentroDeCostosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TipoDeComprobanteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OrdenDeCuentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportarPlanComoModeloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormulariosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Formulario800ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlanDeCuentasToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LibroMayorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDiarioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlDeAsientosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LibrosAuxiliaresToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasHechaukaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeComprasTipoDeGastoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubDiarioLibroDeComprasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlDeCargaLibroDeComprasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LibroDeVentasToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroDeVentasHechaukaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubDiarioLibroVentasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubDiarioDeLibroDeVentasYCobranzasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroVentasControlDeCargaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroComprasMultiIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroComprasTipoDeGastoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroVentasMultiIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroInventarioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LibroCompraMayorCompendioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BalancesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Resolución173ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InformesAuxiliaresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RevaluoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PresupuestoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ResumenDeComprasMayoresYMenoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListadosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MagicIVAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActivoFijoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HojaDeTrabajoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RevaluoImpositivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PeriodosDeVidaUtilToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoeficientesDeRevaluoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CargaDeSaldoDelActivoFijoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetalleResumenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EjecuciónPresupuestariaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CotizacionesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TiposDeComprobanteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CentroDeCostosToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TiposDeGastosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProveedoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientesToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EmpresaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GeografíaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PaisToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DepartamentoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CiudadToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZonaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TiposDeInformesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModeloDeInformeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Resolución90ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The name of ToolStripMenuItem1 gives no hint of its entry, so only its Text property
    ''' identifies it to the user.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' VentasToolStripMenuItem1 is separate from VentasToolStripMenuItem declared earlier, and each
    ''' needs its own handler binding.
    ''' </summary>
    Friend WithEvents VentasToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

#End Region

    ''' <summary>
    ''' Disposing this container disposes every component that was added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' TimerOptimizar and Refresh1 are Windows Forms timers as well, so the same UI-thread rule
    ''' applies to their Tick handlers.
    ''' </summary>
    Friend WithEvents TimerOptimizar As System.Windows.Forms.Timer
    ''' <summary>
    ''' WinPopup1 and VsNetMenuProvider1 hold components from the WinPopup and vbWindowsUI
    ''' namespaces. Because the fields are WithEvents, their events can be bound with Handles, and
    ''' assigning Nothing to either field detaches those handlers.
    ''' </summary>
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    ''' <summary>
    ''' Refresh1 is a timer field. A plain Refresh() call inside this class repaints the form and
    ''' never touches this timer.
    ''' </summary>
    Friend WithEvents Refresh1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Text boxes hold strings, not numbers. Any arithmetic on their contents needs parsing first,
    ''' and parsing follows the current culture's decimal and group separators.
    ''' </summary>
    Friend WithEvents txtFuturo2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Assigning a different value to a text box's Text raises TextChanged, and any handler bound
    ''' to it runs at once, before the assignment returns.
    ''' </summary>
    Friend WithEvents txtFuturo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPatrimonio As System.Windows.Forms.TextBox
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Friend WithEvents txtEgresos As System.Windows.Forms.TextBox
    Friend WithEvents txtIngresos As System.Windows.Forms.TextBox
    Friend WithEvents txtPasivo As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Reading Text from a TextBox never returns Nothing, because an empty box yields an empty
    ''' string and assigning Nothing also leaves an empty string. Code that needs a number must
    ''' still handle text that fails to parse.
    ''' </summary>
    Friend WithEvents txtActivo As System.Windows.Forms.TextBox

End Class
