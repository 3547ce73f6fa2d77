''' <summary>
''' Yes/No confirmation asked by the forms: the caller puts the question in lblMensaje, shows the
''' dialog and reads DialogResult (Yes or No).
''' </summary>
Public Class frmMensaje
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMensaje As System.Windows.Forms.Label
    Friend WithEvents cmdSi As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        Me.lblMensaje = New System.Windows.Forms.Label
        Me.cmdSi = New System.Windows.Forms.Button
        Me.cmdNo = New System.Windows.Forms.Button
        Me.lblMensaje.Location = New System.Drawing.Point(12, 12)
        Me.lblMensaje.Size = New System.Drawing.Size(336, 60)
        Me.lblMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdSi.Text = "&Sí"
        Me.cmdSi.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdSi.Location = New System.Drawing.Point(96, 84)
        Me.cmdNo.Text = "&No"
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdNo.Location = New System.Drawing.Point(190, 84)
        Me.ClientSize = New System.Drawing.Size(360, 120)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblMensaje, Me.cmdSi, Me.cmdNo})
        Me.AcceptButton = Me.cmdSi
        Me.CancelButton = Me.cmdNo
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ElriVo"
    End Sub
End Class
