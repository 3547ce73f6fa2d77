''' <summary>
''' Renumbers the accounting entries of company EmpCodigo over its fiscal period once the user
''' confirms through the Si control. On load, AsignarEventos styles the form's direct child controls
''' and hooks Escape to close the form. TextBox1 accepts only date characters, and Enter moves focus
''' from it to Si or No and then to cmdRenumerar. The renumber click reads the period bounds from
''' Funcion.Funcion, passes them with TextBox1's text to sentProcesos.Procesos, and reports the
''' outcome through Mensaje.
''' </summary>
Public Class Renumeracion

    ''' <summary>
    ''' Shows mensaje_desplegar in the WinPopup1 popup under a fixed title, brought to the front
    ''' with auto-show, auto-hide and Gosth at speed 25; the form reports its validation results and
    ''' outcomes through here.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hovering over cmdCancelar turns its text LightSeaGreen, and leaving it restores black;
    ''' cmdRenumerar below uses the same pair of colors.
    ''' </summary>
    Private Sub cmdCancelar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.MouseLeave

        Me.cmdCancelar.ForeColor = Color.Black

    End Sub

    Private Sub cmdCancelar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCancelar.MouseMove

        Me.cmdCancelar.ForeColor = Color.LightSeaGreen

    End Sub

    Private Sub cmdRenumerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRenumerar.MouseLeave

        Me.cmdRenumerar.ForeColor = Color.Black

    End Sub

    Private Sub cmdRenumerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRenumerar.MouseMove

        Me.cmdRenumerar.ForeColor = Color.LightSeaGreen

    End Sub

    ''' <summary>
    ''' Nothing runs unless Si.Checked is true, so an unconfirmed choice or a No choice only shows a
    ''' message.
    ''' </summary>
    Private Sub cmdRenumerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRenumerar.Click

        If Si.Checked = True Then

            Dim lObj As sentProcesos.Procesos = New sentProcesos.Procesos
            Dim strDesde As String
            Dim strHasta As String

            Dim mifuncion As New Funcion.Funcion

            ' Both period bounds come back as strings for EmpCodigo. An empty value for either
            ' stops the renumbering before Procesos is called.
            strDesde = mifuncion.Periodo_Fecha_Inicio(EmpCodigo)
            strHasta = mifuncion.Periodo_Fecha_Fin(EmpCodigo)

            If strDesde = "" Or strHasta = "" Then

                Me.Mensaje("Ud. no tiene definido correctamente su período fiscal")
                Exit Sub

            Else

                ' TextBox1's text is passed as typed, and it may be empty because Load clears it
                ' and the key filter limits only which characters can be entered. The Boolean
                ' result only chooses which message appears.
                If lObj.RenumeracionDeAsientos(EmpCodigo, TextBox1.Text, strDesde, strHasta) Then

                    Me.Mensaje("Se han renumerado correctamente sus asientos")

                Else

                    Me.Mensaje("Ha ocurrido un error en su renumeración")

                End If

            End If
        Else

            Me.Mensaje("No ha seleccionado si desea renumerar sus asientos")

        End If

    End Sub

    ''' <summary>
    ''' Visits only the direct children of elControl, not controls nested inside a GroupBox, and
    ''' matches them by runtime class name. Each font size is the matching TAMANO value plus 0.25
    ''' points; for example, a TAMANO1 of 8 gives 8.25. Each color is rebuilt from the red, green
    ''' and blue parts of a CONCOLOR value.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Mifuncion As New Funcion.Funcion
        Dim tamanoFuente1 As Single, tamanoFuente2 As Single, tamanoFuente3 As Single, tamanoFuente4 As Single
        Dim laFuente As System.Drawing.Font
        ' Fuente y Color por defecto general
        tamanoFuente1 = TAMANO1 + 0.25
        tamanoFuente2 = TAMANO2 + 0.25
        tamanoFuente3 = TAMANO3 + 0.25
        tamanoFuente4 = TAMANO4 + 0.25
        For Each Ctrl As Control In elControl.Controls
            ' Every direct child gets Salir, styled or not, so Escape closes the form from any of
            ' them.
            AddHandler Ctrl.KeyPress, AddressOf Salir
            If Ctrl.GetType.Name = "TextBox" Or Ctrl.GetType.Name = "RadioButton" Or Ctrl.GetType.Name = "TxtConta" _
            Or Ctrl.GetType.Name = "ComboBox" Or Ctrl.GetType.Name = "TxtMoneda" Then
                laFuente = New Drawing.Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.Font = laFuente
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Mifuncion.ColorRed(CONCOLOR1), Mifuncion.ColorGreen(CONCOLOR1), Mifuncion.ColorBlue(CONCOLOR1))
            End If
            If Ctrl.GetType.Name = "Label" Or Ctrl.GetType.Name = "GroupBox" Then
                laFuente = New Drawing.Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.Font = laFuente
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Mifuncion.ColorRed(CONCOLOR2), Mifuncion.ColorGreen(CONCOLOR2), Mifuncion.ColorBlue(CONCOLOR2))
            End If
            ' CheckBox shares the text-field font size but takes its color from CONCOLOR4.
            If Ctrl.GetType.Name = "CheckBox" Then
                laFuente = New Drawing.Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.Font = laFuente
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Mifuncion.ColorRed(CONCOLOR4), Mifuncion.ColorGreen(CONCOLOR4), Mifuncion.ColorBlue(CONCOLOR4))
            End If
            If Ctrl.GetType.Name = "Button" Then
                laFuente = New Drawing.Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, 0)
                Ctrl.Font = laFuente
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Mifuncion.ColorRed(CONCOLOR3), Mifuncion.ColorGreen(CONCOLOR3), Mifuncion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shared KeyPress handler added in AsignarEventos; code 27 is Escape, which closes the form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' Load runs once per form, so the handlers from AsignarEventos are attached only once.
    ''' </summary>
    Private Sub Renumeracion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        TextBox1.Text = ""
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' The allowed set is the digits, the slash, backspace, Enter, and the asterisk that loads
        ' today's date.
        Dim numeros As Object = "0123456789/" & vbBack & vbCr & "*" ' buscando * para cargar fecha actual

        'permitino sólo numeros y el retroceso de tecla
        If InStr(numeros, Chr(KeyAscii)) = 0 Then
            ' Any other key, such as the letter a, gets an InStr result of 0, is zeroed here, and
            ' is then swallowed by e.Handled below.
            KeyAscii = 0
        End If
        ' Enter moves focus to whichever of Si or No is checked. If neither is checked, No is
        ' checked first, so the default is not to renumber.
        If KeyAscii = 13 Then
            If Si.Checked = True Then
                Si.Focus()
            End If
            If No.Checked = True Then
                No.Focus()
            End If
            If Si.Checked = False And No.Checked = False Then
                No.Checked = True
                No.Focus()
            End If

        End If
        ' The asterisk (42) replaces the whole text with funFecha's date and is marked handled, so
        ' the asterisk itself is not typed.
        If KeyAscii = 42 Then
            TextBox1.Text = funFecha()
            Me.Mensaje("Fecha de hoy cargada como fecha Desde")
            e.Handled = True
        End If

        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub
    ''' <summary>
    ''' Builds a two-digit day and month plus the four-digit year from Now; for example, day 5 of
    ''' month 3 gives 05/03/ followed by the year.
    ''' </summary>
    Private Function funFecha() As String
        Dim strFecha As String = Format(Now, "dd")
        strFecha = strFecha & "/" & Format(Now, "MM")
        strFecha = strFecha & "/" & Format(Now, "yyyy")
        Return strFecha
    End Function

    ''' <summary>
    ''' Enter moves focus to cmdRenumerar, which finishes the keyboard path from TextBox1;
    ''' No_KeyPress below does the same.
    ''' </summary>
    Private Sub Si_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then

            cmdRenumerar.Focus()

        End If

        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

    Private Sub No_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles No.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then

            cmdRenumerar.Focus()

        End If

        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Focus uses the same colors as hover, so reaching the button by keyboard shows the highlight
    ''' too; cmdCancelar's focus handlers below do the same.
    ''' </summary>
    Private Sub cmdRenumerar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRenumerar.GotFocus

        Me.cmdRenumerar.ForeColor = Color.LightSeaGreen

    End Sub

    Private Sub cmdRenumerar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRenumerar.LostFocus

        Me.cmdRenumerar.ForeColor = Color.Black

    End Sub

    Private Sub cmdCancelar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.GotFocus

        Me.cmdCancelar.ForeColor = Color.LightSeaGreen

    End Sub

    Private Sub cmdCancelar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.LostFocus

        Me.cmdCancelar.ForeColor = Color.Black

    End Sub

    Private Sub lblTitulo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTitulo.Click

    End Sub

    Private Sub No_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles No.CheckedChanged

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub imgPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPie.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub Si_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Si.CheckedChanged

    End Sub

    Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCuerpo.Click

    End Sub
End Class
