''' <summary>
''' Collects the filters and settings for generating sales-book journal entries and passes them to
''' GenerarAsientosLibroVentas, then reports the entry numbers that come back. On load it styles the
''' controls, clears the inputs, puts today in the entry-date box and loads the default cost centre
''' and currency, which in turn loads that currency's rates for the entry date. Enter and the arrow
''' keys move focus through the inputs in a fixed order, and '*' in a field either inserts today's
''' date or opens a search dialog. The search dialog hands its chosen key back through
''' campo_clave_tablas. FechaCotizacion keeps the rates from being reloaded when the date has not
''' changed. DesdeDiario and HastaDiario carry the range of generated entries from Generar to
''' cmdDiario_Click.
''' </summary>
Public Class GeneracionLibroVentas
    ''' <summary>
    ''' One helper instance shared by the whole form for code validation, descriptions, defaults,
    ''' rate lookups, the fiscal-period check and dataset lookups after a search.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Key picked in the last search dialog, or "" when the dialog was cancelled; buscar_tabla
    ''' writes it and the '*' handlers read it immediately afterwards.
    ''' </summary>
    Dim campo_clave_tablas As String
    ''' <summary>
    ''' First and last entry numbers returned by the latest Generar run; Generar resets DesdeDiario
    ''' to 0 before filling both, and cmdDiario_Click copies them into the range form.
    ''' </summary>
    Dim DesdeDiario, HastaDiario As Long
    ''' <summary>
    ''' The entry date whose rates were last loaded.
    ''' </summary>
    Dim FechaCotizacion As Date

#Region "Mensajes"
    ''' <summary>
    ''' Shows a notice in the form's popup control; callers pass 5000 for ordinary warnings and
    ''' 30000 for the generation summary as tiempo.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)

        'el metodo bringtofront pone el control winpopup al frente de los otros objetos
        'para poder interactuar con el control
        Me.WinPopup1.BringToFront()

        ' Every call sets all popup properties again, so a new message fully replaces the settings
        ' of the previous one.
        Me.WinPopup1.WinPopupTitulo = "ElriVo"
        Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupAutoHideSpeed = tiempo
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True
    End Sub

#End Region

