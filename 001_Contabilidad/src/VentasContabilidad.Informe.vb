Partial Public Class VentasContabilidad

    ''' <summary>
    ''' The sales of the dates in condiciones (ArmarCondicion) and whether each reached the sales
    ''' book.
    ''' </summary>
    Private Sub infVentasContabilidad()
        Dim direccion As String = New Funcion.Sistema().AppPath(False)
        If direccion.EndsWith("bin") Then direccion = direccion.Substring(0, direccion.Length - 4)
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
        rpt.ResourceName = "InfVentasContabilidad.rpt"
        Ver = New VerInformes
        reporte = rpt
        reporte.SetDataSource(New Informes().InfVentasContabilidad(direccion & "\DsBalance.xsd", EmpCodigo, EmpDescripcion, condiciones, TAMANO4))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
