' Implements a form that generates revaluation or depreciation journal entries. The user sets a
' date range, entry date, description, currency with two exchange rates and, optionally, one cost
' center; Generar then sends them to sentGenerar.Generar. The form caption picks both the heading
' and which generator method runs. On load, TextBox4 gets today's date before the default currency
' is bound, because MonedaCotizacion reads rates for that date. Shared fields carry state between
' handlers: campo_clave_tablas goes from buscar_tabla to the '*' search keys, FechaCotizacion goes
' from MonedaCotizacion to TextBox4_Validated, and DesdeDiario/HastaDiario go from Generar to
' cmdDiario_Click.
Imports Funcion
Imports System.Data.SqlClient
Imports System.data
Imports sentAdecuacion.sentAdecuacion
Imports sentGenerarMC.sentGenerar

Public Class GeneracionRevaluo

    ''' <summary>
    ''' Helper used throughout for default lookups, code validation, descriptions, rates and fiscal
    ''' period dates.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Key chosen in the search dialog, set by buscar_tabla and left empty when the dialog is not
    ''' confirmed; read right after by the '*' handlers of TextBox6 and TextBox7.
    ''' </summary>
    Dim campo_clave_tablas As String

  ''' <summary>
  ''' First and last entry numbers returned by the latest Generar run, handed to the entry control
  ''' form by cmdDiario_Click.
  ''' </summary>
  Dim DesdeDiario As Long
  Dim HastaDiario As Long
  ''' <summary>
  ''' Date text whose rates were last requested; TextBox4_Validated reloads rates only when the
  ''' entry date differs from it.
  ''' </summary>
  Dim FechaCotizacion As String

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

  ''' <summary>
  ''' Shows a self-hiding popup; tiempo goes straight to the auto-hide speed, and callers pass 5000
  ''' for warnings and 30000 for the generated entry list.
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
  ''' Builds today's date as two-digit day, two-digit month and four-digit year joined by '/', the
  ''' same shape the date boxes accept.
  ''' </summary>
  Private Function funFecha() As String

    Dim sFecha As String

    sFecha = Format(Now, "dd")
    sFecha = sFecha & "/" & Format(Now, "MM")
    sFecha = sFecha & "/" & Format(Now, "yyyy")

    Return sFecha

  End Function

  ''' <summary>
  ''' Clears the input fields and applies CANDECIMALESIMPORTE to both rate boxes. Checking agruparCC
  ''' hides the cost center controls through agruparCC_CheckedChanged when the value changes.
  ''' TextBox7 is not cleared here because CentroCostoPredeterminado rebinds it.
  ''' </summary>
  Private Sub Limpiar()

    TextBox1.Text = ""
    TextBox2.Text = ""
    TextBox4.Text = ""
    TextBox5.Text = ""
    TextBox6.Text = ""
    Label12.Text = ""
    Label13.Text = ""
    TxtMoneda1.Text = ""
    TxtMoneda2.Text = ""

    TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
    TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE

    agruparCC.Checked = True

  End Sub

  ''' <summary>
  ''' Visits only the direct children of elControl, without recursing, so controls nested inside a
  ''' GroupBox keep their designer font and color. Each child gets the Escape handler, plus a font
  ''' size of the matching TAMANO value + 0.25 points and a color chosen by its type.
  ''' </summary>
  Private Sub AsignarEventos(ByVal elControl As Control)
    Dim tipo As String
    Dim elControl2 As Control
    Dim font1 As Single
    Dim font2 As Single
    Dim font3 As Single
    Dim font4 As Single

    Dim Funcion As New Funcion.Funcion

    font1 = TAMANO1 + 0.25
    font2 = TAMANO2 + 0.25
    font3 = TAMANO3 + 0.25
    font4 = TAMANO4 + 0.25
    For Each elControl2 In elControl.Controls
      AddHandler elControl2.KeyPress, AddressOf Salir
      ' GetType.Name is the bare class name, so custom controls match as "TxtConta" or
      ' "TxtMoneda"; a control of any other class name gets no styling.
      tipo = elControl2.GetType.Name
      If tipo = "TextBox" Or _
         tipo = "RadioButton" Or _
         tipo = "TxtConta" Or _
         tipo = "ComboBox" Or _
         tipo = "TxtMoneda" Then

        elControl2.Font = New Font("Microsoft Sans Serif", font1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        elControl2.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR1), Funcion.ColorGreen(CONCOLOR1), Funcion.ColorBlue(CONCOLOR1))
      End If
      If tipo = "Label" Or _
          tipo = "GroupBox" Then

        elControl2.Font = New Font("Microsoft Sans Serif", font2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        elControl2.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR2), Funcion.ColorGreen(CONCOLOR2), Funcion.ColorBlue(CONCOLOR2))
      End If
      If tipo = "CheckBox" Then

        elControl2.Font = New Font("Microsoft Sans Serif", font1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        elControl2.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR4), Funcion.ColorGreen(CONCOLOR4), Funcion.ColorBlue(CONCOLOR4))
      End If
      If tipo = "Button" Then
        elControl2.Font = New Font("Microsoft Sans Serif", font3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        elControl2.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR3), Funcion.ColorGreen(CONCOLOR3), Funcion.ColorBlue(CONCOLOR3))
      End If
    Next elControl2
  End Sub

  ''' <summary>
  ''' Key code 27 is Escape, so pressing it in any control wired by AsignarEventos closes the form.
  ''' </summary>
  Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Dim tecla As Short = Asc(e.KeyChar)
    If tecla = 27 Then
      Me.Close()
    End If
  End Sub

  ''' <summary>
  ''' Order matters: TextBox4 must hold a date before MonedaPredeterminada, which calls
  ''' MonedaCotizacion for that date. PeriodoFiscal runs last and overwrites the range that Limpiar
  ''' cleared.
  ''' </summary>
  Private Sub GeneracionRevaluo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    AsignarEventos(Me)
    cmdDiario.Visible = False
    Limpiar()


    TextBox4.Text = funFecha()

    CentroCostoPredeterminado()

    MonedaPredeterminada()

    ' The caption must match one of these strings exactly. Generar uses the same test, so any
    ' other caption shows no heading and calls no generator.
    Select Case Me.Text
      Case "Generación Asiento Revaluo"
        lblTitulo.Text = "Generación Asiento de Revaluo"

      Case "Generación Asiento Depreciación"
        lblTitulo.Text = "Generación Asiento de Depreciación"

    End Select

    PeriodoFiscal()

  End Sub

  ''' <summary>
  ''' Binds the default cost center's code to Tag, its number to Text and its description to
  ''' Label13. Any exception is swallowed, and the Finally block warns when no code ended up in Tag.
  ''' </summary>
  Private Sub CentroCostoPredeterminado()

    Try
      Dim ds As New DataSet

      TextBox7.DataBindings.Clear()
      Label13.DataBindings.Clear()

      ds = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")

      TextBox7.DataBindings.Add(New Binding("Tag", ds, "Table.CODCENTRO"))
      TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMCENTRO"))

      Label13.DataBindings.Add(New Binding("Text", ds, "Table.DESCENTRO"))

    Catch

    Finally
      If TextBox7.Tag = 0 Then
        Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
      End If
    End Try

  End Sub

  ''' <summary>
  ''' Date entry filter: only digits, '/', backspace (8), Enter (13) and '*' (42) pass. Enter moves
  ''' to TextBox2, and '*' fills in today's date.
  ''' </summary>
  Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = "0123456789/" & Chr(8) & Chr(13) & "*"
    centrar = InStr(Caracteres1, Chr(tecla))

    ' Rejected characters are marked by zeroing tecla, and the check at the end swallows them.
    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        TextBox2.Focus()
      End If
      If tecla = 42 Then
        TextBox1.Text = funFecha()
        Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
        ' Marked handled so the '*' itself is not inserted after the date that was just written.
        e.Handled = True
      End If
    End If

    If tecla = 0 Then
      e.Handled = True
    End If

  End Sub

  Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = "0123456789/" & Chr(8) & Chr(13) & "*"
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        TextBox4.Focus()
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
  ''' The entry date box accepts a much wider character set than TextBox1/TextBox2, so its format is
  ''' checked only in TextBox4_Validated.
  ''' </summary>
  Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " *"
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        TextBox5.Focus()
      End If
      If tecla = 42 Then
        TextBox4.Text = funFecha()
        Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
        e.Handled = True
      End If
    End If

    If tecla = 0 Then
      e.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' '*' is in this list but has no special action, so it is typed as a normal character in the
  ''' description.
  ''' </summary>
  Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789*" & Chr(8) & Chr(13) & " "
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        TextBox6.Focus()
      End If

    End If

    If tecla = 0 Then
      e.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' '*' opens the currency search. If a currency is chosen, TextBox6.Text is rebound to the row
  ''' fetched by that key. Tag, description and rates are refreshed only later, when
  ''' TextBox6_Validated runs as focus leaves the box.
  ''' </summary>
  Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        TxtMoneda1.Focus()
      End If
      If tecla = 42 Then

        Dim ds As New DataSet

        ' buscar_tabla blocks on a modal dialog and leaves the chosen key in campo_clave_tablas,
        ' or "" when cancelled.
        buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")

        If campo_clave_tablas <> "" Then
          TextBox6.DataBindings.Clear()
          ds.Dispose()
          ds.Clear()
          ' Val turns the key text into a number; text that does not start with digits gives 0.
          ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)

          TextBox6.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
        End If

        TextBox6.Text = TextBox6.Text.Trim

        e.Handled = True

      End If
    End If

    If tecla = 0 Then
      e.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' Rate boxes use the same broad filter as the text boxes; Enter moves from the first rate to the
  ''' second.
  ''' </summary>
  Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        TxtMoneda2.Focus()
      End If

    End If

    If tecla = 0 Then
      e.Handled = True
    End If

  End Sub

  Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress

    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      ' When agruparCC is checked, TextBox7 is hidden, so Enter skips straight to the generate
      ' button.
      If tecla = 13 Then
        If agruparCC.Checked = False Then
          TextBox7.Focus()
        Else
          cmdGenerar.Focus()
        End If
      End If

    End If

    If tecla = 0 Then
      e.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' Arrow keys follow TextBox1, TextBox2, TextBox4, TextBox5, TextBox6, TxtMoneda1, TxtMoneda2,
  ''' TextBox7, cmdGenerar. Up from TextBox1 jumps to TextBox5 instead of stopping.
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
      TextBox4.Focus()
    End If

    If e.KeyCode = Keys.Up Then
      TextBox1.Focus()
    End If

  End Sub

  Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

    If e.KeyCode = Keys.Down Then
      TextBox5.Focus()
    End If

    If e.KeyCode = Keys.Up Then
      TextBox2.Focus()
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

  ''' <summary>
  ''' Down targets TextBox7 even while agruparCC hides it, unlike the Enter path in
  ''' TxtMoneda2_KeyPress.
  ''' </summary>
  Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown

    If e.KeyCode = Keys.Down Then
      TextBox7.Focus()
    End If

    If e.KeyCode = Keys.Up Then
      TxtMoneda1.Focus()
    End If

  End Sub

  ''' <summary>
  ''' Binds the default currency's description, number and code; the code goes into Tag. Tag is
  ''' bound before MonedaCotizacion runs because that method reads TextBox6.Tag to fetch rates.
  ''' </summary>
  Private Sub MonedaPredeterminada()
    Try

      Dim ds As New DataSet

      ds = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")

      TextBox6.DataBindings.Clear()
      Label12.DataBindings.Clear()

      Label12.DataBindings.Add(New Binding("Text", ds, "Table.DESMONEDA"))
      TextBox6.DataBindings.Add(New Binding("Text", ds, "Table.NUMMONEDA"))
      TextBox6.DataBindings.Add(New Binding("Tag", ds, "Table.CODMONEDA"))

      MonedaCotizacion()

    Catch

    Finally
      ' The warning tests Text, so any failure that leaves the number empty, including a swallowed
      ' exception, triggers it.
      If TextBox6.Text = "" Then
        Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Loads two rate records, each with a purchase and a sale value, for the currency in
  ''' TextBox6.Tag on the date in TextBox4. It keeps them in the Tags of four radio buttons and
  ''' preselects the purchase value of both records. FechaCotizacion is stored before the query, so
  ''' a failed lookup still stops TextBox4_Validated from retrying the same date.
  ''' </summary>
  Private Sub MonedaCotizacion()
    FechaCotizacion = TextBox4.Text
    Try
      Dim ds As New DataSet

      ds = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, TextBox4.Text)

      TxtMoneda1.DataBindings.Clear()
      TxtMoneda2.DataBindings.Clear()

      rbCotizacion2Venta.DataBindings.Clear()
      rbCotizacion1Venta.DataBindings.Clear()
      rbCotizacion1Compra.DataBindings.Clear()
      rbCotizacion2Compra.DataBindings.Clear()

      'Primer Registro de Cotizacion
      rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion1Compra"))
      rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion1Venta"))

      'Segundo Registro de Cotizacion
      rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion2Compra"))
      rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion2Venta"))

      'Seleccionar por defecto, el Valor de Compra
      rbCotizacion1Compra.Checked = True
      ' Copied explicitly because CheckedChanged does not fire when the button was already
      ' checked.
      TxtMoneda1.Text = rbCotizacion1Compra.Tag

      'aux show obs
      TxtMoneda1.TextoSQL(TxtMoneda1.Text)


      'Seleccionar por defecto, el Valor de Compra
      rbCotizacion2Compra.Checked = True
      TxtMoneda2.Text = rbCotizacion2Compra.Tag

      'aux show obs
      TxtMoneda2.TextoSQL(TxtMoneda2.Text)


      rbCotizacion2Compra.Checked = True

    Catch
      TxtMoneda1.Text = ""
      TxtMoneda1.TextoSQL(TxtMoneda1.Text)
      TxtMoneda2.Text = ""
      TxtMoneda2.TextoSQL(TxtMoneda2.Text)

    Finally
      If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
        Mensaje("No existe una cotización cargada para la fecha " & TextBox4.Text & " , por favor ingrese una", 5000)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Copies the bound purchase rate of the first record into TxtMoneda1. The Tag holds whatever
  ''' MonedaCotizacion bound last.
  ''' </summary>
  Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged

    TxtMoneda1.Text = rbCotizacion1Compra.Tag

    'aux show obs
    TxtMoneda1.TextoSQL(TxtMoneda1.Text)

  End Sub

  Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged

    TxtMoneda1.Text = rbCotizacion1Venta.Tag

    'aux show obs
    TxtMoneda1.TextoSQL(TxtMoneda1.Text)

  End Sub

  ''' <summary>
  ''' Second record's rate buttons feed TxtMoneda2, the same way the first record's feed TxtMoneda1.
  ''' </summary>
  Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged

    TxtMoneda2.Text = rbCotizacion2Compra.Tag

    'aux show obs
    TxtMoneda2.TextoSQL(TxtMoneda2.Text)

  End Sub

  Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged

    TxtMoneda2.Text = rbCotizacion2Venta.Tag

    'aux show obs
    TxtMoneda2.TextoSQL(TxtMoneda2.Text)

  End Sub

  Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' An empty date is allowed. An invalid one warns and pulls focus back. A valid one is rewritten
  ''' through CDate, so it shows in the current culture's short date format.
  ''' </summary>
  Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
    If TextBox1.Text.Trim = "" Then Exit Sub
    If Not IsDate(TextBox1.Text) Then
      Mensaje("No ha ingresado una fecha correcta", 5000)
      TextBox1.Focus()
    Else
      TextBox1.Text = CDate(TextBox1.Text)
    End If
  End Sub

  Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
    If TextBox2.Text.Trim = "" Then Exit Sub
    If Not IsDate(TextBox2.Text) Then
      Mensaje("No ha ingresado una fecha correcta", 5000)
      TextBox2.Focus()
    Else
      TextBox2.Text = CDate(TextBox2.Text)
    End If
  End Sub

  Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
    If TextBox4.Text.Trim = "" Then Exit Sub
    If Not IsDate(TextBox4.Text) Then
      Mensaje("No ha ingresado una fecha correcta", 5000)
      TextBox4.Focus()
    Else
      TextBox4.Text = CDate(TextBox4.Text)
      ' Compares against the date of the last rate load after normalising, so leaving the box
      ' without changing the date does not query the rates again.
      If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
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
  ''' Fills the search form from a reader over nombre_tabla for EmpCodigo and shows it modally. The
  ''' selected CodBuscar goes into campo_clave_tablas only when the dialog returns OK; any other
  ''' result leaves it "".
  ''' </summary>
  Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

    Dim frmBuscar As New Buscar

    Dim Funcion As New Funcion.Funcion
    Dim dr As SqlDataReader

    frmBuscar.Text = nombre_tabla
    dr = Funcion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1, "")
    frmBuscar.Cargar_Datos(dr)


    frmBuscar.ShowDialog()

    ' Reset after the dialog closes so a cancel never leaves an earlier selection for the caller
    ' to reuse.
    campo_clave_tablas = ""
    If frmBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
      Dim Res_BUS As Parametros
      Res_BUS = frmBuscar.ResultadoBusqueda
      campo_clave_tablas = Res_BUS.CodBuscar
    End If
    frmBuscar.Dispose()

  End Sub

  ''' <summary>
  ''' Uppercases the typed currency number and resolves it to its code in Tag; 0 means no match. On
  ''' a match it loads the description and refreshes the rates. Label12 is cleared first so an
  ''' invalid code never shows the previous description.
  ''' </summary>
  Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

    If TextBox6.Text.Length = 0 Then Exit Sub

    TextBox6.Text = TextBox6.Text.ToUpper

    Label12.Text = ""

    TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)

    If TextBox6.Tag = 0 Then
      Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
      TextBox6.Focus()
      Exit Sub
    Else

      'tomo descripcion de moneda
      Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)

      'Mostrar Cotizacion, cuando lee el Código de Moneda
      MonedaCotizacion()

    End If


  End Sub

  Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
    ' This local shares the name of the Mensaje method and hides it inside this handler; only a
    ' Yes answer runs Generar.
    Dim Mensaje As New frmMensaje
    Mensaje.lblMensaje.Text = "Desea Generar el Asiento?"
    Mensaje.ShowDialog()

    If Mensaje.DialogResult = DialogResult.Yes Then
      Generar()
    End If
    Mensaje.Dispose()
  End Sub

  ''' <summary>
  ''' Calls the generator chosen by the caption, passing the dates, description, cost center and
  ''' currency codes from the Tags, both rates and the grouping flag. The returned array is read
  ''' from index 1 until the first zero. Example: 120, 121, 0 gives "Nros.:  120  121", DesdeDiario
  ''' 120, HastaDiario 121, and shows cmdDiario. A zero at index 1 gives the error text instead.
  ''' </summary>
  Sub Generar()

    Dim Generar As New sentGenerar.Generar
    ' Assigning the generator's result replaces this array with the returned one; index 0 is never
    ' read.
    Dim Asientos(999999) As String
    Dim i As Integer = 1
    Dim seguir As Boolean = True
    Dim mensajeAsientos As String


    Select Case Me.Text
      Case "Generación Asiento Revaluo"

        ' TextBox7.Tag is passed even when agruparCC is checked; it then still holds the default
        ' or last validated cost center.
        Asientos = Generar.GenerarAsientoRevaluo(UsuCodigo, EmpCodigo, SucCodigo, TextBox1.Text, TextBox2.Text, TextBox4.Text, TextBox5.Text, TextBox7.Tag, TextBox6.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, agruparCC.Checked)

      Case "Generación Asiento Depreciación"

        Asientos = Generar.GenerarAsientoDepreciacion(UsuCodigo, EmpCodigo, SucCodigo, TextBox1.Text, TextBox2.Text, TextBox4.Text, TextBox5.Text, TextBox7.Tag, TextBox6.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, agruparCC.Checked)

    End Select


    mensajeAsientos = "Asientos Generados " & vbCrLf
    mensajeAsientos = mensajeAsientos & "Nros.:  "

    DesdeDiario = 0

    While seguir

      ' Tested on every pass, but it only matters on the first. A zero first number also ends the
      ' loop at the check below.
      If CDbl(Asientos(1)) = 0 Then
        seguir = False
        mensajeAsientos = "Ha ocurrido un Error al Generar los Asientos, no existen valores a asentar"
        cmdDiario.Visible = False
      End If

      If Not CDbl(Asientos(i)) = 0 Then

        ' For a Long, Nothing is 0, so only the first nonzero number is kept. DesdeDiario is reset
        ' before the loop, so each run starts its own range.
        If DesdeDiario = Nothing Then
          DesdeDiario = Asientos(i)
        End If

        mensajeAsientos = mensajeAsientos & Asientos(i) & "  "
        HastaDiario = Asientos(i)

      Else
        seguir = False
      End If

      i += 1
      ' Reached with seguir still True only after a nonzero number, so the entry control button
      ' appears only when at least one entry was generated.
      If seguir Then
        cmdDiario.Visible = True
      End If
    End While


    ' Comparing with the error text picks the popup time: 5000 for the error, 30000 so the
    ' generated numbers stay readable longer.
    If mensajeAsientos = "Ha ocurrido un Error al Generar los Asientos, no existen valores a asentar" Then
      Mensaje(mensajeAsientos, 5000)
    Else
      Mensaje(mensajeAsientos, 30000)
    End If


  End Sub

  ''' <summary>
  ''' Opens the entry control form with its first option checked and selected, and the range
  ''' DesdeDiario to HastaDiario prefilled. This form is closed before that dialog is shown modally,
  ''' and the dialog is disposed once it returns.
  ''' </summary>
  Private Sub cmdDiario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
    Dim rangoDiario As New RangoControlDeAsientos

    rangoDiario.Text = "Control de Asientos."
    rangoDiario.CheckedListBox1.SetItemChecked(0, True)
    rangoDiario.CheckedListBox1.SelectedIndex = 0
    rangoDiario.TextBox1.Text = DesdeDiario
    rangoDiario.TextBox2.Text = HastaDiario

    Me.Close()
    rangoDiario.ShowDialog()
    rangoDiario.Dispose()

  End Sub

  Private Sub imgPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPie.Click

  End Sub

  Private Sub imgCabeza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgCabeza.Click

  End Sub

  Private Sub imgCuerpo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

  End Sub

  ''' <summary>
  ''' Fills the date range with the fiscal period's start and end for EmpCodigo, normalised through
  ''' CDate, then reads the system parameters and warns for each row whose result account is 0. A
  ''' missing column, DBNull or non-numeric value throws inside the Try and is ignored, so that row
  ''' gives no warning.
  ''' </summary>
  Sub PeriodoFiscal()
    TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
    TextBox1.Text = CDate(TextBox1.Text)
    TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
    TextBox2.Text = CDate(TextBox2.Text)

    Dim dr As SqlDataReader
    Dim informes As New TalnoTec.Informes
    Dim cuenta As String

    dr = informes.FormularioDeComunicacion(EmpCodigo)
    While dr.Read

      Try       'Cuenta Resultado'
        cuenta = dr("CUENTARESULTADO")

        If cuenta = 0 Then
          Mensaje("Debe cargar la cuenta de resultados del ejercicio en Parametros del Sistema", 5000)
        End If

      Catch ex As Exception

      End Try

    End While

    dr.Close()
  End Sub

  Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

  End Sub

  Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

  End Sub

  Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged

  End Sub

  ''' <summary>
  ''' Checked means entries are grouped by cost center, so the single cost center inputs are hidden.
  ''' Unchecking shows TextBox7 and its labels so one center can be picked.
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
  ''' Resolves the typed cost center number to its code in Tag, with 0 meaning no match, and loads
  ''' its description into Label13. Label13 is made visible here because a validated code should
  ''' show its description even if it had been hidden.
  ''' </summary>
  Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated

    If TextBox7.Text.Length = 0 Then Exit Sub

    Label13.Visible = True
    Label13.Text = ""

    TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)

    If TextBox7.Tag = 0 Then
      Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
      TextBox7.Focus()
      Exit Sub
    Else

      'tomo descripcion de centro de costos
      Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)


    End If

  End Sub

  Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
    If e.KeyCode = Keys.Down Then
      cmdGenerar.Focus()
    End If

    If e.KeyCode = Keys.Up Then
      TxtMoneda2.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Cost center filter: Enter moves to the generate button. '*' opens the cost center search and
  ''' rebinds TextBox7.Text to the chosen row, leaving Tag for TextBox7_Validated to refresh.
  ''' </summary>
  Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
    Dim tecla As Short = Asc(e.KeyChar)
    Dim centrar As Integer
    Dim Caracteres1 As Object

    Caracteres1 = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(8) & Chr(13) & " "
    centrar = InStr(Caracteres1, Chr(tecla))

    If centrar = 0 Then
      tecla = 0
    Else
      If tecla = 13 Then
        cmdGenerar.Focus()
      End If

      If tecla = 42 Then

        Dim ds As New DataSet

        buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")

        If campo_clave_tablas <> "" Then
          TextBox7.DataBindings.Clear()
          ds.Dispose()
          ds.Clear()
          ' Val turns the search key into the number the lookup expects; a non-numeric key becomes
          ' 0.
          ds = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), EmpCodigo)

          TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
        End If

        TextBox7.Text = TextBox7.Text.Trim

        e.Handled = True

      End If

    End If

    If tecla = 0 Then
      e.Handled = True
    End If
  End Sub


  Private Sub TxtMoneda2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged

  End Sub

  Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click

  End Sub

  Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click

  End Sub

End Class