#Region "Funciones"

    ''' <summary>
    ''' Builds today's date from three separate Format calls joined with literal slashes, so the
    ''' result is always day/month/year with a zero-padded day and month and a four-digit year,
    ''' whatever the regional separator is.
    ''' </summary>
    Private Function funFecha() As String
        funFecha = Format(Now, "dd") & "/" & Format(Now, "MM") & "/" & Format(Now, "yyyy")
    End Function

    ''' <summary>
    ''' Resets every input to its starting state, including the decimal count of both rate boxes
    ''' taken from CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.Label12.Text = ""
        Me.Label13.Text = ""
        Me.Label14.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.NumericUpDown1.Value = 0
        Me.NumericUpDown2.Value = 0
        Me.TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        Me.TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        ' Checking these boxes raises their CheckedChanged handlers when the value actually
        ' changes, which disables the supplier box and hides the cost-centre, currency and rate
        ' inputs.
        Me.todos.Checked = True
        Me.agruparCC.Checked = True
        Me.agruparTC.Checked = True
        Me.agruparM.Checked = True
        Me.agruparFC.Checked = True
    End Sub

    ''' <summary>
    ''' Styles and hooks the controls found directly in elControl.Controls; there is no recursion,
    ''' so controls nested inside a panel or group box are neither styled nor given the Esc handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Funcion As New Funcion.Funcion
        ' Each font size is the matching global size plus a quarter point; for example, a TAMANO1
        ' of 8 gives the text boxes 8.25 points.
        Dim Fuente1 As Single = TAMANO1 + 0.25
        Dim Fuente2 As Single = TAMANO2 + 0.25
        Dim Fuente3 As Single = TAMANO3 + 0.25
        Dim Fuente4 As Single = TAMANO4 + 0.25
        Dim Texto As Control
        For Each Texto In elControl.Controls
            ' Every direct child gets Salir in addition to its own KeyPress handler, so Esc closes
            ' the form from any of them.
            AddHandler Texto.KeyPress, AddressOf Salir

            ' Types are matched by their exact runtime type name, so a control whose class has a
            ' different name keeps its designer font and colour.
            If Texto.GetType.Name = "TextBox" Or Texto.GetType.Name = "RadioButton" Or Texto.GetType.Name = "TxtConta" Or Texto.GetType.Name = "ComboBox" Or Texto.GetType.Name = "TxtMoneda" Then
                Texto.Font = New System.Drawing.Font("Microsoft Sans Serif", Fuente1, FontStyle.Regular, GraphicsUnit.Point, 0)
                ' The stored colour value is split into red, green and blue by the Funcion helpers
                ' before it is rebuilt with Color.FromArgb.
                Texto.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR1), Funcion.ColorGreen(CONCOLOR1), Funcion.ColorBlue(CONCOLOR1))
            End If

            ' Labels and group boxes use the second size and colour.
            If Texto.GetType.Name = "Label" Or Texto.GetType.Name = "GroupBox" Then
                Texto.Font = New System.Drawing.Font("Microsoft Sans Serif", Fuente2, FontStyle.Regular, GraphicsUnit.Point, 0)
                Texto.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR2), Funcion.ColorGreen(CONCOLOR2), Funcion.ColorBlue(CONCOLOR2))
            End If

            ' Check boxes use the first size like the text fields, but with the fourth colour.
            If Texto.GetType.Name = "CheckBox" Then
                Texto.Font = New System.Drawing.Font("Microsoft Sans Serif", Fuente1, FontStyle.Regular, GraphicsUnit.Point, 0)
                Texto.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR4), Funcion.ColorGreen(CONCOLOR4), Funcion.ColorBlue(CONCOLOR4))

            End If


            ' Buttons use the third size and colour.
            If Texto.GetType.Name = "Button" Then
                Texto.Font = New System.Drawing.Font("Microsoft Sans Serif", Fuente3, FontStyle.Regular, GraphicsUnit.Point, 0)
                Texto.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR3), Funcion.ColorGreen(CONCOLOR3), Funcion.ColorBlue(CONCOLOR3))

            End If

        Next

    End Sub

    ''' <summary>
    ''' Closes the form when the key pressed is Esc (character code 27).
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Form"
    ''' <summary>
    ''' The order matters: styling comes first, the journal-control button stays hidden until
    ''' Generar produces entries, and the inputs are cleared before the defaults are loaded into
    ''' them.
    ''' </summary>
    Private Sub GeneracionLibroVentas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Me.cmdDiario.Visible = False
        Limpiar()
        ' This has to be set before MonedaPredeterminada, because MonedaCotizacion reads TextBox4
        ' as the date whose rates it loads.
        Me.TextBox4.Text = funFecha()
        CentroCostoPredeterminado()
        MonedaPredeterminada()
    End Sub
#End Region

