Partial Public Class Sucursal

    ''' <summary>The branch listing of the company, read with the schema DsBalance.xsd beside the program.</summary>
    Private Sub InformeSucursal()
        Dim direccion As String = New Funcion.Sistema().AppPath(False)
        If direccion.EndsWith("bin") Then direccion = direccion.Substring(0, direccion.Length - 4)
        Dim informe As New Informes
        Ver = New VerInformes
        reporte = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(informe.InfSucursal(direccion & "\DsBalance.xsd", EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
