Partial Class MDIContabilidad
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuRenumeracionDeAsientos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInformesAuxiliares As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVidaUtil As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCoeficiente As System.Windows.Forms.MenuItem
    Friend WithEvents MenuGeneAsieLibroCompras As System.Windows.Forms.MenuItem
    Friend WithEvents Menu173 As System.Windows.Forms.MenuItem
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReverLibroCompras As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSubLibroCompras As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSubLibroVentas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReapertura As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfGeografia As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfRevaluo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfPais As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfDepartamento As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfCiudad As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfZona As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfHojaTRabajo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfRevaluoImpositivo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuinfPerioVidaUtil As System.Windows.Forms.MenuItem
    Friend WithEvents MenuElriVo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEmpresasMadre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEmpresa As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAsistenteEmpresas As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAsistenteUsuarios As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSucursal As System.Windows.Forms.MenuItem
    Friend WithEvents MenuUsuario As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfiguracion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuReiniciar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLinea1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSalir As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuProcesoREvaluo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuControlLCompras As System.Windows.Forms.MenuItem
    Friend WithEvents MenuR173 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuR173Tipo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuR173Modelo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuActivoFijo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPRGeneracion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPRAnulacion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPRGAsientos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPRGARevaluo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPRGAADepre As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfCRevaluo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCierreAnual As System.Windows.Forms.MenuItem
    Friend WithEvents MenuInfPresupuesto As System.Windows.Forms.MenuItem
    Friend WithEvents VsNetMenuProvider1 As vbWindowsUI.VSNetMenuProvider
    Friend WithEvents MenuGeneLibroVentas As System.Windows.Forms.MenuItem

End Class
