Partial Public Class RangoTipoComprobante

    ''' <summary>The voucher types from TextBox1 to TextBox2 (descriptions in Label3/Label4), filtered by condiciones.</summary>
    Private Sub InformeTipoComprobante()
        Dim direccion As String = New Funcion.Sistema().AppPath(False)
        If direccion.EndsWith("bin") Then direccion = direccion.Substring(0, direccion.Length - 4)
        Ver = New VerInformes
        reporte = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(TalnoTec.InfTipoComprobante(direccion & "\DsBalance.xsd", EmpCodigo, EmpDescripcion, TextBox1.Text.Trim, TextBox2.Text.Trim, Label3.Text, Label4.Text, condiciones))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
