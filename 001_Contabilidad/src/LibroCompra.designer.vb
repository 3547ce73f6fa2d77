Partial Class LibroCompra
	Inherits System.Windows.Forms.Form

	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents TxtConta1 As TextConta.TxtConta
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda3 As TxtMoneda.TxtMoneda
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda4 As TxtMoneda.TxtMoneda
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
	Friend WithEvents CheckBox3 As vbWindowsUI.FlatCheckBox
	Friend WithEvents CheckBox4 As vbWindowsUI.FlatCheckBox
	Friend WithEvents TxtMoneda5 As TxtMoneda.TxtMoneda
	Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
	Friend WithEvents TxtMoneda7 As TxtMoneda.TxtMoneda
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda8 As TxtMoneda.TxtMoneda
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda9 As TxtMoneda.TxtMoneda
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda10 As TxtMoneda.TxtMoneda
	Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
	Friend WithEvents CheckBox5 As vbWindowsUI.FlatCheckBox
	Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
	Friend WithEvents FlatComboBox1 As vbWindowsUI.FlatComboBox
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents FlatComboBox2 As vbWindowsUI.FlatComboBox
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda11 As TxtMoneda.TxtMoneda
	Friend WithEvents Label31 As System.Windows.Forms.Label
	Friend WithEvents TxtMoneda12 As TxtMoneda.TxtMoneda

End Class
