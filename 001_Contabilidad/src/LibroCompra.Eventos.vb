' Handles keyboard entry and field checks on a purchase-book form. KeyPress handlers drop any
' character not found in StringCadena and move focus on Enter; on '*', two of them open a table
' lookup. KeyDown handlers move focus with the Up and Down arrows. Validated handlers resolve
' typed codes against tables filtered by EmpCodigo, show a description in a label, and keep the
' account key in TxtConta1.Tag. The date, account, amount and detail handlers act only while
' cmdGrabar is enabled. AgregarDetalle checks the detail fields before the detail data is built
' and shown through MostrarDataGrid.
Partial Public Class LibroCompra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every KeyPress handler here uses the same pattern: the character is kept only if InStr finds
    ''' it in StringCadena, otherwise KeyAscii becomes 0 and the last check sets e.Handled so the
    ''' box never receives it. Enter (code 13) is acted on only when StringCadena holds it, and it
    ''' is not marked handled. Here Enter moves to Fecha1.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter goes to TextBox6, the same field that the Down arrow reaches from TextBox8.
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If

            ' Code 42 is the asterisk, and it opens the lookup over TIPOGASTODET. A nonzero
            ' Campo_clave_tablas is taken as a picked row: its key goes to Tag and its number and
            ' description go to the box and Label28. Zero leaves the fields as they were.
            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOGASTODET", "DESTIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "Buscar Tipo de Gasto", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    Label28.Text = Campo_descripcion_tablas
                End If

                ' Zeroing KeyAscii marks the key handled, so the asterisk itself is not typed into
                ' the box, whether or not a row was picked.
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter on the date moves to TextBox2.
                TextBox2.Focus()
            End If

            ' The asterisk here only passes Fecha1.Mensaje to Mensaje. KeyAscii stays 42, so this
            ' handler does not suppress the character.
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, WinPopup1)
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                FlatComboBox2.Focus()
            End If

            If KeyAscii = 42 Then
                ' The account lookup passes the filter text ASENTABLE = 1 AND CODEMPRESA = , and
                ' TxtConta1_Validated also requires ASENTABLE = 1 for an account typed by hand.
                Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "NUMPLANCUENTA", "Buscar Cuenta Contable", "ASENTABLE = 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TxtConta1.Tag = Campo_clave_tablas
                    TxtConta1.Text = Campo_numero_tablas
                    ' Both Text and SetText receive the number. Tag keeps the key that
                    ' TxtMoneda3_Validated and TextBox3_GotFocus test.
                    TxtConta1.SetText(Campo_numero_tablas)
                    Label9.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter on TxtMoneda1 moves straight to the account box TxtConta1.
            If KeyAscii = 13 Then
                TxtConta1.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter picks the next field from the exempt amount. Empty or zero goes to
                ' TxtMoneda4 so a taxed amount can be typed, and any other value skips to
                ' FlatComboBox1. For example, 0 goes to TxtMoneda4 and 150 goes to FlatComboBox1.
                ' CDec raises an exception on text it cannot convert.
                If TxtMoneda3.Text = "" Then
                    TxtMoneda4.Focus()
                Else
                    If CDec(TxtMoneda3.Text) = 0 Then
                        TxtMoneda4.Focus()
                    Else
                        FlatComboBox1.Focus()
                    End If
                End If
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter on the taxed amount moves to the movement type in FlatComboBox1.
                FlatComboBox1.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter on the movement type moves to the expense type in TextBox9.
                TextBox9.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub FlatComboBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' The VAT type is judged by its trimmed text: exactly "0" sends Enter to the
                ' exempt box TxtMoneda3, and anything else sends it to the taxed box TxtMoneda4.
                ' AgregarDetalle tests SelectedIndex instead, so the two rules agree only if the
                ' item at index 0 reads "0".
                If FlatComboBox2.Text.Trim <> "0" Then
                    TxtMoneda4.Focus()
                Else
                    TxtMoneda3.Focus()
                End If
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' The KeyDown handlers set e.Handled only for Up and Down, and other keys pass through.
    ''' Following Down runs TextBox4, TextBox1, TextBox5, TextBox8, TextBox6, TextBox7, Fecha1,
    ''' TxtMoneda1, TxtConta1, FlatComboBox2, TxtMoneda3, TxtMoneda4, FlatComboBox1, TextBox9,
    ''' TextBox3, then back to TxtConta1. Up mostly retraces these steps.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' TextBox2 is not on the Down chain from Fecha1. Its Up goes to Fecha1 and its Down to
    ''' TxtMoneda1, and both TextBox4 Up and TxtMoneda1 Up lead to it.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox9.Focus()
                e.Handled = True
            Case Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox8.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                FlatComboBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                FlatComboBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                FlatComboBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                FlatComboBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub FlatComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FlatComboBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub FlatComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FlatComboBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Each code box's Validated handler passes cmdGrabar, the box, its description label, the key,
    ''' table, description and number column names, and EmpCodigo as text to
    ''' funcion.validacion_codigo_tabla_dependiente. The result goes to Mensaje. Here the box holds
    ''' a NUMCENTRO of CENTROCOSTO.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label7, "CODCENTRO", "CENTROCOSTO", "DESCENTRO", "NUMCENTRO", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label6, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", CStr(EmpCodigo)), WinPopup1)
        ' MonedaCotizacion runs only after the currency check and only while cmdGrabar is enabled.
        If cmdGrabar.Enabled Then MonedaCotizacion()
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox4, Label21, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", CStr(EmpCodigo)), WinPopup1)
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' The description column is an SQL expression joining the trimmed APELLIDO and NOMBRE with
        ' one space, so Label23 shows surname, then name.
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label23, "CODPROVEEDOR", "PROVEEDOR", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "NUMPROVEEDOR", CStr(EmpCodigo)), WinPopup1)
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label25, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", CStr(EmpCodigo)), WinPopup1)
    End Sub
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label28, "CODTIPOGASTODET", "TIPOGASTODET", "DESTIPOGASTODET", "NUMTIPOGASTODET", CStr(EmpCodigo)), WinPopup1)
    End Sub
    Private Sub FlatComboBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlatComboBox2.Validated
        If cmdGrabar.Enabled Then
        End If
    End Sub


    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Fecha1.Mensaje is passed before the cmdGrabar test, so it is reported even when
        ' cmdGrabar is disabled.
        Mensaje(Fecha1.Mensaje, WinPopup1)

        If cmdGrabar.Enabled Then
            ' An empty date is replaced by today's short date before the range test.
            If Fecha1.FechaCadena = "" Then Fecha1.Text = Today.ToShortDateString
            ' Both bounds are inclusive, so a date equal to INICIOPERIODOFISCAL or
            ' FINPERIODOFISCAL passes. An out-of-range date is only reported: it stays in the box
            ' and focus does not move.
            If CDate(Fecha1.FechaCadena) < CDate(INICIOPERIODOFISCAL) Or CDate(Fecha1.FechaCadena) > CDate(FINPERIODOFISCAL) Then
                Mensaje("La Fecha esta fuera del Periodo Fiscal", WinPopup1)
            Else
                'Fecha del Mes del Periodo de Trabajo
                Dim wFecha As Date = CDate(Fecha1.FechaCadena)
                ' Only the month number is compared with MesDeTrabajo, and only when CheckBox3 is
                ' checked. A date in month 3 with MesDeTrabajo 4 triggers the warning.
                If (wFecha.Month <> MesDeTrabajo) And CheckBox3.Checked Then
                    Mensaje("La Fecha no corresponde al Mes de Trabajo", WinPopup1)
                End If
            End If
        End If
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        Dim CodPlanCuenta As Long

        ' The account is looked up only when it is neither "0" nor empty and cmdGrabar is enabled.
        ' VB compares a String with Nothing as with "", so an empty Cuenta also goes to the Else
        ' branch, which sets Tag to 0 and clears Label9.
        If TxtConta1.Cuenta <> "0" And TxtConta1.Cuenta <> Nothing And cmdGrabar.Enabled Then
            ' Validar_Tabla gets the condition ASENTABLE = 1 AND NUMPLANCUENTA with the typed
            ' account as its value, and a result of 0 is treated as not found.
            CodPlanCuenta = funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "ASENTABLE = 1 AND NUMPLANCUENTA", TxtConta1.Cuenta, CStr(EmpCodigo))
            If CodPlanCuenta = 0 Then
                Mensaje("La cuenta contable no existe...", WinPopup1)
                ' On a miss, Cuenta is set back to "0", Reset and a self-assignment of Mask are
                ' applied to the control, and focus goes back to it.
                TxtConta1.Cuenta = "0"
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            Else
                ' The found key is kept in Tag, and Label9 takes the DESPLANCUENTA read back by
                ' that key.
                TxtConta1.Tag = CodPlanCuenta
                Label9.Text = funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", CStr(Val(TxtConta1.Tag)), EmpCodigo)
            End If
        Else
            TxtConta1.Tag = 0
            Label9.Text = ""
        End If
    End Sub

    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If cmdGrabar.Enabled Then
            ' An empty exempt amount is stored as 0, and a positive one zeroes TxtMoneda4. After
            ' this handler, at most one of the two amount boxes holds a positive value.
            If TxtMoneda3.Text = "" Then
                TxtMoneda3.Text = 0
            Else
                If CDec(TxtMoneda3.Text) > 0 Then
                    TxtMoneda4.Text = 0
                End If
            End If

            ' With no account key in TxtConta1.Tag and a zero amount, focus jumps to cmdGrabar.
            ' For example, with Tag 0 and an empty box, the text becomes 0 above, CDec gives 0,
            ' and cmdGrabar gets focus.
            If TxtConta1.Tag = 0 And TxtMoneda3.Text = "" Then
                cmdGrabar.Focus()
            Else
                If TxtConta1.Tag = 0 And CDec(TxtMoneda3.Text) = 0 Then
                    cmdGrabar.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        If cmdGrabar.Enabled Then
            ' This mirrors TxtMoneda3_Validated: empty becomes 0 and a positive taxed amount
            ' zeroes the exempt box. Zero or a negative value leaves TxtMoneda3 as it is.
            If TxtMoneda4.Text = "" Then
                TxtMoneda4.Text = 0
            Else
                If CDec(TxtMoneda4.Text) > 0 Then
                    TxtMoneda3.Text = 0
                End If
            End If
        End If
    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        ' The comment is prefilled only while cmdGrabar is enabled, with an account key in Tag and
        ' an empty comment box. It copies COMENTARIO from the last row of dtDetalle, so with 3
        ' rows Index is 2.
        If cmdGrabar.Enabled And (Val(TxtConta1.Tag) <> 0 And TextBox3.Text.Trim = "") Then
            If dtDetalle.Rows.Count > 0 Then
                Dim Index As Integer = dtDetalle.Rows.Count - 1
                TextBox3.Text = dtDetalle.Rows(Index).Item("COMENTARIO")
            End If
        End If
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If cmdGrabar.Enabled Then
            ' New lines can be added only while cmdGrabar is enabled.
            AgregarDetalle()
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        If cmdGrabar.Enabled Then
            Try
                ' A line must be selected in dgDetalle before EliminarDetalle runs. Any exception,
                ' from this check or from EliminarDetalle, is reported with the same select-a-line
                ' message.
                If dgDetalle.IsSelected(dgDetalle.CurrentRowIndex) = False Then
                    Mensaje("Seleccione una linea", WinPopup1)
                    Exit Sub
                End If

                EliminarDetalle()

            Catch ex As Exception
                Mensaje("Seleccione una linea", WinPopup1)
            End Try
        End If
    End Sub

