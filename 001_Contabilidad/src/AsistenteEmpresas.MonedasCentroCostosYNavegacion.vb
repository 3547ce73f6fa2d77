' Runs the later pages of a step-by-step company setup form. The current page is held only in the
' text of Titulo, which moves through Empresa, Sucursal, Geografía, Monedas and Centro de Costos.
' Each page has a Texto routine that sets default values, captions and tab order, and an Estado
' routine that shows or hides its controls. The Next and Back handlers check the current page,
' hide it, change the title and show the page beside it. Key handlers on each field filter typed
' characters and pass focus down the page with Enter and the arrow keys.
Imports funciones.Funciones
Imports System.Data.OleDb


Partial Public Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

#Region "validar campos"
    ''' <summary>
    ''' Last geography field: it uses the same character filter as the text fields below, but Enter
    ''' sends focus to the Next button instead of to another field.
    ''' </summary>
    Private Sub geoTextBox8_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox8.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        ' The allowed characters are letters including ñ and accented vowels, digits, / & # @ and
        ' space. Backspace (8) is in the list so deleting still works, and Enter (13) is in it so
        ' the key reaches the focus branch.
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        ' InStr counts from 1 and returns 0 when the character is not in the list. Typing "-"
        ' therefore gives 0, KeyAscii is set to zero and the key is thrown away below.
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdSiguiente2.Focus()
            End If
        End If
        ' Setting Handled stops the TextBox from inserting the rejected character.
        If KeyAscii = 0 Then e.Handled = True
    End Sub
#End Region

