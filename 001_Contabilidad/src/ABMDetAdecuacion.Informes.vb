Partial Public Class ABMDetAdecuacion

    ''' <summary>
    ''' The report routines read their layout from DsBalance.xsd beside the program, as in the
    ''' Rango* forms.
    ''' </summary>
    Private Function DireccionInformes() As String
        Dim Direccion As String = sentSistema.AppPath(False)
        If Direccion.Length >= 3 AndAlso Direccion.Substring(Direccion.Length - 3, 3) = "bin" Then
            Direccion = Direccion.Substring(0, Direccion.Length - 4)
        End If
        Return Direccion & "\DsBalance.xsd"
    End Function

    ''' <summary>
    ''' Shows datos in a new maximized viewer under the layout named nombre.
    ''' </summary>
    Private Sub MostrarInforme(ByVal nombre As String, ByVal datos As DataSet)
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

    ' Muestra el informe seleccionado en ComboBox1 como cálculo auxiliar.
    Private Sub CmdImprimir1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdImprimir1.Click
        If ComboBox1.SelectedValue Is Nothing Then Exit Sub
        Dim o_Informes As New TalnoTec.Informes
        MostrarInforme("InfCalculoAuxiliar.rpt", o_Informes.InfCalculoAuxiliar(DireccionInformes(), EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4, ComboBox1.SelectedValue))
    End Sub

    ' Muestra la lista de los modelos de informe de la empresa.
    Private Sub cmdMostrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar1.Click
        Dim o_Informes As New TalnoTec.Informes
        MostrarInforme("InfModeloInformes.rpt", o_Informes.InfModeloInformes(DireccionInformes(), EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, TAMANO4))
    End Sub

End Class