#Region "FUNCIONES PRIVADAS"
    ''' <summary>
    ''' The checks run in a fixed order, and the first gap is reported and its field focused. The
    ''' order is: account, VAT type, then the exempt amount when the VAT index is 0 or the taxed
    ''' amount when it is above 0, movement type, the expense type when the movement index is 0, and
    ''' last the comment.
    ''' </summary>
    Private Sub AgregarDetalle()
        If TxtConta1.Cuenta = 0 Then
            Mensaje("Ingrese una Cuenta", WinPopup1)
            TxtConta1.Focus()
            Exit Sub
        ElseIf FlatComboBox2.SelectedIndex < 0 Then
            Mensaje("Ingrese Tipo de Iva", WinPopup1)
            FlatComboBox2.Focus()
            Exit Sub
        ElseIf FlatComboBox2.SelectedIndex = 0 And TxtMoneda3.Text = "" Then
            Mensaje("Ingrese el Importe Exento", WinPopup1)
            TxtMoneda3.Focus()
            Exit Sub
        ElseIf FlatComboBox2.SelectedIndex > 0 And TxtMoneda4.Text = "" Then
            Mensaje("Ingrese el Importe Gravado", WinPopup1)
            TxtMoneda4.Focus()
            Exit Sub

        ElseIf FlatComboBox1.SelectedIndex < 0 Then
            Mensaje("Ingrese Tipo de Movimiento", WinPopup1)
            FlatComboBox1.Focus()
            Exit Sub
        ElseIf FlatComboBox1.SelectedIndex = 0 And TextBox9.Text.Trim = "" Then
            Mensaje("Ingrese el Tipo de Gasto", WinPopup1)
            TextBox9.Focus()
            Exit Sub
        ElseIf TextBox3.Text = "" Then
            Mensaje("Ingrese el comentario", WinPopup1)
            TextBox3.Focus()
            Exit Sub
        End If
        ' An empty VAT box is a line without VAT, as the totals add it up.
        If TxtMoneda12.Text.Trim = "" Then TxtMoneda12.Text = 0
        ' Once every check passes, MakeDatasetDetalle, MostrarDataGrid and AgregarNuevoDetalle run
        ' in that order, and focus returns to TxtConta1 for the next line. MostrarDataGrid shows
        ' whatever dtDetalle holds at that point.
        MakeDatasetDetalle()
        MostrarDataGrid()
        AgregarNuevoDetalle()
        TxtConta1.Focus()
    End Sub
    Private Sub MostrarDataGrid()
        'Agregar Data al Grid
        If dtDetalle.Rows.Count <> 0 Then
            ' With rows, the style is rebuilt, the grid is bound to dtDetalle and the current cell
            ' moves to column 0 of the last row, so with 4 rows it is cell (3, 0). BloquearMoneda
            ' is then called.
            MakeStyleDetalle()
            dgDetalle.DataSource = dtDetalle
            Dim R As Integer = dtDetalle.Rows.Count - 1
            Dim dgCell As New DataGridCell(R, 0)
            dgDetalle.CurrentCell = dgCell
            BloquearMoneda()
        Else
            ' With no rows, table styles and binding are cleared and DesbloquearMoneda is called.
            ' Which of the two calls runs depends only on whether dtDetalle has rows.
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
            DesbloquearMoneda()
        End If
    End Sub

#End Region


End Class
