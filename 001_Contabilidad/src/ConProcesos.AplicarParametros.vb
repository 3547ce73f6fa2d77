Partial Public Class ConProcesos

    ''' <summary>
    ''' Empties the "Parametros de Contabilidad" tab: the boxes lose the designer texts and there is
    ''' nothing to apply.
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
        ComboBox1.SelectedIndex = -1
        cmdAplicar.Enabled = False
    End Sub

    ''' <summary>
    ''' Saves the tab in the company's CONPARAMETRO row. The accounts go as the codes of the
    ''' numbers the boxes show (typed or looked up, without their dots; 0 for none), in the boxes'
    ''' order; the month is the combo position plus one; each Imputaciones mark is 1 or 0. The
    ''' notice shows in the tab's own popup.
    ''' </summary>
    Private Sub aplicar()
        Dim parametros As New SentParametros.ConParametros
        Dim c() As String = Array.ConvertAll(New TextConta.TxtConta() {TxtConta2, TxtConta3, TxtConta4, TxtConta5, TxtConta6, TxtConta7, TxtConta8, TxtConta9, TxtConta10, TxtConta11, TxtConta12, TxtConta13, TxtConta14, TxtConta15},
                                             Function(t) CStr(sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", t.Cuenta, EmpCodigo)))
        If parametros.Modificar(c(0), c(1), c(2), c(3), c(4), c(5), c(6), c(7), c(8), c(9), c(10), c(11), c(12), c(13),
                                UsuCodigo, EmpCodigo, SucCodigo, Val(TextBox3.Tag), TextBox4.Text.Trim, TextBox5.Text.Trim,
                                TextBox6.Text.Trim, TextBox7.Text.Trim, TextBox8.Text.Trim, TextBox9.Text.Trim, TextBox10.Text.Trim,
                                TextBox14.Text.Trim, TextBox15.Text.Trim, CStr(ComboBox1.SelectedIndex + 1),
                                If(CheckBox1.Checked, "1", "0"), If(CheckBox2.Checked, "1", "0"), If(CheckBox3.Checked, "1", "0"), If(CheckBox4.Checked, "1", "0"),
                                If(CheckBox5.Checked, "1", "0"), If(CheckBox6.Checked, "1", "0"), If(CheckBox7.Checked, "1", "0"), If(CheckBox8.Checked, "1", "0")) Then
            cmdAplicar.Enabled = False
            MensajeParam("Parámetros guardados")
        Else
            MensajeParam("No se han guardado los parámetros")
        End If
    End Sub

    ''' <summary>
    ''' Shows the company's CONPARAMETRO row in the tab: each account by its number; the names and
    ''' RUCs, the period as dd/MM/yyyy, the last entry, the form and order numbers, the working month
    ''' and the Imputaciones marks. Nothing is left to apply.
    ''' </summary>
    Private Sub MostrarParametros()
        Dim parametros As New SentParametros.ConParametros
        Dim detalle As DataTable = parametros.DsRecuperarRegistroDetallado(EmpCodigo).Tables(0)
        Dim registro As DataTable = parametros.DsRecuperarRegistro(EmpCodigo).Tables(0)
        If detalle.Rows.Count = 0 Then Exit Sub
        Dim d As DataRow = detalle.Rows(0), r As DataRow = registro.Rows(0)
        Dim cuentas() As TextConta.TxtConta = {TxtConta2, TxtConta3, TxtConta4, TxtConta5, TxtConta6, TxtConta7, TxtConta8, TxtConta9, TxtConta10, TxtConta11, TxtConta12, TxtConta13, TxtConta14, TxtConta15}
        For i As Integer = 0 To cuentas.Length - 1
            cuentas(i).SetText(Texto(d("cuenta" & (i + 1))))
        Next
        TextBox1.Text = Texto(d("empresa")) : TextBox2.Text = Texto(d("sucursal"))
        TextBox3.Text = Texto(d("modelo")) : TextBox3.Tag = Codigo(d("CODMODELO"))
        TextBox4.Text = Texto(d("NOMEMPRESA")) : TextBox5.Text = Texto(d("NOMCONTADOR")) : TextBox6.Text = Texto(d("RUCREPRESENTANTE"))
        TextBox7.Text = Texto(d("RUCCONTRIBUYENTE")) : TextBox8.Text = Texto(d("RUCCONTADOR"))
        TextBox9.Text = If(IsDBNull(r("INICIO")), "", Format(r("INICIO"), "dd/MM/yyyy"))
        TextBox10.Text = If(IsDBNull(r("FIN")), "", Format(r("FIN"), "dd/MM/yyyy"))
        TextBox13.Text = Texto(d("ULTIMOASIENTO")) : TextBox14.Text = Texto(d("FORMULARIONRO")) : TextBox15.Text = Texto(d("NROORDEN"))
        If Not IsDBNull(d("MES")) Then ComboBox1.SelectedIndex = CInt(d("MES")) - 1
        Dim marcas() As CheckBox = {CheckBox1, CheckBox2, CheckBox3, CheckBox4, CheckBox5, CheckBox6, CheckBox7, CheckBox8}
        Dim columnas() As String = {"IVA_COMPRAS", "IRE_COMPRAS", "IRP_RSP_COMPRAS", "NOIMPUTA_COMPRAS", "IVA_VENTAS", "IRE_VENTAS", "IRP_RSP_VENTAS", "NOIMPUTA_VENTAS"}
        For i As Integer = 0 To marcas.Length - 1
            marcas(i).Checked = (CInt(d(columnas(i))) = 1)
        Next
        cmdAplicar.Enabled = False
    End Sub

    Private Shared Function Texto(ByVal valor As Object) As String
        Return If(IsDBNull(valor), "", CStr(valor).Trim)
    End Function

    Private Shared Function Codigo(ByVal valor As Object) As String
        Return If(IsDBNull(valor), "0", CStr(valor))
    End Function

    ''' <summary>A change in a box, the month or a mark of the tab leaves something to apply.</summary>
    Private Sub Parametro_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.TextChanged, TextBox5.TextChanged, TextBox8.TextChanged,
            TextBox9.TextChanged, TextBox10.TextChanged, TextBox14.TextChanged, TextBox15.TextChanged, TxtConta2.TextChanged, TxtConta3.TextChanged,
            TxtConta4.TextChanged, TxtConta5.TextChanged, TxtConta6.TextChanged, TxtConta7.TextChanged, TxtConta8.TextChanged, TxtConta9.TextChanged,
            TxtConta10.TextChanged, TxtConta11.TextChanged, TxtConta12.TextChanged, TxtConta13.TextChanged, TxtConta14.TextChanged, TxtConta15.TextChanged,
            ComboBox1.SelectedIndexChanged, CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged,
            CheckBox5.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        cmdAplicar.Enabled = True
    End Sub

    Private Sub cmdAplicar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAplicar.Click
        aplicar()
    End Sub

End Class
