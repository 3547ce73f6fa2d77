Partial Public Class RangoLibroVentas

    ''' <summary>
    ''' The sales book chosen by the caption: the multi-account control (all ranges), the MIMC or MIVA
    ''' book, or the plain book. ComboBox1 picks Nulo, ComboBox3 the generate filter (1 all,
    ''' 2 generating, 3 not generating); amounts in the currency of TextBox10 with the factor of
    ''' TxtMoneda1.
    ''' </summary>
    Private Sub Informe()
        DecimalMoneda()
        Dim factor As Integer = CInt(CDec(TxtMoneda1.Text))
        Dim moneda As Integer = CInt(TextBox10.Tag)
        Select Case Me.Text
            Case "Control de Libro de Ventas Multi Cuentas"
                Mostrar(New Reportes.infLibroVentasControlMCuenta, talnoTec.InfLibroVentasControlMCuenta(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                             TextBox1.Text.Trim, TextBox2.Text.Trim, CLng(Val(TextBox3.Text)), CLng(Val(TextBox4.Text)), CLng(Val(TextBox5.Text)), CLng(Val(TextBox6.Text)), _
                             TextBox7.Text.Trim, TextBox8.Text.Trim, ComboBox1.SelectedIndex, CheckBox2.Checked, ComboBox3.SelectedIndex + 1, CheckBox4.Checked, _
                             CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, candecimales, factor, moneda, Mon1, Mon2))
            Case "Libro de Ventas MIMC"
                Mostrar(NuevoReporte("InfLibroVentasMIMC.rpt"), talnoTec.InfLibroVentasMIMC(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                             TextBox1.Text.Trim, TextBox2.Text.Trim, ComboBox1.SelectedIndex, CheckBox3.Checked, ComboBox3.SelectedIndex + 1, CheckBox4.Checked, _
                             CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, candecimales, factor, moneda, Mon1, Mon2))
            Case "Libro de Ventas MIVA"
                Mostrar(New infLibroVentasMIVA_2, New Informes().InfLibroVentasMIVA(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                             TextBox1.Text.Trim, TextBox2.Text.Trim, ComboBox1.SelectedIndex, CheckBox3.Checked, ComboBox3.SelectedIndex + 1, CheckBox4.Checked, _
                             CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, candecimales, factor, moneda, Mon1, Mon2))
            Case Else
                Mostrar(NuevoReporte("InfLibroVenta.rpt"), New Informes().InfLibroVenta(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, _
                             TextBox1.Text.Trim, TextBox2.Text.Trim, ComboBox1.SelectedIndex, CheckBox3.Checked, ComboBox3.SelectedIndex + 1, CheckBox4.Checked, _
                             CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, factor, moneda, Mon1, Mon2, candecimales))
        End Select
    End Sub

    Private Sub Mostrar(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal datos As DataSet)
        Ver = New VerInformes
        reporte = rpt
        reporte.SetDataSource(datos)
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>The layout of this report has no report class of its own; it is shown under its .rpt name.</summary>
    Private Function NuevoReporte(ByVal nombre As String) As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportClass
        rpt.ResourceName = nombre
        Return rpt
    End Function

End Class
