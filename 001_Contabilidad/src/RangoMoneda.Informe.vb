Partial Public Class RangoMoneda

    ''' <summary>The currency listing filtered by condiciones (ArmarCondicion).</summary>
    Private Sub infmoneda()
        Ver = New VerInformes
        reporte = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(objInformes.InfMoneda(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, condiciones))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
