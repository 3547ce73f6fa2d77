''' <summary>
''' Windows form that collects a sale date range, a sale number range and a voucher range and asks
''' the sales-book service to reverse the matching entries. On load it styles the child controls and
''' hooks Escape to close the form, then sets the captions and blanks the fields. Enter and the
''' arrow keys move focus around the fields, and the two date boxes accept "*" for today's date.
''' Pressing Revertir first requires at least one filter, then a Yes in the confirmation dialog, and
''' only then does Revertir check the ranges, call sentGenerar.Generar and show the returned entry
''' numbers through the WinPopup1 popup.
''' </summary>
Public Class ReversionLibroVenta

    ''' <summary>
    ''' Shared notice routine: every warning and result in the form goes through this single popup.
    ''' tiempo is passed as its auto-hide speed; callers use 5000 for warnings and 30000 for the
    ''' list of reversed entries.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupAutoHideSpeed = tiempo
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    ''' <summary>
    ''' Builds today's date as day/month/year with two-digit day and month and four-digit year, for
    ''' the "*" shortcut in the date boxes.
    ''' </summary>
    Private Function funFecha() As String
        Dim fecha As String
        fecha = Format(Now, "dd") & "/" & Format(Now, "MM") & "/" & Format(Now, "yyyy")
        Return fecha
    End Function
    ''' <summary>
    ''' Resets every filter; cmdRevertir_Click treats exactly this state, with empty texts and zero
    ''' numbers, as "no parameters loaded".
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
    End Sub
    Private Sub Texto()
        Label1.Text = "Desde Fecha de Venta"
        Label2.Text = "Hasta Fecha de Venta"
        Label3.Text = "Desde Nº de Venta"
        Label4.Text = "Hasta Nº de Venta"
        Label5.Text = "Desde Nº de Comprobante"
        Label6.Text = "Hasta Nº de Comprobante"
    End Sub


    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
        TextBox1.Focus()
    End Sub

    Private Sub cmdRevertir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRevertir.MouseLeave
        cmdRevertir.ForeColor = Color.Black
    End Sub

    Private Sub cmdRevertir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRevertir.MouseMove
        cmdRevertir.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Only digits, "/", Backspace, Enter and "*" get through; any other key is zeroed and
    ''' swallowed by the Handled check at the end. Enter moves on to the Hasta date, and "*"
    ''' replaces the text with funFecha() and is itself swallowed so it never reaches the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim strValidChars = "0123456789/" & vbBack & vbCr & "*" ' Permito cr  Return, y Retroceso
        If InStr(strValidChars, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox2.Focus() ' Pasa al otro objeto
            If keyascii = 42 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1, but Enter moves to the Desde sale number and "*" fills the Hasta
    ''' date.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim strValidChars = "0123456789/" & vbBack & vbCr & "*" ' Permito cr  Return, y Retroceso
        If InStr(strValidChars, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then NumericUpDown1.Focus() ' Pasa al otro objeto
            If keyascii = 42 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter continues the focus chain TextBox1, TextBox2, NumericUpDown1, NumericUpDown2,
    ''' TextBox3, TextBox4 and back to TextBox1; other keys pass through unchanged.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then NumericUpDown2.Focus()

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then TextBox3.Focus()
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Voucher numbers get no character filter, so any text typed here is sent as is to
    ''' RevertirLibroVenta.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then TextBox4.Focus()

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then TextBox1.Focus()
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Up and Down cycle among the boxes, wrapping from TextBox1 up to TextBox4; Down from TextBox2
    ''' and Up from TextBox3 go through the numeric fields instead.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then TextBox2.Focus()
        If e.KeyCode = Keys.Up Then TextBox4.Focus()

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then NumericUpDown1.Focus()
        If e.KeyCode = Keys.Up Then TextBox1.Focus()

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then TextBox4.Focus()
        If e.KeyCode = Keys.Up Then NumericUpDown2.Focus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then TextBox1.Focus()
        If e.KeyCode = Keys.Up Then TextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, with no recursion, so controls inside a
    ''' container keep their own font and color and do not get the Escape handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim f As New Funcion.Funcion

        ' Each size is the configured TAMANO value plus a quarter point.
        Dim tamaño1 As Single = TAMANO1 + 0.25
        Dim tamaño2 As Single = TAMANO2 + 0.25
        Dim tamaño3 As Single = TAMANO3 + 0.25
        Dim tamaño4 As Single = TAMANO4 + 0.25

        Dim hijo As Control
        For Each hijo In elControl.Controls
            ' Codigo necesario para dejar la pantalla como esta en disenio 
            AddHandler hijo.KeyPress, AddressOf Salir

            ' Controls are matched by the simple type name, so a subclass with a different name
            ' gets no styling. Each color is built from the red, green and blue parts that Funcion
            ' returns for the matching Principal setting.
            If hijo.GetType.Name = "TextBox" Or hijo.GetType.Name = "RadioButton" Or hijo.GetType.Name = "TxtConta" Or hijo.GetType.Name = "ComboBox" Or hijo.GetType.Name = "TxtMoneda" Then
                hijo.Font = New Font("Microsoft Sans Serif", tamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = System.Drawing.Color.FromArgb(f.ColorRed(Principal.CONCOLOR1), f.ColorGreen(Principal.CONCOLOR1), f.ColorBlue(Principal.CONCOLOR1))
            End If
            If hijo.GetType.Name = "Label" Or hijo.GetType.Name = "GroupBox" Then
                hijo.Font = New Font("Microsoft Sans Serif", tamaño2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = System.Drawing.Color.FromArgb(f.ColorRed(Principal.CONCOLOR2), f.ColorGreen(Principal.CONCOLOR2), f.ColorBlue(Principal.CONCOLOR2))
            End If
            If hijo.GetType.Name = "CheckBox" Then
                hijo.Font = New Font("Microsoft Sans Serif", tamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = System.Drawing.Color.FromArgb(f.ColorRed(Principal.CONCOLOR4), f.ColorGreen(Principal.CONCOLOR4), f.ColorBlue(Principal.CONCOLOR4))
            End If
            If hijo.GetType.Name = "Button" Then
                hijo.Font = New Font("Microsoft Sans Serif", tamaño3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = System.Drawing.Color.FromArgb(f.ColorRed(Principal.CONCOLOR3), f.ColorGreen(Principal.CONCOLOR3), f.ColorBlue(Principal.CONCOLOR3))
            End If

        Next
    End Sub

    ''' <summary>
    ''' Attached by AsignarEventos to each direct child, so Escape (27) closes the form from
    ''' whichever of them has focus.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Al precionar ESC el formulario se ciernra 
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 27 Then Me.Close()

    End Sub

    ''' <summary>
    ''' AsignarEventos runs before Limpiar; Limpiar only sets texts and values, so the styling and
    ''' the Escape handler are already in place.
    ''' </summary>
    Private Sub ReversionLibroVenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        TextBox1.Focus()
        Me.WindowState = FormWindowState.Normal
    End Sub


    ''' <summary>
    ''' Any one non-empty text or non-zero number is enough to proceed. The confirmation form is
    ''' disposed in Finally whether or not it returns Yes, and Revertir runs only on Yes.
    ''' </summary>
    Private Sub cmdRevertir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevertir.Click

        If TextBox1.Text = "" And TextBox2.Text = "" And TextBox3.Text = "" And TextBox4.Text = "" And NumericUpDown1.Value = 0 And NumericUpDown2.Value = 0 Then
            Mensaje("No ha cargado ningún parametro", 5000)
            TextBox1.Focus()
            Exit Sub
        Else
            Dim frm As New frmMensaje
            Try
                frm.lblMensaje.Text = "Desea Revertir los Asientos?"
                frm.ShowDialog()
                If frm.DialogResult = DialogResult.Yes Then
                    Revertir()
                End If
            Finally
                frm.Dispose()
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Validates the filters, calls the reversal and turns the returned array into a message; any
    ''' failed check shows a notice, moves focus to the bad field and returns before the service is
    ''' called.
    ''' </summary>
    Private Sub Revertir()

        ' The range is checked once either number is set. For example Desde 10 with Hasta 0 fails,
        ' since 0 < 10, while Desde 0 with Hasta 10 passes.
        If NumericUpDown1.Value <> 0 Or NumericUpDown2.Value <> 0 Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                Mensaje("Hasta Nº de Venta debe ser mayor a Desde Nº", 5000)
                NumericUpDown2.Focus()
                Exit Sub
            End If
        End If

        ' Each date is checked here when it is filled in. An empty date is passed as it is.
        If TextBox1.Text <> "" Then
            If Not (IsDate(TextBox1.Text)) Then
                Mensaje("Debe cargar una fecha para Desde Fecha de Venta", 5000)
                TextBox1.Focus()
                Exit Sub
            Else
                ' Writing CDate back into the text normalizes the entry to the current culture's
                ' short date form, which is the form then sent to the service.
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If

        If TextBox2.Text <> "" Then
            If Not (IsDate(TextBox2.Text)) Then
                Mensaje("Debe cargar una fecha para Hasta Fecha de Venta", 5000)
                TextBox2.Focus()
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If

        End If

        Dim gen As New sentGenerar.Generar
        ' The preallocated array is replaced by whatever RevertirLibroVenta returns; the loop
        ' starts at index 1, and index 0 is never read.
        Dim Resultado(999999) As String
        Dim i As Integer
        Dim tra As Boolean
        i = 1
        tra = True
        Resultado = gen.RevertirLibroVenta(UsuCodigo, EmpCodigo, TextBox1.Text, TextBox2.Text, Convert.ToInt64(NumericUpDown1.Value), Convert.ToInt64(NumericUpDown2.Value), TextBox3.Text, TextBox4.Text)

        Dim msg As String
        msg = "Asientos Revertidos " & vbCrLf
        msg = msg & "Nros.:  "
        ' Element 1 equal to -1 means nothing to reverse and 0 means an error; either replaces the
        ' whole message. Otherwise entries from index 1 are appended until the first 0 or -1, so
        ' the returned array has to contain one. For example, entries 1 to 3 of "15", "16", "0"
        ' give "Asientos Revertidos" followed by "Nros.:  15  16  ".
        While tra

            If Resultado(1) = -1 Then
                tra = False
                msg = "No hay Asientos para revertir"
            End If

            If Resultado(1) = 0 Then
                tra = False
                msg = "Ha ocurrido un Error al Revertir los Asientos"
            End If

            ' This check also ends the loop when element 1 was -1 or 0, so the replaced message is
            ' not appended to.
            If Resultado(i) <> 0 And Resultado(i) <> -1 Then
                msg = msg & Resultado(i) & "  "
            Else
                tra = False
            End If

            i = i + 1

        End While

        ' The error text stays up for 5000, while both "no entries" and the list of numbers get
        ' 30000.
        If msg = "Ha ocurrido un Error al Revertir los Asientos" Then
            Mensaje(msg, 5000)
        Else
            Mensaje(msg, 30000)
        End If

    End Sub


    ''' <summary>
    ''' Runs when focus leaves the box. A bad date only warns and refocuses without clearing the
    ''' text, which is why Revertir checks both dates again.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            If Not (IsDate(TextBox1.Text)) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox1.Focus()
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            If Not (IsDate(TextBox2.Text)) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox2.Focus()
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' Same wrap-around arrow navigation as TextBox4: Down goes to TextBox1 and Up to TextBox4.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then TextBox1.Focus()
        If e.KeyCode = Keys.Up Then TextBox4.Focus()
    End Sub

    ''' <summary>
    ''' Enter sends focus to TextBox1, like the end of the focus chain.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then TextBox1.Focus()
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCuerpo.Click

    End Sub
End Class
