' Provides a form that collects optional filters (a purchase date range, a purchase number range
' and a voucher number range) and asks sentGenerar.Generar to revert the matching asientos. On
' load, the form styles its direct child controls, gives each an Escape-to-close key handler, sets
' the label captions and clears the inputs. Enter and the arrow keys move focus around the six
' inputs in a ring. cmdRevertir_Click rejects a search with no filters at all and asks for
' confirmation before Revertir runs. Revertir then validates the ranges and turns the returned
' array into a popup message.
Imports Funcion.Funcion
Imports System.Data.SqlClient

Public Class ReversionLibroCompraMIVA

    ''' <summary>
    ''' Every notice on this form goes through this popup. tiempo is passed as the auto-hide speed:
    ''' callers use 5000 for short notices and 30000 for the list of reverted numbers, so that list
    ''' stays on screen longer.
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
    ''' Builds today's date as two-digit day, two-digit month and four-digit year joined by slashes.
    ''' It is what the '*' key puts into either date box.
    ''' </summary>
    Private Function funFecha() As String
        funFecha = Format(Now, "dd") + "/" + Format(Now, "MM") + "/" + Format(Now, "yyyy")
    End Function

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

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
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

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim v As Short = Asc(e.KeyChar)
        ' Only digits, '/', backspace (8), Enter (13) and '*' are accepted. Any other key sets v
        ' to 0, and the check at the end marks it handled so it never reaches the box.
        Dim valida As Object = "0123456789" & "/" & Chr(8) & Chr(13) & "*"

        If InStr(valida, Chr(v)) = 0 Then
            v = 0

        Else
            If v = 13 Then TextBox2.Focus()

            ' '*' (42) replaces the whole text with today's date. Marking it handled keeps the '*'
            ' itself from being inserted after the date.
            If v = 42 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If

        End If

        If v = 0 Then e.Handled = True

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim v As Short = Asc(e.KeyChar)
        Dim valida As Object = "0123456789" & "/" & Chr(8) & Chr(13) & "*"

        If InStr(valida, Chr(v)) = 0 Then
            v = 0

        Else
            ' Enter continues the focus ring from the Hasta date to the first purchase number.
            If v = 13 Then NumericUpDown1.Focus()

            If v = 42 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If

        End If

        If v = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The number and voucher boxes filter no characters. They only use Enter to move focus, so
    ''' together with the date boxes Enter cycles TextBox1, TextBox2, NumericUpDown1,
    ''' NumericUpDown2, TextBox3, TextBox4 and back to TextBox1.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim Keyascii As Short = Asc(e.KeyChar)

        If Keyascii = 13 Then
            NumericUpDown2.Focus()
        End If

        If Keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim Keyascii As Short = Asc(e.KeyChar)

        If Keyascii = 13 Then
            TextBox3.Focus()
        End If

        If Keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim Keyascii As Short = Asc(e.KeyChar)

        If Keyascii = 13 Then
            TextBox4.Focus()
        End If

        If Keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim Keyascii As Short = Asc(e.KeyChar)

        If Keyascii = 13 Then
            TextBox1.Focus()
        End If

        If Keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys walk the same ring as Enter. Up on TextBox1 wraps to TextBox4, and Down on
    ''' TextBox4 wraps to TextBox1.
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

    ' *** Tomar Templates de los Controles en el Panel ***
    Private Sub AsignarEventos(ByVal elControl As Control)

        ' Only the direct children of elControl are visited, so controls nested inside a panel or
        ' group box keep their own font and color.
        Dim objFunciones As New Funcion.Funcion

        ' Cargar los Valores del Color determinado X el User para los diversos controles
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        Dim Tam4 As Single = TAMANO4 + 0.25
        Dim unControl As Control

        For Each unControl In elControl.Controls()
            ' Every direct child gets Salir, so pressing Escape in any of them closes the form.
            AddHandler unControl.KeyPress, AddressOf Salir

            ' Matching is by exact runtime type name, so a subclass with a different name gets no
            ' styling. TxtConta and TxtMoneda are styled like plain text boxes.
            If unControl.GetType.Name = "TextBox" Or unControl.GetType.Name = "RadioButton" Or unControl.GetType.Name = "TxtConta" Or unControl.GetType.Name = "ComboBox" Or unControl.GetType.Name = "TxtMoneda" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR1), objFunciones.ColorGreen(CONCOLOR1), objFunciones.ColorBlue(CONCOLOR1))
            End If

            If unControl.GetType.Name = "Label" Or unControl.GetType.Name = "GroupBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR2), objFunciones.ColorGreen(CONCOLOR2), objFunciones.ColorBlue(CONCOLOR2))
            End If

            If unControl.GetType.Name = "CheckBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR4), objFunciones.ColorGreen(CONCOLOR4), objFunciones.ColorBlue(CONCOLOR4))
            End If

            If unControl.GetType.Name = "Button" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR3), objFunciones.ColorGreen(CONCOLOR3), objFunciones.ColorBlue(CONCOLOR3))
            End If


        Next

    End Sub

    ''' <summary>
    ''' Key code 27 is Escape. All other keys pass through untouched.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If Keyascii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' AsignarEventos must run once per form instance. Calling it again would attach Salir a second
    ''' time to each child.
    ''' </summary>
    Private Sub ReversionLibroCompraMIVA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub cmdRevertir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRevertir.Click

        ' Blocks a reversion with no filter at all. Any single filled value lets it through, and
        ' the filters left empty or zero reach RevertirLibroCompraMIVA as they are.
        If TextBox1.Text = "" And TextBox2.Text = "" And TextBox3.Text = "" And TextBox4.Text = "" And NumericUpDown1.Value = 0 And NumericUpDown2.Value = 0 Then
            Mensaje("No ha cargado ningún parametro", 5000)
            TextBox1.Focus()
            Exit Sub
        End If

        Dim Mensajes As New frmMensaje
        Mensajes.lblMensaje.Text = "Desea Revertir los Asientos?"
        ' The work only runs when frmMensaje closes with Yes. Its dialog result is read after
        ' ShowDialog returns, and then the dialog is disposed.
        Mensajes.ShowDialog()

        If Mensajes.DialogResult = Windows.Forms.DialogResult.Yes Then
            Revertir()
        End If

        Mensajes.Dispose()

    End Sub

    Private Sub Revertir()

        ' The purchase number range is checked only when at least one end is non-zero. Setting
        ' Desde to 10 and leaving Hasta at 0 fails here because 0 < 10, while equal ends such as
        ' 10 and 10 pass.
        If NumericUpDown1.Value <> 0 Or NumericUpDown2.Value <> 0 Then

            If NumericUpDown2.Value < NumericUpDown1.Value Then
                Mensaje("Hasta Nº de Compra debe ser mayor a Desde Nº", 5000)
                NumericUpDown2.Focus()
                Exit Sub
            End If

        End If

        ' Each date is checked here when it is filled in. An empty date is passed as it is.
        If TextBox1.Text <> "" Then

            If Not IsDate(TextBox1.Text) Then
                Mensaje("Debe cargar una fecha para Desde Fecha de Compra", 5000)
                TextBox1.Focus()
                Exit Sub
            Else
                ' Writing CDate back to the box rewrites the typed text in the current culture's
                ' date format before it is sent.
                TextBox1.Text = CDate(TextBox1.Text)
            End If

        End If

        If TextBox2.Text <> "" Then

            If Not IsDate(TextBox2.Text) Then
                Mensaje("Debe cargar una fecha para Hasta Fecha de Compra", 5000)
                TextBox2.Focus()
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If

        End If

        ' *** Proceder a la Reversión de los Asientos ***
        Dim obj As New sentGenerar.Generar
        Dim asientos(999999) As String
        Dim i As Integer = 1
        Dim bandera As Boolean = True
        Dim textoMensaje As String

        ' Dates and voucher numbers go as text and purchase numbers as decimals, after the user
        ' and company codes. The returned array is read from index 1.
        asientos = obj.RevertirLibroCompraMIVA(UsuCodigo, EmpCodigo, TextBox1.Text, TextBox2.Text, NumericUpDown1.Value, NumericUpDown2.Value, TextBox3.Text, TextBox4.Text)

        textoMensaje = "Asientos Revertidos " & vbCrLf
        textoMensaje = textoMensaje & "Nros.:  "

        While bandera = True

            ' A first element of -1 means nothing matched, and 0 means the reversion failed.
            ' Either one replaces the header text, and the check below then stops the loop at
            ' once.
            If asientos(1) = -1 Then
                bandera = False
                textoMensaje = "No hay Asientos para revertir"
            End If

            If asientos(1) = 0 Then
                bandera = False
                textoMensaje = "Ha ocurrido un Error al Revertir los Asientos"
            End If

            ' Numbers are appended until the first 0 or -1 ends the list. A result of 15, 16, 0 in
            ' elements 1 to 3 gives "Asientos Revertidos", a line break, then "Nros.:  15  16  ".
            If asientos(i) <> 0 And asientos(i) <> -1 Then
                textoMensaje = textoMensaje & asientos(i) & "  "
            Else
                bandera = False
            End If

            i = i + 1

        End While

        ' Only the failure message gets the short display time. Both the list of numbers and the
        ' nothing-found message use 30000.
        If textoMensaje = "Ha ocurrido un Error al Revertir los Asientos" Then
            Mensaje(textoMensaje, 5000)
        Else
            Mensaje(textoMensaje, 30000)
        End If

    End Sub

    ''' <summary>
    ''' When focus leaves the box, non-blank text must parse as a date. Otherwise focus is sent
    ''' back. A valid date is rewritten with CDate, as Revertir does.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox1.Focus()
                Exit Sub
            End If
            TextBox1.Text = CDate(TextBox1.Text)
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox2.Focus()
                Exit Sub
            End If
            TextBox2.Text = CDate(TextBox2.Text)
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' Without a Handles clause, this runs only for a control attached with AddHandler. It sends
    ''' Down to TextBox1 and Up to TextBox4.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then TextBox1.Focus()
        If e.KeyCode = Keys.Up Then TextBox4.Focus()
    End Sub

    ''' <summary>
    ''' Like the other unfiltered boxes, Enter moves focus, here to TextBox1.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Keyascii As Short = Asc(e.KeyChar)

        If Keyascii = 13 Then
            TextBox1.Focus()
        End If

        If Keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCuerpo.Click

    End Sub
End Class
