Partial Public Class RangoTipoGasto

    ''' <summary>The expense types from TextBox1 to TextBox2, filtered by condicion, in the report infRangoTipoGasto.</summary>
    Private Sub infRangoTipoGasto()
        Dim direccion As String = New Funcion.Sistema().AppPath(False)
        If direccion.EndsWith("bin") Then direccion = direccion.Substring(0, direccion.Length - 4)
        Dim informes As New TalnoTec.Informes
        Ver = New VerInformes
        reporte = New Contabilidad.infRangoTipoGasto
        reporte.SetDataSource(informes.InfRangoTipoGasto(direccion & "\DsBalance.xsd", EmpCodigo, EmpDescripcion, TextBox1.Text.Trim, TextBox2.Text.Trim, condicion))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
