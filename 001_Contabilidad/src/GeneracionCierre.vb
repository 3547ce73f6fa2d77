''' <summary>
''' Generates the year-end cancellation entry or closing entry for the current company's fiscal
''' period, choosing which one by the exact form caption. On load it counts entries in the period
''' with MARCACIERRE = 2 and GENERADO = 1 and hides Generar when the process has already run. It
''' then fills the period dates, the entry date, the default cost center, the default currency and
''' that currency's rates for the entry date. Key handlers filter characters, chain Enter and arrow
''' keys through the fields, and use '*' to insert today's date or open a lookup dialog. Generar
''' checks a description and a parameter account, then calls a generator that returns entry numbers
''' in an array; the first and last numbers are kept for the Diario button, which opens the entry
''' range control form.
''' </summary>
Public Class GeneracionCierre
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared helper for period dates, counts, lookups, code validation, default rows and exchange
    ''' rates; buscar_tabla declares its own local instance instead of using this one.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Code chosen in the last buscar_tabla dialog, or empty when the dialog was not confirmed; the
    ''' '*' handlers of TextBox6 and TextBox7 test it right after the call.
    ''' </summary>
    Private campo_clave_tablas As String
    ''' <summary>
    ''' Source of FormularioDeComunicacion, the reader of system parameter rows used by both
    ''' parameter checks and by PeriodoFiscal.
    ''' </summary>
    Dim vInformes As New TalnoTec.Informes
    ''' <summary>
    ''' First nonzero entry number returned by a generation; it is only set while still zero, so it
    ''' keeps the first number of the first successful run of this form instance.
    ''' </summary>
    Private DesdeDiario As Long
    ''' <summary>
    ''' Entry date the current rates were loaded for; TextBox4_Validated compares against it so the
    ''' rates are reloaded only when the date really changes.
    ''' </summary>
    Private FechaCotizacion As String
    ''' <summary>
    ''' Overwritten by each nonzero entry number in the generator's result, so it ends as the last
    ''' number in the list.
    ''' </summary>
    Private HastaDiario As Long
    ' VARIABLES ENTEROS LARGOS

    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer) 'rutina que se usa para cargar el mensaje y lanzar el popup informando al usuario del motivo del error
        ' asigna el mensaje el tiempo de espera y lanza el popup.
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
    ''' Builds today's date as zero-padded day, zero-padded month and four-digit year joined by
    ''' slashes, matching the format the date boxes accept.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha As String
        Fecha = Format(Now, "dd") ' ponemos el dia con 2 digitos
        Fecha = Fecha + "/" + Format(Now, "MM") ' ponemos el mes con 2 digitos
        Fecha = Fecha + "/" + Format(Now, "yyyy") ' ponemos el año con 4 digitos..

        Return Fecha

    End Function

    'Limpiar Todos los Objetos
    Private Sub Limpiar()
        ' Resets all entry fields and both description labels before the defaults are loaded on
        ' form load.
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.Label12.Text = ""
        Me.Label13.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        'Decimales Segun Configuracion Inicial
        TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
    End Sub

    ''' <summary>
    ''' Walks only the direct children of the given control, with no recursion, so controls nested
    ''' inside a container are not styled and do not get the ESC handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim suControl As Windows.Forms.Control
        Dim vSentencia As New Funcion.Funcion
        ' Each configured font size is enlarged by a quarter point before use.
        Dim FuenteT1 As Single = Principal.TAMANO1 + 0.25
        Dim FuenteT2 As Single = Principal.TAMANO2 + 0.25
        Dim FuenteT3 As Single = Principal.TAMANO3 + 0.25
        Dim FuenteT4 As Single = Principal.TAMANO4 + 0.25


        ' Salir is attached to every direct child regardless of type, so ESC closes the form from
        ' any of them.
        For Each suControl In elControl.Controls
            AddHandler suControl.KeyPress, AddressOf Salir
            ' Matching uses the runtime type's short name, so a derived control with another name
            ' gets no font or color; TxtConta and TxtMoneda are listed by name for that reason.
            If suControl.GetType.Name = "TextBox" Or suControl.GetType.Name = "RadioButton" Or suControl.GetType.Name = "TxtConta" Or suControl.GetType.Name = "ComboBox" Or suControl.GetType.Name = "TxtMoneda" Then
                suControl.Font = New Font("Microsoft Sans Serif", FuenteT1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                suControl.ForeColor = Color.FromArgb(vSentencia.ColorRed(Principal.CONCOLOR1), vSentencia.ColorGreen(Principal.CONCOLOR1), vSentencia.ColorBlue(Principal.CONCOLOR1))
            End If
            If suControl.GetType.Name = "Label" Or suControl.GetType.Name = "GroupBox" Then
                suControl.Font = New Font("Microsoft Sans Serif", FuenteT2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                suControl.ForeColor = Color.FromArgb(vSentencia.ColorRed(Principal.CONCOLOR2), vSentencia.ColorGreen(Principal.CONCOLOR2), vSentencia.ColorBlue(Principal.CONCOLOR2))
            End If
            If suControl.GetType.Name = "CheckBox" Then
                suControl.Font = New Font("Microsoft Sans Serif", FuenteT1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                suControl.ForeColor = Color.FromArgb(vSentencia.ColorRed(Principal.CONCOLOR4), vSentencia.ColorGreen(Principal.CONCOLOR4), vSentencia.ColorBlue(Principal.CONCOLOR4))
            End If
            If suControl.GetType.Name = "Button" Then
                suControl.Font = New Font("Microsoft Sans Serif", FuenteT3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                suControl.ForeColor = Color.FromArgb(vSentencia.ColorRed(Principal.CONCOLOR3), vSentencia.ColorGreen(Principal.CONCOLOR3), vSentencia.ColorBlue(Principal.CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Hooked to every direct child's KeyPress by AsignarEventos.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) 'aqui se procesa el KeyPress, se toma el Asc del caracter presionado
        'si se presiona la tecla ESC (Asc 27) se cierra el formulario.
        Dim keyEsc As Short
        keyEsc = Asc(e.KeyChar)
        If keyEsc = 27 Then
            Me.Close()
        End If
    End Sub



    Private Sub GeneracionCierre_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FechaInicioDePeriodo As String
        Dim FechaCierreDePeriodo As String
        FechaInicioDePeriodo = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
        FechaCierreDePeriodo = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
        Dim sql As String, rscantidad As Long
        ' Only the table and WHERE clause are built here; the counting helper adds the column to
        ' count. The period bounds come from the company's fiscal period.
        sql = "ASIENTOS WHERE CODEMPRESA = " & Principal.EmpCodigo & " AND fechaasiento between '" & FechaInicioDePeriodo & "' and '" & FechaCierreDePeriodo & "' and MARCACIERRE = 2 AND GENERADO = 1"

        rscantidad = sentFuncion.Cantidad_De_Registros_Sin_Empresa("CODASIENTO", sql)
        ' Cancellation and closing each write one such entry, cancellation first. Cancellation
        ' mode hides Generar once one is found, closing mode once both are. The message is still
        ' shown and the rest of the form loads.
        If rscantidad > 1 Or (rscantidad = 1 And Me.Text = "Generación Asiento Cancelacion") Then
            Mensaje("Ya se corrió el proceso de Cierre para este periodo", 5000)
            Me.cmdGenerar.Visible = False
        End If

        ' Order matters: PeriodoFiscal fills the period dates before TextBox4 copies the period
        ' end as the entry date, and MonedaPredeterminada loads rates for that entry date.
        AsignarEventos(Me)
        cmdDiario.Visible = False
        Limpiar()
        PeriodoFiscal()
        TextBox4.Text = Me.TextBox2.Text
        CentroCostoPredeterminado()
        MonedaPredeterminada()

        ' Both default descriptions are set in either mode; Generar only checks the one for the
        ' current mode.
        Me.TextBox5.Text = "ASIENTO DE CANCELACION DEL EJERCICIO"
        Me.TextBox3.Text = "ASIENTO DE CIERRE DEL EJERCICIO"

    End Sub

    ''' <summary>
    ''' Accepts digits, '/', backspace, Enter and '*'; Enter moves to TextBox2 and '*' replaces the
    ''' text with today's date without inserting the star.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = ("0123456789" & "/" & Chr(8) & Chr(13) & "*") ' Acepta 0,1,2,3,4,5,6,7,8,9, BackSpace y Enter
        ' InStr returns 0 when the character is not in the list; keyAscii is then set to 0, which
        ' the check at the end turns into a discarded key.
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox2.Focus()
            End If

            If keyAscii = 42 Then
                Me.TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If

        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If
    End Sub
    ''' <summary>
    ''' Same filter as TextBox1; Enter moves to the entry date and '*' loads today as the end date.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = ("0123456789" & "/" & Chr(8) & Chr(13) & "*") ' Acepta 0,1,2,3,4,5,6,7,8,9, BackSpace y Enter
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox4.Focus()
            End If

            If keyAscii = 42 Then
                Me.TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If

        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If
    End Sub

    ''' <summary>
    ''' Wide filter of letters, digits and symbols even though this box holds the entry date; '*' is
    ''' in the list, so it reaches the branch that loads today's date, and Enter moves to TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & Chr(8) & Chr(13) & " " & "*")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox5.Focus()
            End If
            If keyAscii = 42 Then
                Me.TextBox4.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
                e.Handled = True
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If
    End Sub

    ''' <summary>
    ''' Cancellation description; '*' is accepted as plain text with no special action, and Enter
    ''' moves to the closing description.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & "*" & Chr(8) & Chr(13) & " ")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox3.Focus()
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If

    End Sub
    ''' <summary>
    ''' Closing description; same filter as TextBox5, with Enter moving to the currency code.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & "*" & Chr(8) & Chr(13) & " ")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox6.Focus()
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If

    End Sub

    ''' <summary>
    ''' Currency code box; '*' passes the filter because it appears in the symbol list, and opens
    ''' the currency lookup instead of being typed.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & Chr(8) & Chr(13) & " ")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TxtMoneda1.Focus()
            End If
            If keyAscii = 42 Then

                Dim dscliente As New DataSet
                ' buscar_tabla writes the chosen code into TextBox6 and campo_clave_tablas, and empties
                ' campo_clave_tablas on cancel, so a cancelled search leaves the box as it was.
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")

                ' Only on a confirmed search is the box rebound to the NUMCODIGO column of the row
                ' DsRecorrerTabla returns for the chosen code.
                If campo_clave_tablas <> "" Then
                    TextBox6.DataBindings.Clear()

                    dscliente.Dispose()
                    dscliente.Clear()

                    dscliente = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), Principal.EmpCodigo)

                    TextBox6.DataBindings.Add(New Windows.Forms.Binding("Text", dscliente, "Table.NUMCODIGO"))
                End If
                ' Trimmed in both the confirmed and cancelled cases.
                TextBox6.Text = TextBox6.Text.Trim
                e.Handled = True
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If
    End Sub
    ''' <summary>
    ''' First exchange rate field; Enter moves to the second rate.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & Chr(8) & Chr(13) & " ")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TxtMoneda2.Focus()
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If
    End Sub
    ''' <summary>
    ''' Second exchange rate field; Enter moves to the cost center.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & Chr(8) & Chr(13) & " ")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox7.Focus()
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If
    End Sub
    ''' <summary>
    ''' Cost center box; '*' opens the cost center lookup the same way as the currency box, but the
    ''' text is not trimmed afterwards.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim keyAscii As Short

        keyAscii = Asc(e.KeyChar)
        Dim Valido As Object
        Valido = (",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~" & "€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ" & "@" & "0123456789" & Chr(8) & Chr(13) & " ")
        If InStr(Valido, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.cmdGenerar.Focus()
            End If
            If keyAscii = 42 Then

                Dim dscliente As New DataSet
                buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")

                If campo_clave_tablas <> "" Then
                    TextBox7.DataBindings.Clear()

                    dscliente.Dispose()
                    dscliente.Clear()

                    dscliente = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), Principal.EmpCodigo)

                    TextBox7.DataBindings.Add(New Windows.Forms.Binding("Text", dscliente, "Table.NUMCODIGO"))
                End If

                e.Handled = True
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True ' descartamos el Key Press 
        End If

    End Sub
    ''' <summary>
    ''' An empty box is allowed and skipped; otherwise the typed number is looked up and the
    ''' internal code goes into Tag, which is what the generator receives as cost center.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Length = 0 Then
            Exit Sub
        End If
        Me.Label13.Text = ""

        Me.TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox7.Text, Principal.EmpCodigo)
        ' A Tag of 0 means the number was not found, so focus goes back to the box; otherwise
        ' Label13 gets the cost center description.
        If Me.TextBox7.Tag = 0 Then
            Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
            Me.TextBox7.Focus()
        Else
            Me.Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", Me.TextBox7.Text, Principal.EmpCodigo)
        End If
    End Sub

    ''' <summary>
    ''' Down and Up arrows follow the order TextBox1, TextBox2, TextBox4, TextBox5, TextBox3,
    ''' TextBox6, TxtMoneda1, TxtMoneda2, TextBox7; Up from TextBox1 goes to TextBox3.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then TextBox2.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox3.Focus()
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then TextBox4.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox1.Focus()
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then TextBox5.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox2.Focus()
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then TextBox3.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox4.Focus()
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then TextBox6.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox5.Focus()
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda1.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox3.Focus()
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda2.Focus()
        If e.KeyCode = Keys.Up Then Me.TextBox6.Focus()
    End Sub
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Down Then TextBox7.Focus()
        If e.KeyCode = Keys.Up Then Me.TxtMoneda1.Focus()
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Down Then cmdGenerar.Focus()
        If e.KeyCode = Keys.Up Then Me.TxtMoneda2.Focus()
    End Sub

    ''' <summary>
    ''' Shows the currency description only when it has text and the currency box itself is visible.
    ''' </summary>
    Private Sub Label12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label12.TextChanged
        If Me.Label12.Text = "" Then
            Me.Label12.Visible = False
        Else
            Me.Label12.Visible = True
        End If
        If TextBox6.Visible = False Then
            Me.Label12.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the company's default currency row and binds its description to Label12, its number to
    ''' TextBox6.Text and its internal code to TextBox6.Tag.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim DsMonAct As New DataSet()


            DsMonAct = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD")

            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New Windows.Forms.Binding("Text", DsMonAct, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Windows.Forms.Binding("Text", DsMonAct, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Windows.Forms.Binding("Tag", DsMonAct, "Table.CODMONEDA"))

            ' Must run after the bindings because the rate query uses TextBox6.Tag as the currency
            ' code.
            MonedaCotizacion()


        Catch
            'Para que no aparesca el error de inicio
        Finally
            ' Runs on success and after a swallowed error alike, so a missing default currency
            ' always ends in this warning.
            If TextBox6.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the four rates for the company, the currency in TextBox6.Tag and the entry date in
    ''' TextBox4, and stores that date so an unchanged date does not reload them.
    ''' </summary>
    Private Sub MonedaCotizacion()
        FechaCotizacion = TextBox4.Text
        Try
            Dim DsCotizacion As New DataSet()


            DsCotizacion = sentFuncion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox6.Tag, TextBox4.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()


            ' Each rate is kept in a radio button's Tag, so switching buttons later can fill the
            ' rate fields without another query.
            rbCotizacion1Compra.DataBindings.Add(New Windows.Forms.Binding("Tag", DsCotizacion, "Table.Cotizacion1Compra"))
            rbCotizacion1Venta.DataBindings.Add(New Windows.Forms.Binding("Tag", DsCotizacion, "Table.Cotizacion1Venta"))
            rbCotizacion2Compra.DataBindings.Add(New Windows.Forms.Binding("Tag", DsCotizacion, "Table.Cotizacion2Compra"))
            rbCotizacion2Venta.DataBindings.Add(New Windows.Forms.Binding("Tag", DsCotizacion, "Table.Cotizacion2Venta"))

            ' The purchase rates are the defaults; each field is set explicitly and passed to
            ' TextoSQL in addition to what the CheckedChanged handlers do.
            rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)

            rbCotizacion2Compra.Checked = True
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

            rbCotizacion2Compra.Checked = True

        Catch
            ' On any error both rate fields are emptied, which makes the Finally block warn about
            ' missing rates for the entry date.
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            'Para que no aparesca el error de inicio
        Finally
            ' Warns when either rate is empty, naming the entry date so the user knows which date
            ' needs a rate loaded.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox4.Text & " , por favor ingrese una", 5000)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Copies the first purchase rate from the button's Tag into TxtMoneda1 and passes it to
    ''' TextoSQL; CheckedChanged also fires when the button is cleared.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        TxtMoneda1.Text = rbCotizacion1Compra.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    ''' <summary>
    ''' Copies the first sale rate into TxtMoneda1.
    ''' </summary>
    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        TxtMoneda1.Text = rbCotizacion1Venta.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    ''' <summary>
    ''' Copies the second purchase rate into TxtMoneda2.
    ''' </summary>
    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        TxtMoneda2.Text = rbCotizacion2Compra.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    ''' <summary>
    ''' Copies the second sale rate into TxtMoneda2.
    ''' </summary>
    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        TxtMoneda2.Text = rbCotizacion2Venta.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty box is allowed; an invalid date shows a message and keeps focus, and a valid one is
    ''' rewritten through CDate in the current short date format.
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
    ''' Same date check as the period boxes, and a changed entry date also reloads the rates, since
    ''' they are looked up by date.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Me.TextBox4.Text.Trim <> "" Then
            If Not IsDate(Me.TextBox4.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                Me.TextBox4.Focus()
            Else
                Me.TextBox4.Text = CDate(Me.TextBox4.Text)
                If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
            End If
        End If
    End Sub

    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
        cmdGenerar.ForeColor = Color.Black
    End Sub

    Private Sub cmdGenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove
        cmdGenerar.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdDiario_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.MouseLeave
        cmdDiario.ForeColor = Color.Black
    End Sub

    Private Sub cmdDiario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDiario.MouseMove
        cmdDiario.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Opens the lookup dialog filled with the table's rows, using the given description column as
    ''' search field, and reports the choice through campo_clave_tablas.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim Cad As String = campo_para_busqueda
        Dim frm As Buscar = New Buscar()
        Dim sentFuncion As New Funcion.Funcion
        frm.Text = nombre_tabla
        frm.Cargar_Datos(sentFuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, Cad, nombre_tabla, Principal.EmpCodigo, 1, ""))


        frm.ShowDialog()
        ' Reset after the dialog closes so any result other than OK leaves it empty, which the '*'
        ' handlers use to keep the box unchanged.
        campo_clave_tablas = ""
        If frm.DialogResult = DialogResult.OK Then
            Dim resultado As Parametros
            resultado = frm.ResultadoBusqueda
            ' Only a CENTROCOSTO search writes to the cost center box; every other table name
            ' writes to the currency box.
            If nombre_tabla = "CENTROCOSTO" Then Me.TextBox7.Text = resultado.CodBuscar Else Me.TextBox6.Text = resultado.CodBuscar
            campo_clave_tablas = resultado.CodBuscar
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Same validation as the cost center box, but a valid currency also reloads the rates, because
    ''' they depend on the currency code in Tag.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Length = 0 Then
            Exit Sub
        End If
        Me.Label12.Text = ""

        Me.TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, Principal.EmpCodigo)
        If Me.TextBox6.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
            Me.TextBox6.Focus()
        Else
            Me.Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox6.Text, Principal.EmpCodigo)
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then picks the mode by the exact form caption: closing requires
    ''' TextBox3 and cancellation requires TextBox5 to be non-blank. A caption matching neither
    ''' generates nothing.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim frmMsg As New frmMensaje
        frmMsg.lblMensaje.Text = "Desea Generar el Asiento?"
        frmMsg.ShowDialog()
        If frmMsg.DialogResult = DialogResult.Yes Then

            If Me.Text = "Generación Asiento Cierre" Then
                If Me.TextBox3.Text.Trim = "" Then
                    Mensaje("Cargue una descripción para el asiento!!", 5000)
                    Me.TextBox3.Focus()
                    ' The confirmation form is disposed on every exit path, including the early
                    ' returns for a missing description.
                    frmMsg.Dispose()
                    Exit Sub
                End If
                GenerarCierre()
            End If
            If Me.Text = "Generación Asiento Cancelacion" Then
                If Me.TextBox5.Text.Trim = "" Then
                    Mensaje("Cargue una descripción para el asiento!!", 5000)
                    Me.TextBox5.Focus()
                    frmMsg.Dispose()
                    Exit Sub
                End If
                GenerarCancelacion()
            End If
        End If
        frmMsg.Dispose()
    End Sub

    ''' <summary>
    ''' The first parameter row decides: a CUENTARESULTADO of 0 shows a message and returns False,
    ''' any other value returns True.
    ''' </summary>
    Public Function CargarDatosParametros() As Boolean
        Dim rs As SqlClient.SqlDataReader = vInformes.FormularioDeComunicacion(Principal.EmpCodigo)
        While rs.Read
            Try
                Dim CuentaResultado As String = rs.Item("CUENTARESULTADO")
                ' The string is compared with 0 through numeric conversion; a value that fails to
                ' read or convert is swallowed and the next row is tried.
                If CuentaResultado = 0 Then
                    Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
                    rs.Close()
                    Return False
                Else
                    rs.Close()
                    Return True
                End If
            Catch ex As Exception

            End Try
        End While
        ' Reached only when no row decided; the function then returns the Boolean default, False.
        rs.Close()
    End Function

    ''' <summary>
    ''' Same check as CargarDatosParametros, but it reads CUENTAVENTA, and the message still names
    ''' the result account.
    ''' </summary>
    Public Function CargarDatosParametrosCancelacion() As Boolean
        Dim rs As SqlClient.SqlDataReader = vInformes.FormularioDeComunicacion(Principal.EmpCodigo)
        While rs.Read
            Try
                Dim CuentaResultado As String = rs.Item("CUENTAVENTA")
                If CuentaResultado = 0 Then
                    Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
                    rs.Close()
                    Return False
                Else
                    rs.Close()
                    Return True
                End If
            Catch ex As Exception

            End Try
        End While
        rs.Close()
    End Function
    ''' <summary>
    ''' Returns without generating when the parameter check fails; otherwise it sends the user,
    ''' company, branch, period dates, entry date, both descriptions, cost center and currency codes
    ''' from the Tags, both base rates and the account groups from Principal.
    ''' </summary>
    Public Sub GenerarCancelacion()
        If CargarDatosParametrosCancelacion() = False Then
            Exit Sub
        End If
        Dim sentGenerar As New sentGenerar.Generar
        Dim vector(999999) As String
        Dim Renglon As Integer = 1
        Dim Continua As Boolean = True
        vector = sentGenerar.GenerarAsientoCancelacion(Principal.UsuCodigo, Principal.EmpCodigo, Principal.SucCodigo,
                                                     Me.TextBox1.Text, Me.TextBox2.Text, Me.TextBox4.Text, Me.TextBox5.Text, Me.TextBox3.Text, Me.TextBox7.Tag, Me.TextBox6.Tag,
                                                     Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Principal.Activo, Principal.Pasivo, Principal.Ingresos, Principal.Egresos, Principal.Resultados, Principal.Patrimonio)
        Dim Diarios As String = "Asientos Generados " & Chr(13) & Chr(10)
        Diarios = Diarios & "Nros.:  "
        ' Reads from index 1 and stops at the first 0. For example, 105, 106, 0 gives the text
        ' "Nros.: 105  106  ", sets DesdeDiario to 105 when it was still zero, and sets
        ' HastaDiario to 106.
        While Continua = True
            ' A 0 in the first slot means nothing was generated: the text becomes the error
            ' message and the Diario button stays hidden.
            If vector(1) = 0 Then
                Continua = False
                Diarios = "Ha ocurrido un Error al Generar los Asientos"
                cmdDiario.Visible = False
            End If
            If vector(Renglon) <> 0 Then
                If DesdeDiario = 0 Then
                    DesdeDiario = vector(Renglon)
                End If

                Diarios = Diarios & vector(Renglon) & "  "
                HastaDiario = vector(Renglon)
            Else
                Continua = False
            End If
            Renglon = Renglon + 1
        End While
        ' On error only a short message is shown, and Generar stays visible so the user can retry.
        If Diarios = "Ha ocurrido un Error al Generar los Asientos" Then
            Mensaje(Diarios, 5000)
            Exit Sub
        End If
        ' After success Generar is hidden so the same entry cannot be generated twice from this
        ' form, and the number list stays on screen for 30 seconds.
        cmdDiario.Visible = True
        cmdGenerar.Visible = False
        Mensaje(Diarios, 30000)
    End Sub
    ''' <summary>
    ''' Same flow as GenerarCancelacion, but it checks the result account and calls the closing
    ''' generator.
    ''' </summary>
    Public Sub GenerarCierre()
        If CargarDatosParametros() = False Then
            Exit Sub
        End If
        Dim sentGenerar As New sentGenerar.Generar
        Dim vector(999999) As String
        Dim Renglon As Integer = 1
        Dim Continua As Boolean = True
        vector = sentGenerar.GenerarAsientoCierre(Principal.UsuCodigo, Principal.EmpCodigo, Principal.SucCodigo,
                                                     Me.TextBox1.Text, Me.TextBox2.Text, Me.TextBox4.Text, Me.TextBox5.Text, Me.TextBox3.Text, Me.TextBox7.Tag, Me.TextBox6.Tag,
                                                     Me.TxtMoneda1.TxtMonedaBase, Me.TxtMoneda2.TxtMonedaBase, Principal.Activo, Principal.Pasivo, Principal.Ingresos, Principal.Egresos, Principal.Resultados, Principal.Patrimonio)
        Dim Diarios As String = "Asientos Generados " & Chr(13) & Chr(10)
        Diarios = Diarios & "Nros.:  "
        While Continua = True
            If vector(1) = 0 Then
                Continua = False
                Diarios = "Ha ocurrido un Error al Generar los Asientos"
                cmdDiario.Visible = False
            End If
            If vector(Renglon) <> 0 Then
                If DesdeDiario = 0 Then
                    DesdeDiario = vector(Renglon)
                End If

                Diarios = Diarios & vector(Renglon) & "  "
                HastaDiario = vector(Renglon)
            Else
                Continua = False
            End If
            Renglon = Renglon + 1
        End While
        If Diarios = "Ha ocurrido un Error al Generar los Asientos" Then
            Mensaje(Diarios, 5000)
            Exit Sub
        End If
        cmdDiario.Visible = True
        cmdGenerar.Visible = False
        Mensaje(Diarios, 30000)
    End Sub

    ''' <summary>
    ''' Presets the range control form to its first list option and to the first and last generated
    ''' entry numbers, closes this form, then shows the range form modally.
    ''' </summary>
    Private Sub cmdDiario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
        Dim Rango As New RangoControlDeAsientos
        Rango.Text = "Control de Asientos."
        Rango.CheckedListBox1.SetItemChecked(0, True)
        Rango.CheckedListBox1.SelectedIndex = 0
        Rango.TextBox1.Text = DesdeDiario
        Rango.TextBox2.Text = HastaDiario
        Me.Close()
        Rango.ShowDialog()
        Rango.Dispose()
    End Sub

    Private Sub imgPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPie.Click

    End Sub

    Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

    End Sub

    Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Fills both period boxes from the company's fiscal period, normalized through CDate, then
    ''' warns once for each parameter row whose result account is 0; unlike the Generar checks, it
    ''' never stops the load.
    ''' </summary>
    Public Sub PeriodoFiscal()

        Me.TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
        Me.TextBox1.Text = CDate(Me.TextBox1.Text)
        Me.TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
        Me.TextBox2.Text = CDate(Me.TextBox2.Text)
        Dim rs As SqlClient.SqlDataReader = vInformes.FormularioDeComunicacion(Principal.EmpCodigo)
        While rs.Read
            Try
                Dim CuentaResultado As String = rs.Item("CUENTARESULTADO")
                If CuentaResultado = 0 Then Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
            Catch ex As Exception

            End Try
        End While
        rs.Close()
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    ''' <summary>
    ''' Binds the default cost center's internal code to Tag, its number to the text box and its
    ''' description to Label13; any error is swallowed.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim ds As New DataSet()
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()
            ds = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", Principal.EmpCodigo, "PRIORIDAD")

            TextBox7.DataBindings.Add(New Windows.Forms.Binding("Tag", ds, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Windows.Forms.Binding("Text", ds, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Windows.Forms.Binding("Text", ds, "Table.DESCENTRO"))


        Catch
            'Para que no aparesca el error de inicio
        Finally
            ' A Tag of 0 after loading means no default cost center was found, so the user is
            ' warned.
            If TextBox7.Tag = 0 Then Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
        End Try
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub
End Class
