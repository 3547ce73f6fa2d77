''' <summary>
''' Collects the filters and options for generating purchase-book journal entries, passes them to
''' GenerarAsientosLibroCompras, and reports the entry numbers it returns. On load the form styles
''' its direct child controls and clears the inputs. It then puts today into the entry date and
''' binds the default cost centre and currency. The currency load ends by loading the exchange rates
''' for that currency and date, so TextBox4 must hold a date before MonedaPredeterminada runs. Each
''' lookup box keeps a typed number in Text and a code in Tag, filled by its Validated handler or by
''' the search in buscar_tabla, which reports back through campo_clave_tablas. After a run,
''' DesdeDiario and HastaDiario keep the range of generated numbers for the journal-control dialog.
''' </summary>
Public Class GeneracionLibroCompras
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared helper instance used by the lookup, validation, default-loading and rate-loading
    ''' methods below.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion()
    ''' <summary>
    ''' Holds the code chosen in the last search dialog, or an empty string when that dialog was
    ''' cancelled; buscar_tabla writes it and each '*' handler reads it right after the call.
    ''' </summary>
    Dim campo_clave_tablas As String

    ''' <summary>
    ''' First and last entry numbers from the latest generation run, placed as the range in the
    ''' journal-control dialog that cmdDiario opens.
    ''' </summary>
    Dim DesdeDiario As Long
    Dim HastaDiario As Long
    ''' <summary>
    ''' Entry date the exchange rates were last loaded for; TextBox4_Validated compares against it
    ''' to skip a reload when the date has not changed.
    ''' </summary>
    Dim FechaCotizacion As String

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shows mensaje_desplegar in the WinPopup1 popup, which shows itself and hides on its own with
    ''' tiempo as its auto-hide speed; callers pass 5000 for warnings and 30000 for the generation
    ''' result, so the entry numbers stay up longer.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)

        ' Brought to the front first so the popup is not hidden behind other controls of the form.
        Call WinPopup1.BringToFront() 'Pasa el componente a primer plano

        With WinPopup1
            .WinPopupTitulo = "ElriVo"
            .WinPopupMensaje = mensaje_desplegar
            .WinPopupAutoHide = True
            .WinPopupAutoHideSpeed = tiempo
            .WinPopupGosthSpeed = 25
            .WinPopupAutoShow = True
            .WinPopupGosth = True
        End With

    End Sub
    ''' <summary>
    ''' Builds today's date as day, month and four-digit year separated by slashes; the two-digit
    ''' formats pad with a leading zero, so the result is always ten characters long. This is the
    ''' text that '*' puts into the date boxes.
    ''' </summary>
    Private Function funFecha() As String

        'Función para cargar el campo fecha automaticamente
        funFecha = Format(Now, "dd")
        funFecha = funFecha & "/" & Format(Now, "MM")
        funFecha = funFecha & "/" & Format(Now, "yyyy")

    End Function
    Private Sub Limpiar()


        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""

        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox8.Text = ""
        Me.Label12.Text = ""
        Me.Label13.Text = ""
        Me.Label14.Text = ""
        Me.Label15.Text = ""


        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""

        Me.NumericUpDown1.Value = 0
        Me.NumericUpDown2.Value = 0

        ' The decimal places of both rate boxes are set here, before MonedaCotizacion writes any
        ' rate into them.
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE

        Me.todos.Checked = True

        Me.agruparCC.Checked = True
        Me.agruparTC.Checked = True
        Me.agruparM.Checked = True
        Me.agruparFC.Checked = True


    End Sub
    ''' <summary>
    ''' Styles the controls directly inside elControl and hooks Escape to Salir on each of them.
    ''' Only the immediate Controls collection is walked, so controls nested in panels or group
    ''' boxes are neither styled nor given the Escape handler. Types are matched by their exact
    ''' class name, so a subclass with a different name falls through every branch.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)


        Dim xFuncion As New Funcion.Funcion()

        Dim tamaño1 As Single
        Dim tamaño2 As Single
        Dim tamaño3 As Single
        Dim tamaño4 As Single

        ' Each configured size is enlarged by a quarter point before use; inputs and check boxes
        ' take the first size, labels and group boxes the second, and buttons the third.
        tamaño1 = TAMANO1 + 0.25
        tamaño2 = TAMANO2 + 0.25
        tamaño3 = TAMANO3 + 0.25
        tamaño4 = TAMANO4 + 0.25


        For Each ctl As Control In elControl.Controls

            ' Added before the type checks, so every direct child closes the form on Escape
            ' whatever its type.
            AddHandler ctl.KeyPress, AddressOf Salir

            If (ctl.GetType().Name = "TextBox") Or _
              (ctl.GetType().Name = "RadioButton") Or _
              (ctl.GetType().Name = "TxtConta") Or _
              (ctl.GetType().Name = "ComboBox") Or _
              (ctl.GetType().Name = "TxtMoneda") Then

                ctl.Font = New Font("Microsoft Sans Serif", tamaño1, FontStyle.Regular, GraphicsUnit.Point, 0)
                ' The colour is built from the red, green and blue parts that Funcion returns for
                ' CONCOLOR1; CByte requires each part to lie between 0 and 255.
                ctl.ForeColor = Color.FromArgb(CByte(xFuncion.ColorRed(CONCOLOR1)), CByte(xFuncion.ColorGreen(CONCOLOR1)), CByte(xFuncion.ColorBlue(CONCOLOR1)))

            End If

            If (ctl.GetType().Name = "Label") Or _
            (ctl.GetType().Name = "GroupBox") Then

                ctl.Font = New Font("Microsoft Sans Serif", tamaño2, FontStyle.Regular, GraphicsUnit.Point, 0)
                ctl.ForeColor = Color.FromArgb(CByte(xFuncion.ColorRed(CONCOLOR2)), CByte(xFuncion.ColorGreen(CONCOLOR2)), CByte(xFuncion.ColorBlue(CONCOLOR2)))

            End If

            If (ctl.GetType().Name = "CheckBox") Then

                ctl.Font = New Font("Microsoft Sans Serif", tamaño1, FontStyle.Regular, GraphicsUnit.Point, 0)
                ctl.ForeColor = Color.FromArgb(CByte(xFuncion.ColorRed(CONCOLOR4)), CByte(xFuncion.ColorGreen(CONCOLOR4)), CByte(xFuncion.ColorBlue(CONCOLOR4)))

            End If

            If (ctl.GetType().Name = "Button") Then

                ctl.Font = New Font("Microsoft Sans Serif", tamaño3, FontStyle.Regular, GraphicsUnit.Point, 0)
                ctl.ForeColor = Color.FromArgb(CByte(xFuncion.ColorRed(CONCOLOR3)), CByte(xFuncion.ColorGreen(CONCOLOR3)), CByte(xFuncion.ColorBlue(CONCOLOR3)))

            End If

        Next

    End Sub
    ''' <summary>
    ''' Closes the form when the pressed key is Escape (character code 27); every other key passes
    ''' through untouched.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: styling, then Limpiar, then today's date in TextBox4, because
    ''' MonedaPredeterminada ends by loading the rates for the date in TextBox4. cmdDiario stays
    ''' hidden until a run produces entry numbers.
    ''' </summary>
    Private Sub GeneracionLibroCompras_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)

        Me.cmdDiario.Visible = False

        Call Limpiar()

        TextBox4.Text = funFecha()

        CentroCostoPredeterminado()
        MonedaPredeterminada()
    End Sub
    ''' <summary>
    ''' Allows only digits, '/', Backspace, Enter and '*'. Any other character leaves InStr at 0, so
    ''' KeyAscii becomes 0 and the final check marks the key handled, which keeps it out of the box.
    ''' Enter moves on to TextBox2 and '*' replaces the text with today's date.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If InStr("0123456789/" & vbBack & vbCr & "*", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If

            If KeyAscii = 42 Then
                TextBox1.Text = funFecha()
                Call Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                ' Marked handled so the asterisk itself is not inserted after the date.
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Same filter as TextBox1, for the Hasta date; Enter moves on to NumericUpDown1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr("0123456789/" & vbBack & vbCr & "*", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                NumericUpDown1.Focus()
            End If

            If KeyAscii = 42 Then
                TextBox2.Text = funFecha()
                Call Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Accepts the same characters as the date boxes, including '/' and '*', which get no special
    ''' action here; Enter moves on to NumericUpDown2.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr("0123456789/" & vbBack & vbCr & "*", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                NumericUpDown2.Focus()
            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr("0123456789/" & vbBack & vbCr & "*", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If TextBox3.Enabled Then
                    TextBox3.Focus()
                Else
                    todos.Focus()
                End If
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " *", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                todos.Focus()
            End If

            If KeyAscii = 42 Then

                Dim dsBuscarDatos As New DataSet()
                ' The search list shows surname and name, each trimmed and joined by a comma and a
                ' space.
                buscar_tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR")

                ' A property can hold only one binding, so the old one is cleared before the new
                ' one is added. buscar_tabla empties campo_clave_tablas when the dialog
                ' is cancelled, so on cancel the box keeps what was typed.
                ' After a choice the bound NUMCODIGO replaces what was typed.
                If campo_clave_tablas <> "" Then
                    TextBox3.DataBindings.Clear()
                    dsBuscarDatos.Dispose()
                    dsBuscarDatos.Clear()
                    ' Val turns the chosen code back into a number; the query's first table
                    ' exposes the supplier number as column NUMCODIGO, which the new binding
                    ' reads.
                    dsBuscarDatos = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(campo_clave_tablas), EmpCodigo)
                    TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsBuscarDatos, "Table.NUMCODIGO"))
                End If

                e.Handled = True

            End If


        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same wide character filter as TextBox3; Enter moves on to the entry date box TextBox4.
    ''' </summary>
    Private Sub todos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles todos.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " *", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The entry date box uses the wide filter, so letters are accepted while typing and
    ''' TextBox4_Validated rejects anything that is not a date. '*' loads today's date.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " *", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If

            If KeyAscii = 42 Then

                TextBox4.Text = funFecha()
                Call Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
                e.Handled = True

            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Wide filter with no '*' action, so an asterisk is typed as text here. Enter moves to
    ''' TextBox8, while the Down arrow goes to TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789*" & vbBack & vbCr & " ", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' '*' opens the currency search; on a choice the box is rebound to the currency number for the
    ''' chosen code. Enter moves to the first rate box.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " ", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If


            If KeyAscii = 42 Then

                Dim dsBuscarDatos As New DataSet()
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")

                If campo_clave_tablas <> "" Then
                    TextBox6.DataBindings.Clear()
                    dsBuscarDatos.Dispose()
                    dsBuscarDatos.Clear()
                    dsBuscarDatos = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
                    TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsBuscarDatos, "Table.NUMCODIGO"))
                End If

                ' Trimmed whether or not a currency was chosen, so the number reaches
                ' TextBox6_Validated without surrounding spaces.
                TextBox6.Text = TextBox6.Text.Trim

                e.Handled = True

            End If

        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Wide filter; Enter moves to the second rate box.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " ", Chr(KeyAscii)) = 0 Then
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

    ''' <summary>
    ''' Wide filter; Enter moves to the cost-centre box TextBox7.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " ", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox7.Focus()
            End If

        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' '*' opens the cost-centre search and rebinds the box as the other lookups do; Enter moves to
    ''' cmdGenerar.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If InStr(",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " ", Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdGenerar.Focus()
            End If

            If KeyAscii = 42 Then

                Dim dsBuscarDatos As New DataSet()
                buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")

                If campo_clave_tablas <> "" Then
                    TextBox7.DataBindings.Clear()
                    dsBuscarDatos.Dispose()
                    dsBuscarDatos.Clear()
                    dsBuscarDatos = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), EmpCodigo)
                    TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsBuscarDatos, "Table.NUMCODIGO"))
                End If

                e.Handled = True

            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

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
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            todos.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            NumericUpDown2.Focus()
        End If
    End Sub
    Private Sub todos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles todos.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub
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
    ''' Down leads into the rate boxes even when agruparFC has hidden them.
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
    ''' Down from the cost-centre box reaches the generate button, the end of the arrow order.
    ''' </summary>
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Down Then
            cmdGenerar.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The currency description is visible only when it has text and TextBox6 is shown, so it stays
    ''' hidden while agruparM hides TextBox6.
    ''' </summary>
    Private Sub Label12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label12.TextChanged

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
    ''' Same rule for the cost-centre description, tied to the visibility of TextBox7.
    ''' </summary>
    Private Sub Label13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label13.TextChanged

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
    ''' The supplier description is hidden only when it is empty and TextBox7 is visible; every
    ''' other case shows it.
    ''' </summary>
    Private Sub Label14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label14.TextChanged

        If Label14.Text = "" And TextBox7.Visible Then
            Label14.Visible = False
        Else
            Label14.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the default currency through Predeterminado and binds its description to Label12, its
    ''' number to TextBox6.Text and its code to TextBox6.Tag. The Tag binding must exist before
    ''' MonedaCotizacion runs, because the rates are queried by that code.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dsMoneda As New DataSet()
            dsMoneda = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")


            ' Cleared first so repeated calls never leave a second binding on Text or Tag.
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()

            Label12.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoneda, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoneda, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoneda, "Table.CODMONEDA"))

            MonedaCotizacion()

        Catch
        Finally
            ' The Finally runs even when the load threw, because the Catch swallows the error; an
            ' empty currency number is taken as the sign that no default exists.
            If TextBox6.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Same pattern for the cost centre: code to TextBox7.Tag, number to Text, and description to
    ''' Label13.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim dsCentroCosto As New DataSet()

            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()

            dsCentroCosto = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")

            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsCentroCosto, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsCentroCosto, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsCentroCosto, "Table.DESCENTRO"))

        Catch
        Finally
            ' A Tag of 0 is taken as no default cost centre; the check runs after a swallowed
            ' error as well.
            If TextBox7.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Queries the purchase and sale rates for the currency code and entry date and binds each rate
    ''' to the Tag of its radio button. The two rate boxes then receive the purchase rates of the
    ''' first and second rate.
    ''' </summary>
    Private Sub MonedaCotizacion()
        ' Recorded before the query, so even a failed load counts as done for this date until the
        ' text of TextBox4 changes.
        FechaCotizacion = TextBox4.Text
        Try

            Dim dsMonedaCotizacion As New DataSet()

            ' The rates depend on both the currency code in TextBox6.Tag and the entry date in
            ' TextBox4. They are reloaded at load and when TextBox6 or TextBox4 validates.
            dsMonedaCotizacion = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, Me.TextBox4.Text)

            ' Every binding is cleared before rebinding, because this method runs again on each
            ' currency or date change.
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            Me.rbCotizacion2Venta.DataBindings.Clear()
            Me.rbCotizacion1Venta.DataBindings.Clear()
            Me.rbCotizacion1Compra.DataBindings.Clear()
            Me.rbCotizacion2Compra.DataBindings.Clear()

            Me.rbCotizacion1Compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMonedaCotizacion, "Table.Cotizacion1Compra"))
            Me.rbCotizacion1Venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMonedaCotizacion, "Table.Cotizacion1Venta"))
            Me.rbCotizacion2Compra.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMonedaCotizacion, "Table.Cotizacion2Compra"))
            Me.rbCotizacion2Venta.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMonedaCotizacion, "Table.Cotizacion2Venta"))

            ' Checking the button raises CheckedChanged, which already copies the Tag; the
            ' explicit copy below also covers a button that was already checked, where no event
            ' fires.
            Me.rbCotizacion1Compra.Checked = True
            Me.TxtMoneda1.Text = Me.rbCotizacion1Compra.Tag
            ' TextoSQL receives the same text after every change of TxtMoneda1, here and in the
            ' CheckedChanged handlers.
            TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)

            Me.rbCotizacion2Compra.Checked = True
            Me.TxtMoneda2.Text = Me.rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
            Me.rbCotizacion2Compra.Checked = True

        Catch
            ' On any failure both rate boxes are emptied, which makes the Finally below show the
            ' missing-rate message.
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Finally
            ' Either box being empty counts as no rate for the date, whether the query returned
            ' nothing or failed.
            If Me.TxtMoneda1.Text.Length = 0 Or _
                Me.TxtMoneda2.Text.Length = 0 Then
                Call Mensaje("No existe una cotización cargada para la fecha " & Me.TextBox4.Text & " , por favor ingrese una", 5000)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs on both checking and unchecking and copies this button's own Tag into TxtMoneda1, so
    ''' the first-rate box holds the Tag of whichever purchase or sale button raised the event last.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        Me.TxtMoneda1.Text = Me.rbCotizacion1Compra.Tag
        TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
    End Sub

    ''' <summary>
    ''' Sale counterpart of the handler above, also feeding TxtMoneda1.
    ''' </summary>
    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        Me.TxtMoneda1.Text = Me.rbCotizacion1Venta.Tag
        TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
    End Sub

    ''' <summary>
    ''' Same behaviour for the second rate, feeding TxtMoneda2 from the purchase button.
    ''' </summary>
    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        Me.TxtMoneda2.Text = Me.rbCotizacion2Compra.Tag
        TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
    End Sub

    ''' <summary>
    ''' Sale button of the second rate, also feeding TxtMoneda2.
    ''' </summary>
    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        Me.TxtMoneda2.Text = Me.rbCotizacion2Venta.Tag
        TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' A blank Desde date is accepted as it is. Otherwise the text must parse as a date; a valid
    ''' one is rewritten through CDate in the system's short date format, so a shorthand entry comes
    ''' back in full form.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Me.TextBox1.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox1.Text) Then
                Call Mensaje("No ha ingresado una fecha correcta", 5000)
                Me.TextBox1.Focus()
            Else
                Me.TextBox1.Text = CDate(Me.TextBox1.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the Hasta date.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If Me.TextBox2.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox2.Text) Then
                Call Mensaje("No ha ingresado una fecha correcta", 5000)
                Me.TextBox2.Focus()
            Else
                Me.TextBox2.Text = CDate(Me.TextBox2.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the range dates, the entry date may not be blank, and it must also fall within the
    ''' current fiscal period according to FechaEnPeriodo. Rates are reloaded only when the
    ''' rewritten date differs from FechaCotizacion, so leaving the box unchanged costs no query.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Not IsDate(Me.TextBox4.Text) Then
            Call Mensaje("No ha ingresado una fecha correcta", 5000)
            Me.TextBox4.Focus()
        Else
            Me.TextBox4.Text = CDate(Me.TextBox4.Text)
            If Not sentFuncion.FechaEnPeriodo(TextBox4.Text, EmpCodigo) Then
                Call Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual", 5000)
                TextBox4.Focus()
            Else
                If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
            End If
        End If
    End Sub

    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
        Me.cmdGenerar.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Moving focus to TextBox4 and then to TextBox5 makes the box that had focus, and then
    ''' TextBox4, lose focus and run their validation before a click, so the entry date and its
    ''' rates are checked and refreshed. This happens on every mouse move over the button, which
    ''' also turns sea green.
    ''' </summary>
    Private Sub cmdGenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove
        Me.TextBox4.Focus()
        Me.TextBox5.Focus()
        Me.cmdGenerar.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Hover colouring for the other buttons: sea green while the pointer moves over them, black
    ''' when it leaves.
    ''' </summary>
    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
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
    ''' Opens the search dialog for nombre_tabla. On OK the chosen code goes to the Tag of the box
    ''' for that table and to campo_clave_tablas; on cancel only campo_clave_tablas is emptied. The table name must
    ''' match one of the four literals exactly.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, _
                           ByVal campo_para_busqueda As String, _
                           ByVal nombre_campo_codigo As String, _
                           ByVal nombre_campo_numcodigo As String)


        Dim campo_text_buscar As String
        campo_text_buscar = campo_para_busqueda

        Dim frmBuscar As New Buscar
        Dim cn As New Funcion.Funcion()
        Dim resultadoBusqueda As Parametros

        frmBuscar.Text = nombre_tabla
        ' Buscar receives the code and number columns, the display expression, the table, the
        ' company, 1 and an empty string; its result fills the dialog's list before the dialog is
        ' shown modally.
        frmBuscar.Cargar_Datos(cn.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_text_buscar, nombre_tabla, EmpCodigo, 1, ""))


        frmBuscar.ShowDialog()
        ' Emptied after the dialog closes and before the result is read, so a cancelled search
        ' never leaves the previous code behind.
        campo_clave_tablas = ""
        If frmBuscar.DialogResult = DialogResult.OK Then

            resultadoBusqueda = frmBuscar.ResultadoBusqueda

            If nombre_tabla = "PROVEEDOR" Then
                Me.TextBox3.Tag = resultadoBusqueda.CodBuscar
            End If

            If nombre_tabla = "MONEDA" Then
                Me.TextBox6.Tag = resultadoBusqueda.CodBuscar
            End If

            If nombre_tabla = "CENTROCOSTO" Then
                Me.TextBox7.Tag = resultadoBusqueda.CodBuscar
            End If

            If nombre_tabla = "TIPOCOMPROBANTE" Then
                Me.TextBox8.Tag = resultadoBusqueda.CodBuscar
            End If


            campo_clave_tablas = resultadoBusqueda.CodBuscar

        End If
        ' Disposed here because a form shown with ShowDialog is not disposed when it closes.
        frmBuscar.Dispose()
    End Sub

    ''' <summary>
    ''' An empty box is left alone. Otherwise Validar_Tabla turns the typed currency number into its
    ''' code, with 0 meaning not found. A found code fills the description and reloads the rates,
    ''' which depend on the code now in the Tag.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

        If TextBox6.Text.Length = 0 Then Exit Sub

        ' Cleared first so the label hides through Label12_TextChanged until the lookup succeeds.
        Me.Label12.Text = ""

        TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, EmpCodigo)
        If TextBox6.Tag = 0 Then
            Me.Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
            Me.TextBox6.Focus()
        Else
            Me.Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, EmpCodigo)
            MonedaCotizacion()
        End If

    End Sub

    ''' <summary>
    ''' Same check for the cost centre, without any rate reload.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated

        If TextBox7.Text.Length = 0 Then Exit Sub

        Me.Label13.Text = ""
        TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox7.Text, EmpCodigo)
        If TextBox7.Tag = 0 Then
            Me.Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
            Me.TextBox7.Focus()
        Else
            Me.Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox7.Text, EmpCodigo)

        End If

    End Sub

    ''' <summary>
    ''' Same check for the supplier; the description is built from the trimmed surname and name.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        If TextBox3.Text.Length = 0 Then Exit Sub

        Me.Label14.Text = ""
        TextBox3.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox3.Text, EmpCodigo)
        If TextBox3.Tag = 0 Then
            Me.Mensaje("El Código de Proveedor no existe...Verifique!!!", 5000)
            Me.TextBox3.Focus()
        Else
            Me.Label14.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", Me.TextBox3.Text, EmpCodigo)


        End If

    End Sub

    Private Sub todos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles todos.CheckedChanged

        If todos.Checked Then
            TextBox3.Enabled = False
        Else
            TextBox3.Enabled = True
            TextBox3.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation in frmMensaje and runs Generar only on Yes; the dialog is disposed
    ''' either way.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim frmMensaje As New frmMensaje
        frmMensaje.lblMensaje.Text = "Desea Generar los Asientos?"

        frmMensaje.ShowDialog()

        If frmMensaje.DialogResult = DialogResult.Yes Then

            Call Generar()

        End If
        frmMensaje.Dispose()

    End Sub
    Public Function Generar_UNO() As String()


    End Function
    ''' <summary>
    ''' Checks the Desde and Hasta dates again, so an invalid one stops the run before anything is
    ''' generated, then passes every filter and option to GenerarAsientosLibroCompras. The Tags
    ''' carry the looked-up codes and the TxtMonedaBase values carry the rates. The returned array
    ''' is read from index 1: -1 there means nothing to generate, 0 means an error, and otherwise
    ''' entry numbers follow until the first 0 or -1.
    ''' </summary>
    Public Sub Generar()


        Dim sentGenerar As New sentGenerar.Generar

        If Not Me.TextBox1.Text.Trim = "" Then
            If Not IsDate(Me.TextBox1.Text) Then
                Call Mensaje("No ha ingresado una fecha Desde correcta", 5000)
                Me.TextBox1.Focus()
                Exit Sub
            Else
                Me.TextBox1.Text = CDate(Me.TextBox1.Text)
            End If
        End If

        If Not Me.TextBox2.Text.Trim = "" Then
            If Not IsDate(Me.TextBox2.Text) Then
                Call Mensaje("No ha ingresado una fecha Hasta correcta", 5000)
                Me.TextBox2.Focus()
                Exit Sub
            Else
                Me.TextBox2.Text = CDate(Me.TextBox2.Text)
            End If
        End If


        ' Whatever size is declared here, the assignment from GenerarAsientosLibroCompras replaces
        ' the array.
        Dim diario(999999) As String
        ' Reading starts at index 1; index 0 of the result is never examined.
        Dim i As Integer = 1
        Dim band As Boolean = True


        Dim procesos As New sentGenerar.Generar()

        If Me.generarUNO.Checked Then
            diario = procesos.GenerarAsientosLibroCompras(UsuCodigo, EmpCodigo, SucCodigo, Me.TextBox1.Text, Me.TextBox2.Text, Me.NumericUpDown1.Value, Me.NumericUpDown2.Value, Me.TextBox3.Tag, Me.TextBox4.Text, Me.TextBox5.Text, Me.TextBox7.Tag, Me.TextBox6.Tag, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.todos.Checked, Me.agruparCC.Checked, Me.agruparTC.Checked, Me.agruparM.Checked, Me.agruparFC.Checked, Me.generarUNO.Checked, Me.TextBox8.Tag)

        Else
            diario = sentGenerar.GenerarAsientosLibroCompras(UsuCodigo, EmpCodigo, SucCodigo, Me.TextBox1.Text, Me.TextBox2.Text, Me.NumericUpDown1.Value, Me.NumericUpDown2.Value, Me.TextBox3.Tag, Me.TextBox4.Text, Me.TextBox5.Text, Me.TextBox7.Tag, Me.TextBox6.Tag, Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Me.todos.Checked, Me.agruparCC.Checked, Me.agruparTC.Checked, Me.agruparM.Checked, Me.agruparFC.Checked, Me.generarUNO.Checked, Me.TextBox8.Tag)

        End If

        Dim resultado As String
        resultado = "Asientos Generados " & vbCrLf
        resultado &= "Nros.:  "
        Try


            ' Example: a result holding 101, 102 and then 0 from index 1 sets DesdeDiario to 101
            ' and HastaDiario to 102, builds 'Nros.:  101  102  ', stops at index 3 and shows
            ' cmdDiario.
            DesdeDiario = 0
            While band
                ' -1 at index 1 ends the loop with the nothing-to-generate text, which is then
                ' shown for 30000 like a normal result.
                If diario(1) = -1 Then
                    band = False
                    resultado = "No hay Asientos para Generar"
                End If
                ' 0 at index 1 marks an error; the result text is replaced and the journal button
                ' is hidden.
                If diario(1) = 0 Then
                    band = False
                    resultado = "Ha ocurrido un Error al Generar los Asientos"
                    Me.cmdDiario.Visible = False
                End If

                If diario(i) <> 0 And diario(i) <> -1 Then
                    ' DesdeDiario is set only while it is still 0 and is reset before each run,
                    ' so it holds the first number of the latest run, while HastaDiario follows
                    ' the latest one.
                    If DesdeDiario = 0 Then
                        DesdeDiario = diario(i)
                    End If

                    resultado &= diario(i) & "  "
                    HastaDiario = diario(i)
                Else
                    band = False
                End If


                i = i + 1
                ' Recomputed on each pass; the journal button is shown only when index 1 held an
                ' actual entry number.
                Me.cmdDiario.Visible = (diario(1) <> 0 And diario(1) <> -1)
            End While


            ' Only the error text gets the short timeout; the entry list and the
            ' nothing-to-generate text stay up for 30000.
            If resultado = "Ha ocurrido un Error al Generar los Asientos" Then
                Call Mensaje(resultado, 5000)
            Else
                Call Mensaje(resultado, 30000)
            End If

        Catch ex As Exception
            ' An exception while reading the result only sets resultado; no message is shown after
            ' it.
            resultado = "Ha ocurrido un Error al Generar los Asientos"

        End Try

    End Sub

    ''' <summary>
    ''' Checked hides the cost-centre label, box and description, and unchecked shows them. Label13
    ''' is made visible here even when empty; its own TextChanged rule applies again only on its
    ''' next text change.
    ''' </summary>
    Private Sub agruparCC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles agruparCC.CheckedChanged

        If Not agruparCC.Checked Then
            Me.Label8.Visible = True
            Me.TextBox7.Visible = True
            Me.Label13.Visible = True

        Else
            Me.Label8.Visible = False
            Me.TextBox7.Visible = False
            Me.Label13.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Same toggle for the currency label, box and description.
    ''' </summary>
    Private Sub agruparM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles agruparM.CheckedChanged
        If Not agruparM.Checked Then
            Me.Label9.Visible = True
            Me.TextBox6.Visible = True
            Me.Label12.Visible = True

        Else
            Me.Label9.Visible = False
            Me.TextBox6.Visible = False
            Me.Label12.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Checked hides both rate panels, the two rate boxes and their labels, and unchecked shows
    ''' them all again.
    ''' </summary>
    Private Sub agruparFC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles agruparFC.CheckedChanged
        If Not agruparFC.Checked Then

            Me.Panel1.Visible = True
            Me.Panel2.Visible = True
            Me.TxtMoneda1.Visible = True
            Me.TxtMoneda2.Visible = True
            Me.Label10.Visible = True
            Me.Label11.Visible = True

        Else
            Me.Panel1.Visible = False
            Me.Panel2.Visible = False
            Me.TxtMoneda1.Visible = False
            Me.TxtMoneda2.Visible = False
            Me.Label10.Visible = False
            Me.Label11.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the journal-control dialog with its first list item checked and selected and the range
    ''' DesdeDiario to HastaDiario filled in. This form is closed before the dialog is shown, yet
    ''' the dialog is still shown modally and disposed from this handler.
    ''' </summary>
    Private Sub cmdDiario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
        Dim frmControlDeAsientos As New RangoControlDeAsientos
        frmControlDeAsientos.Text = "Control De Asientos."

        frmControlDeAsientos.CheckedListBox1.SetItemChecked(0, True)
        frmControlDeAsientos.CheckedListBox1.SelectedIndex = 0

        frmControlDeAsientos.TextBox1.Text = DesdeDiario
        frmControlDeAsientos.TextBox2.Text = HastaDiario

        Me.Close()

        frmControlDeAsientos.ShowDialog()

        frmControlDeAsientos.Dispose()

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub
    ''' <summary>
    ''' Unlike the other boxes there is no character filter here, so KeyAscii is never set to 0 and
    ''' only '*' is suppressed. Enter goes to TextBox6 when the currency input is shown, and to
    ''' agruparCC otherwise.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If KeyAscii = 13 Then
            If Me.TextBox6.Visible = True Then
                TextBox6.Focus()
            Else
                agruparCC.Focus()
            End If

        End If


        If KeyAscii = 42 Then

            Dim dsBuscarDatos As New DataSet()
            ' The search over TIPOCOMPROBANTE lists DESCOMPROBANTE; on a choice the box is rebound
            ' to the number read back for the chosen code.
            buscar_tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO")

            If campo_clave_tablas <> "" Then
                TextBox8.DataBindings.Clear()
                dsBuscarDatos.Dispose()
                dsBuscarDatos.Clear()
                dsBuscarDatos = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(campo_clave_tablas), EmpCodigo)
                TextBox8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsBuscarDatos, "Table.NUMCODIGO"))
            End If

            ' Trimmed whether or not a type was chosen, as in the currency box.
            TextBox8.Text = TextBox8.Text.Trim

            e.Handled = True

        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Down wraps to TextBox1 and Up returns to TextBox5, placing TextBox8 between them in the
    ''' arrow order.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern; Label15 receives the DESCOMPROBANTE text. A failed lookup leaves Tag at
    ''' 0, which Generar passes on as it is.
    ''' </summary>
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated

        If TextBox8.Text.Length = 0 Then Exit Sub

        Me.Label15.Text = ""

        TextBox8.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox8.Text, EmpCodigo)
        If TextBox8.Tag = 0 Then
            Me.Mensaje("Codigo no existe...Verifique!!!", 5000)
            Me.Label15.Text = ""
            Me.TextBox8.Focus()
        Else
            Me.Label15.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox8.Text, EmpCodigo)
        End If


    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
