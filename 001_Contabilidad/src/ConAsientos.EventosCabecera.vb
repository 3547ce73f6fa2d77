' Handles the header fields of the accounting-entry form. Two numeric text boxes set the closed
' and generated check boxes. The date and cost-centre boxes are checked through the shared lookup
' functions when focus leaves them. The delete button keeps the form-level ctrlPresionado flag in
' step with the Ctrl key. Option Strict Off allows the implicit text-to-number and date
' conversions used here.
Option Strict Off
Option Explicit On
Imports MetroFramework
Imports Funcion

Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form
    '---- Objetos de la clase

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Try

            ' "0" clears the check box and any other number sets it; text that cannot convert to a
            ' number throws, and the empty catch leaves the check box as it was.
            If TextBox2.Text = 0 Then
                cbCerrado.Checked = False
            Else
                cbCerrado.Checked = True

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Try

            ' Same rule as the closed flag: zero means not generated.
            If TextBox3.Text = 0 Then
                cbGenerado.Checked = False
            Else
                cbGenerado.Checked = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtFecha_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFecha.Validated
        If IsDate(txtFecha.Text) Then
            ' Rewrites the typed date in the standard date format before the period check uses it.
            txtFecha.Text = CDate(txtFecha.Text)

            If Not sentFuncion.FechaEnPeriodo(txtFecha.Text, EmpCodigo) Then
                Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual")
                txtFecha.Focus()
            Else
                ' The exchange rate is refreshed only when a currency is entered and the entry is
                ' still editable.
                If txtMoneda.Text.Length > 0 Then
                    If cmdGrabar.Enabled = True Then

                        MonedaCotizacion()

                    End If


                End If
            End If
        Else
            Mensaje("No ha introducido una fecha válida")
            txtFecha.Focus()
        End If
    End Sub

    Private Sub txtCentroCosto_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCentroCosto.Validated
        If cmdGrabar.Enabled = False Then Exit Sub

        If txtCentroCosto.Text.Length = 0 Then Exit Sub

        lblDesCentro.Text = ""

        ' The lookup result kept in Tag decides the branch below: zero means the code was not
        ' found, so the description stays blank.
        txtCentroCosto.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", txtCentroCosto.Text, EmpCodigo)

        If txtCentroCosto.Tag = 0 Then

            Mensaje("Codigo no existe...Verifique!!!")
            txtCentroCosto.Focus()
        Else
            lblDesCentro.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", txtCentroCosto.Text, EmpCodigo)
        End If


    End Sub

    Private Sub cmdEliminar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdEliminar.KeyDown
        If e.Control = True Then
            ctrlPresionado = True
            e.Handled = True
        End If
    End Sub

    Private Sub cmdEliminar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdEliminar.KeyUp
        If e.Control = False Then
            ctrlPresionado = False
            e.Handled = True
        End If

    End Sub
End Class
