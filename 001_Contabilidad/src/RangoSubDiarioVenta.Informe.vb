Partial Public Class RangoSubDiarioVenta

    ''' <summary>
    ''' Sales-book numbers Desde to Hasta whose voucher date lies in TextBox3 to TextBox4.
    ''' </summary>
    Private Sub NroAsiento(ByVal Desde As Long, ByVal Hasta As Long)
        Informe(1, Desde, Hasta, "", "", TextBox3.Text, TextBox4.Text, 0)
    End Sub

    Private Sub FechaAsiento(ByVal Desde As String, ByVal Hasta As String)
        Informe(2, 0, 0, "", "", Desde, Hasta, 0)
    End Sub

    Private Sub FechaGrabacion(ByVal Desde As String, ByVal Hasta As String)
        Informe(3, 0, 0, Desde, Hasta, "", "", 0)
    End Sub

    ''' <summary>
    ''' The sales of the client validated in TextBox3 (its code in Tag) with voucher dates in
    ''' TextBox1 to TextBox2.
    ''' </summary>
    Private Sub Clientes()
        Informe(4, 0, 0, "", "", TextBox1.Text, TextBox2.Text, CLng(TextBox3.Tag))
    End Sub

    ''' <summary>
    ''' ComboBox1 picks Nulo (all, with entry, without) and ComboBox2 the order (date, number);
    ''' amounts in the currency of TextBox5 with the factor of TxtMoneda1.
    ''' </summary>
    Private Sub Informe(ByVal Criterio As Short, ByVal Desde_Numero As Long, ByVal Hasta_Numero As Long, ByVal Desde_Grabacion As String, ByVal Hasta_Grabacion As String, ByVal Desde_Comprobante As String, ByVal Hasta_Comprobante As String, ByVal Codigo_Cliente As Long)
        Ver = New VerInformes
        reporte = New InfSubDiarioVenta
        reporte.SetDataSource(New Informes().InfSubDiarioVenta(Direccion, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Criterio, _
                     Desde_Numero, Hasta_Numero, Desde_Grabacion, Hasta_Grabacion, Desde_Comprobante, Hasta_Comprobante, Codigo_Cliente, _
                     ComboBox1.SelectedIndex, ComboBox2.SelectedIndex, _
                     CLng(ComboDCC.SelectedValue), CLng(ComboHCC.SelectedValue), CLng(ComboDS.SelectedValue), CLng(ComboHS.SelectedValue), Principal.TAMANO4, _
                     CInt(TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, candecimales))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
