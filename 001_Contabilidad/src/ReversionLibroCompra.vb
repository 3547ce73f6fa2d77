''' <summary>
''' The form collects optional ranges of purchase dates, purchase numbers and voucher numbers, asks
''' for confirmation, and passes them to a generator object that reverts the matching accounting
''' entries, then shows the returned entry numbers in a popup. On load, AsignarEventos restyles the
''' form's direct child controls and makes Escape close the form; then the labels are filled and the
''' fields cleared. Enter and the arrow keys move focus around a cycle of the six input fields, and
''' in either date box "*" loads today's date. Dates are checked and rewritten both when a date box
''' is validated and again inside Revertir before the call.
''' </summary>
Public Class ReversionLibroCompra
    Inherits System.Windows.Forms.Form

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region
    ''' <summary>
    ''' Every message the form shows goes through this shared popup, so the title, fade speed and
    ''' auto show or hide settings are the same each time; only the text and the auto-hide speed
    ''' passed as tiempo change per call.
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
    ''' Builds today's date as day/month/year, with a two-digit day and month and a four-digit year;
    ''' for example, day 5 of month 3 gives "05/03/" followed by the year. Padding comes from the
    ''' "dd" and "MM" format strings.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha As String
        Fecha = Format(Now, "dd")
        Fecha = Fecha & "/" & Format(Now, "MM")
        Fecha = Fecha & "/" & Format(Now, "yyyy")
        Return Fecha
    End Function

    ''' <summary>
    ''' This is exactly the state that cmdRevertir_Click treats as "no parameter loaded", so any new
    ''' field added here should also be added to that check.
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
        Label1.Text = "Desde Fecha de Compra"
        Label2.Text = "Hasta Fecha de Compra"
        Label3.Text = "Desde Nº de Compra"
        Label4.Text = "Hasta Nº de Compra"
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

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Any key outside Validos (digits, slash, backspace, Enter and asterisk) sets teclaPres to 0,
    ''' and the check at the end then swallows it. For example, typing "a" makes InStr return 0, so
    ''' nothing is inserted. Enter moves focus on. The asterisk replaces the whole text with today's
    ''' date and is marked handled, so the "*" itself never reaches the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        Dim Validos As Object
        Validos = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(Validos, Chr(teclaPres)) = 0 Then
            teclaPres = 0
        Else
            If teclaPres = 13 Then
                TextBox2.Focus()
            End If
            If teclaPres = 42 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1_KeyPress, but the asterisk fills the Hasta date and Enter continues
    ''' to the first purchase number.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        Dim Validos As Object
        Validos = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(Validos, Chr(teclaPres)) = 0 Then
            teclaPres = 0
        Else
            If teclaPres = 13 Then
                NumericUpDown1.Focus()
            End If
            If teclaPres = 42 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus through the cycle NumericUpDown1, NumericUpDown2, TextBox3, TextBox4 and
    ''' back to TextBox1. No key is filtered in these handlers.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        If teclaPres = 13 Then
            NumericUpDown2.Focus()
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        If teclaPres = 13 Then
            TextBox3.Focus()
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        If teclaPres = 13 Then
            TextBox4.Focus()
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        If teclaPres = 13 Then
            TextBox1.Focus()
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Down moves forward and Up moves back in the same order that Enter uses, wrapping from
    ''' TextBox1 up to TextBox4. The NumericUpDown controls have no KeyDown handler in this form, so
    ''' Up and Down there keep their usual behaviour of changing the value.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            NumericUpDown1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox1.Focus()
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            NumericUpDown2.Focus()
        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, not nested containers, and picks a style by
    ''' comparing the runtime type name as a string. A control whose class name is not listed keeps
    ''' its designer font and colour. Each child also gets Salir attached to KeyPress, in addition
    ''' to any handler bound with Handles, so Escape works from every direct child.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim oFunc As New Funcion.Funcion()
        ' Each font size from Principal is enlarged by a quarter point before use.
        Dim Tam1 As Single = Principal.TAMANO1 + 0.25
        Dim Tam2 As Single = Principal.TAMANO2 + 0.25
        Dim Tam3 As Single = Principal.TAMANO3 + 0.25
        Dim Tam4 As Single = Principal.TAMANO4 + 0.25
        Dim ctl As Control
        For Each ctl In elControl.Controls
            AddHandler ctl.KeyPress, AddressOf Salir
            If ctl.GetType().Name = "TextBox" Or ctl.GetType().Name = "RadioButton" Or ctl.GetType().Name = "TxtConta" Or ctl.GetType().Name = "ComboBox" Or ctl.GetType().Name = "TxtMoneda" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR1), oFunc.ColorGreen(CONCOLOR1), oFunc.ColorBlue(CONCOLOR1))
            End If
            If ctl.GetType().Name = "Label" Or ctl.GetType().Name = "GroupBox" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR2), oFunc.ColorGreen(CONCOLOR2), oFunc.ColorBlue(CONCOLOR2))
            End If
            If ctl.GetType().Name = "CheckBox" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR4), oFunc.ColorGreen(CONCOLOR4), oFunc.ColorBlue(CONCOLOR4))
            End If
            If ctl.GetType().Name = "Button" Then
                ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR3), oFunc.ColorGreen(CONCOLOR3), oFunc.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes the form when Escape (character 27) is pressed in any control that AsignarEventos
    ''' wired.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        If teclaPres = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Styling runs first so that the texts and cleared values appear in the final fonts, and focus
    ''' ends on the first date field.
    ''' </summary>
    Private Sub ReversionLibroCompra_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub cmdRevertir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevertir.Click
        ' The dialog opens only if at least one of the six fields holds a value; a single filled
        ' field is enough to go on.
        If TextBox1.Text = "" And TextBox2.Text = "" And TextBox3.Text = "" And TextBox4.Text = "" And NumericUpDown1.Value = 0 And NumericUpDown2.Value = 0 Then
            Mensaje("No ha cargado ningún parametro", 5000)
            TextBox1.Focus()
        Else
            ' Finally disposes the modal dialog whether the user confirms, declines, or Revertir
            ' throws.
            Dim Dialogo As New frmMensaje
            Try
                Dialogo.lblMensaje.Text = "Desea Revertir los Asientos?"
                Dialogo.ShowDialog()
                If Dialogo.DialogResult = Windows.Forms.DialogResult.Yes Then
                    Revertir()
                End If
            Finally
                Dialogo.Dispose()
            End Try

        End If
    End Sub

    Private Sub Revertir()
        Dim Res As String = "Asientos Revertidos " & vbCrLf & "Nros.:  "
        ' The number range is checked only when at least one bound is nonzero. Desde 10 with Hasta
        ' 5 is rejected; Desde 0 with Hasta 5 passes; Desde 10 with Hasta 0 is also rejected,
        ' because 0 is less than 10.
        If NumericUpDown1.Value <> 0 Or NumericUpDown2.Value <> 0 Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                Mensaje("Hasta Nº de Compra debe ser mayor a Desde Nº", 5000)
                NumericUpDown2.Focus()
                Exit Sub
            End If
        End If
        ' Each date is checked and reformatted when it is filled in. An empty date is passed as
        ' it is.
        If TextBox1.Text <> "" Then
            If IsDate(TextBox1.Text) = False Then
                Mensaje("Debe cargar una fecha para Desde Fecha de Compra", 5000)
                TextBox1.Focus()
                Exit Sub
            Else
                ' Assigning the Date back to Text rewrites it in the current culture's short date
                ' format, so the generator receives a uniform date text.
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If

        If TextBox2.Text <> "" Then
            If IsDate(TextBox2.Text) = False Then
                Mensaje("Debe cargar una fecha para Hasta Fecha de Compra", 5000)
                TextBox2.Focus()
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If

        Dim Sent As New sentGenerar.Generar()
        Dim Vec(999999) As String
        Dim Suma As Integer = 1
        Dim SeguirSumando As Boolean = True
        ' The generator gets the user and company codes, both date texts (possibly empty), the
        ' purchase number bounds converted to Long, and the voucher texts unchanged. Its result
        ' array replaces Vec.
        Vec = Sent.RevertirLibroCompra(UsuCodigo,
                                       EmpCodigo,
                                       TextBox1.Text,
                                       TextBox2.Text,
                                       CLng(NumericUpDown1.Value),
                                       CLng(NumericUpDown2.Value),
                                       TextBox3.Text,
                                       TextBox4.Text)

        ' Index 1 decides the outcome: -1 means there were no entries and 0 means an error, and
        ' both end the loop with a fixed message. Otherwise, elements from index 1 on are appended
        ' until a 0 or -1 is reached. For example, Vec(1)=15, Vec(2)=16 and Vec(3)=0 give "Nros.:
        ' 15  16  ". The string elements are compared with numbers through VB's implicit
        ' conversion.
        While SeguirSumando = True
            If Vec(1) = -1 Then
                SeguirSumando = False
                Res = "No hay Asientos para revertir"
            ElseIf Vec(1) = 0 Then
                SeguirSumando = False
                Res = "Ha ocurrido un Error al Revertir los Asientos"
            ElseIf Vec(Suma) = 0 Or Vec(Suma) = -1 Then
                SeguirSumando = False
            Else
                Res = Res & Vec(Suma) & "  "
            End If
            Suma = Suma + 1
        End While

        ' Only the error text is recognised here and shown briefly; a list of entries or the "no
        ' entries" text stays up six times longer, at 30000 against 5000.
        If Res = "Ha ocurrido un Error al Revertir los Asientos" Then
            Mensaje(Res, 5000)
            Exit Sub
        Else
            Mensaje(Res, 30000)
        End If
    End Sub

    ''' <summary>
    ''' Runs after focus has left the box. Blank or whitespace-only text is skipped. A non-date
    ''' shows a message and pulls focus back. A valid date is rewritten in the short date format, so
    ''' the same text later passes Revertir's own check.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            If IsDate(TextBox1.Text) = False Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox1.Focus()
                Exit Sub
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check and rewriting as TextBox1_Validated, applied to the Hasta date.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            If IsDate(TextBox2.Text) = False Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox2.Focus()
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then
            TextBox1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim teclaPres As Short
        teclaPres = CShort(Asc(e.KeyChar))
        If teclaPres = 13 Then
            TextBox1.Focus()
        End If
        If teclaPres = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
