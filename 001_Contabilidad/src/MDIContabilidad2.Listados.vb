''' <summary>
''' The listings of the Informes menu that take no range, as in the old window
''' (MDIContabilidad.Listados.vb): same module and listing.
''' </summary>
Partial Public Class MDIContabilidad2

    Private Sub PlanDeCuentasToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlanDeCuentasToolStripMenuItem2.Click
        MDIContabilidad.Listado("ConPlan", "PlanDeCuentas")
    End Sub

    Private Sub PeriodosDeVidaUtilToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodosDeVidaUtilToolStripMenuItem1.Click
        MDIContabilidad.Listado("VidaUtil", "VidaUtil")
    End Sub

    Private Sub CoeficientesDeRevaluoToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CoeficientesDeRevaluoToolStripMenuItem1.Click
        MDIContabilidad.Listado("Coeficiente", "Coeficientes")
    End Sub

    Private Sub CargaDeSaldoDelActivoFijoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargaDeSaldoDelActivoFijoToolStripMenuItem.Click
        MDIContabilidad.Listado("SaldoActivo", "CargaDeSaldosActivo")
    End Sub

    Private Sub CentroDeCostosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CentroDeCostosToolStripMenuItem1.Click
        MDIContabilidad.Listado("ConCentroCostoEstado", "CentroDeCostos")
    End Sub

    Private Sub EmpresaToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmpresaToolStripMenuItem1.Click
        MDIContabilidad.Listado("Empresa", "Empresa")
    End Sub

    Private Sub PaisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PaisToolStripMenuItem.Click
        MDIContabilidad.Listado("RangoGeografia", "Pais")
    End Sub

End Class
