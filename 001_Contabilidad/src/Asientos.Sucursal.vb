' Handles the SUCURSAL code field of the Asientos form through keystroke filtering, a '*' lookup,
' arrow-key navigation and validation on leaving the field. Buscar_Tabla hands its choice back
' through the shared Campo_*_tablas values, which the key-press handler copies into the box and
' Label24. The Validated handler checks the code against the SUCURSAL table for EmpCodigo.
Partial Public Class Asientos
    Inherits System.Windows.Forms.Form

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' The returned string is passed to Mensaje to be shown in WinPopup1.
        Dim RetVal As String = funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox5, Label24, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo)
        Mensaje(RetVal, WinPopup1)
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Characters missing from StringCadena are zeroed first, so Enter (13) and '*' (42) only
        ' act if StringCadena contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If
        If KeyAscii = 13 Then
            TxtConta1.Focus()
        End If
        If KeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            ' A zero key leaves the box and label unchanged.
            If Not Campo_clave_tablas = 0 Then
                TextBox5.Tag = Campo_clave_tablas
                TextBox5.Text = Campo_numero_tablas
                Label24.Text = Campo_descripcion_tablas
            End If
            ' Zeroing stops the '*' itself from being typed into the box.
            KeyAscii = 0
        End If
        ' Marking the event handled drops every zeroed character.
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        ' Up moves focus to TxtMoneda1 and Down to TxtConta1, the same field Enter reaches.
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub

    Private Sub TxtMoneda3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

End Class