#Region "KeyPress"
    ''' <summary>
    ''' Date-from field: only digits, '/', backspace, Enter and '*' get through; Enter moves on to
    ''' the date-to field and '*' fills in today's date.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = "0123456789/" & Chr(8) & Chr(13) & "*"
        ' InStr returns 0 when the character is not in the allowed set; KeyAscii = 0 then serves
        ' as the flag that the final check turns into a swallowed key.
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                Me.TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                ' Marking the key handled keeps the '*' itself from being typed after the date has
                ' been written.
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same filter for the date-to field; Enter moves on to the first number spinner and '*' fills
    ''' in today's date.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.NumericUpDown1.Focus()
            End If
            If KeyAscii = 42 Then
                Me.TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same character filter, but '*' has no special action here and is passed through to the
    ''' spinner.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.NumericUpDown2.Focus()
            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter goes to the supplier box only while it is enabled (that is, when the all-suppliers box
    ''' is unchecked); otherwise it goes to that check box.
    ''' </summary>
    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If Me.TextBox3.Enabled = True Then
                    Me.TextBox3.Focus()
                Else
                    todos.Focus()
                End If
            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Supplier field. '*' opens a search over suppliers that shows surname and name. The key
    ''' chosen there is used to fetch the supplier's visible number, and TextBox3's Text is rebound
    ''' to it. Tag is not set here; TextBox3_Validated sets it from the text when focus leaves.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.todos.Focus()
            End If
            If KeyAscii = 42 Then
                Dim DsTemporal As New DataSet

                ' An empty campo_clave_tablas after this call means the dialog was cancelled, and
                ' the current text and bindings are then left alone.
                buscar_tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR")
                If campo_clave_tablas <> "" Then
                    ' Existing bindings are removed first, because WinForms rejects a second
                    ' binding on the same Text property.
                    Me.TextBox3.DataBindings.Clear()

                    DsTemporal.Dispose()
                    DsTemporal.Clear()

                    ' Val turns the chosen key string into a number; the dataset that comes back
                    ' is read through its NUMCODIGO column.
                    DsTemporal = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(campo_clave_tablas), EmpCodigo)


                    ' After this binding, the box shows the NUMCODIGO value of the dataset's
                    ' current row.
                    Me.TextBox3.DataBindings.Add(New Binding("Text", DsTemporal, "Table.NUMCODIGO"))
                End If
                ' '*' is swallowed whether or not a supplier was chosen.
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter on the all-suppliers check box moves on to the entry-date field.
    ''' </summary>
    Private Sub todos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles todos.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox4.Focus()
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Entry-date field. '*' writes today's date; when the field is validated later, the rates are
    ''' reloaded if that date differs from FechaCotizacion.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " *"
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Me.TextBox4.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
                e.Handled = True
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Free-text field: '*' appears in the allowed set and has no special action, so it is typed
    ''' literally; Enter moves on to the currency field.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & "*" & Chr(8) & Chr(13) & " "
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox6.Focus()
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Currency field. '*' opens the currency search and rebinds Text to the chosen currency's
    ''' number. Its Tag, the description and the rates are refreshed by TextBox6_Validated.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda1.Focus()
            End If

            If KeyAscii = 42 Then
                Dim DsTemporal As New DataSet
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                If campo_clave_tablas <> "" Then
                    Me.TextBox6.DataBindings.Clear()
                    DsTemporal.Dispose()
                    DsTemporal.Clear()
                    DsTemporal = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
                    Me.TextBox6.DataBindings.Add(New Binding("Text", DsTemporal, "Table.NUMCODIGO"))
                End If
                ' The text is trimmed after every '*', including when the search was cancelled.
                Me.TextBox6.Text = Me.TextBox6.Text.Trim
                e.Handled = True
            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' First rate box: Enter moves on to the second rate box.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda2.Focus()
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Second rate box: Enter moves on to the cost-centre field.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TextBox7.Focus()
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Cost-centre field. Enter moves to the Generate button, and '*' opens the cost-centre search;
    ''' the chosen number is rebound into Text, and Tag is left for TextBox7_Validated to set.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Car = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Car, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.cmdGenerar.Focus()
            End If

            If KeyAscii = 42 Then
                Dim DsTemporal As New DataSet

                buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")
                If campo_clave_tablas <> "" Then
                    Me.TextBox7.DataBindings.Clear()

                    DsTemporal.Dispose()
                    DsTemporal.Clear()

                    DsTemporal = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), EmpCodigo)


                    Me.TextBox7.DataBindings.Add(New Binding("Text", DsTemporal, "Table.NUMCODIGO"))
                End If
                e.Handled = True
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

#End Region

#Region "KeyDown"

    ''' <summary>
    ''' Down and Up walk a fixed chain: date-from, date-to, first spinner, supplier, all-suppliers
    ''' box, entry date, text, currency, first rate, second rate, cost centre, Generate. Up from
    ''' date-from jumps to the text field. The spinners have no handler here, so arrows change their
    ''' value.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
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

    ''' <summary>
    ''' Down goes to the all-suppliers check box.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            todos.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            NumericUpDown2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up targets the supplier box, which is disabled while this box is checked; Focus then has no
    ''' effect.
    ''' </summary>
    Private Sub todos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles todos.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up goes back to the all-suppliers check box.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            todos.Focus()
        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox6.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' These fields may be hidden by the grouping check boxes; Focus on a hidden control has no
    ''' effect.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
        End If
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox6.Focus()
        End If
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox7.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Down from the last input goes straight to the Generate button.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Down Then
            cmdGenerar.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda2.Focus()
        End If
    End Sub