#Region "Monedas"
    ''' <summary>
    ''' Fills the currency page defaults. Currency 1 has a buying and selling rate of 1, and
    ''' currency 2 has both rates blank, so Next rejects the page until the user types them. This
    ''' runs each time the page is entered from Geografía, so anything edited earlier on this page
    ''' is replaced by these values.
    ''' </summary>
    Public Sub MonedasTexto()
        mon1TextBox1.Text = "GS"
        ' TabIndex 1 to 10 go down the fields of currency 1 and then currency 2, in the same order
        ' as the Enter and arrow chains below.
        mon1TextBox1.TabIndex = 1
        mon1TextBox2.Text = "GUARANIES"
        mon1TextBox2.TabIndex = 2
        mon1TextBox3.Text = "GS"
        mon1TextBox3.TabIndex = 3
        mon1TextBox4.Text = "1"
        mon1TextBox4.TabIndex = 4
        mon1TextBox5.Text = "1"
        mon1TextBox5.TabIndex = 5

        mon2TextBox1.Text = "DL"
        mon2TextBox1.TabIndex = 6
        mon2TextBox2.Text = "DOLARES"
        mon2TextBox2.TabIndex = 7
        mon2TextBox3.Text = "$"
        mon2TextBox3.TabIndex = 8
        mon2TextBox4.Text = ""
        mon2TextBox4.TabIndex = 9
        mon2TextBox5.Text = ""
        mon2TextBox5.TabIndex = 10

        mon1Label1.Text = "Código de Moneda 1"
        mon1Label2.Text = "Descripción de Moneda 1"
        mon1Label3.Text = "Símbolo de Moneda 1"
        mon1Label4.Text = "Cotización Compra de Moneda 1"
        mon1Label5.Text = "Cotización Venta  de Moneda 1"

        mon2Label1.Text = "Código de Moneda 2"
        mon2Label2.Text = "Descripción de Moneda 2"
        mon2Label3.Text = "Símbolo de Moneda 2"
        mon2Label4.Text = "Cotización Compra de Moneda 2"
        mon2Label5.Text = "Cotización Venta  de Moneda 2"

        ' The three buttons are shared by every page, so each Texto routine renumbers them after
        ' its own fields. Here they follow the ten currency boxes as 11 to 13.
        cmdAtras.TabIndex = 11
        cmdSiguiente2.TabIndex = 12
        cmdFinalizar.TabIndex = 13

    End Sub
    ''' <summary>
    ''' Shows or hides all ten currency boxes and their captions together. The navigation code calls
    ''' it with False when leaving the page and True when arriving, which keeps only one page
    ''' visible at a time.
    ''' </summary>
    Public Sub MonedasEstado(ByVal ver As Boolean)


        mon1TextBox1.Visible = ver
        mon1TextBox2.Visible = ver
        mon1TextBox3.Visible = ver
        mon1TextBox4.Visible = ver
        mon1TextBox5.Visible = ver


        mon1Label1.Visible = ver
        mon1Label2.Visible = ver
        mon1Label3.Visible = ver
        mon1Label4.Visible = ver
        mon1Label5.Visible = ver


        mon2TextBox1.Visible = ver
        mon2TextBox2.Visible = ver
        mon2TextBox3.Visible = ver
        mon2TextBox4.Visible = ver
        mon2TextBox5.Visible = ver

        mon2Label1.Visible = ver
        mon2Label2.Visible = ver
        mon2Label3.Visible = ver
        mon2Label4.Visible = ver
        mon2Label5.Visible = ver
    End Sub

    ''' <summary>
    ''' Down moves to the next field in the order code, description, symbol, buying rate, selling
    ''' rate, first for currency 1 and then for currency 2. Up moves back, and Up on this first
    ''' field goes to the Next button.
    ''' </summary>
    Private Sub mon1TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon1TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            mon1TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            cmdSiguiente2.Focus()
        End If
    End Sub
    Private Sub mon1TextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon1TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            mon1TextBox3.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon1TextBox1.Focus()
        End If
    End Sub
    Private Sub mon1TextBox3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon1TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            mon1TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon1TextBox2.Focus()
        End If
    End Sub
    Private Sub mon1TextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon1TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then
            mon1TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon1TextBox3.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Down here moves from the last field of currency 1 to the first field of currency 2, and the
    ''' Up handler on mon2TextBox1 moves back again.
    ''' </summary>
    Private Sub mon1TextBox5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon1TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then
            mon2TextBox1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon1TextBox4.Focus()
        End If
    End Sub

    Private Sub mon2TextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon2TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            mon2TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon1TextBox5.Focus()
        End If
    End Sub
    Private Sub mon2TextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon2TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            mon2TextBox3.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon2TextBox1.Focus()
        End If
    End Sub
    Private Sub mon2TextBox3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon2TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            mon2TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon2TextBox2.Focus()
        End If
    End Sub
    Private Sub mon2TextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon2TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then
            mon2TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon2TextBox3.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Down from the last currency field goes to Next, which ends the arrow chain.
    ''' </summary>
    Private Sub mon2TextBox5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mon2TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then
            cmdSiguiente2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            mon2TextBox4.Focus()
        End If
    End Sub

#End Region


#Region "validar campos"
    'Moneda 1
    Private Sub mon1TextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon1TextBox1.KeyPress
        ' Currency code: same letter, digit and symbol filter as the geography field. Enter moves
        ' on to the description.
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon1TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon1TextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon1TextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon1TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon1TextBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon1TextBox3.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon1TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon1TextBox4_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon1TextBox4.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        ' Rate fields accept only digits, "." and ",", plus backspace and Enter, so letters and
        ' spaces are dropped. The check runs per keystroke, so the whole text is not tested as a
        ' number here.
        Dim s = "0123456789.," + Chr(8) + Chr(13) 'para poder borrar y ENTER
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon1TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon1TextBox5_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon1TextBox5.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "0123456789.," + Chr(8) + Chr(13) 'para poder borrar y ENTER
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter on the currency 1 selling rate sends focus to the currency 2 code,
                ' following the same path as the Down arrow.
                mon2TextBox1.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub


    'Moneda 2
    Private Sub mon2TextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon2TextBox1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon2TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon2TextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon2TextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon2TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon2TextBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon2TextBox3.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon2TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon2TextBox4_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon2TextBox4.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "0123456789.," + Chr(8) + Chr(13) 'para poder borrar y ENTER
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                mon2TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub mon2TextBox5_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles mon2TextBox5.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "0123456789.," + Chr(8) + Chr(13) 'para poder borrar y ENTER
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter on the last rate field only moves focus to Next. It does not click it, so
                ' the page is checked only when Next is actually pressed.
                cmdSiguiente2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
#End Region

#Region "Centro costos"
    ''' <summary>
    ''' Cost centre defaults: one centre with code "CON". The shared buttons get tab positions 3 to
    ''' 5, right after the two fields.
    ''' </summary>
    Public Sub ccTexto()
        ccTextBox1.Text = "CON"
        ccTextBox1.TabIndex = 1
        ccTextBox2.Text = "CONTABLE"
        ccTextBox2.TabIndex = 2


        ccLabel1.Text = "Código de Centro de Costos"
        ccLabel2.Text = "Descripción de Centro de Costos"

        cmdAtras.TabIndex = 3
        cmdSiguiente2.TabIndex = 4
        cmdFinalizar.TabIndex = 5


    End Sub
    ''' <summary>
    ''' Shows or hides the two cost centre boxes and their labels. It is used by Load, Next and
    ''' Back.
    ''' </summary>
    Public Sub ccEstado(ByVal ver As Boolean)


        ccTextBox1.Visible = ver
        ccTextBox2.Visible = ver
        ccLabel1.Visible = ver
        ccLabel2.Visible = ver



    End Sub
    ''' <summary>
    ''' Up from the first cost centre field goes to Next, as on the currency page. Down from the
    ''' second field also goes to Next.
    ''' </summary>
    Private Sub ccTextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ccTextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            ccTextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            cmdSiguiente2.Focus()
        End If
    End Sub
    Private Sub ccTextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ccTextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            cmdSiguiente2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            ccTextBox1.Focus()
        End If
    End Sub

#End Region


#Region "validar campos"
    ''' <summary>
    ''' Enter moves to the cost centre description.
    ''' </summary>
    Private Sub ccTextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ccTextBox1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ccTextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub ccTextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles ccTextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        Dim s = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(s, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' On this last page Next is disabled and Finalizar is enabled, so Enter from the
                ' description goes to Finalizar rather than Next.
                cmdFinalizar.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
#End Region

    ''' <summary>
    ''' Every page is hidden first, so only the Empresa page shows once loading ends, whatever the
    ''' designer left visible. The title is then set to "Empresa", which is the value the Next and
    ''' Back handlers read.
    ''' </summary>
    Private Sub AsistenteEmpresas_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        EmpresaEstado(False)
        SucEstado(False)
        GeografiaEstado(False)
        MonedasEstado(False)
        ccEstado(False)

        AsignarEventos(Me)

        Configuraciones()
        EmpresaLimpiar()
        EmpresaEstado(True)
        Titulo.Text = "Empresa"
        Titulo.Font = New Font("Arial Unicode MS", 14.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    End Sub
    Private Sub cmdCerrar_Click(sender As System.Object, e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Moves forward one page. The checks run in reverse page order (Monedas, Geografía, Sucursal,
    ''' Empresa), so once a block renames the title, no later If in the same click can match the new
    ''' name. For example, on "Sucursal" the Monedas and Geografía tests fail, the Sucursal block
    ''' sets the title to "Geografía", and the Empresa test after it fails, so the click moves
    ''' exactly one page.
    ''' </summary>
    Private Sub cmdSiguiente2_Click(sender As System.Object, e As System.EventArgs) Handles cmdSiguiente2.Click

        If Titulo.Text = "Monedas" Then

            'verificar que no quede ningun campo sin completar 
            If mon1TextBox1.Text.Trim = "" Or mon1TextBox2.Text.Trim = "" Or mon1TextBox3.Text.Trim = "" Or mon1TextBox4.Text.Trim = "" Or mon1TextBox5.Text.Trim = "" Or mon2TextBox1.Text.Trim = "" Or mon2TextBox2.Text.Trim = "" Or mon2TextBox3.Text.Trim = "" Or mon2TextBox4.Text.Trim = "" Or mon2TextBox5.Text.Trim = "" Then
                ' Any blank or space-only box stops the move, because Trim makes "  " count as
                ' empty. Focus goes back to the first field of the page, not to the empty one.
                Mensaje("No puede dejar los campos en blanco, tiene que completar con datos")
                mon1TextBox1.Focus()
                Exit Sub
            End If

            ' Leaving Monedas opens the final page. Finalizar is enabled and Next is disabled, so
            ' from here the user can only finish or go back.
            MonedasEstado(False)
            Titulo.Text = "Centro de Costos"
            ccTexto()
            ccEstado(True)
            cmdFinalizar.Enabled = True
            cmdSiguiente2.Enabled = False
            ccTextBox1.Focus()

        End If
        If Titulo.Text = "Geografía" Then

            'verificar que no quede ningun campo sin completar 
            If geoTextBox1.Text.Trim = "" Or geoTextBox2.Text.Trim = "" Or geoTextBox3.Text.Trim = "" Or geoTextBox4.Text.Trim = "" Or geoTextBox5.Text.Trim = "" Or geoTextBox6.Text.Trim = "" Or geoTextBox6.Text.Trim = "" Or geoTextBox7.Text.Trim = "" Or geoTextBox8.Text.Trim = "" Then
                Mensaje("No puede dejar los campos en blanco, tiene que completar con datos")
                geoTextBox1.Focus()
                Exit Sub
            End If

            GeografiaEstado(False)
            Titulo.Text = "Monedas"
            ' MonedasTexto runs each time the currency page is entered going forward, so the
            ' default values are written again.
            MonedasTexto()
            MonedasEstado(True)
            mon1TextBox1.Focus()
        End If
        If Titulo.Text = "Sucursal" Then

            'verificar que no quede ningun campo sin completar 
            If sucTextBox1.Text.Trim = "" Or sucTextBox2.Text.Trim = "" Or sucTextBox3.Text.Trim = "" Or sucTextBox4.Text.Trim = "" Then
                Mensaje("No puede dejar los campos en blanco, tiene que completar con datos")
                sucTextBox1.Focus()
                Exit Sub
            End If

            SucEstado(False)
            Titulo.Text = "Geografía"
            GeografiaTexto()
            GeografiaEstado(True)
            geoTextBox1.Focus()
        End If
        If Titulo.Text = "Empresa" Then

            'verificar que no quede ningun campo sin completar 
            If empTextBox1.Text.Trim = "" Or empTextBox2.Text.Trim = "" Or empTextBox3.Text.Trim = "" Or empTextBox4.Text.Trim = "" Or empTextBox5.Text.Trim = "" Or empTextBox6.Text.Trim = "" Or empTextBox6.Text.Trim = "" Or empTextBox7.Text.Trim = "" Or empTextBox8.Text.Trim = "" Or empTextBox9.Text.Trim = "" Or empTextBox10.Text.Trim = "" Then
                Mensaje("No puede dejar los campos en blanco, tiene que completar con datos")
                empTextBox1.Focus()
                Exit Sub
            End If

            Titulo.Text = "Sucursal"
            SucTexto()
            EmpresaEstado(False)
            SucEstado(True)
            sucTextBox1.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Goes back one page. Its tests run in forward order (Sucursal first, Centro de Costos last)
    ''' for the same reason as in Next: once a block sets the title to the previous page, the tests
    ''' after it only look for later pages and cannot match. Pages are shown again without calling
    ''' their Texto routines, so values typed earlier stay. On "Empresa" no test matches and the
    ''' click does nothing.
    ''' </summary>
    Private Sub cmdAtras_Click(sender As System.Object, e As System.EventArgs) Handles cmdAtras.Click

        If Titulo.Text = "Sucursal" Then
            SucEstado(False)
            Titulo.Text = "Empresa"
            EmpresaEstado(True)
            empTextBox1.Focus()
        End If
        If Titulo.Text = "Geografía" Then
            GeografiaEstado(False)
            Titulo.Text = "Sucursal"
            SucEstado(True)
            sucTextBox1.Focus()
        End If
        If Titulo.Text = "Monedas" Then
            MonedasEstado(False)
            Titulo.Text = "Geografía"
            GeografiaEstado(True)
            geoTextBox1.Focus()
        End If

        ' Undoes the final-page button state: Finalizar is turned off and Next is turned back on,
        ' as the Monedas page expects.
        If Titulo.Text = "Centro de Costos" Then
            cmdFinalizar.Enabled = False
            ccEstado(False)
            Titulo.Text = "Monedas"
            MonedasEstado(True)
            mon1TextBox1.Focus()
            cmdSiguiente2.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Builds today's date as day/month/year with a two-digit day and month and a four-digit year,
    ''' joined by slashes. It uses custom Format patterns, so the regional short date setting does
    ''' not change the layout.
    ''' </summary>
    Private Function funFecha() As String
        Dim fecha As String = Format(Now, "dd")
        fecha = fecha + "/" + Format(Now, "MM")
        fecha = fecha + "/" + Format(Now, "yyyy")
        Return fecha
    End Function

End Class
