' Windows Forms dialog that generates the reopening journal entry for the current company. On load
' it fills in the fiscal period's start and end dates, suggests the day after the period end as
' the entry date, and loads the default cost center and currency together with that currency's
' exchange rates for the entry date. KeyPress handlers filter input, Enter and the arrow keys move
' between fields, and '*' either loads today's date or opens a lookup. Each field is checked when
' it loses focus. Generar moves the stored accounting-period dates one year forward, asks
' sentGenerar to build the entries, shows their numbers, and puts the original dates back in its
' Finally block. The first and last entry numbers are kept so that cmdDiario can open the
' journal-review form over that range.
Imports System.Windows.Forms
Imports Funcion.Funcion
Imports sentGenerar.Generar

Public Class GeneracionReapertura
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Form-wide helper used by every lookup, validation and default query below.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Dim talnoTec As New TalnoTec.Informes
    ''' <summary>
    ''' Holds the code picked in the lookup dialog. It is written only by buscar_tabla and read
    ''' right after by the '*' handlers of TextBox6 and TextBox7.
    ''' </summary>
    Dim campo_clave_tablas As String
    ''' <summary>
    ''' First and last entry numbers from the last Generar run, passed to the journal-review form by
    ''' cmdDiario_Click.
    ''' </summary>
    Dim DesdeDiario As Long
    Dim HastaDiario As Long
    ''' <summary>
    ''' Entry date for which the exchange rates were last loaded. TextBox4_Validated compares
    ''' against it so the rates are only queried again when the date really changes.
    ''' </summary>
    Dim FechaCotizacion As String

    ''' <summary>
    ''' Shows a self-hiding popup. tiempo goes to the auto-hide speed, so callers pass 5000 for
    ''' warnings and 30000 for the list of generated entry numbers so it stays up longer.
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
    Private Function funFecha() As String
        ' Builds today's date as dd/MM/yyyy from three separate Format calls with literal slashes,
        ' so the result does not depend on the culture's date separator.
        funFecha = Format(Now, "dd") + "/" + Format(Now, "MM") + "/" + Format(Now, "yyyy")
    End Function
    ''' <summary>
    ''' Resets every input and description to empty and sets both amount boxes to the configured
    ''' number of decimals. Load calls it before the period and default lookups, which then fill the
    ''' fields again.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        Label12.Text = ""
        Label13.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE

    End Sub
    ''' <summary>
    ''' Styles the direct children of elControl only, with no recursion, so controls inside a
    ''' container keep their own look. Each child also gets the Salir KeyPress handler, which makes
    ''' Escape close the form from any of those fields.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFuncion As New Funcion.Funcion
        Dim Tamano1 As Single = Principal.TAMANO1 + 0.25
        Dim Tamano2 As Single = Principal.TAMANO2 + 0.25
        Dim Tamano3 As Single = Principal.TAMANO3 + 0.25
        Dim Tamano4 As Single = Principal.TAMANO4 + 0.25
        Dim ctrl As Control
        For Each ctrl In elControl.Controls
            AddHandler ctrl.KeyPress, AddressOf Salir

            ' Matching uses the exact runtime type name, so a subclass of these controls with
            ' another name gets no font or color. The sizes are the configured sizes plus 0.25
            ' points.
            If ctrl.GetType.Name = "TextBox" Or ctrl.GetType.Name = "RadioButton" Or ctrl.GetType.Name = "TxtConta" Or ctrl.GetType.Name = "ComboBox" _
                Or ctrl.GetType.Name = "TxtMoneda" Then
                ctrl.Font = New Font("Microsoft Sans Serif", Tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(Principal.CONCOLOR1), Byte), CType(sentFuncion.ColorGreen(Principal.CONCOLOR1), Byte), CType(sentFuncion.ColorBlue(Principal.CONCOLOR1), Byte))
            End If
            If ctrl.GetType.Name = "Label" Or ctrl.GetType.Name = "GroupBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", Tamano2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(Principal.CONCOLOR2), Byte), CType(sentFuncion.ColorGreen(Principal.CONCOLOR2), Byte), CType(sentFuncion.ColorBlue(Principal.CONCOLOR2), Byte))
            End If
            If ctrl.GetType.Name = "CheckBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", Tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(Principal.CONCOLOR4), Byte), CType(sentFuncion.ColorGreen(Principal.CONCOLOR4), Byte), CType(sentFuncion.ColorBlue(Principal.CONCOLOR4), Byte))
            End If
            If ctrl.GetType.Name = "Button" Then
                ctrl.Font = New Font("Microsoft Sans Serif", Tamano3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = System.Drawing.Color.FromArgb(CType(sentFuncion.ColorRed(Principal.CONCOLOR3), Byte), CType(sentFuncion.ColorGreen(Principal.CONCOLOR3), Byte), CType(sentFuncion.ColorBlue(Principal.CONCOLOR3), Byte))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shared KeyPress handler added by AsignarEventos. Character code 27 (Escape) closes the form,
    ''' and every other key passes through to the control's own handler.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' The order matters. PeriodoFiscal must fill TextBox2 before the entry date is derived from
    ''' it, and TextBox4 must hold that date before MonedaPredeterminada asks for the exchange rates
    ''' of that day.
    ''' </summary>
    Private Sub GeneracionReapertura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        cmdDiario.Visible = False
        Limpiar()
        PeriodoFiscal()
        ' Suggested entry date is the day after the period end. For example, a period ending on
        ' the last day of a month gives the first day of the next month, because AddDays(1) rolls
        ' the month and year over.
        TextBox4.Text = CDate(TextBox2.Text).AddDays(1)
        CentroCostoPredeterminado()
        MonedaPredeterminada()
        ' Title and default description are set after Limpiar, so clearing does not wipe them.
        lblTitulo.Text = "Generación Asiento de Reapertura"
        TextBox5.Text = "ASIENTO DE REAPERTURA"

    End Sub

    ''' <summary>
    ''' Date field filter: only digits, '/', Backspace, Enter and '*' get through. Setting KeyAscii
    ''' to 0 marks a rejected key, and the check at the end then sets Handled so the character never
    ''' reaches the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            ' The '*' is swallowed (Handled = True), so only the date is left in the box and not
            ' the asterisk.
            If KeyAscii = 42 Then
                'ES UN ASTERISCO
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If
        End If
        ' A rejected key is dropped by marking the event handled. Keys that passed the filter keep
        ' Handled = False and are typed normally.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                'ENTER
                TextBox4.Focus()
            End If
            If KeyAscii = 42 Then
                'ES UN ASTERISCO
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The entry-date filter accepts letters and symbols as well as digits, so wrong text can reach
    ''' the box. TextBox4_Validated catches it with IsDate. '*' replaces the text with today's date.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = ",.-;:_´ç¨Ç`+" & "^*" & "¡º" & "ª!·$%" & "&/()=?¿" & "¡" & "\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóú" & "ÁÉÍÓÚ" & "@" & "" & "0123456789" & Chr(8) & Chr(13) & " " & Chr(42)
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                'ES UN ASTERISCO
                TextBox4.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Free-text description. '*' is in the whitelist here but has no special action, so it is
    ''' typed like any other character.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = ",.-;:_´ç¨Ç`+" & "^*" & "¡º" & "ª!·$%" & "&/()=?¿" & "¡" & "\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóú" & "ÁÉÍÓÚ" & "@" & "" & "0123456789" & "*" & Chr(8) & Chr(13) & " "
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Currency field. Enter jumps to the first rate box, and '*' opens the currency lookup and
    ''' rebinds the box to the code that was picked.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = ",.-;:_´ç¨Ç`+" & "^*" & "¡º" & "ª!·$%" & "&/()=?¿" & "¡" & "\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóú" & "ÁÉÍÓÚ" & "@" & "" & "0123456789" & Chr(8) & Chr(13) & " "
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                'ENTER
                TxtMoneda1.Focus()
            End If
            If KeyAscii = 42 Then
                Dim dss As DataSet = New DataSet
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                TextBox6.DataBindings.Clear()
                dss.Dispose()
                dss.Clear()
                ' If the lookup was cancelled, campo_clave_tablas is empty and Val("") gives 0, so
                ' the code "0" is queried. The bound text then becomes whatever that query returns
                ' for NUMCODIGO.
                dss = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Val(campo_clave_tablas)), Principal.EmpCodigo)
                TextBox6.DataBindings.Add(New Binding("Text", dss, "Table.NUMCODIGO"))
                ' Trimming after binding drops padding from the stored code, so TextBox6_Validated
                ' compares a clean value.
                TextBox6.Text = TextBox6.Text.Trim
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rate box 1 filter. Enter moves to the second rate box. The value is normally set from the
    ''' selected rate radio button rather than typed.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = ",.-;:_´ç¨Ç`+" & "^*" & "¡º" & "ª!·$%" & "&/()=?¿" & "¡" & "\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóú" & "ÁÉÍÓÚ" & "@" & "" & "0123456789" & Chr(8) & Chr(13) & " "
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = ",.-;:_´ç¨Ç`+" & "^*" & "¡º" & "ª!·$%" & "&/()=?¿" & "¡" & "\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóú" & "ÁÉÍÓÚ" & "@" & "" & "0123456789" & Chr(8) & Chr(13) & " "
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                'ENTER
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena1 As Object = ",.-;:_´ç¨Ç`+" & "^*" & "¡º" & "ª!·$%" & "&/()=?¿" & "¡" & "\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóú" & "ÁÉÍÓÚ" & "@" & "" & "0123456789" & Chr(8) & Chr(13) & " "
        If InStr(cadena1, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                'ENTER
                cmdGenerar.Focus()
            End If
            ' Cost-center lookup, the same as the currency one but against CENTROCOSTO. The
            ' description label is filled later by TextBox7_Validated when the box loses focus.
            If KeyAscii = 42 Then
                Dim dss As DataSet = New DataSet
                buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")
                TextBox7.DataBindings.Clear()
                dss.Dispose()
                dss.Clear()
                dss = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", CStr(Val(campo_clave_tablas)), Principal.EmpCodigo)
                TextBox7.DataBindings.Add(New Binding("Text", dss, "Table.NUMCODIGO"))
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' An empty box is accepted with no check, and Label13 keeps its previous text.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Length = 0 Then
            Exit Sub
        End If
        Label13.Text = ""
        ' The Tag takes the internal key that matches the typed number. Generar later passes
        ' CLng(TextBox7.Tag) as the cost center, so the Tag and not the visible number is what
        ' gets saved. A result of 0 is treated as not found.
        TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, Principal.EmpCodigo)
        If TextBox7.Tag = 0 Then
            Call Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
            TextBox7.Focus()
        Else
            Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, Principal.EmpCodigo)
        End If
    End Sub
    ''' <summary>
    ''' Up and Down arrows walk the fields in the same order as Enter: TextBox1, TextBox2, TextBox4,
    ''' TextBox5, TextBox6, TxtMoneda1, TxtMoneda2, TextBox7. Up from TextBox1 jumps to TextBox5.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TextBox5.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TextBox1.Focus()
        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TextBox6.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
        End If
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox6.Focus()
        End If
    End Sub
    Private Sub TxtMoneda2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox7.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda1.Focus()
        End If
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then
            Me.cmdGenerar.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TxtMoneda2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Hides the currency description when it is empty, and also whenever the currency box itself
    ''' is hidden, whatever its text.
    ''' </summary>
    Private Sub Label12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.TextChanged

        If Label12.Text = "" Then
            Label12.Visible = False
        Else
            Label12.Visible = True
        End If
        If TextBox6.Visible = False Then
            Label12.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Loads the company's default currency (chosen by PRIORIDAD) into TextBox6, Label12 and the
    ''' Tag, then loads that currency's rates. Any error is swallowed, and Finally only warns when
    ''' no currency code ended up in the box.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtsetCOM As DataSet = New DataSet
            dtsetCOM = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD")
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New Binding("Text", dtsetCOM, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", dtsetCOM, "Table.NUMMONEDA"))
            ' The Tag binding must be in place before MonedaCotizacion, which reads
            ' CLng(TextBox6.Tag) as the currency key.
            TextBox6.DataBindings.Add(New Binding("Tag", dtsetCOM, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch
        Finally
            If TextBox6.Text = "" Then
                Call Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the rates of the currency in TextBox6.Tag for the date in TextBox4, and stores each of
    ''' the four rates in the Tag of its radio button. By default the purchase rates fill both
    ''' amount boxes through TextoSQL. It is called from load, after a currency change and after an
    ''' entry-date change.
    ''' </summary>
    Private Sub MonedaCotizacion()
        ' The date is recorded before the query, so even a failed lookup counts as done for that
        ' date until the user changes it.
        FechaCotizacion = TextBox4.Text
        Try
            Dim dtsetCot As DataSet = New DataSet
            'Cotizacion
            dtsetCot = sentFuncion.Moneda_Cotizacion(Principal.EmpCodigo, CLng(TextBox6.Tag), TextBox4.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()

            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()

            rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", dtsetCot, "Table.Cotizacion1Compra"))
            rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", dtsetCot, "Table.Cotizacion1Venta"))
            rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", dtsetCot, "Table.Cotizacion2Compra"))
            rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", dtsetCot, "Table.Cotizacion2Venta"))

            ' Setting Checked can also fire the radio button's CheckedChanged handler, which
            ' writes the same rate. The explicit assignment that follows makes sure the box is
            ' filled even if the button was already checked.
            rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = CStr(rbCotizacion1Compra.Tag)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            rbCotizacion2Compra.Checked = True
            TxtMoneda2.Text = CStr(rbCotizacion2Compra.Tag)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            ' Setting Checked to a value it already has does not raise CheckedChanged, so this
            ' line leaves the boxes as they are.
            rbCotizacion2Compra.Checked = True
        Catch
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Finally
            ' Warns when either rate is missing, which covers both a failed query and an empty
            ' rate column. The message names the entry date that was used.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Call Mensaje("No existe una cotización cargada para la fecha " & TextBox4.Text & " , por favor ingrese una", 5000)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Each radio button copies its stored rate into its amount box: the "1" buttons feed
    ''' TxtMoneda1 and the "2" buttons feed TxtMoneda2. TextoSQL is called with the new text each
    ''' time, keeping the control's SQL-side value in step with what is shown.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        TxtMoneda1.Text = CStr(rbCotizacion1Compra.Tag)
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        TxtMoneda1.Text = CStr(rbCotizacion1Venta.Tag)
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        TxtMoneda2.Text = CStr(rbCotizacion2Compra.Tag)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        TxtMoneda2.Text = CStr(rbCotizacion2Venta.Tag)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub
    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' An empty date is allowed here. A date that does not parse brings a warning and focus goes
    ''' back to the box. A valid date is rewritten through CDate, so the text is shown in the
    ''' short-date format of the current culture.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Call Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox1.Focus()
            Else
                TextBox1.Text = CDate(TextBox1.Text)
            End If
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Call Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox2.Focus()
            Else
                TextBox2.Text = CDate(TextBox2.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The entry date is mandatory and must not be earlier than the day after the period end. With
    ''' TextBox2 at day 31 of a month, any date before the 1st of the next month is reset to that
    ''' 1st and the user is warned.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim <> "" Then
            If Not IsDate(TextBox4.Text) Then
                Call Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox4.Focus()
                Exit Sub
            Else
                TextBox4.Text = CDate(TextBox4.Text)
            End If
            ' This check relies on TextBox2 holding a valid date. Otherwise CDate throws here.
            If CDate(TextBox4.Text) < (CDate(TextBox2.Text).AddDays(1)) Then
                Call Mensaje("Esta fecha no puede ser menor a la sugerida", 5000)
                TextBox4.Text = CDate(TextBox2.Text).AddDays(1)
                TextBox4.Focus()
            End If
            ' Runs after a possible reset, so the rates are reloaded only when the final date is
            ' different from the one they were last loaded for.
            If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
        Else
            Call Mensaje("Debe ingresar la fecha del Asiento", 5000)
            TextBox4.Focus()

        End If
    End Sub

    ''' <summary>
    ''' The three buttons turn LightSeaGreen while the mouse moves over them and go back to black
    ''' when it leaves.
    ''' </summary>
    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
        cmdGenerar.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdGenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove
        cmdGenerar.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub
    Private Sub cmdDiario_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.MouseLeave
        cmdDiario.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub cmdDiario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDiario.MouseMove
        cmdDiario.ForeColor = System.Drawing.Color.LightSeaGreen
    End Sub
    ''' <summary>
    ''' Opens the generic search dialog for one table of the current company and leaves the chosen
    ''' code in campo_clave_tablas for the caller to read. ShowDialog blocks, so the '*' handlers
    ''' that call this see the result on the next line.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim nombre_campo As String = campo_para_busqueda
        Dim tabla_buscar As New Buscar
        Dim llamar_funcion As New Funcion.Funcion
        tabla_buscar.Text = nombre_tabla
        ' Column roles as passed: the internal key column, the visible number column, and the
        ' column searched by description.
        tabla_buscar.Cargar_Datos(llamar_funcion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, nombre_campo, nombre_tabla, Principal.EmpCodigo, 1, ""))
        tabla_buscar.ShowDialog()

        If tabla_buscar.DialogResult = DialogResult.OK Then
            Dim resultado_busqueda As Parametros = tabla_buscar.ResultadoBusqueda
            ' campo_clave_tablas is cleared when the search is cancelled.
            campo_clave_tablas = resultado_busqueda.CodBuscar
        Else
            campo_clave_tablas = ""
        End If

        tabla_buscar.Dispose()
    End Sub

    ''' <summary>
    ''' Like TextBox7_Validated but for the currency. On a valid code it also reloads the exchange
    ''' rates, because the currency key in the Tag has just changed.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Length = 0 Then
            Exit Sub
        End If
        Label12.Text = ""
        TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, Principal.EmpCodigo)
        ' Validar_Tabla's result is compared with 0 to tell an unknown code, so 0 is never
        ' accepted as a currency key.
        If TextBox6.Tag = 0 Then
            Call Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
            TextBox6.Focus()
        Else
            Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, Principal.EmpCodigo)
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation with a modal Yes/No form and generates only on Yes. The dialog is
    ''' disposed either way.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim frmMensaje As New frmMensaje
        frmMensaje.lblMensaje.Text = "Desea Generar el Asiento?"
        frmMensaje.ShowDialog()
        If frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
            Call Generar()
        End If
        frmMensaje.Dispose()
    End Sub
    ''' <summary>
    ''' Checks the result-account parameter of the company. Only the first row is read: a zero value
    ''' warns and returns False, and a non-zero value returns True. With no rows, or an unreadable
    ''' value, the loop ends and the function returns Boolean's default, False, so Generar stops.
    ''' </summary>
    Public Function CargarDatosParametros() As Boolean
        Dim cuentaResultado As String
        Dim dr As SqlClient.SqlDataReader = talnoTec.FormularioDeComunicacion(Principal.EmpCodigo)
        While dr.Read()
            Try
                cuentaResultado = dr.Item("CUENTARESULTADO")
                ' cuentaResultado is a String, and comparing it with 0 converts it to a number. A
                ' value that is not numeric throws and goes to the Catch below.
                If cuentaResultado = 0 Then
                    Call Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
                    dr.Close()
                    Return False
                Else
                    dr.Close()
                    Return True
                End If
            Catch eEndOfReader As Exception
                Call Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
                Exit While
            End Try
        End While
        dr.Close()
    End Function

    ''' <summary>
    ''' Shifts the stored accounting period one year forward, generates the reopening entries
    ''' through sentGenerar, lists their numbers, and always writes the period dates from TextBox1
    ''' and TextBox2 back once generation has started.
    ''' </summary>
    Public Sub Generar()
        ' Stops before any parameter is changed when the result account is missing, so the Finally
        ' restore is never needed on this path.
        If CargarDatosParametros() = False Then
            Exit Sub
        End If
        Dim vFfecha As String

        vFfecha = Format(CDate(TextBox1.Text), "dd")
        vFfecha = vFfecha + "/" + Format(CDate(TextBox1.Text), "MM")
        ' The year part is formatted, converted to a number, increased by 1 and turned back into
        ' text, so a start date with year N is stored as the same day and month of year N + 1. Day
        ' and month are copied as they are.
        vFfecha = vFfecha + "/" + (CStr(CDbl(Format(CDate(TextBox1.Text), "yyyy")) + 1))
        Dim fDesdeParametro As String = vFfecha
        vFfecha = ""

        vFfecha = Format(CDate(TextBox2.Text), "dd")
        vFfecha = vFfecha + "/" + Format(CDate(TextBox2.Text), "MM")
        vFfecha = vFfecha + "/" + (CStr(CDbl(Format(CDate(TextBox2.Text), "yyyy")) + 1))
        Dim fHastaParametro As String = vFfecha

        Dim ModificarASiParam As New SentParametros.ConParametros
        ' The shifted dates are written only when the company has a parameter row. Without one,
        ' the sub returns before the Try, so nothing is generated and nothing needs restoring.
        If sentFuncion.ExisteResgistroParaMiEmpresa("CONPARAMETRO", Principal.EmpCodigo, "CODEMPRESA") Then
            Call ModificarASiParam.ModificarFecha(Principal.EmpCodigo, fDesdeParametro, fHastaParametro)
        Else
            Call Mensaje("No tiene definidos los parametros de contabilidad, imposible ocntinuar", 5000)
            Exit Sub
        End If
        Try
        'Proceso para cargar el Asiento
        Dim sentGenerar As New sentGenerar.Generar
        ' The array is replaced by the one that GenerarAsientoReapertura returns. Index 0 is never
        ' read; entry numbers start at index 1 and end at the first zero.
        Dim ActualizarAsientosProceso(0 To 999999) As String
        Dim I As Integer = 1
        Dim Salir As Boolean = True
        ' The cost center and currency are passed as the internal keys held in the Tags, not the
        ' numbers shown in the boxes. The dates and description go as the raw text of their boxes.
        ActualizarAsientosProceso = sentGenerar.GenerarAsientoReapertura(Principal.UsuCodigo, Principal.EmpCodigo, Principal.SucCodigo, TextBox1.Text, _
                                                                         TextBox2.Text, TextBox4.Text, TextBox5.Text, CLng(TextBox7.Tag), CLng(TextBox6.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, _
                                                                         Principal.Activo, Principal.Pasivo, Principal.Ingresos, Principal.Egresos, Principal.Resultados, Principal.Patrimonio)
        Dim ResultadoAsientos As String = "Asientos Generados " & vbCrLf
        ResultadoAsientos = ResultadoAsientos & "Nros.:  "
        ' Reset so that the first non-zero number of this run becomes the start of the review
        ' range.
        DesdeDiario = 0
        While Salir
            ' A zero in the first slot means nothing was generated. The message is replaced by the
            ' error text and the journal button stays hidden.
            If CDbl(ActualizarAsientosProceso(1)) = 0 Then
                Salir = False
                ResultadoAsientos = "Ha ocurrido un Error al Generar los Asientos"
                cmdDiario.Visible = False
            End If
            ' Worked example: a result of {_, "15", "16", "0"} gives DesdeDiario = 15, HastaDiario
            ' = 16, and a message of "Asientos Generados", then "Nros.:  15  16  ". The loop stops
            ' when it reaches the "0".
            If Not (CDbl(ActualizarAsientosProceso(I)) = 0) Then
                ' Only the first non-zero number of this run is kept as the start of the range
                ' for the journal review.
                If DesdeDiario = 0 Then
                    DesdeDiario = CLng(ActualizarAsientosProceso(I))
                End If
                ResultadoAsientos = ResultadoAsientos & ActualizarAsientosProceso(I) & "  "
                HastaDiario = CLng(ActualizarAsientosProceso(I))
                cmdDiario.Visible = True
            Else
                Salir = False
            End If
            I = I + 1
        End While
        ' Errors are shown for 5000 and a successful list for 30000, giving the user more time to
        ' note the entry numbers.
        If ResultadoAsientos = "Ha ocurrido un Error al Generar los Asientos" Then
            Call Mensaje(ResultadoAsientos, 5000)
        Else
            Call Mensaje(ResultadoAsientos, 30000)
        End If

        Finally
        ' The Finally runs whether generation finished or threw, and writes back the period dates
        ' taken from TextBox1 and TextBox2 without the year shift. An exception from generation
        ' still propagates after this, because there is no Catch.
        vFfecha = Format(CDate(TextBox1.Text), "dd")
        vFfecha = vFfecha + "/" + Format(CDate(TextBox1.Text), "MM")
        vFfecha = vFfecha + "/" + Format(CDate(TextBox1.Text), "yyyy")
        fDesdeParametro = vFfecha
        vFfecha = ""

        vFfecha = Format(CDate(TextBox2.Text), "dd")
        vFfecha = vFfecha + "/" + Format(CDate(TextBox2.Text), "MM")
        vFfecha = vFfecha + "/" + Format(CDate(TextBox2.Text), "yyyy")
        fHastaParametro = vFfecha
        'Modificamos el parametro fecha
        If sentFuncion.ExisteResgistroParaMiEmpresa("CONPARAMETRO", Principal.EmpCodigo, "CODEMPRESA") Then
            Call ModificarASiParam.ModificarFecha(Principal.EmpCodigo, fDesdeParametro, fHastaParametro)
        Else
            Call Mensaje("No tiene definidos los parametros de contabilidad, imposible ocntinuar", 5000)
        End If
        End Try
    End Sub


    ''' <summary>
    ''' Opens the journal-review form with the first option checked and the range from the last
    ''' Generar run. The values are copied into that form before this form closes, so closing does
    ''' not lose them.
    ''' </summary>
    Private Sub cmdDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
        Dim RangoDiario As RangoControlDeAsientos = New RangoControlDeAsientos
        RangoDiario.Text = "Control de Asientos."
        RangoDiario.CheckedListBox1.SetItemChecked(0, True)
        RangoDiario.CheckedListBox1.SelectedIndex = 0
        RangoDiario.TextBox1.Text = DesdeDiario
        RangoDiario.TextBox2.Text = HastaDiario
        Me.Close()
        RangoDiario.ShowDialog()
        RangoDiario.Dispose()
    End Sub

    Private Sub imgPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPie.Click

    End Sub

    Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Loads the fiscal period start and end of the company and rewrites each through CDate so both
    ''' show in the short-date format. It then checks the result-account parameter the same way as
    ''' CargarDatosParametros, but only warns and never blocks loading.
    ''' </summary>
    Public Sub PeriodoFiscal()
        TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
        ' CDate throws if the stored start date is not a valid date. That exception reaches Load,
        ' so TextBox4 and the defaults are not loaded.
        TextBox1.Text = CDate(TextBox1.Text)
        TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
        TextBox2.Text = CDate(TextBox2.Text)
        Dim cuentaResultado As String
        Dim dr As SqlClient.SqlDataReader = talnoTec.FormularioDeComunicacion(Principal.EmpCodigo)
        ' Every row is read. A zero result account brings a warning each time, and conversion
        ' errors are ignored without any message.
        While dr.Read()
            Try
                cuentaResultado = dr.Item("CUENTARESULTADO")
                If cuentaResultado = 0 Then
                    Call Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
                End If
            Catch eEndOfReader As Exception
            End Try
        End While
        dr.Close()
    End Sub


    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    ''' <summary>
    ''' Loads the company's default cost center (chosen by PRIORIDAD), binding its internal key to
    ''' the Tag, its number to the text and its description to Label13. Query errors are swallowed.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim dtsetCen As DataSet = New DataSet
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()
            dtsetCen = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", Principal.EmpCodigo, "PRIORIDAD")
            ' The Tag binding supplies the key that Generar later sends as CLng(TextBox7.Tag), so
            ' a default cost center is ready to use without typing.
            TextBox7.DataBindings.Add(New Binding("Tag", dtsetCen, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Binding("Text", dtsetCen, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Binding("Text", dtsetCen, "Table.DESCENTRO"))
        Catch
        Finally
            ' Warns when the cost-center key is 0 after loading, the same value that
            ' TextBox7_Validated treats as an unknown code.
            If TextBox7.Tag = 0 Then
                Call Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If
        End Try
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
