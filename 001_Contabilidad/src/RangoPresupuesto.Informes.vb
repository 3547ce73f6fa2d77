Partial Public Class RangoPresupuesto

    ''' <summary>
    ''' Budget against actual for the months of ComboBox1 to ComboBox2 (their numbers in the Tags of
    ''' TextBox3 and TextBox4) between fecini and fecfin.
    ''' </summary>
    Private Sub InformeEjecucion()
        Mostrar("InfEjecucion.rpt", New Informes().InfEjecucion(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, fecini, fecfin, _
                     CInt(TextBox3.Tag), CInt(TextBox4.Tag), CStr(Ingresos), CStr(Egresos), xtexmes, xtexames, _
                     CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, _
                     CInt(TxtMoneda1.Text), CInt(TextBox5.Tag), Label8.Text, Mon1, Mon2))
    End Sub

    ''' <summary>The budget month by month ("Detallado mes a mes").</summary>
    Private Sub InformePresuDetalle()
        Mostrar("InfPresupuesto.rpt", DatosPresupuesto())
    End Sub

    ''' <summary>The same budget data in the summary layout.</summary>
    Private Sub InformePresuResumen()
        Mostrar("InfPresupuestoResumen.rpt", DatosPresupuesto())
    End Sub

    Private Function DatosPresupuesto() As DataSet
        Return New Informes().InfPresupuesto(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, fecini, fecfin, _
                     CInt(TextBox3.Tag), CInt(TextBox4.Tag), CStr(Ingresos), CStr(Egresos), xtexmes, xtexames, _
                     CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, CInt(TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2)
    End Function

    ''' <summary>The layout of these reports has no report class of its own; it is shown under its .rpt name.</summary>
    Private Sub Mostrar(ByVal nombre As String, ByVal datos As DataSet)
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
        rpt.ResourceName = nombre
        Ver = New VerInformes
        reporte = rpt
        reporte.SetDataSource(datos)
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
