Partial Public Class RangoSubDiarioCompra

    ''' <summary>
    ''' Purchase-book numbers Desde to Hasta whose voucher date lies in TextBox3 to TextBox4.
    ''' </summary>
    Private Sub NroAsiento(ByVal Desde As Long, ByVal Hasta As Long)
        Informe(1, Desde, Hasta, "", "", TextBox3.Text, TextBox4.Text, 0)
    End Sub

    Private Sub FechaAsiento(ByVal Desde As Date, ByVal Hasta As Date)
        Informe(2, 0, 0, "", "", Desde, Hasta, 0)
    End Sub

    Private Sub FechaGrabacion(ByVal Desde As Date, ByVal Hasta As Date)
        Informe(3, 0, 0, Desde, Hasta, "", "", 0)
    End Sub

    ''' <summary>
    ''' The purchases of the supplier validated in TextBox3 (its code in Tag) with voucher dates in
    ''' TextBox1 to TextBox2. This routine shadows the Proveedor form inside this class.
    ''' </summary>
    Private Sub Proveedor()
        Informe(4, 0, 0, TextBox1.Text, TextBox2.Text, TextBox1.Text, TextBox2.Text, CLng(TextBox3.Tag))
    End Sub

    ''' <summary>
    ''' ComboBox1 picks Nulo (all, with entry, without), ComboBox2 the order (date, number) and
    ''' ComboBox3 the generate filter (1 all, 2 generating, 3 not generating); amounts in the currency
    ''' of TextBox5 with the factor of TextBox6.
    ''' </summary>
    Private Sub Informe(ByVal Criterio As Short, ByVal Desde_Numero As Long, ByVal Hasta_Numero As Long, ByVal Desde_Grabacion As String, ByVal Hasta_Grabacion As String, ByVal Desde_Comprobante As String, ByVal Hasta_Comprobante As String, ByVal Codigo_Proveedor As Long)
        Ver = New VerInformes
        reporte = New infSubDiarioCompra
        reporte.SetDataSource(New Informes().InfSubDiarioCompra(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, Criterio, _
                     Desde_Numero, Hasta_Numero, Desde_Grabacion, Hasta_Grabacion, Desde_Comprobante, Hasta_Comprobante, Codigo_Proveedor, _
                     ComboBox1.SelectedIndex, ComboBox2.SelectedIndex, ComboBox3.SelectedIndex + 1, CheckBox1.Checked, _
                     CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), TAMANO4, _
                     CInt(CDbl(TextBox6.Text)), CInt(TextBox5.Tag), Mon1, Mon2, candecimales))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
