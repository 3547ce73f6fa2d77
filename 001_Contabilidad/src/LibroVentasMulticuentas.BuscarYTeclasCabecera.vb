' Loads one sales entry into the form's header controls and handles the keyboard in those header
' fields. AsignarDataBindsBuscar fetches the entry numbered in TextBox1 into DsMover and binds the
' controls to it to pick up the values. It then detaches the account, amount, date and several
' other bindings so those controls keep plain values, and reloads the detail, the CrearTablaMIVA
' table and the totals. The key handlers share one scheme: Enter moves focus to the next field,
' '*' opens a lookup whose choice fills the field, and a character code of 0 is swallowed. The two
' Predeterminado methods fill the currency and cost-center fields from the company's default rows.
Imports System.Data.SqlClient
Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the form from the entry whose number is in TextBox1; parametro_busqueda is not read
    ''' here. Every property that gets a binding below is cleared first, because adding a second
    ''' binding to the same property of a control throws.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Int64)
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        Label18.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label23.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox19.DataBindings.Clear()
        TextBox22.DataBindings.Clear()
        TextBox23.DataBindings.Clear()
        TextBox24.DataBindings.Clear()
        Label61.DataBindings.Clear()
        txtGenerar.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        ' DsMover's table is named Table, so each binding path below is Table.COLUMN and shows the
        ' current row, which starts as the first one.
        DsMover = LibroVentasMC.DsRecorrerDescripcionMCV(CLng(TextBox1.Text), EmpCodigo)
        ' Its values are only shown. Mono leaves a cleared binding's Validating handler on the
        ' control, which would write the control's text back and, failing on a number, keep the
        ' focus there; read-only columns are not written back.
        For Each columna As DataColumn In DsMover.Tables(0).Columns : columna.ReadOnly = True : Next
        ' ANULADO and TOTALCOMPROBANTE are bound before the rest because the test on the next line
        ' reads them from these controls' text.
        TextBox22.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.ANULADO"))
        TxtMoneda6.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.TOTALCOMPROBANTE"))
        ' And binds tighter than Or, so the full load runs when ANULADO is 0, or when it is 1 and
        ' the total is above 0. Example: ANULADO 1 with total 0, or ANULADO 2, takes the Else
        ' branch, while ANULADO 0 with total 0 still loads everything.
        If (Val(TextBox22.Text.Trim) = 0 Or Val(TextBox22.Text.Trim) = 1 And Val(TxtMoneda6.Text.Trim) > 0) Then
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMTIPOCOMPRO"))
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCOMPROBANTE"))
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMCOMPROBANTE"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMCLIENTE"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCLIENTE"))
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.RUC"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.FECCOMPROBANTE"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMMONEDA"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODMONEDA"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMVENTA"))
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.COTIZACION1"))
            TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.COTIZACION2"))
            TxtMoneda3.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.IMPORTEEXENTA"))
            TxtMoneda4.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.IMPORTEGRABADA"))
            TxtMoneda5.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.IMPORTEIVA"))
            TxtMoneda7.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.IMPORTERETENCION"))
            TxtMoneda8.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.IMPORTEBASEIMPO"))
            TxtMoneda9.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESCUENTO"))
            TextBox23.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.COMENTARIOD"))
            TextBox24.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.COMENTARIOH"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMCENTRO"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCENTRO"))
            TxtConta1.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.CUENTAD"))
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.CUENTAH"))
            TxtConta1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCTAD"))
            TxtConta2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCTAH"))
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESDETICKET"))
            TextBox19.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.HASTATICKET"))
            Label18.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
            Label19.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NOMBRE"))
            Label20.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESMONEDA"))
            Label61.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESCENTRO"))
            TextBox11.DataBindings.Add(New System.Windows.Forms.Binding("TAG", DsMover, "Table.CODSUCURSAL"))
            txtGenerar.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.ACCION"))
            ' CuentaD and CuentaH take the account codes from the Tags just bound; CLng throws if
            ' a tag does not convert to a number.
            CuentaD = CLng(TxtConta1.Tag)
            CuentaH = CLng(TxtConta2.Tag)
        Else
            ' This branch binds only header and identity fields. Accounts, comments and amounts
            ' are not read from the row; they are zeroed below, so such an entry shows no accounts
            ' and every amount at 0.
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMTIPOCOMPRO"))
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCOMPROBANTE"))
            TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMCOMPROBANTE"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMCLIENTE"))
            TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCLIENTE"))
            TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.RUC"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.FECCOMPROBANTE"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMMONEDA"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODMONEDA"))
            TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMVENTA"))
            TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.COTIZACION1"))
            TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.COTIZACION2"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NUMCENTRO"))
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Tag", DsMover, "Table.CODCENTRO"))
            TextBox11.DataBindings.Add(New System.Windows.Forms.Binding("TAG", DsMover, "Table.CODSUCURSAL"))
            TextBox18.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESDETICKET"))
            TextBox19.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.HASTATICKET"))
            Label18.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
            Label19.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.NOMBRE"))
            Label61.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.DESCENTRO"))
            txtGenerar.DataBindings.Add(New System.Windows.Forms.Binding("Text", DsMover, "Table.ACCION"))
            ' The tags are set to 0 so that the later Cuenta assignment reads a number rather than
            ' whatever tag was left from the previous entry.
            TxtConta1.Tag = 0
            TxtConta2.Tag = 0
            TxtConta1.Reset = True
            TxtConta2.Reset = True
            TextBox23.Text = ""
            TextBox24.Text = ""
            TxtMoneda3.TextoSQL(0)
            TxtMoneda4.TextoSQL(0)
            TxtMoneda5.TextoSQL(0)
            TxtMoneda6.TextoSQL(0)
            TxtMoneda7.TextoSQL(0)
            TxtMoneda8.TextoSQL(0)
            TxtMoneda9.TextoSQL(0)
        End If
        ' TextBox11 is bound only on its Tag (CODSUCURSAL); its visible number and Label40's
        ' description are looked up from SUCURSAL by that code.
        TextBox11.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox11.Tag, EmpCodigo)
        Label40.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox11.Tag, EmpCodigo)
        ' Clearing a binding leaves the control's text and Tag as last pushed from the row, and
        ' the lines below read those values.
        txtGenerar.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        ' Cuenta receives the account code from the Tag before SetText reapplies the shown account
        ' number.
        TxtConta1.Cuenta = TxtConta1.Tag
        TxtConta2.Cuenta = TxtConta2.Tag
        ' Each Tag must convert to Long. TextBox4's Tag holds CODCLIENTE, and that value is stored
        ' in CodProveedor.
        CodMoneda = CLng(TextBox7.Tag)
        CodProveedor = CLng(TextBox4.Tag)
        CodComprobante = CLng(TextBox2.Tag)
        ' Each account's own text is passed back through SetText, so the value goes through the
        ' control's SetText handling and not only through the plain Text property.
        Dim mivalortemporal As String = TxtConta1.Text
        TxtConta1.SetText(mivalortemporal)
        mivalortemporal = TxtConta2.Text
        TxtConta2.SetText(mivalortemporal)
        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        ' The amounts are unbound before TextoSQL gives each control its own current text again,
        ' so afterwards they hold values no longer tied to DsMover.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox23.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox24.DataBindings.Clear()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TextBox6.DataBindings.Clear()
        ' The date is unbound first, then parsed with CDate and written back as a string in the
        ' current culture's date format; text that is not a date makes CDate throw.
        TextBox6.Text = CDate(TextBox6.Text)
        Poner_Check()
        ' CodMoneda is read again from TextBox7's Tag, which is still bound to the row, and is
        ' passed to DecimalMoneda.
        CodMoneda = CLng(TextBox7.Tag)
        DecimalMoneda(CodMoneda)
        ' Detail and totals are cleared before CargarDetalleMC and CrearTablaMIVA load the entry,
        ' so rows from the previously shown entry are not mixed in; CalcularTotalaux runs last,
        ' after both are filled.
        limpiarDetalle()
        limpiartotales()
        CargarDetalleMC(TextBox1.Text)
        CrearTablaMIVA(CLng(TextBox1.Text), False, True)
        CalcularTotalaux()
    End Sub

    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        ' Asc gives the character code: 13 is Enter, 42 is '*', and 0 marks a key that is
        ' swallowed through e.Handled.
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then TextBox3.Focus()
        If tecla = 42 Then
            Dim ds As New DataSet
            Label18.DataBindings.Clear()
            ' Buscar_Tabla opens the lookup over TIPOCOMPROBANTE; the chosen key is then read from
            ' Campo_clave_tablas, and Val turns an empty key into 0.
            Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox2.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ' DsRecorrerTabla returns the chosen row with its number as NUMCODIGO, which the next
            ' lines bind to the text.
            ds = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(Campo_clave_tablas), EmpCodigo)
            TextBox2.Text = TextBox2.Text.Trim
            TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
            Label18.DataBindings.Clear()
            ' The description is looked up by number, not by code, using the text that was just
            ' bound.
            Label18.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text, EmpCodigo)
            ' Marking the key handled keeps the '*' from being typed into the field.
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        ' With both Ifs on one line, the Else belongs to the inner If. Enter goes to TextBox18
        ' when it is enabled and to TextBox11 otherwise.
        If tecla = 13 Then If TextBox18.Enabled = True Then TextBox18.Focus() Else TextBox11.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then TextBox5.Focus()
        'Buscar Codigo
        If tecla = 42 Then
            Dim ventana As New BuscarCodigo
            Dim c_sentFuncion As New Funcion.Funcion
            ' BuscarCodigo is configured through these shared fields, so they must be set before
            ' ShowDialog: key column, display expression, number column and table.
            CodigoBus = "CODCLIENTE"
            DescripcionBus = "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)"
            NumCodigoBus = "NUMCLIENTE"
            NombreTablaBus = "CLIENTES"
            ventana.Text = "Clientes"
            ventana.ShowDialog()
            If ventana.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim resultado As New Parametros()
                resultado = ventana.ResultadoBusqueda
                ' On OK the client code goes to the Tag, and both the number and the full name are
                ' looked up by that code.
                TextBox4.Tag = resultado.CodBuscar
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMCLIENTE", "CLIENTES", "CODCLIENTE", TextBox4.Tag, EmpCodigo)
                Label19.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CLIENTES", "CODCLIENTE", TextBox4.Tag, EmpCodigo)
                ' Dropping these bindings leaves the chosen name and TextBox19's current value
                ' detached from DsMover.
                TextBox19.DataBindings.Clear()
                Label19.DataBindings.Clear()
            End If
            ventana.Dispose()
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then TextBox6.Focus()
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox6_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        ' Allowed keys are digits, '/', Backspace, Enter and '*'; any other key gets code 0 and is
        ' swallowed at the end.
        Dim AUX = "0123456789/" + Chr(8) + Chr(13) + "*"
        If InStr(AUX, Chr(tecla)) = 0 Then tecla = 0
        ' A separator is added when a digit is typed at length 2 or 5. Example: with "12" shown,
        ' typing 0 appends "/" first, giving "12/0"; with "12/03" shown, typing 2 gives "12/03/2".
        If tecla <> 8 And tecla <> 0 And tecla <> 47 And tecla <> 13 And tecla <> 42 And (TextBox6.Text.Length = 2 Or TextBox6.Text.Length = 5) Then
            TextBox6.AppendText("/")
        End If
        If tecla = 13 Then TextBox7.Focus()
        If tecla = 42 Then
            ' '*' replaces the whole text with funFecha()'s value and tells the user.
            TextBox6.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha del comprobante")
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox7_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then TxtMoneda1.Focus()
        If tecla = 42 Then
            Dim ds As New DataSet
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox7.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ' This follows the same lookup scheme as TextBox2, over MONEDA. Only the bound text
            ' changes here, not TextBox7's Tag or Label20.
            ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(Campo_clave_tablas), EmpCodigo)
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox7.Text = TextBox7.Text.Trim
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub rbCotizacion2Venta_KeyPress(sender As Object, e As KeyPressEventArgs) Handles rbCotizacion2Venta.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        ' Enter has no action here, so the only effect of this handler is swallowing code 0.
        If tecla = 13 Then
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TxtConta1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtConta1.KeyPress
        ' Keys are handled only while cmdGrabar is enabled; otherwise neither Enter nor '*' does
        ' anything in this field.
        If cmdGrabar.Enabled Then
            Dim tecla As Short = Asc(e.KeyChar)
            If tecla = 13 Then TextBox23.Focus()

            If tecla = 42 Then
                Dim ventana As New BuscarCuenta
                Dim c_sentFuncion As New Funcion.Funcion
                ventana.Text = "Buscar cuenta contable"
                Dim idusuario As Long
                ' The asentable = 1 filter is given before Cargar_Datos loads EmpCodigo's chart of
                ' accounts from PLANCUENTAS.
                ventana.CargarConoSinAsentables("  and asentable = 1")
                With ventana
                    .Cargar_Datos(c_sentFuncion.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
                End With
                ventana.ShowDialog()
                If ventana.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim resultado As New Parametros()
                    resultado = ventana.ResultadoBusqueda
                    ' The chosen account number goes through SetText, the same way a loaded
                    ' entry's account is applied above.
                    TxtConta1.SetText(resultado.NumBuscarCuenta)
                End If
                ventana.Dispose()
            End If
            If tecla = 0 Then e.Handled = True
        End If
    End Sub

    Private Sub TxtConta2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtConta2.KeyPress
        ' Works the same as TxtConta1 for the second account; Enter moves on to TextBox24.
        If cmdGrabar.Enabled Then
            Dim tecla As Short = Asc(e.KeyChar)
            If tecla = 13 Then TextBox24.Focus()

            If tecla = 42 Then
                Dim ventana As New BuscarCuenta
                Dim c_sentFuncion As New Funcion.Funcion
                ventana.Text = "Buscar cuenta contable"
                Dim idusuario As Long
                ventana.CargarConoSinAsentables("  and asentable = 1")
                With ventana
                    .Cargar_Datos(c_sentFuncion.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
                End With
                ventana.ShowDialog()
                If ventana.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim resultado As New Parametros()
                    resultado = ventana.ResultadoBusqueda
                    TxtConta2.SetText(resultado.NumBuscarCuenta)
                End If
                ventana.Dispose()
            End If
            If tecla = 0 Then e.Handled = True
        End If
    End Sub

    Private Sub TextBox17_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        ' The Else belongs to the inner If: Enter goes to cmdGrabar when it is enabled and to
        ' cmdNuevo otherwise.
        If tecla = 13 Then If cmdGrabar.Enabled = True Then cmdGrabar.Focus() Else cmdNuevo.Focus()
        If tecla = 42 Then
            Dim ds As New DataSet
            Buscar_Tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO", "", "", "", "", "", "", "", "", "", "", "", "", "")
            TextBox17.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ' This follows the same lookup scheme as TextBox2, over CENTROCOSTO; only the bound
            ' text changes, not the Tag that CentroCostoPredeterminado checks.
            ds = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(Campo_clave_tablas), EmpCodigo)
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox17.Text = TextBox17.Text.Trim
            e.Handled = True
        End If
        If tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Binds TextBox7 and Label20 to the currency row that Predeterminado returns for EmpCodigo,
    ''' passing PRIORIDAD as its last argument, then runs MonedaCotizacion.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim ds As New DataSet
            ds = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Clear()
            Label20.DataBindings.Clear()
            Label20.DataBindings.Add(New Windows.Forms.Binding("Text", ds, "Table.DESMONEDA"))
            TextBox7.DataBindings.Add(New Windows.Forms.Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox7.DataBindings.Add(New Windows.Forms.Binding("Tag", ds, "Table.CODMONEDA"))
            ' MonedaCotizacion runs only after the Tag is bound, and it is skipped if anything
            ' before it throws.
            MonedaCotizacion()
        Catch
        Finally
            ' Every exception is swallowed, so an empty TextBox7 is the only sign of a failure or
            ' a missing row, and it triggers the message.
            If TextBox7.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try
    End Sub

    Private Sub CentroCostoPredeterminado()
        Try
            Dim ds As New DataSet
            TextBox17.DataBindings.Clear()
            ' Unlike MonedaPredeterminada, the binding is cleared before the query runs, and no
            ' label is bound.
            ds = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox17.DataBindings.Add(New System.Windows.Forms.Binding("Tag", ds, "Table.CODCENTRO"))
            TextBox17.DataBindings.Add(New Windows.Forms.Binding("Text", ds, "Table.NUMCENTRO"))
        Catch
        Finally
            ' The Object Tag is compared late-bound, so a Tag of 0, or Nothing, which compares as
            ' 0, shows the message. Any exception from the lookup is swallowed before this check.
            If TextBox17.Tag = 0 Then Mensaje("No existe un centro de costos predeterminado para la carga")
        End Try
    End Sub
End Class
