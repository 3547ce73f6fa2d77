Partial Public Class RangoGeografia

    ' The geography listings. "Todos" checked leaves that level unfiltered; otherwise the code
    ' chosen in the level's combo filters the list.
    Private Sub InformeDepartamento()
        MostrarInforme(talnoTec.InfDepartamento(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CStr(ComboBox1.SelectedValue), CheckBox1.Checked, TAMANO4))
    End Sub

    Private Sub InformeCiudad()
        MostrarInforme(talnoTec.InfCiudad(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Val(ComboBox1.SelectedValue), Val(ComboBox2.SelectedValue), CheckBox1.Checked, CheckBox2.Checked, TAMANO4))
    End Sub

    Private Sub InformeZona()
        MostrarInforme(talnoTec.InfZona(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, CStr(ComboBox1.SelectedValue), CStr(ComboBox2.SelectedValue), CStr(ComboBox3.SelectedValue), CheckBox1.Checked, CheckBox2.Checked, CheckBox3.Checked, TAMANO4))
    End Sub

    Private Sub MostrarInforme(ByVal datos As DataSet)
        Ver = New VerInformes
        reporte = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        reporte.SetDataSource(datos)
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
