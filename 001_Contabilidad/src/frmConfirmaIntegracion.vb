''' <summary>
''' Shows the rows that stop an export (dgSaldo, titled by the caller) under a warning in
''' lblAtencion.
''' </summary>
Public Class frmConfirmaIntegracion
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAtencion As System.Windows.Forms.Label
    Friend WithEvents dgSaldo As System.Windows.Forms.DataGrid
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.lblAtencion = New System.Windows.Forms.Label
        Me.dgSaldo = New System.Windows.Forms.DataGrid
        Me.cmdAceptar = New System.Windows.Forms.Button
        Me.lblAtencion.Location = New System.Drawing.Point(12, 9)
        Me.lblAtencion.Size = New System.Drawing.Size(560, 32)
        Me.dgSaldo.Location = New System.Drawing.Point(12, 44)
        Me.dgSaldo.Size = New System.Drawing.Size(560, 280)
        Me.dgSaldo.ReadOnly = True
        Me.cmdAceptar.Text = "&Aceptar"
        Me.cmdAceptar.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdAceptar.Location = New System.Drawing.Point(497, 332)
        Me.ClientSize = New System.Drawing.Size(584, 366)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblAtencion, Me.dgSaldo, Me.cmdAceptar})
        Me.AcceptButton = Me.cmdAceptar
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' Grid look used before the rows are bound: read-only, alternating row colour, no row headers.
    ''' </summary>
    Public Sub MakeStyleSaldo()
        Me.dgSaldo.ReadOnly = True
        Me.dgSaldo.RowHeadersVisible = False
        Me.dgSaldo.AlternatingBackColor = System.Drawing.Color.Lavender
        Me.dgSaldo.CaptionVisible = True
    End Sub
End Class
