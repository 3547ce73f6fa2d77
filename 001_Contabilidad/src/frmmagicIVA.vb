''' <summary>
''' Breakdown of one voucher's amount by VAT rate. The caller hands the breakdown table in mIva
''' (columns of Funcion.MakeTableMIVA: Codigo, NumIVA, Descripcion, Importe, Impuesto; Nothing or a
''' table without columns on the first opening) and, optionally, the number of decimals in Tag. With OK, ImporteTotal holds
''' the summed Importe and Impuesto and the edited table; the dialog edits a copy, so on Cancel the
''' caller's table stays as it was.
''' </summary>
Public Class frmmagicIVA
    Inherits System.Windows.Forms.Form

    Public mIva As DataTable
    Private resultado As New Parametros

    Friend WithEvents dgIVA As System.Windows.Forms.DataGridView
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.dgIVA = New System.Windows.Forms.DataGridView
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.cmdCancelar = New System.Windows.Forms.Button
        Me.dgIVA.Location = New System.Drawing.Point(12, 12)
        Me.dgIVA.Size = New System.Drawing.Size(520, 220)
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.Location = New System.Drawing.Point(376, 240)
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelar.Location = New System.Drawing.Point(457, 240)
        Me.ClientSize = New System.Drawing.Size(544, 274)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.dgIVA, Me.cmdAceptar, Me.cmdCancelar})
        Me.CancelButton = Me.cmdCancelar
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IVA"
    End Sub

    Public ReadOnly Property ImporteTotal() As Parametros
        Get
            Return resultado
        End Get
    End Property

    Private Sub frmmagicIVA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If mIva Is Nothing OrElse mIva.Columns.Count = 0 Then mIva = Global.Funcion.Funcion.MakeTableMIVA(New DataTable) Else mIva = mIva.Copy()
        ' Lines are typed into a blank row kept at the end, not into the grid's row for new
        ' records, whose adding Mono's grid loses from the second line on.
        dgIVA.AllowUserToAddRows = False
        mIva.Rows.Add(mIva.NewRow())
        dgIVA.DataSource = mIva
    End Sub

    Private Sub dgIVA_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgIVA.CellValueChanged
        If e.RowIndex >= 0 AndAlso e.RowIndex = dgIVA.Rows.Count - 1 Then mIva.Rows.Add(mIva.NewRow())
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        dgIVA.EndEdit()
        ' The row being typed keeps its edit pending until it is left: ended here, its line counts.
        Me.BindingContext(mIva).EndCurrentEdit()
        ' A line without a VAT code, as the blank row at the end, is no VAT line.
        For Each fila As DataRow In mIva.Select("Codigo IS NULL")
            fila.Delete()
        Next
        Dim importe, impuesto As Decimal
        For Each fila As DataRow In mIva.Rows
            If fila.RowState = DataRowState.Deleted Then Continue For
            If Not IsDBNull(fila("Importe")) Then importe += CDec(fila("Importe"))
            If Not IsDBNull(fila("Impuesto")) Then impuesto += CDec(fila("Impuesto"))
        Next
        If Me.Tag IsNot Nothing AndAlso IsNumeric(Me.Tag) Then
            importe = Math.Round(importe, CInt(Me.Tag))
            impuesto = Math.Round(impuesto, CInt(Me.Tag))
        End If
        resultado.TotalImporte = importe
        resultado.TotalImpuesto = impuesto
        resultado.MagicIVATable = mIva
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
