Partial Public Class InformesAuxiliares

    ''' <summary>
    ''' The ruled sheets of the book chosen: TextBox1 is the title, TextBox2 the first page number,
    ''' NumericUpDown2 the number of pages; ropVertical or ropHorizontal picks the layout. Wired to
    ''' cmdLibro in New.
    ''' </summary>
    Private Sub cmdLibro_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument
        If ropHorizontal.Checked Then
            reporte = New Reportes.infLibroRubricadoH
        Else
            reporte = New Reportes.infLibroRubricado
        End If
        reporte.SetDataSource(talnoTec.InfLibroRubricado(Direccion, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, _
                     CLng(Val(TextBox2.Text)), CLng(NumericUpDown2.Value), TextBox1.Text.Trim, Principal.TAMANO4))
        frm = New VerInformes
        frm.CrystalReportViewer1.DisplayGroupTree = False
        frm.CrystalReportViewer1.ReportSource = reporte
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
    End Sub

End Class
