' Handles keyboard input, field validation and record lookup for a sales ledger entry form (a
' partial class of the form). KeyPress handlers drop disallowed characters and use Enter to move
' on. KeyDown handlers chain the fields with the Up and Down arrows. Validated handlers check
' typed codes against the database tables, fill the matching description labels, and store each
' code's internal key in the control's Tag for later use. The value and meaning of several checks
' depend on cmdGrabar's caption: "&Grabar" marks a new record and "&Grabar Mod." marks an edit.
' The two search routines load a chosen record of the current fiscal period through
' AsignarDataBindsBuscar.
Imports Funcion.Funcion
Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    '*****************************************************************************************************************
    '*****************************************************************************************************************
    '****                                                               **********************************************
    '**** ESTE DOCUMENTO CONTIENE EXCLUSIVAMENTE EVENTOS Y FUNCIONES    **********************************************
    '****                                                               **********************************************
    '*****************************************************************************************************************
    '*****************************************************************************************************************


#Region "EVENTOS"
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        'Modificado 27/may/2010 para Monto a Pagar
        Dim Caracter As Short
        Caracter = Asc(e.KeyChar)

        ' InStr returns 0 when the typed character is not in the allowed set (signs, separators,
        ' digits, backspace, Enter and '*'). That case zeroes Caracter so the key is swallowed at
        ' the end of the handler.
        Select Case InStr("-.,0123456789" & Chr(8) & Chr(13) & "*", Chr(Caracter))
            Case 0
                Caracter = 0
            Case Else
                ' On Enter, the four remainder labels are recalculated and focus moves either to
                ' the accounting panel or past it.
                If (Caracter = 13) Then
                    ' A blank TxtMoneda3 counts as no amount. At least one of the two amounts has
                    ' to be non-zero before Enter moves on.
                    If TxtMoneda3.Text.Trim = "" OrElse (CDbl(TxtMoneda3.Text) = 0 And CDbl(TxtMoneda8.Text) = 0) Then
                        Mensaje("Debe ingresar un monto..verifique!!")
                        TxtMoneda3.Focus()
                        Exit Sub
                    Else
                        'modificado 20/may/2010 pasa a panel 1 o 2 de acuerdo a iva dado
                        Label22.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda11.Text)
                        Label23.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda12.Text)
                        Label29.Text = CDec(TxtMoneda4.Text) - CDec(TxtMoneda15.Text) + CDec(TxtMoneda9.Text)
                        Label30.Text = CDec(TxtMoneda8.Text) - CDec(TxtMoneda16.Text) + CDec(TxtMoneda9.Text)
                    End If

                    ' The label text is compared to 0 through VB's implicit conversion. If nothing
                    ' remains to be assigned on any of the four, the accounting panel is skipped
                    ' and focus goes to TextBox17. Otherwise Panel1 is shown if it was hidden, and
                    ' focus goes to TxtConta3.
                    If (Label29.Text = 0 And Label22.Text = 0 And Label23.Text = 0 And Label30.Text = 0) Then
                        TextBox17.Focus()
                    Else
                        If (Panel1.Visible) Then
                            TxtConta3.Focus()

                        Else
                            Panel1.Visible = True
                            TxtConta3.Focus()
                        End If
                    End If
                End If
        End Select

        ' '*' opens the accounting panel directly. It is not reached after Enter, because Caracter
        ' is then 13. The labels are recalculated only when TxtMoneda3 and TxtMoneda4 are both
        ' filled and non-zero; otherwise the panel opens showing their previous values.
        If Caracter = 42 Then
            If TxtMoneda3.Text <> "" And TxtMoneda4.Text <> "" Then
                If CDbl(TxtMoneda3.Text) <> 0 And CDbl(TxtMoneda4.Text) <> 0 Then

                    Label22.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda11.Text)
                    Label23.Text = CDec(TxtMoneda3.Text) - CDec(TxtMoneda12.Text)
                    Label29.Text = CDec(TxtMoneda4.Text) - CDec(TxtMoneda15.Text) + CDec(TxtMoneda9.Text)
                    Label30.Text = CDec(TxtMoneda8.Text) - CDec(TxtMoneda16.Text) + CDec(TxtMoneda9.Text)

                End If
            End If
            Panel1.Visible = True
            TxtConta3.Focus()
        End If

        ' Setting Handled keeps the rejected character out of the text box.
        If Caracter = 0 Then
            e.Handled = True
        End If

    End Sub

    'Modificado 06/10/2009 para efectuar codigo copiado de TxtConta2
    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress
        Dim Caracter As Short
        Caracter = Asc(e.KeyChar)

        ' Same filter as TxtMoneda6 but without '*'. Enter jumps to the account field TxtConta1.
        Select Case InStr("-.,0123456789" & Chr(8) & Chr(13), Chr(Caracter))
            Case 0
                Caracter = 0
            Case Else
                If (Caracter = 13) Then TxtConta1.Focus()
        End Select

        If Caracter = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox20_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.Down Then TxtMoneda3.Focus()
        If e.KeyCode = Keys.Up Then
        End If


    End Sub

    Private Sub TextBox21_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then TextBox17.Focus()
        If e.KeyCode = Keys.Up Then TxtConta2.Focus()

    End Sub

    Private Sub TextBox21_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim Caracter As Short
        Caracter = Asc(e.KeyChar)

        ' The allowed set covers punctuation, Spanish letters with accents, digits, '*', space,
        ' backspace and Enter. Any other character, such as tab or other control characters, is
        ' discarded.
        Select Case InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóúÁÉÍÓÚ@" & "0123456789" & Chr(42) & Chr(8) & Chr(13) & " ", Chr(Caracter))
            Case 0
                Caracter = 0
            Case Else
                If (Caracter = 13) Then TextBox17.Focus()
        End Select

        If Caracter = 0 Then
            e.Handled = True
        End If
    End Sub
    'Modificado 18 / 02 / 2010
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        ' Validates the currency code. TextBox7.Tag receives the CODMONEDA key found for the code,
        ' or 0 when the code does not exist.
        Dim Solicitud As Long
        Dim Resultado As String

        ' An empty field is left alone, so leaving the field blank raises no "code does not exist"
        ' message.
        If TextBox7.Text.Length = 0 Then Exit Sub
        TextBox7.Text = TextBox7.Text.ToUpper

        ' The description is cleared first so that a wrong code does not leave the previous
        ' currency's name on screen.
        Label20.Text = ""
        Solicitud = Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
        TextBox7.Tag = Solicitud
        ' DecimalMoneda runs before the existence check, so it also receives 0 for an unknown
        ' code.
        DecimalMoneda(Solicitud)
        If Solicitud = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox7.Focus()
        Else
            Resultado = Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, Contabilidad.Principal.EmpCodigo)
            ' Bindings are cleared so the looked-up description stays in the label instead of the
            ' bound value.
            Label20.DataBindings.Clear()
            Label20.Text = Resultado
            MonedaCotizacion()

        End If

    End Sub


    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        ' Blank amounts become 0 so the CDec conversions below do not fail on empty text.
        If TxtMoneda4.Text.Trim = "" Then TxtMoneda4.Text = 0
        If TxtMoneda8.Text.Trim = "" Then TxtMoneda8.Text = 0
        ' Only while editing an existing record, neither amount may drop below what is already
        ' assigned. For example, TxtMoneda4 = 500 with TxtMoneda15 = 600 shows the message.
        If cmdGrabar.Text = "&Grabar Mod." Then
            If CDec(TxtMoneda4.Text) < CDec(TxtMoneda15.Text) Or CDec(TxtMoneda8.Text) < CDec(TxtMoneda16.Text) Then
                Mensaje("Valor incorrecto..verifique")
                TxtMoneda4.Focus()
            End If
        End If

        ' Totals are recalculated even when the check above failed.
        Call totales()
    End Sub

    Private Sub TxtMoneda5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.Validated
        Call totales()
    End Sub

    ''' <summary>
    ''' The arrow keys walk this chain: TextBox17, TextBox2, TextBox3, TextBox18 and TextBox19 (only
    ''' when enabled), TextBox11, then TextBox4 through TextBox7. From there the chain runs through
    ''' TxtMoneda1, TxtMoneda2, TxtMoneda9 and TxtMoneda3. Up reverses each step.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then TextBox3.Focus()
        If e.KeyCode = Keys.Up Then TextBox17.Focus()
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            ' TextBox18 is enabled only while cbTicket is checked, so for ordinary invoices Down
            ' goes straight to TextBox11.
            If TextBox18.Enabled Then TextBox18.Focus() Else TextBox11.Focus()
        End If
        If e.KeyCode = Keys.Up Then TextBox2.Focus()
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        If e.KeyCode = Keys.Down Then TextBox19.Focus()
        If e.KeyCode = Keys.Up Then TextBox3.Focus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then TextBox5.Focus()
        If e.KeyCode = Keys.Up Then TextBox11.Focus()
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then TextBox6.Focus()
        If e.KeyCode = Keys.Up Then TextBox4.Focus()
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Down Then TextBox7.Focus()
        If e.KeyCode = Keys.Up Then TextBox5.Focus()
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda1.Focus()
        If e.KeyCode = Keys.Up Then TextBox6.Focus()
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda2.Focus()
        If e.KeyCode = Keys.Up Then TextBox7.Focus()
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda9.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda1.Focus()
    End Sub

    ''' <summary>
    ''' The second amount column runs TxtMoneda3, TxtMoneda4, TxtMoneda8, TxtMoneda5.
    ''' </summary>
    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda8.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda3.Focus()
    End Sub

    Private Sub TxtMoneda8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda5.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda4.Focus()
    End Sub


    Private Sub TxtMoneda9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda3.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda2.Focus()
    End Sub

    ''' <summary>
    ''' The accounting rows run TxtConta1, TextBox23, TxtConta2, TextBox24, then back to TextBox17.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        If e.KeyCode = Keys.Down Then TextBox23.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda7.Focus()
    End Sub

    Private Sub TextBox23_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox23.KeyDown
        If e.KeyCode = Keys.Down Then TxtConta2.Focus()
        If e.KeyCode = Keys.Up Then TxtConta1.Focus()
        ' F9 on the debit description copies the last debit comment into TextBox10.
        If e.KeyCode = Keys.F9 Then copiarComentariod()
    End Sub

    Private Sub TxtConta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        If e.KeyCode = Keys.Down Then TextBox24.Focus()
        If e.KeyCode = Keys.Up Then TextBox23.Focus()
    End Sub

    Private Sub TextBox24_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox24.KeyDown
        If e.KeyCode = Keys.Down Then TextBox17.Focus()
        If e.KeyCode = Keys.Up Then TxtConta2.Focus()
        ' F9 on the credit description copies the last credit comment into TextBox10.
        If e.KeyCode = Keys.F9 Then copiarComentarioH()
    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        If e.KeyCode = Keys.Down Then TextBox2.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda7.Focus()
    End Sub

    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        If e.KeyCode = Keys.Down Then TextBox11.Focus()
        If e.KeyCode = Keys.Up Then TextBox18.Focus()
    End Sub

    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress
        'Modificado 27/may/2010 para Monto a Pagar
        Dim Caracter As Short
        Caracter = Asc(e.KeyChar)

        ' Numeric filter without '*'. Enter moves on to TxtMoneda5.
        Select Case InStr("-.,0123456789" & Chr(8) & Chr(13), Chr(Caracter))
            Case 0
                Caracter = 0
            Case Else
                If (Caracter = 13) Then TxtMoneda5.Focus()
        End Select

        If Caracter = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox23_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox23.KeyPress
        Dim Caracter As Short
        Caracter = Asc(e.KeyChar)

        ' No character filtering happens here; only Enter is acted on, comparing the character
        ' code with the numeric value of Keys.Return (13).
        If (Caracter = System.Windows.Forms.Keys.Return) Then TxtConta2.Focus()

        If Caracter = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox24_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox24.KeyPress
        Dim Caracter As Short
        Caracter = Asc(e.KeyChar)

        ' Enter on the credit description leaves the accounting rows for TextBox17.
        If (Caracter = System.Windows.Forms.Keys.Return) Then TextBox17.Focus()

        If Caracter = 0 Then
            e.Handled = True
        End If
    End Sub

    'Modificado 15/10/2009
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Validates the voucher type code. The TIPOCOMPROBANTE key goes into TextBox2.Tag, and 0
        ' means the code was not found.
        Dim Solicitud As Long
        Dim Resultado As String

        If TextBox2.Text.Length = 0 Then Exit Sub
        TextBox2.Text = TextBox2.Text.ToUpper
        Label18.DataBindings.Clear()
        Label18.Text = ""
        Solicitud = Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text, EmpCodigo)
        TextBox2.Tag = Solicitud

        If Solicitud = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox2.Focus()
        Else
            Resultado = Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text, Contabilidad.Principal.EmpCodigo)
            Label18.Text = Resultado

            ' Duplicate check on type plus number. It runs only for non-ticket vouchers, when a
            ' number is already typed, saving is enabled and the form is creating a new record. A
            ' match sends focus back to the number field.
            If cbTicket.Checked = False Then
                If TextBox3.Text.Length > 0 Then
                    If cmdGrabar.Enabled Then
                        If cmdGrabar.Text = "&Grabar" Then
                            If LibroVentasMC.Existe_Comprobante(TextBox2.Tag, TextBox3.Text, EmpCodigo) > 0 Then
                                Mensaje("Comprobante de Venta ya Existe")
                                TextBox3.Focus()
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        'Modificado 09/03/2010 
        Dim Solicitud As Long
        Dim Resultado As String
        ' Client data is refreshed only while saving is enabled. With the button disabled, the
        ' field is left as typed.
        If cmdGrabar.Enabled = True Then
            TextBox4.Text = TextBox4.Text.ToUpper
            Label19.Text = ""
            ' TextBox4.Tag receives the client key, or 0 for an unknown code.
            Solicitud = Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo)
            TextBox4.Tag = Solicitud

            If Solicitud = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                TextBox4.Focus()
            Else
                ' The displayed name is built in SQL as trimmed surname, comma, trimmed first
                ' name.
                Resultado = Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CLIENTES", "NUMCLIENTE", TextBox4.Text, Contabilidad.Principal.EmpCodigo)
                'Se agrego para actualizar nombre al cambiar cliente
                Label19.DataBindings.Clear()
                Label19.Text = Resultado
                Resultado = Descripcion_Tabla("RUC", "CLIENTES", "NUMCLIENTE", TextBox4.Text, Contabilidad.Principal.EmpCodigo)
                TextBox5.DataBindings.Clear()
                TextBox5.Text = Resultado
                ' The tax id field is locked when the client already has one stored. It stays
                ' editable when the stored value is empty.
                If TextBox5.Text.Length > 0 Then
                    TextBox5.Enabled = False
                Else
                    TextBox5.Enabled = True
                End If
                ' Only for new records, the client's ledger account is pulled through a subquery
                ' on PLANCUENTAS and loaded into TxtConta1. The account number goes into
                ' temp_cuentaContable, and its CODPLANCUENTA key goes into TxtConta1.Tag.
                If cmdGrabar.Text = "&Grabar" Then
                    'modificado 8/3/11 para nº de cuenta contbale de cliente
                    Resultado = Descripcion_Tabla("(SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA1 FROM PLANCUENTAS PLA WHERE CLIENTES.CODPLANCUENTA = PLA.CODPLANCUENTA)", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo)
                    TxtConta1.Text = Resultado
                    Dim cuenta As String = TxtConta1.Text
                    TxtConta1.setText(cuenta)
                    temp_cuentaContable = TxtConta1.Cuenta
                    Resultado = Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo)
                    TxtConta1.Tag = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, Contabilidad.Principal.EmpCodigo)
                End If
            End If
        End If
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        If cmdGrabar.Enabled Then
            'MODIFICADO SET 28 2012
            If TxtConta1.Cuenta <> "0" Then
                'Modificado Set 28/12 para q la cuenta salte automaticamente.
                TxtConta1.Tag = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, Contabilidad.Principal.EmpCodigo)
                ' The Tag holds the account key, and 0 means the account number is unknown. The
                ' field is then reset: Cuenta goes back to "0", the text is cleared and the mask
                ' is reassigned.
                If (TxtConta1.Tag = 0) Then
                    Mensaje("La cuenta contable no existe, Verifique!!!")
                    TxtConta1.Cuenta = "0"
                    TxtConta1.Text = ""
                    TxtConta1.Mask = TxtConta1.Mask
                    TxtConta1.Focus()
                Else
                    'BUSCA SI ES IMPUTABLE LA CUENTA
                    Dim ok As Double = Val(Validar_Tabla("ASENTABLE", "PLANCUENTAS", "CODPLANCUENTA", sender.Tag, Contabilidad.Principal.EmpCodigo))
                    ' ASENTABLE is looked up by the key just stored in the sender's Tag. A value
                    ' of 0 (Val of empty text also gives 0) rejects the account as not postable
                    ' and keeps focus on the field.
                    If ok = 0 Then
                        Mensaje("La cuenta no es imputable, ingrese otra")
                        sender.focus()
                        Exit Sub
                    Else
                        ' Only an existing, postable account is remembered in temp_cuentaContable.
                        temp_cuentaContable = TxtConta1.Cuenta
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If cmdGrabar.Enabled Then
            'MODIFICADO 23-09-2014
            If IsDate(TextBox6.Text) = True Then
                TextBox6.Text = CDate(TextBox6.Text)
                'modificado 02/12
                If FechaEnPeriodo(TextBox6.Text, EmpCodigo) = False Then
                    Mensaje("La Fecha del Comprobante está fuera del Periodo Fiscal Actual")
                    TextBox6.Focus()
                    Exit Sub
                End If
            Else
                Mensaje("La fecha introducida no es válida")
                TextBox6.Text = ""
                TextBox6.Focus()
                Exit Sub
            End If
        End If

        'Modificado 24/09/2009 modificado al reves
        If CDate(TextBox6.Text).Month <> MesDeTrabajo And CheckBox5.Checked = True Then
            Mensaje("La fecha ingresada no corresponde al mes de trabajo")
            TextBox6.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub Copiar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        copiarComentariod()
    End Sub
    ''' <summary>
    ''' Fills the description with the last debit comment. If there is none and CheckBox2 is
    ''' checked, it falls back to ultimocomentario and stores that as the debit comment, so later
    ''' calls take the first branch.
    ''' </summary>
    Private Sub copiarComentariod()
        'MODIFICADO OCTUBRE 28 2011
        If UltimoComentarioD <> "" Then
            TextBox10.Text = UltimoComentarioD
            TextBox10.Focus()
        Else
            If CheckBox2.Checked = False Then
                Mensaje("No existe ultima Descripción")
            Else
                TextBox10.Text = ultimocomentario
                UltimoComentarioD = ultimocomentario
            End If
        End If
    End Sub
    Private Sub Copiar4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        copiarComentarioH()
    End Sub

    ''' <summary>
    ''' Credit-side counterpart of copiarComentariod. It uses UltimoComentarioH with the same
    ''' fallback to ultimocomentario.
    ''' </summary>
    Private Sub copiarComentarioH()
        If UltimoComentarioH <> "" Then
            TextBox10.Text = UltimoComentarioH
            TextBox10.Focus()
        Else
            If CheckBox2.Checked = False Then
                Mensaje("No existe ultima Descripción")
            Else
                TextBox10.Text = ultimocomentario
                UltimoComentarioH = ultimocomentario
            End If
        End If
    End Sub

#End Region

    Private Sub cmdBuscarX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscarX.Click

        BuscarLibroPorNro()
    End Sub
    Private Sub BuscarLibroPorNro()

        ' The search is limited to the company's current fiscal period.
        Dim desde As String = sentFuncion.Periodo_Fecha_Inicio(Contabilidad.Principal.EmpCodigo)
        Dim hasta As String = sentFuncion.Periodo_Fecha_Fin(Contabilidad.Principal.EmpCodigo)


        ' Dates are wrapped as quoted SQL literals covering whole days. 23:59:59.997 is the last
        ' value SQL Server's datetime type can hold before midnight; .999 would round up to the
        ' next day.
        desde = "'" & desde & " 00:00:00.000'"
        hasta = "'" & hasta & " 23:59:59.997'"


        ' The filter text ends at "CODEMPRESA = " and supplies no company value of its own.
        MdBuscador.Buscar_Tabla("CONVENTAS",
                                "CONVERT(VARCHAR(10),FECCOMPROBANTE,103)",
                                "CODCONVENTAS", "CONVERT(VARCHAR(25), NUMVENTA)",
                                 "Buscar Ventas por Nro",
                                 "FECCOMPROBANTE BETWEEN CAST(" & desde & " AS DATETIME) AND CAST(" & hasta & " AS DATETIME) AND CODEMPRESA = ",
                                     "", "", "", "", "", "", "", "", "", "", "")


        ' A non-zero key means a voucher was picked. Its key goes into TextBox1, the form is
        ' rebound to that record, and CargarDatos is set.
        If MdBuscador.Campo_clave_tablas <> 0 Then
            TextBox1.Text = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
            CargarDatos = True
        End If

    End Sub
    Public Sub BuscarXNumero()
        ' Inicializar el objeto del formulario de búsqueda
        Dim formBuscar As New Buscar
        ' Inicializar el objeto donde está la funcioón de búsqueda
        Dim objetoBuscar As New Funcion.Funcion
        ' Cargar el nombre que se debe mostrar en la ventna 
        formBuscar.Text = "Libro de IVA Ventas"
        Dim SqlWhere As String
        '  tomar los libros del periodo a mostrar en el buscador
        Dim desde As String = sentFuncion.Periodo_Fecha_Inicio(Contabilidad.Principal.EmpCodigo)
        Dim hasta As String = sentFuncion.Periodo_Fecha_Fin(Contabilidad.Principal.EmpCodigo)
        '  colocar entre comillas simples las fechas
        desde = "'" & desde & " 00:00:00.000'"
        hasta = "'" & hasta & " 23:59:59.997'"
        '  generar la condición que debe cumplir el campo fecha
        SqlWhere = Contabilidad.Principal.EmpCodigo
        SqlWhere = SqlWhere & " AND CODIVA IS NULL AND CUENTAH IS NULL AND CUENTAD IS NULL AND FECCOMPROBANTE BETWEEN CAST(" & desde & " AS DATETIME) AND CAST(" & hasta & " AS DATETIME)"
        ' Cargar datos el devolver un conjunto de datos 
        formBuscar.Cargar_Datos(objetoBuscar.Buscar("CODCONVENTAS",
                                                      "FECCOMPROBANTE", "NUMVENTA",
                                                       "CONVENTAS", SqlWhere, 1, ""))
        ' llamar a la ventana de búsqueda
        formBuscar.ShowDialog()
        ' si la ventan se cerró con el botón seleccionar
        If formBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Llamar a la ventana de resultado quedevuelca lo seleccionado
            Dim resultado As Parametros = formBuscar.ResultadoBusqueda

            ' The chosen record is loaded the same way as in BuscarLibroPorNro, setting TextBox1,
            ' the bindings and CargarDatos.
            TextBox1.Text = resultado.CodBuscar
            AsignarDataBindsBuscar(CLng(resultado.CodBuscar))
            CargarDatos = True
        End If
        ' limpiar los recursos 
        formBuscar.Dispose()
    End Sub


    Private Sub txtGenerar_TextChanged(sender As Object, e As EventArgs) Handles txtGenerar.TextChanged
        Try

            ' Val turns non-numeric text into 0, which unchecks the box. 1 checks it, while 2 and
            ' any other value leave it as it was.
            Select Case Val(Me.txtGenerar.Text)

                Case 0
                    Me.FlatCheckBox1.Checked = False
                Case 1
                    Me.FlatCheckBox1.Checked = True
                Case 2
            End Select
        Catch ex As Exception
            Call Mensaje("Ha ocurrido un error del sistema en la verificación de Generar")
        End Try
    End Sub

    ''' <summary>
    ''' The ticket option enables TextBox18 and TextBox19. This in turn changes where Down leaves
    ''' TextBox3 and whether TextBox2_Validated runs its duplicate check.
    ''' </summary>
    Private Sub cbTicket_CheckedChanged(sender As Object, e As EventArgs) Handles cbTicket.CheckedChanged
        Select Case cbTicket.Checked
            Case True
                TextBox18.Enabled = True
                TextBox19.Enabled = True
            Case False
                TextBox18.Enabled = False
                TextBox19.Enabled = False
        End Select
    End Sub
End Class
