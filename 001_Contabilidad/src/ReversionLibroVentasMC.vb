Imports System.Drawing.Color

Public Class ReversionLibroVentasMC

    ''' <summary>
    ''' Holds the SQL filter fragment that ArmarCondicion rebuilds from scratch on each call and
    ''' Revertir passes to the generator. Every clause it holds starts with " AND ", and it stays
    ''' empty when no bound is given.
    ''' </summary>
    Dim condiciones As String


    ''' <summary>
    ''' Shows a message in the form's popup with a fixed title. It brings the popup to the front
    ''' first so it is not hidden behind other controls. The tiempo value is used as the auto-hide
    ''' speed: callers pass 5000 for errors and 30000 for the list of reverted entries.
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
    ''' Builds today's date as zero-padded two-digit day, two-digit month and four-digit year joined
    ''' by slashes, the same layout the date boxes expect. For example, day 7 of month 3 gives
    ''' "07/03/" followed by the year.
    ''' </summary>
    Private Function funFecha() As String
        Dim Dia, Mes, Ano As String
        Dia = Format(Now, "dd")
        Mes = Format(Now, "MM")
        Ano = Format(Now, "yyyy")
        funFecha = Dia + "/" + Mes + "/" + Ano
    End Function

    ''' <summary>
    ''' Resets every filter to "no bound". Empty text and 0 are the values that ArmarCondicion and
    ''' Validaciones treat as not entered.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.NumericUpDown1.Value = 0
        Me.NumericUpDown2.Value = 0
    End Sub

    ''' <summary>
    ''' Sets the captions. ArmarCondicion maps TextBox1/2 to the sale date, NumericUpDown1/2 to
    ''' V.NUMVENTA and TextBox3/4 to V.NUMCOMPROBANTE, so the captions describe those pairs in that
    ''' order.
    ''' </summary>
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

    ''' <summary>
    ''' Hover feedback: the button text turns LightSeaGreen while the mouse moves over it and
    ''' returns to Black when the mouse leaves.
    ''' </summary>
    Private Sub cmdRevertir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRevertir.MouseLeave
        cmdRevertir.ForeColor = Black
    End Sub

    Private Sub cmdRevertir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRevertir.MouseMove
        cmdRevertir.ForeColor = LightSeaGreen
    End Sub

    ''' <summary>
    ''' Same hover colouring for the exit button.
    ''' </summary>
    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = LightSeaGreen
    End Sub

    ''' <summary>
    ''' Only digits, "/", backspace (8), Enter (13) and "*" (42) pass the filter. Any other
    ''' character sets aKey to 0 and is swallowed at the end.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim aKey As Short
        Dim elTexto As Object
        aKey = Asc(e.KeyChar)
        elTexto = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(elTexto, Chr(aKey)) = 0 Then
            aKey = 0
        Else
            ' Inserts the date separators automatically. When a digit is typed and the box already
            ' holds 2 or 5 characters, "/" is appended before the digit lands. For example, "07"
            ' plus "0" becomes "07/0", and "07/03" plus "2" becomes "07/03/2".
            If aKey <> 8 And aKey <> 47 And aKey <> 13 And (Me.TextBox1.Text.Length = 2 Or Me.TextBox1.Text.Length = 5) Then
                Me.TextBox1.AppendText("/")
            End If
            If aKey = 13 Then
                TextBox2.Focus()
            End If

            ' "*" replaces the whole box with today's date and marks the key handled, so the
            ' asterisk itself is never inserted.
            If aKey = 42 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Mirrors TextBox1_KeyPress with the same filter, separators and "*" shortcut. Here Enter
    ''' advances to NumericUpDown1 and the message names the Hasta date.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim aKey As Short
        Dim elTexto As Object
        aKey = Asc(e.KeyChar)
        elTexto = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(elTexto, Chr(aKey)) = 0 Then
            aKey = 0
        Else
            If aKey <> 8 And aKey <> 47 And aKey <> 13 And (Me.TextBox2.Text.Length = 2 Or Me.TextBox2.Text.Length = 5) Then
                Me.TextBox2.AppendText("/")
            End If
            If aKey = 13 Then
                NumericUpDown1.Focus()
            End If
            If aKey = 42 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter chain across the form: TextBox1 → TextBox2 → NumericUpDown1 → NumericUpDown2 →
    ''' TextBox3 → TextBox4 → back to TextBox1. Unlike the date boxes, these handlers do not filter
    ''' characters.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim aKey As Short
        aKey = Asc(e.KeyChar)
        If aKey = 13 Then
            NumericUpDown2.Focus()
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim aKey As Short
        aKey = Asc(e.KeyChar)
        If aKey = 13 Then
            TextBox3.Focus()
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter moves from the first voucher number to the second.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim aKey As Short
        aKey = Asc(e.KeyChar)
        If aKey = 13 Then
            TextBox4.Focus()
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter wraps from the last field back to TextBox1, closing the cycle.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim aKey As Short
        aKey = Asc(e.KeyChar)
        If aKey = 13 Then
            TextBox1.Focus()
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Down follows the same order as the Enter chain and Up goes the reverse way, with TextBox1 Up
    ''' wrapping to TextBox4. The numeric controls have no KeyDown handler in this class, so arrows
    ''' pressed there do not move focus from here.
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
    ''' Walks only the direct children of elControl, not controls nested inside containers. It
    ''' attaches Salir to each child's KeyPress so Escape closes the form from any of them, and a
    ''' second call would attach Salir again. Fonts are the configured TAMANO sizes plus 0.25
    ''' points, and colours come from the CONCOLOR values split into red, green and blue by Fun.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim Fun As New Funcion.Funcion
        Dim letra1 As Single = TAMANO1 + 0.25
        Dim letra2 As Single = TAMANO2 + 0.25
        Dim letra3 As Single = TAMANO3 + 0.25
        Dim letra4 As Single = TAMANO4 + 0.25
        Dim unControl As Windows.Forms.Control
        For Each unControl In elControl.Controls
            AddHandler unControl.KeyPress, AddressOf Salir
            With unControl
                ' Matching uses the exact runtime type name string, so a subclass with another
                ' name keeps its designer font and colour. Text-entry types use letra1 with
                ' CONCOLOR1, Label and GroupBox use letra2 with CONCOLOR2, CheckBox uses letra1
                ' with CONCOLOR4, and Button uses letra3 with CONCOLOR3.
                If .GetType.Name = "TextBox" Or .GetType.Name = "RadioButton" Or _
                .GetType.Name = "TxtConta" Or .GetType.Name = "ComboBox" Or .GetType.Name = "TxtMoneda" Then
                    .Font = New Font("Microsoft Sans Serif", letra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    .ForeColor = Color.FromArgb(Fun.ColorRed(CONCOLOR1), Fun.ColorGreen(CONCOLOR1), Fun.ColorBlue(CONCOLOR1))
                End If
                If .GetType.Name = "Label" Or .GetType.Name = "GroupBox" Then
                    .Font = New Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    .ForeColor = Color.FromArgb(Fun.ColorRed(CONCOLOR2), Fun.ColorGreen(CONCOLOR2), Fun.ColorBlue(CONCOLOR2))
                End If
                If .GetType.Name = "CheckBox" Then
                    .Font = New Font("Microsoft Sans Serif", letra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    .ForeColor = Color.FromArgb(Fun.ColorRed(CONCOLOR4), Fun.ColorGreen(CONCOLOR4), Fun.ColorBlue(CONCOLOR4))
                End If
                If .GetType.Name = "Button" Then
                    .Font = New Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    .ForeColor = Color.FromArgb(Fun.ColorRed(CONCOLOR3), Fun.ColorGreen(CONCOLOR3), Fun.ColorBlue(CONCOLOR3))
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Shared KeyPress handler attached by AsignarEventos. It runs alongside each control's own
    ''' KeyPress handler.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'declaro una variable tipo entera, esta variable almacenará la tecla pulsada
        Dim aKey As Short
        'obtiene el codigo Ascii de la tecla que presiona el usuario
        aKey = Asc(e.KeyChar)
        'si presionan escape
        If aKey = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Styling and handler wiring run first, then the captions, then the reset to empty bounds, and
    ''' finally focus goes to the first date.
    ''' </summary>
    Private Sub ReversionLibroVentasMC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        TextBox1.Focus()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The reversal runs only after Validaciones passes and the user answers Yes in the
    ''' confirmation dialog. The form is disabled and shows a wait cursor during the call, and the
    ''' Finally block restores both even if Revertir throws. The dialog is disposed whatever the
    ''' answer.
    ''' </summary>
    Private Sub cmdRevertir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRevertir.Click
        If Validaciones() = True Then
            Dim DlgMensaje As New frmMensaje
            DlgMensaje.lblMensaje.Text = "Desea Revertir los Asientos?"
            DlgMensaje.ShowDialog()
            If DlgMensaje.DialogResult = DialogResult.Yes Then
                Me.Refresh()
                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor
                Try
                    Revertir()
                Finally
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
            DlgMensaje.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' For each pair of bounds: both given produces BETWEEN, only the upper produces &lt;=, only
    ''' the lower produces &gt;=, and neither adds nothing. For example, sale numbers 0 and 150 add
    ''' " AND V.NUMVENTA &lt;= CONVERT(NUMERIC, '150')". Single quotes in typed text are doubled
    ''' before the text is embedded in the SQL string.
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        ' A numeric box whose text was cleared is forced to 0 so the comparisons below treat it as
        ' "no bound".
        If NumericUpDown1.Text = "" Then NumericUpDown1.Value = 0
        If NumericUpDown2.Text = "" Then NumericUpDown2.Value = 0

        ' The date text is embedded as it stands after Revertir's CDate round trip and is cast to
        ' DATETIME on the server. When reached from cmdRevertir_Click, Validaciones has already
        ' required both dates.
        If TextBox1.Text.Trim.Length > 0 And TextBox2.Text.Trim.Length > 0 Then condiciones = condiciones & " AND V.FECCOMPROBANTE BETWEEN CAST('" & TextBox1.Text.Trim().Replace("'", "''") & "' AS DATETIME) AND CAST('" & TextBox2.Text.Trim().Replace("'", "''") & "' AS DATETIME)"
        If TextBox1.Text.Trim.Length = 0 And TextBox2.Text.Trim.Length > 0 Then condiciones = condiciones & " AND V.FECCOMPROBANTE <= CAST('" & TextBox2.Text.Trim().Replace("'", "''") & "' AS DATETIME)"
        If TextBox1.Text.Trim.Length > 0 And TextBox2.Text.Trim.Length = 0 Then condiciones = condiciones & " AND V.FECCOMPROBANTE >=  CAST('" & TextBox1.Text.Trim().Replace("'", "''") & "' AS DATETIME)"

        If NumericUpDown1.Value > 0 And NumericUpDown2.Value > 0 Then condiciones = condiciones & " AND V.NUMVENTA BETWEEN CONVERT(NUMERIC, '" & NumericUpDown1.Value & "') AND CONVERT(NUMERIC, '" & NumericUpDown2.Value & "')"
        If NumericUpDown1.Value = 0 And NumericUpDown2.Value > 0 Then condiciones = condiciones & " AND V.NUMVENTA <= CONVERT(NUMERIC, '" & NumericUpDown2.Value & "')"
        If NumericUpDown1.Value > 0 And NumericUpDown2.Value = 0 Then condiciones = condiciones & " AND V.NUMVENTA >= CONVERT(NUMERIC, '" & NumericUpDown1.Value & "')"

        ' Voucher numbers come from free text. For example, TextBox3 "10" with TextBox4 empty adds
        ' " AND V.NUMCOMPROBANTE >= CONVERT(NUMERIC, '10')".
        If TextBox3.Text.Trim.Length > 0 And TextBox4.Text.Trim.Length > 0 Then condiciones = condiciones & " AND V.NUMCOMPROBANTE BETWEEN CONVERT(NUMERIC, '" & TextBox3.Text.Trim.Replace("'", "''") & "') AND CONVERT(NUMERIC, '" & TextBox4.Text.Trim.Replace("'", "''") & "') "
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length > 0 Then condiciones = condiciones & " AND V.NUMCOMPROBANTE <= CONVERT(NUMERIC, '" & TextBox4.Text.Trim.Replace("'", "''") & "')"
        If TextBox3.Text.Trim.Length > 0 And TextBox4.Text.Trim.Length = 0 Then condiciones = condiciones & " AND V.NUMCOMPROBANTE >= CONVERT(NUMERIC, '" & TextBox3.Text.Trim.Replace("'", "''") & "')"
    End Sub

    ''' <summary>
    ''' The order check runs when either sale number is nonzero. 0 and 50 passes because 50 ≥ 0,
    ''' while 100 and 50 is rejected, and so is 100 with the upper bound left at 0.
    ''' </summary>
    Private Sub Revertir()
        If NumericUpDown1.Value <> 0 Or NumericUpDown2.Value <> 0 Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                Mensaje("Hasta Nº de Venta debe ser mayor a Desde Nº", 5000)
                NumericUpDown2.Focus()
                Exit Sub
            End If
        End If
        ' Each nonblank date must pass IsDate and is then rewritten through CDate into the current
        ' culture's date text before ArmarCondicion reads it.
        If TextBox1.Text <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("Debe cargar una fecha para Desde Fecha de Venta", 5000)
                TextBox1.Focus()
                Exit Sub
            Else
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
        ' The generator's result replaces the local array, and the loop reads it starting at index
        ' 1. Index 1 equal to "0" means nothing to revert, and -1 means an error. Otherwise
        ' numbers are appended until the first element equal to 0 or -1, so a result of 15, 16, 0
        ' lists "15  16". The loop stops only at such an element, so the returned array must
        ' contain one after the last number.
        Dim sentGenMC As New sentGenerarMC.GenerarMC
        Dim sentGen As New sentGenerar.Generar
        Dim asientosGen(999999) As String
        Dim i As Integer = 1
        Dim bandera As Boolean = True
        ArmarCondicion()
        asientosGen = sentGen.ReversionAsientosLibroVentasMIvaMCuentaPorFechaPorSucursal(UsuCodigo, EmpCodigo, condiciones)
        Dim strMensaje As String = "Asientos Revertidos " & vbNewLine
        strMensaje &= "Nros.:  "
        Dim num As String
        num = asientosGen(1)
        Do While bandera = True
            If asientosGen(1) = "0" Then
                bandera = False
                strMensaje = "No hay Asientos para revertir"
            End If
            If asientosGen(1) = -1 Then
                bandera = False
                strMensaje = "Ha ocurrido un Error al Revertir los Asientos"
            End If
            If asientosGen(i) <> 0 And asientosGen(i) <> -1 Then
                strMensaje &= asientosGen(i) & "  "
            Else
                bandera = False
            End If
            i = i + 1
        Loop
        ' Errors stay on screen for 5000, while the list of numbers or the "nothing to revert"
        ' notice stays for 30000 so the user has time to read it.
        If strMensaje = "Ha ocurrido un Error al Revertir los Asientos" Then
            Mensaje(strMensaje, 5000)
        Else
            Mensaje(strMensaje, 30000)
        End If
    End Sub

    ''' <summary>
    ''' After focus leaves, nonblank text that is not a date raises a message and pulls focus back.
    ''' A valid date is rewritten through CDate into the culture's date form. A blank box is
    ''' accepted here.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox1.Focus()
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check and normalisation for the Hasta date.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox2.Focus()
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Down sends focus to TextBox1 and Up to TextBox4.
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
    ''' Enter sends focus to TextBox1.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim aKey As Short
        aKey = Asc(e.KeyChar)
        If aKey = 13 Then
            TextBox1.Focus()
        End If
        If aKey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Rejects a search with no filter at all, then requires both dates. The number ranges are
    ''' optional. It returns True only when both date boxes are nonblank, so every reversal started
    ''' from the button carries a date range.
    ''' </summary>
    Private Function Validaciones() As Boolean
        If TextBox1.Text.Trim = "" And TextBox2.Text.Trim = "" And TextBox3.Text.Trim = "" And TextBox4.Text.Trim = "" And NumericUpDown1.Value = 0 And NumericUpDown2.Value = 0 Then
            Mensaje("No ha ingresado ningún parametro", 5000)
            TextBox1.Focus()
            Validaciones = False
            Exit Function
        End If
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese Fecha desde", 5000)
            TextBox1.Focus()
            Validaciones = False
            Exit Function
        End If
        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese Fecha hasta", 5000)
            TextBox2.Focus()
            Validaciones = False
            Exit Function
        End If
        Return True
    End Function

    Private Sub imgCuerpo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgCuerpo.Click

    End Sub
End Class
