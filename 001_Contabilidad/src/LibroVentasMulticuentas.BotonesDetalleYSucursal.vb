' Handles keyboard navigation, the detail buttons and the branch field for the multi-account sales
' ledger form. Arrow and Enter keys move focus between the detail entry controls. The image
' buttons clear, delete or copy the detail through the form's own methods. The branch box offers a
' '*' lookup over the SUCURSAL table and, on validation, checks the typed number for the current
' company and shows the branch name in Label40.
Imports vb = Microsoft.VisualBasic
Imports cla = Funcion.Clas_Cadena_vbWindowsUI
Imports ctb = Funcion.ConversionesTipoBase
Imports fec = Funcion.Fechas
Imports cad = Funcion.Cadenas
Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        If e.KeyCode = Keys.Left Then
            TxtMoneda13.Focus()
        End If
    End Sub
    
    ''' <summary>
    ''' Together with TxtConta3_KeyDown this forms a chain: TxtConta3 and TextBox9 link both ways,
    ''' and TextBox9 leads on to ComboBox1.
    ''' </summary>
    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
       If e.KeyCode = Keys.Left Then
            TxtConta3.Focus()
        End If
        If e.KeyCode = Keys.Right Then
            ComboBox1.Focus()
        End If
    End Sub
    
    Private Sub TxtConta3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta3.KeyDown
        If e.KeyCode = Keys.Right Then
            TextBox9.Focus()
        End If
    End Sub
    
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim keyCode As Short = Asc(e.KeyChar)
        Dim cValido As Object
        If cValido IsNot Nothing AndAlso InStr(cValido, Chr(keyCode)) = 0 Then
            keyCode = 0
        Else
            ' Enter (13) advances to ComboBox1, the same target as the Right arrow.
            If keyCode = 13 Then
                ComboBox1.Focus()
            End If
        End If
        ' A zeroed key code marks the keystroke as rejected, so it is not typed into the box.
        If keyCode = 0 Then
            e.Handled = True
        End If
    End Sub
    
    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel1.Visible = False
    End Sub
    
    Private Sub Zoom2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom2.Click

    End Sub
    
    Private Sub Nuevo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nuevo2.Click
        ' Clearing first and then focusing TxtConta3 starts a new detail entry at its first field.
        limpiarDetalle()
        TxtConta3.Focus()
    End Sub
    
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        EliminarDetalle()
    End Sub
    
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        copiarComentario()
    End Sub
    
    Private Sub cmdCerrar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Panel1.Visible = False
    End Sub
    
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim keyCode As Short = Asc(e.KeyChar)
        If keyCode = 13 Then
            TextBox4.Focus()
        End If
        ' 42 is '*', which opens the branch lookup instead of being typed.
        If keyCode = 42 Then
            Dim dsSucursal As New DataSet
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "", "", "", "", "", "", "", "", "", "", "", "", "")
            ' The old binding is cleared first because WinForms refuses a second binding on the
            ' same Text property.
            TextBox11.DataBindings.Clear()
            dsSucursal.Clear()
            ' Campo_clave_tablas is read only after Buscar_Tabla returns; Val then CStr normalises
            ' it, so " 12" becomes "12" and non-numeric text becomes "0".
            dsSucursal = sentFuncion.DsRecorrerTabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(Val(Campo_clave_tablas)), EmpCodigo)
            TextBox11.DataBindings.Add(New Binding("Text", dsSucursal, "Table.NUMCODIGO"))
            TextBox11.Text = TextBox11.Text.Trim
            e.Handled = True
        End If
        If keyCode = 0 Then
            e.Handled = True
        End If
    End Sub
    
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        ' An empty box skips validation and leaves Label40 as it was.
        If TextBox11.Text.Length = 0 Then
            Exit Sub
        End If
        TextBox11.Text = TextBox11.Text.ToUpper
        Label40.Text = ""
        Dim resp As Long
        resp = sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox11.Text, CStr(EmpCodigo))
        ' Tag keeps the value returned by Validar_Tabla, 0 when the number is not found for
        ' EmpCodigo.
        TextBox11.Tag = resp
        If resp = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox11.Focus()
        Else
            Dim nombre As String
            nombre = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "NUMSUCURSAL", Me.TextBox11.Text, EmpCodigo)
            ' Bindings are cleared so the looked-up name is not replaced by a bound value.
            Label40.DataBindings.Clear()
            Label40.Text = nombre
        End If
    End Sub
    
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            ' Up goes to TextBox19 only while TextBox18 is enabled, otherwise to TextBox3.
            If TextBox18.Enabled = True Then
                TextBox19.Focus()
            Else
                TextBox3.Focus()
            End If
        End If
    End Sub
End Class
