Partial Public Class RangoConInventario

    ''' <summary>The inventory book of the company; CheckBox1 shows the header.</summary>
    Private Sub LibroInvent()
        Dim informe As New Informes
        Ver = New VerInformes
        reporte = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(informe.InfLibroConInventario(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4, CheckBox1.Checked))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
