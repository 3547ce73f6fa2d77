Partial Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

    Friend WithEvents mon1TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents mon1Label1 As System.Windows.Forms.Label
    Friend WithEvents mon1TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents mon1Label3 As System.Windows.Forms.Label
    Friend WithEvents mon1TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents mon1Label4 As System.Windows.Forms.Label
    Friend WithEvents mon1TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents mon1Label5 As System.Windows.Forms.Label
    Friend WithEvents mon2TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents mon2Label5 As System.Windows.Forms.Label
    Friend WithEvents mon2TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents mon2Label4 As System.Windows.Forms.Label
    Friend WithEvents mon2TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents mon2Label3 As System.Windows.Forms.Label
    Friend WithEvents mon2TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents mon2Label2 As System.Windows.Forms.Label
    Friend WithEvents mon2TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents mon2Label1 As System.Windows.Forms.Label
    Friend WithEvents ccTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ccTextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ccLabel2 As System.Windows.Forms.Label
    Friend WithEvents ccLabel1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

End Class
