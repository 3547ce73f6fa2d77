Partial Public Class RangoControlDeAsientos

    ''' <summary>
    ''' Entry-number mode: entries Desde to Hasta whose date lies in Desde_Fecha to Hasta_Fecha.
    ''' </summary>
    Private Sub NroAsiento(ByVal Desde As Long, ByVal Hasta As Long, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String)
        Informe(1, CStr(Desde), CStr(Hasta), Desde_Fecha, Hasta_Fecha)
    End Sub

    Private Sub FechaAsiento(ByVal Desde As Date, ByVal Hasta As Date)
        Informe(2, Desde, Hasta, "", "")
    End Sub

    Private Sub FechaGrabacion(ByVal Desde As Date, ByVal Hasta As Date)
        Informe(3, Desde, Hasta, "", "")
    End Sub

    ''' <summary>
    ''' Criterio 1, 2 or 3 as InfControlDeAsientos takes it; amounts in the currency of TextBox5 with
    ''' the factor of TxtMoneda1, branch and cost-centre ranges from the combos.
    ''' </summary>
    Private Sub Informe(ByVal Criterio As Short, ByVal Desde As String, ByVal Hasta As String, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String)
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
        rpt.ResourceName = "InfControlDeAsientos.rpt"
        Ver = New VerInformes
        reporte = rpt
        reporte.SetDataSource(New Informes().InfControlDeAsientos(Direccion, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, _
                     Criterio, Desde, Hasta, CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), _
                     Principal.TAMANO4, Desde_Fecha, Hasta_Fecha, CInt(TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
