Partial Class MDIContabilidad
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem46 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Public Sub New()
        MyBase.New()
        talnoTec = New TalnoTec.Informes
        sentSistema = New Funcion.Sistema
        sentOrdenCuentas = New sentOrdenPlanDeCuentas.OrdenPlanDeCuentas
        sentFuncion = New Funcion.Funcion
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents menuMDIContabilidad As System.Windows.Forms.MainMenu
    Friend WithEvents TimerOptimizar As System.Windows.Forms.Timer
    Friend WithEvents menuAsientos As System.Windows.Forms.MenuItem
    Friend WithEvents menuMoneda As System.Windows.Forms.MenuItem
    Friend WithEvents MenuContabilidad As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPlanCuentasPadre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPlanCuentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPredefinidos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuModelos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPlanes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuProcesos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCopiarPlandeCuentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEstablecerCuentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuParametros As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCentroDeCostos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHeredados As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPais As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCiudad As System.Windows.Forms.MenuItem
    Friend WithEvents MenuDepartamento As System.Windows.Forms.MenuItem
    Friend WithEvents MenuZona As System.Windows.Forms.MenuItem
    Friend WithEvents MenuProveedor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCargoContacto As System.Windows.Forms.MenuItem
    Friend WithEvents MenuTipoCliente As System.Windows.Forms.MenuItem
    Friend WithEvents MenuClientes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCobrador As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVendedor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAgrupadorClientes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuGeografica As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInformes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInformesPlanDeCuentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuControlDeAsientos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroDiario As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOrdenCuentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuBalances As System.Windows.Forms.MenuItem
    Friend WithEvents MenuImportarPlan As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroMayor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibros As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroCompras As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroVentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibrosAuxiliares As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLibroComprasfrm As System.Windows.Forms.MenuItem
    Friend WithEvents MenuIVA As System.Windows.Forms.MenuItem
    Friend WithEvents MenuComprobante As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFrmCompras As System.Windows.Forms.MenuItem
    Friend WithEvents MenuFrmVentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuContactosDeClientes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPresupuesto As System.Windows.Forms.MenuItem
End Class
