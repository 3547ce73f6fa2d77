' Declares the fields of a Windows Forms form class: five private references to helper objects
' from the imported libraries and a string, then designer-style WithEvents fields for classic menu
' items, a timer and eight text boxes, plus a component container. No field is created or assigned
' in these declarations, so every one is Nothing until some code assigns it. Because the controls
' are declared WithEvents, methods of this class can handle their events with Handles clauses.
Imports sentPlanes
Imports sentModelo
Imports sentEmpresa
Imports sentSucursal
Imports System.Threading
Imports sentUsuario
Imports sentParametros
Imports sentConfiguracion
Imports sentComprobante
Imports SentClientes
Imports sentCobrador
Imports SENTVendedor
Imports sentAsientos
Imports sentPresupuesto
Imports SentPlanesCuentas
Imports SentPais
Imports SentDepartamento
Imports SentCiudad
Imports SentZona
Imports sentProcesos
Imports sentActivoFijo
Imports sentCoeficiente
Imports SentLibroCompras
Imports SentLibroVentas
Imports System.Threading.Thread
Imports Funcion.Sistema
Imports Funcion.Funcion
Imports BD.Datos
Partial Public Class MDIContabilidad
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Nothing here creates these helper objects, so calling a member through any of them before it
    ''' is assigned raises a NullReferenceException.
    ''' </summary>
    Private talnoTec As TalnoTec.Informes
    Private Direccion As String
    Private sentSistema As Funcion.Sistema
    Private sentOrdenCuentas As sentOrdenPlanDeCuentas.OrdenPlanDeCuentas
    Private sentFuncion As Funcion.Funcion

#Region " Código generado por el Diseñador de Windows Forms "

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents MenuReversionVentas As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so a Tick handler may update the menus
    ''' and text boxes directly without marshalling the call.
    ''' </summary>
    Friend WithEvents Refresh1 As System.Windows.Forms.Timer
    Friend WithEvents MenuAdeInformes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfPresuDetalleResumen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfEjecucion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUsuario2 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each MenuItem field is only a reference; which items are nested under which parent, and in
    ''' what order, is decided where the items are added to a MainMenu, ContextMenu or parent
    ''' MenuItem collection.
    ''' </summary>
    Friend WithEvents MenuMadre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfiguracionPadre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuMayorCompendio As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTipoGasto As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroCompras2 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The text boxes, like the menu items, are Friend, so any code in the same assembly can read
    ''' or overwrite their Text directly, not only this form.
    ''' </summary>
    Friend WithEvents txtFuturo2 As System.Windows.Forms.TextBox
    Friend WithEvents txtFuturo1 As System.Windows.Forms.TextBox
    Friend WithEvents txtPatrimonio As System.Windows.Forms.TextBox
    Friend WithEvents txtResultado As System.Windows.Forms.TextBox
    Friend WithEvents txtEgresos As System.Windows.Forms.TextBox
    Friend WithEvents txtIngresos As System.Windows.Forms.TextBox
    Friend WithEvents txtPasivo As System.Windows.Forms.TextBox
    Friend WithEvents txtActivo As System.Windows.Forms.TextBox
    Friend WithEvents MenuForms As System.Windows.Forms.MenuItem
    Friend WithEvents Menufrm800 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBackup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCargaSActivoF As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfCargaSaldo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfClientes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfCentroDeCostos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroComprasMIVAfrm As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroComprasMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuGeneAsieLibroComprasMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReverLibroComprasMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfProveedores As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroVentasfrm As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroVentasMIVAfrm As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroMultiIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuGeneraVenMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRevierVenMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfActivoFijo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfConInventario As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroVentasMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfLibroComprasMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCancelacion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCierre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfComprasMIVAGasto As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTipodeGastosMIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The designer pattern uses this IContainer to track non-visual components, such as timers, so
    ''' that they are disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
#End Region

End Class
