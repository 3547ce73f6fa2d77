Partial Public Class RangoLibroDiario

    ''' <summary>
    ''' As NroAsientoDirecto, shown in the viewer instead of printed.
    ''' </summary>
    Public Sub NroAsiento(ByVal Desde As Long, ByVal Hasta As Long, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String)
        Informe(1, CStr(Desde), CStr(Hasta), Desde_Fecha, Hasta_Fecha)
    End Sub

    ''' <summary>As FechaAsientoDirecto, shown in the viewer.</summary>
    Public Sub FechaAsiento(ByVal Desde As Date, ByVal Hasta As Date)
        Informe(2, Desde, Hasta, "", "")
    End Sub

    ''' <summary>As FechaGrabacionDirecto, shown in the viewer.</summary>
    Public Sub FechaGrabacion(ByVal Desde As Date, ByVal Hasta As Date)
        Informe(3, Desde, Hasta, "", "")
    End Sub

    ''' <summary>
    ''' CheckBox2 (Resumen) gives the summary with tipoAsiento, otherwise the detailed journal.
    ''' </summary>
    Private Sub Informe(ByVal Criterio As Short, ByVal Desde As String, ByVal Hasta As String, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String)
        Ver = New VerInformes
        If CheckBox2.Checked = False Then
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
            rpt.ResourceName = "InfLibroDiario.rpt"
            reporte = rpt
            reporte.SetDataSource(New Informes().InfLibroDiario(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Criterio, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, Desde_Fecha, Hasta_Fecha, CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales))
        Else
            reporte = New infLibroDiarioResumen
            reporte.SetDataSource(talnoTec.InfLibroDiarioResumen(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Criterio, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, Desde_Fecha, Hasta_Fecha, CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales, Me.tipoAsiento))
        End If
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
