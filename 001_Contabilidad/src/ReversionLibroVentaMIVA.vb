' Lets the user choose a range of sale dates, sale numbers and voucher numbers and then revert the
' matching sales-book accounting entries. On load, AsignarEventos styles the form's controls and
' attaches the Escape-to-close handler, and the other handlers move focus between the six inputs
' in a fixed cycle. cmdRevertir_Click requires at least one filter and a Yes confirmation before
' Revertir validates the inputs and calls Generar.RevertirLibroVentaMIVA. Revertir turns the
' returned array into a popup through Mensaje, the single feedback channel for every validation
' and result message.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports MetroFramework

Public Class ReversionLibroVentaMIVA

    ''' <summary>
    ''' Shows a self-hiding popup on WinPopup1; callers pass 5000 for errors and hints and 30000 for
    ''' the list of reverted entries so it stays up longer.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)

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
    ''' Builds today's date as a two-digit day, two-digit month and four-digit year joined by
    ''' slashes; the date fields use it when the user types the asterisk shortcut.
    ''' </summary>
    Private Function funFecha() As String
        Dim mFecha As String
        mFecha = Format(Now, "dd")
        mFecha = mFecha & "/" & Format(Now, "MM")
        mFecha = mFecha & "/" & Format(Now, "yyyy")
        Return mFecha
    End Function

    ''' <summary>
    ''' Empties all six filters, and the Load handler calls it; cmdRevertir_Click treats these empty
    ''' and zero values as "no filter entered".
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
    End Sub
    ''' <summary>
    ''' TextBox1 and TextBox2 hold the sale date range, NumericUpDown1 and NumericUpDown2 the sale
    ''' number range, and TextBox3 and TextBox4 the voucher number range.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Fecha de Venta"
        Label2.Text = "Hasta Fecha de Venta"
        Label3.Text = "Desde Nº de Venta"
        Label4.Text = "Hasta Nº de Venta"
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

    ''' <summary>
    ''' Accepts only digits, slash, Backspace, Enter and asterisk; any other key is set to 0 and
    ''' swallowed. Enter moves to TextBox2, and asterisk replaces the text with today's date and is
    ''' itself swallowed so it is never inserted.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        Dim cads As Object
        tecla = Asc(e.KeyChar)
        cads = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(cads, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox2.Focus()
            End If
            If tecla = 42 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1_KeyPress, but Enter moves on to NumericUpDown1 and the asterisk
    ''' fills the "Hasta" date.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        Dim cads As Object
        tecla = Asc(e.KeyChar)
        cads = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(cads, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                NumericUpDown1.Focus()
            End If
            If tecla = 42 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only Enter is acted on, moving to NumericUpDown2; other keys reach the control unchanged.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim tecla As Short
		tecla = Asc(e.KeyChar)
		If tecla = 13 Then
			NumericUpDown2.Focus()
		End If
		If tecla = 0 Then
			e.Handled = True
		End If
    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim tecla As Short
		tecla = Asc(e.KeyChar)
		If tecla = 13 Then
			TextBox3.Focus()
		End If
		If tecla = 0 Then
			e.Handled = True
		End If
    End Sub

    ''' <summary>
    ''' Enter continues the cycle to TextBox4, which in turn wraps back to TextBox1, so Enter walks
    ''' TextBox1, TextBox2, NumericUpDown1, NumericUpDown2, TextBox3, TextBox4 in a loop.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short
		tecla = Asc(e.KeyChar)
		If tecla = 13 Then
			TextBox4.Focus()
		End If
		If tecla = 0 Then
			e.Handled = True
		End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short
		tecla = Asc(e.KeyChar)
		If tecla = 13 Then
			TextBox1.Focus()
		End If
		If tecla = 0 Then
			e.Handled = True
		End If
    End Sub

    ''' <summary>
    ''' The arrow keys follow the same cycle as Enter, with Up moving backwards; from TextBox1, Up
    ''' wraps round to TextBox4.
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
    ''' Walks the direct children of elControl, and the form is passed in at load. Every child gets
    ''' the Salir KeyPress handler. Controls are matched by the simple type name, so text inputs,
    ''' labels, check boxes and buttons each get a font size of TAMANO1, TAMANO2 or TAMANO3 plus
    ''' 0.25 points. Each also gets a color built from CONCOLOR1 to CONCOLOR4 through ColorRed,
    ''' ColorGreen and ColorBlue.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim miFunc As New Funcion.Funcion
        Dim MiControl As Control
        Dim Fuente1, Fuente2, Fuente3, Fuente4 As Single
        Fuente1 = TAMANO1 + 0.25
        Fuente2 = TAMANO2 + 0.25
        Fuente3 = TAMANO3 + 0.25
        Fuente4 = TAMANO4 + 0.25

        For Each MiControl In elControl.Controls
            AddHandler MiControl.KeyPress, AddressOf Salir
            If MiControl.GetType.Name = "TextBox" Or MiControl.GetType.Name = "RadioButton" Or _
            MiControl.GetType.Name = "TxtConta" Or MiControl.GetType.Name = "ComboBox" Or _
            MiControl.GetType.Name = "TxtMoneda" Then
                MiControl.Font = New Font("Microsoft Sans Serif", Fuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                MiControl.ForeColor = Color.FromArgb(miFunc.ColorRed(CONCOLOR1), miFunc.ColorGreen(CONCOLOR1), miFunc.ColorBlue(CONCOLOR1))
            End If
            If MiControl.GetType.Name = "Label" Or MiControl.GetType.Name = "GroupBox" Then
                MiControl.Font = New Font("Microsoft Sans Serif", Fuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                MiControl.ForeColor = Color.FromArgb(miFunc.ColorRed(CONCOLOR2), miFunc.ColorGreen(CONCOLOR2), miFunc.ColorBlue(CONCOLOR2))
            End If
            If MiControl.GetType.Name = "CheckBox" Then
                MiControl.Font = New Font("Microsoft Sans Serif", Fuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                MiControl.ForeColor = Color.FromArgb(miFunc.ColorRed(CONCOLOR4), miFunc.ColorGreen(CONCOLOR4), miFunc.ColorBlue(CONCOLOR4))
            End If
            If MiControl.GetType.Name = "Button" Then
                MiControl.Font = New Font("Microsoft Sans Serif", Fuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                MiControl.ForeColor = Color.FromArgb(miFunc.ColorRed(CONCOLOR3), miFunc.ColorGreen(CONCOLOR3), miFunc.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Attached to each control by AsignarEventos, so pressing Escape (27) in any of them closes
    ''' the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Styling runs before Limpiar and the focus call, so the handlers are attached and the fields
    ''' start empty with the cursor in the first date.
    ''' </summary>
    Private Sub ReversionLibroVentaMIVA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        TextBox1.Focus()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub cmdRevertir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRevertir.Click

        ' All six filters at their cleared values means no criterion was given, so nothing is sent
        ' and the user is told so.
        If TextBox1.Text = "" And TextBox2.Text = "" And TextBox3.Text = "" And _
        TextBox4.Text = "" And NumericUpDown1.Value = 0 And NumericUpDown2.Value = 0 Then
            Mensaje("No ha cargado ningún parametro", 5000)
            TextBox1.Focus()
            Exit Sub
        End If

        ' The reversion runs only on a Yes answer in the confirmation dialog, and the dialog is
        ' disposed on both paths.
        Dim DlgMensaje As New frmMensaje
        DlgMensaje.lblMensaje.Text = "Desea Revertir los Asientos?"
        DlgMensaje.ShowDialog()
        If DlgMensaje.DialogResult = DialogResult.Yes Then
            Call Revertir()
            DlgMensaje.Dispose()
        Else
            DlgMensaje.Dispose()
        End If

    End Sub

    Private Sub Revertir()

        ' The range check only applies when either bound is nonzero: 3 to 8 passes and 10 to 5 is
        ' rejected. 0 to 5 passes, while 10 to 0 is rejected because 0 is less than 10.
        If NumericUpDown1.Value <> 0 Or NumericUpDown2.Value <> 0 Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                Mensaje("Hasta Nº de Venta debe ser mayor a Desde Nº", 5000)
                NumericUpDown2.Focus()
                Exit Sub
            End If
        End If

        If TextBox1.Text <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("Debe cargar una fecha para Desde Fecha de Venta", 5000)
                TextBox1.Focus()
                Exit Sub
            Else
                ' Assigning the parsed Date back to the text box rewrites the entry in the current
                ' culture's date format before it is passed on as text.
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If

        If TextBox2.Text <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("Debe cargar una fecha para Hasta Fecha de Venta", 5000)
                TextBox2.Focus()
                Exit Sub
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If

        Dim Revertir As New sentGenerar.Generar
        Dim Desde(999999) As String
        Dim i As Integer = 1
        Dim mDatos As Boolean = True
        ' The voucher bounds in TextBox3 and TextBox4 are passed as raw text with no check, and an
        ' empty date box is passed as an empty string.
        Desde = Revertir.RevertirLibroVentaMIVA(UsuCodigo, EmpCodigo, TextBox1.Text, TextBox2.Text, NumericUpDown1.Value, NumericUpDown2.Value, TextBox3.Text, TextBox4.Text)

        Dim mNros As String = "Asientos Revertidos " & vbCrLf
        mNros = mNros & "Nros.:  "
        ' Reads the returned array from index 1. -1 in slot 1 means nothing to revert, and 0 in
        ' slot 1 means an error. Otherwise entries are appended until the first 0 or -1: slots of
        ' 15, 16 and 0 give "Nros.:  15  16  ".
        While mDatos
            If CDbl(Desde(1)) = -1 Then
                mDatos = False
                mNros = "No hay Asientos para revertir"
            End If
            If CDbl(Desde(1)) = 0 Then
                mDatos = False
                mNros = "Ha ocurrido un Error al Revertir los Asientos"
            End If
            If CDbl(Desde(i)) <> 0 And CDbl(Desde(i)) <> -1 Then
                mNros = mNros & Desde(i) & "  "
            Else
                mDatos = False
            End If
            i = i + 1
        End While

        ' Only the error text gets the short 5000 display time; both the "nothing to revert"
        ' notice and the list of numbers use 30000.
        If mNros = "Ha ocurrido un Error al Revertir los Asientos" Then
            Mensaje(mNros, 5000)
        Else
            Mensaje(mNros, 30000)
        End If

    End Sub

    ''' <summary>
    ''' Normalizes a valid date as soon as the user leaves the field; an invalid one shows a message
    ''' and puts focus back. Blank or whitespace-only input is left as it is.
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

	''' <summary>
	''' Same check and normalization as TextBox1_Validated, applied to the "Hasta" date.
	''' </summary>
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
    ''' Has no Handles clause, so it only runs if attached elsewhere; it moves Down to TextBox1 and
    ''' Up to TextBox4.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then
            TextBox1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause either; when attached, Enter moves focus to TextBox1.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            TextBox1.Focus()
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCuerpo.Click

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
