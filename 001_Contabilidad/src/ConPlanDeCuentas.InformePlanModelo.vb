Partial Public Class ConPlanDeCuentas

    ''' <summary>As EnlacePlanDeCuentas.InformePlanModelo: the accounts of the model chosen in comboModelo.</summary>
    Public Sub InformePlanModelo()
        If Me.comboModelo.SelectedValue = 0 Then
            Me.Mensaje("Debe seleccionar un Modelo de Plan de Cuentas para el Informe")
            Me.comboModelo.Focus()
            Exit Sub
        End If
        Dim rutaEXE As String = New Funcion.Sistema().AppPath()
        If rutaEXE.EndsWith("bin") Then rutaEXE = rutaEXE.Substring(0, rutaEXE.Length - 4)
        rutaEXE = rutaEXE + "\DsInfPlanDeCuentas.xsd"
        Dim ds As New Informes
        Dim frm As New VerInformes
        Dim reporte As New InfPlanDeCuentas
        Dim resultado As String = Me.comboModelo.Text
        Dim tituloModelo As String = "Modelo = " + resultado.Substring(0, 1).ToUpper + resultado.Substring(1).ToLower
        reporte.SetDataSource(ds.InfPlanDeCuentasModelo(rutaEXE, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Me.comboModelo.SelectedValue, tituloModelo, Principal.TAMANO4))
        frm.CrystalReportViewer1.ReportSource = reporte
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

End Class
