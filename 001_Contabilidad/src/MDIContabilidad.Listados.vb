''' <summary>
''' The listings of the Informes menu that take no range: each checks the access of its module and
''' shows the whole list in the viewer. MDIContabilidad2 calls Listado for the same entries.
''' </summary>
Partial Public Class MDIContabilidad

    ' Informes > Plan de Cuentas.
    Private Sub MenuInformesPlanDeCuentas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInformesPlanDeCuentas.Click
        Listado("ConPlan", "PlanDeCuentas")
    End Sub

    ' Informes > Revaluo > Periodos de Vida Util.
    Private Sub MenuinfPerioVidaUtil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfPerioVidaUtil.Click
        Listado("VidaUtil", "VidaUtil")
    End Sub

    ' Informes > Revaluo > Coeficientes de Revaluo.
    Private Sub MenuInfCRevaluo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfCRevaluo.Click
        Listado("Coeficiente", "Coeficientes")
    End Sub

    ' Informes > Revaluo > Carga de Saldo del Activo Fijo.
    Private Sub MenuInfCargaSaldo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfCargaSaldo.Click
        Listado("SaldoActivo", "CargaDeSaldosActivo")
    End Sub

    ' Informes > Listados > Centro de Costos.
    Private Sub MenuInfCentroDeCostos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInfCentroDeCostos.Click
        Listado("ConCentroCostoEstado", "CentroDeCostos")
    End Sub

    ' Informes > Listados > Empresa.
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Listado("Empresa", "Empresa")
    End Sub

    ' Informes > Listados > Geografía > Pais: the same module as the other geography listings.
    Private Sub MenuinfPais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuinfPais.Click
        Listado("RangoGeografia", "Pais")
    End Sub

    ''' <summary>
    ''' Sets ModuloCodigo to modulo and, when the user may enter it, shows the listing named by
    ''' cual (the Informes routine Inf + cual). The plan of accounts has its own report and
    ''' data set; the others use DsBalance.
    ''' </summary>
    Friend Shared Sub Listado(ByVal modulo As String, ByVal cual As String)
        ModuloCodigo = modulo
        If Principal.funcion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        Dim ruta As String = New Funcion.Sistema().AppPath(False)
        If ruta.EndsWith("bin") Then ruta = ruta.Substring(0, ruta.Length - 4)
        Dim datos As New Informes
        Dim balance As String = ruta & "\DsBalance.xsd"
        Dim ds As DataSet
        Select Case cual
            Case "PlanDeCuentas"
                ds = datos.InfPlanDeCuentas(ruta & "\DsInfPlanDeCuentas.xsd", EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
            Case "VidaUtil"
                ds = datos.InfVidaUtil(balance, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
            Case "Coeficientes"
                ds = datos.InfCoeficientes(balance, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
            Case "CargaDeSaldosActivo"
                ds = datos.InfCargaDeSaldosActivo(balance, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
            Case "CentroDeCostos"
                ds = datos.InfCentroDeCostos(balance, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
            Case "Empresa"
                ds = datos.InfEmpresa(balance, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
            Case Else
                ds = datos.InfPais(balance, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4)
        End Select
        Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
        If cual = "PlanDeCuentas" Then
            rpt = New InfPlanDeCuentas
        Else
            Dim layout As New CrystalDecisions.CrystalReports.Engine.ReportClass
            layout.ResourceName = "Inf" & cual & ".rpt"
            rpt = layout
        End If
        Ver = New VerInformes
        reporte = rpt
        reporte.SetDataSource(ds)
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
