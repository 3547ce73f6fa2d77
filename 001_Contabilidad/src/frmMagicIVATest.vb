''' <summary>
''' Test form that opens the frmmagicIVA dialog with the current mIVA table and, on OK, shows its
''' tax and amount totals and keeps its returned table.
''' </summary>
Public Class frmMagicIVATest


    Public mIVA As DataTable
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim f As New frmmagicIVA

        ' mIVA is Nothing until an OK returns a table.
        f.mIva = mIVA

        f.ShowDialog()

        If f.DialogResult = Windows.Forms.DialogResult.OK Then
            With f.ImporteTotal
                TxtMoneda1.Text = .TotalImpuesto
                TxtMoneda2.Text = .TotalImporte
                mIVA = .MagicIVATable
            End With
        End If

        ' This also runs after a cancel, so the label then counts the previously kept table.
        If mIVA Is Nothing Then
            Label1.Text = 0
        Else
            Label1.Text = mIVA.Rows.Count
        End If

        ' ShowDialog does not dispose the form on close.
        f.Dispose()

    End Sub

    Private Sub frmMagicIVATest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TxtMoneda1.Text = 0
        TxtMoneda2.Text = 0
        Label1.Text = 0
        Label2.Text = "Total IVA"
        Label3.Text = "Total Grabada"

    End Sub
End Class
