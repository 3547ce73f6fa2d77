Partial Public Class ConProcesos

    ''' <summary>
    ''' Empties the "Parametros de Contabilidad" tab: the boxes lose the designer texts, the
    ''' account codes picked in the lookups are forgotten and there is nothing to apply.
    ''' </summary>
    Private Sub LimpiarParametros()
        For Each caja As TextBox In New TextBox() {TextBox1, TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8, TextBox9, TextBox10, TextBox11, TextBox13, TextBox14, TextBox15}
            caja.Text = ""
            caja.Tag = Nothing
        Next
        For Each cuenta As TextConta.TxtConta In New TextConta.TxtConta() {TxtConta2, TxtConta3, TxtConta4, TxtConta5, TxtConta6, TxtConta7, TxtConta8, TxtConta9, TxtConta10, TxtConta11, TxtConta12, TxtConta13, TxtConta14, TxtConta15}
            cuenta.Text = ""
        Next
        For Each marca As CheckBox In New CheckBox() {CheckBox1, CheckBox2, CheckBox3, CheckBox4, CheckBox5, CheckBox6, CheckBox7, CheckBox8}
            marca.Checked = False
        Next
        temp_CuentaIvaDebe = "" : temp_CuentaIvaHaber = "" : temp_CuentaCompra = "" : temp_CuentaUtilidad = ""
        temp_CuentaResultado = "" : temp_CuentaRevaluo = "" : temp_CuentaDepreciacion = "" : temp_CuentaDepreAcumulada = ""
        temp_CuentaTemporal1 = "" : temp_CuentaTemporal2 = "" : temp_CuentaTemporal3 = "" : temp_CuentaTemporal4 = ""
        ComboBox1.SelectedIndex = -1
        cmdAplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves the tab in the company's CONPARAMETRO row. The accounts go as the codes kept by the
    ''' lookups, in the boxes' order (TxtConta14 and TxtConta15, which have no lookup, by their
    ''' number); the month is the combo position plus one; each Imputaciones mark is 1 or 0.
    ''' </summary>
    Private Sub aplicar()
        Dim parametros As New SentParametros.ConParametros
        Dim ventaGravada As String = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta14.Text.Trim, EmpCodigo)
        Dim ventaExenta As String = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta15.Text.Trim, EmpCodigo)
        If parametros.Modificar(temp_CuentaIvaDebe, temp_CuentaIvaHaber, temp_CuentaCompra, temp_CuentaUtilidad, temp_CuentaResultado,
                                temp_CuentaRevaluo, temp_CuentaDepreciacion, temp_CuentaDepreAcumulada, temp_CuentaTemporal1,
                                temp_CuentaTemporal2, temp_CuentaTemporal3, temp_CuentaTemporal4, ventaGravada, ventaExenta,
                                UsuCodigo, EmpCodigo, SucCodigo, Val(TextBox3.Tag), TextBox4.Text.Trim, TextBox5.Text.Trim,
                                TextBox6.Text.Trim, TextBox7.Text.Trim, TextBox8.Text.Trim, TextBox9.Text.Trim, TextBox10.Text.Trim,
                                TextBox14.Text.Trim, TextBox15.Text.Trim, CStr(ComboBox1.SelectedIndex + 1),
                                If(CheckBox1.Checked, "1", "0"), If(CheckBox2.Checked, "1", "0"), If(CheckBox3.Checked, "1", "0"), If(CheckBox4.Checked, "1", "0"),
                                If(CheckBox5.Checked, "1", "0"), If(CheckBox6.Checked, "1", "0"), If(CheckBox7.Checked, "1", "0"), If(CheckBox8.Checked, "1", "0")) Then
            cmdAplicar.Enabled = False
            Mensaje("Parámetros guardados")
        Else
            Mensaje("No se han guardado los parámetros")
        End If
    End Sub

End Class