#End Region


    ''' <summary>
    ''' The currency description is shown only when it has text and the currency field itself is
    ''' visible, that is, when currency grouping is off.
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
    ''' Same rule for the cost-centre description and its field.
    ''' </summary>
    Private Sub Label13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.TextChanged
        If Label13.Text = "" Then
            Label13.Visible = False
        Else
            Label13.Visible = True
        End If
        If TextBox7.Visible = False Then
            Label13.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The supplier name is hidden only when it is empty while the supplier field is visible; in
    ''' every other case it is shown, even when empty.
    ''' </summary>
    Private Sub Label14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.TextChanged
        If Label14.Text = "" And TextBox3.Visible = True Then
            Label14.Visible = False
        Else
            Label14.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Loads the default currency and binds its description, number and internal code, then loads
    ''' that currency's rates. Any exception is swallowed. If no number ends up in the box, the
    ''' Generate button is hidden, and nothing in this class makes it visible again.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim DsTemporal As DataSet
            DsTemporal = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Bindings are cleared before they are added, so that repeated calls do not bind the
            ' same property twice.
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New Binding("Text", DsTemporal, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", DsTemporal, "Table.NUMMONEDA"))
            ' Tag holds the internal code that MonedaCotizacion and Generar use; Text holds only
            ' the number the user sees.
            TextBox6.DataBindings.Add(New Binding("Tag", DsTemporal, "Table.CODMONEDA"))
            ' This runs after the bindings because MonedaCotizacion reads TextBox6.Tag.
            MonedaCotizacion()
        Catch
        Finally
            If TextBox6.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
                cmdGenerar.Visible = False
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Loads the default cost centre into TextBox7 (code in Tag, number in Text) and its
    ''' description into Label13; exceptions are swallowed and only a message is shown.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim DsTemporal As DataSet
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()
            DsTemporal = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Add(New Binding("Tag", DsTemporal, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Binding("Text", DsTemporal, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Binding("Text", DsTemporal, "Table.DESCENTRO"))
        Catch
        Finally
            ' When no row was bound, Tag is still Nothing, which compares equal to 0 under late
            ' binding, so the warning also appears in that case.
            If Me.TextBox7.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Fetches the rates for the currency code in TextBox6.Tag at the entry date in TextBox4. The
    ''' four rate values are stored in the Tags of the four radio buttons. The two purchase buttons
    ''' are selected and their values copied into the rate boxes. On any failure both boxes are
    ''' emptied, and the finally block warns whenever either box is empty.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Dim dtsCotizacion As DataSet
        Try
            dtsCotizacion = sentFuncion.Moneda_Cotizacion(EmpCodigo, Me.TextBox6.Tag, Me.TextBox4.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            Me.rbCotizacion2Venta.DataBindings.Clear()
            Me.rbCotizacion1Venta.DataBindings.Clear()

            Me.rbCotizacion1Compra.DataBindings.Clear()
            Me.rbCotizacion2Compra.DataBindings.Clear()

            Me.rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", dtsCotizacion, "Table.Cotizacion1Compra"))
            Me.rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", dtsCotizacion, "Table.Cotizacion1Venta"))
            Me.rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", dtsCotizacion, "Table.Cotizacion2Compra"))
            Me.rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", dtsCotizacion, "Table.Cotizacion2Venta"))

            ' The copy is done explicitly because CheckedChanged fires only when Checked actually
            ' changes, so a button that was already selected would not refresh the box.
            Me.rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = Me.rbCotizacion1Compra.Tag
            ' TextoSQL is called with the new text after every assignment to a rate box, both here
            ' and in the radio-button handlers.
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            Me.rbCotizacion1Compra.Checked = True
            TxtMoneda2.Text = Me.rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            ' Selecting the second purchase button also raises its handler when the selection
            ' changes, which copies the same value again.
            Me.rbCotizacion2Compra.Checked = True
            ' This is reached only when everything above succeeded, so after a failed load
            ' FechaCotizacion keeps the previous date and the next validation of a different date
            ' tries again.
            FechaCotizacion = CDate(Me.TextBox4.Text)
        Catch
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Finally
            ' Or evaluates both sides, so the warning appears when either rate is missing.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " + TextBox4.Text + " , por favor ingrese una", 5000)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Each rate radio button copies its bound Tag into its box: the first pair feeds TxtMoneda1
    ''' and the second pair feeds TxtMoneda2.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        TxtMoneda1.Text = Me.rbCotizacion1Compra.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub


    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        TxtMoneda1.Text = Me.rbCotizacion1Venta.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        TxtMoneda2.Text = Me.rbCotizacion2Compra.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        TxtMoneda2.Text = Me.rbCotizacion2Venta.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub


    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A blank date-from is allowed. A valid date is written back through CDate, which turns it
    ''' into the current culture's short date format; an invalid one keeps focus in the field with a
    ''' warning.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Me.TextBox1.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                Me.TextBox1.Focus()
            Else
                Me.TextBox1.Text = CDate(Me.TextBox1.Text)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the date-to field.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If Me.TextBox2.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                Me.TextBox2.Focus()
            Else
                Me.TextBox2.Text = CDate(Me.TextBox2.Text)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the range dates, the entry date is required: blank text fails IsDate and triggers the
    ''' warning.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Not IsDate(Me.TextBox4.Text) Then
            Mensaje("No ha ingresado una fecha correcta", 5000)
            Me.TextBox4.Focus()
        Else
            Me.TextBox4.Text = CDate(Me.TextBox4.Text)
            ' Comparing as Date values rather than text avoids reloading the rates when only the
            ' way the date was typed has changed.
            If CDate(Me.TextBox4.Text) <> FechaCotizacion Then MonedaCotizacion()
            ' The date is checked against the company's current fiscal period after the rates are
            ' loaded; a date outside the period keeps focus here.
            If sentFuncion.FechaEnPeriodo(Me.TextBox4.Text, EmpCodigo) = False Then
                Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual", 5000)
                Me.TextBox4.Focus()
            End If


        End If
    End Sub

    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
        Me.cmdGenerar.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Moving focus through TextBox4 to TextBox5 makes the control that had focus, and TextBox4,
    ''' raise their Validated handlers, so the codes, entry date and rates are checked before the
    ''' button is clicked.
    ''' </summary>
    Private Sub cmdGenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove
        Me.TextBox4.Focus()
        Me.TextBox5.Focus()
        Me.cmdGenerar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        Me.cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        Me.cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdDiario_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.MouseLeave
        Me.cmdDiario.ForeColor = Color.Black
    End Sub

    Private Sub cmdDiario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDiario.MouseMove
        Me.cmdDiario.ForeColor = Color.LightSeaGreen
    End Sub



    ''' <summary>
    ''' Opens the modal search dialog titled with the table name and filled by Funcion.Buscar for
    ''' this company, then records the selected key in campo_clave_tablas; the dialog is disposed
    ''' afterwards.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim cadena_buscar As String = campo_para_busqueda
        Dim Buscar As New Buscar
        Dim Funcion As New Funcion.Funcion
        Buscar.Text = nombre_tabla
        Buscar.Cargar_Datos(Funcion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, cadena_buscar, nombre_tabla, CStr(EmpCodigo), 1, ""))

        Buscar.ShowDialog()
        ' The key is reset after the dialog closes, so a cancelled search never reuses the key
        ' from a previous one.
        campo_clave_tablas = ""
        If Buscar.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim Resultado As Parametros
            Resultado = Buscar.ResultadoBusqueda
            campo_clave_tablas = Resultado.CodBuscar
        End If


        Buscar.Dispose()
    End Sub

    ''' <summary>
    ''' An empty box returns at once, leaving Tag and the description unchanged.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Length = 0 Then
            Exit Sub
        End If
        'primero eliminamos la descripcion
        Me.Label12.Text = ""

        'Validamos  codigo
        Me.TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, EmpCodigo)

        'si en Tag hay un 0 no existe el Código de Moneda
        If Me.TextBox6.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
            Me.TextBox6.Focus()
            Exit Sub
        Else
            'Si se encontró el Codigo en la tabla  -->  cargamos la Descripcion
            Me.Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, EmpCodigo)
            ' A valid new currency changes the code that the rates depend on, so the rates are
            ' reloaded for the current entry date.
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' Validates the typed cost-centre number; Tag becomes the code Generar sends, and 0 means it
    ''' was not found.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Length = 0 Then
            Exit Sub
        End If
        'primero eliminamos la descripcion
        Me.Label13.Text = ""

        'Validamos  codigo
        Me.TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox7.Text, EmpCodigo)

        'si en Tag hay un 0 no existe el Código de Centro de Costos
        If Me.TextBox7.Tag = 0 Then
            Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
            Me.TextBox7.Focus()
            Exit Sub
        Else
            'Si se encontró el Codigo en la tabla  -->  cargamos la Descripcion
            Me.Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox7.Text, EmpCodigo)

        End If

    End Sub

    ''' <summary>
    ''' Validates the typed supplier number; the resulting Tag is the supplier code Generar sends.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Length = 0 Then
            Exit Sub
        End If
        'primero eliminamos la descripcion
        Me.Label14.Text = ""

        'Validamos  codigo
        Me.TextBox3.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox3.Text, EmpCodigo)

        'si en Tag hay un 0 no existe el Código de Proveedor
        If Me.TextBox3.Tag = 0 Then
            Mensaje("El Código de Proveedor no existe...Verifique!!!", 5000)
            Me.TextBox3.Focus()
            Exit Sub
        Else
            'Si se encontró el Codigo en la tabla  -->  cargamos la Descripcion
            Me.Label14.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox3.Text, EmpCodigo)

        End If

    End Sub

    ''' <summary>
    ''' The supplier box is usable only while the all-suppliers box is unchecked; unchecking it also
    ''' moves focus there so a supplier can be entered.
    ''' </summary>
    Private Sub todos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles todos.CheckedChanged
        If todos.Checked = True Then
            TextBox3.Enabled = False
        Else
            TextBox3.Enabled = True
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Generates only after the user answers Yes in the confirmation dialog, which is disposed
    ''' afterwards.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim frmMensaje As New frmMensaje
        frmMensaje.lblMensaje.Text = "Desea Generar los Asientos?"
        frmMensaje.ShowDialog()
        If frmMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
            Generar()
        End If
        frmMensaje.Dispose()
    End Sub

    Private Sub ControlarCuentasIVA()
        Dim Iva As New SentIva.Iva

    End Sub

    ''' <summary>
    ''' Checks the two optional range dates the same way as their Validated handlers, stopping at
    ''' the first invalid one. It then sends all filters to the generator and builds a summary
    ''' message from the entry numbers returned.
    ''' </summary>
    Public Sub Generar()


        Dim Generar As New sentGenerar.Generar
        Dim Respuesta() As String = New String(999999) {}
        Dim i As Integer = 1
        Dim hay As Boolean = True

        If Me.TextBox1.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha Desde correcta", 5000)
                Me.TextBox1.Focus()
                Exit Sub
            Else
                Me.TextBox1.Text = CDate(Me.TextBox1.Text)

            End If
        End If

        If Me.TextBox2.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha Hasta correcta", 5000)
                Me.TextBox2.Focus()
                Exit Sub
            Else
                Me.TextBox2.Text = CDate(Me.TextBox2.Text)

            End If
        End If

        ' Supplier, cost centre and currency are sent as their Tag codes, not the visible numbers.
        ' The rates are taken from the TxtMonedaBase of each rate box, and the five check boxes
        ' are sent as flags.
        Respuesta = Generar.GenerarAsientosLibroVentas(UsuCodigo, EmpCodigo, SucCodigo, Me.TextBox1.Text, Me.TextBox2.Text, Me.NumericUpDown1.Value, Me.NumericUpDown2.Value, Me.TextBox3.Tag, _
                             Me.TextBox4.Text, Me.TextBox5.Text, Me.TextBox7.Tag, Me.TextBox6.Tag, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, _
                             todos.Checked, agruparCC.Checked, agruparTC.Checked, agruparM.Checked, agruparFC.Checked)

        Dim Mensajes As String = "Asientos Generados " + vbNewLine
        Mensajes = Mensajes + "Nros.:  "
        ' Reset so the first number found in the response becomes the start of the range.
        DesdeDiario = 0
        ' The numbers are read from index 1 onward until the first 0 or -1. If index 1 itself is
        ' -1, nothing was generated; if it is 0, an error occurred. Example: 120, 121, 0 gives the
        ' message "Nros.:  120  121  " with DesdeDiario 120 and HastaDiario 121.
        While hay = True
            If Respuesta(1) = -1 Then
                hay = False
                Mensajes = "No hay Asientos para Generar"
                cmdDiario.Visible = False
            End If
            If Respuesta(1) = 0 Then
                hay = False
                Mensajes = "Ha ocurrido un Error al Generar los Asientos"
                cmdDiario.Visible = False
            End If

            ' The returned elements are strings; comparing them with 0 and -1 converts them to
            ' numbers.
            If Respuesta(i) <> 0 And Respuesta(i) <> -1 Then
                If DesdeDiario = 0 Then DesdeDiario = Respuesta(i)
                Mensajes = Mensajes + Respuesta(i) + "  "
                HastaDiario = Respuesta(i)
            Else
                hay = False
            End If
            i = i + 1
            ' The journal-control button appears as soon as at least one entry number has been
            ' read.
            If hay Then cmdDiario.Visible = True
        End While
        ' Error messages stay up for 5000 and every other result for 30000, so the list of numbers
        ' can be read.
        If Mensajes = "Ha ocurrido un Error al Generar los Asientos" Then
            Mensaje(Mensajes, 5000)
        Else
            Mensaje(Mensajes, 30000)
        End If

    End Sub


    ''' <summary>
    ''' When cost centres are grouped, the cost-centre field, its caption and its description are
    ''' hidden; unchecking shows them again.
    ''' </summary>
    Private Sub agruparCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparCC.CheckedChanged
        If agruparCC.Checked = False Then
            Label8.Visible = True
            TextBox7.Visible = True
            Label13.Visible = True
        Else
            Label8.Visible = False
            TextBox7.Visible = False
            Label13.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Same show/hide rule for the currency field, its caption and its description.
    ''' </summary>
    Private Sub agruparM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparM.CheckedChanged
        If agruparM.Checked = False Then
            Label9.Visible = True
            TextBox6.Visible = True
            Label12.Visible = True
        Else
            Label9.Visible = False
            TextBox6.Visible = False
            Label12.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' When rates are grouped, both rate panels, the rate boxes and their captions are hidden;
    ''' unchecking shows them all.
    ''' </summary>
    Private Sub agruparFC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparFC.CheckedChanged
        If agruparFC.Checked = False Then
            Panel1.Visible = True
            Panel2.Visible = True
            TxtMoneda1.Visible = True
            TxtMoneda2.Visible = True
            Label10.Visible = True
            Label11.Visible = True
        Else
            Panel1.Visible = False
            Panel2.Visible = False
            TxtMoneda1.Visible = False
            TxtMoneda2.Visible = False
            Label10.Visible = False
            Label11.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the journal-control form with its first option checked and its range set to the
    ''' entries just generated; this form is closed before that dialog is shown modally.
    ''' </summary>
    Private Sub cmdDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
        Dim frmRangoComprobantesVentas As New RangoControlDeAsientos
        frmRangoComprobantesVentas.Text = "Control de Asientos."
        frmRangoComprobantesVentas.CheckedListBox1.SetItemChecked(0, True)
        frmRangoComprobantesVentas.CheckedListBox1.SelectedIndex = 0
        frmRangoComprobantesVentas.TextBox1.Text = DesdeDiario
        frmRangoComprobantesVentas.TextBox2.Text = HastaDiario
        Me.Close()
        frmRangoComprobantesVentas.ShowDialog()
        frmRangoComprobantesVentas.Dispose()
    End Sub


    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

End Class
