' Collects the filters and settings for turning purchase-book records into accounting entries,
' asks sentGenerar.Generar to generate them, and reports the entry numbers it returns. On load the
' form styles its controls, clears them, puts today's date in the entry-date box, and loads the
' default cost centre and currency; loading the currency also loads its exchange rates for that
' date. Each lookup box is resolved in its Validated handler, or through the asterisk search in
' buscar_tabla, into an internal code kept in the box's Tag. Generar passes those Tags, the typed
' texts and the check-box flags to the generator. It then reads the returned array from index 1
' until it finds 0 or -1, and keeps the first and last numbers so cmdDiario can open the
' entry-control form on that range.
Imports Funcion
Imports System.Data.SqlClient
Imports sentProcesos
Imports sentGenerar

''' <summary>
''' Each lookup box holds two values: Text is the number the user types and Tag is the internal code
''' that Generar sends on. The Validated handlers, buscar_tabla and the default loaders keep the two
''' in step, so code that writes one of them must also update the other.
''' </summary>
Public Class GeneracionLibroComprasMIVA

   ' Definimos la función para desplegar mensajes
   Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)

      ' Brings the shared popup to the front and shows the message with auto-hide. Callers pass
      ' 5000 for warnings and 30000 for the list of generated entry numbers, which is longer to
      ' read.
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
   ''' The shared lookup helper behind defaults, code validation, descriptions, exchange rates,
   ''' fiscal-period checks and fetching a row by code.
   ''' </summary>
   Dim sentFuncion As New Funcion.Funcion
   ''' <summary>
   ''' Written by buscar_tabla when a search dialog closes and read right after by the KeyPress
   ''' handler that opened it. An empty string means the search was cancelled, and the caller then
   ''' leaves the box's binding as it was.
   ''' </summary>
   Dim campo_clave_tablas As String

   ''' <summary>
   ''' The first and last entry numbers from the latest Generar run. cmdDiario_Click copies them
   ''' into the entry-control form.
   ''' </summary>
   Dim DesdeDiario As Long
   Dim HastaDiario As Long
   ''' <summary>
   ''' The entry-date text for which rates were last requested. TextBox4_Validated compares against
   ''' it so that rates are reloaded only when the date actually changes.
   ''' </summary>
   Dim FechaCotizacion As String

   ''' <summary>
   ''' The form's own generator instance. It is used for the IVA-account check and for generation
   ''' when generarUNO is not checked; the other branch of Generar creates a new instance.
   ''' </summary>
   Dim sentGenerar As New sentGenerar.Generar

   ''' <summary>
   ''' Builds today's date from separately formatted parts (two-digit day, two-digit month,
   ''' four-digit year joined by slashes), so the result does not depend on the machine's short-date
   ''' pattern. It is used at load time and when the asterisk is pressed in a date box.
   ''' </summary>
   Private Function funFecha() As String
      Dim Fecha As String
      Fecha = Microsoft.VisualBasic.Format(Now, "dd")
      Fecha = Fecha + "/" + Microsoft.VisualBasic.Format(Now, "MM")
      Fecha = Fecha + "/" + Microsoft.VisualBasic.Format(Now, "yyyy")
      Return (Fecha)
   End Function

   Private Sub Limpiar()
      TextBox1.Text = ""
      TextBox2.Text = ""
      TextBox3.Text = ""
      TextBox4.Text = ""
      TextBox5.Text = ""
      TextBox6.Text = ""
      TextBox7.Text = ""
      TextBox8.Text = ""
      Label12.Text = ""
      Label13.Text = ""
      Label14.Text = ""
      Label15.Text = ""
      TxtMoneda1.Text = ""
      TxtMoneda2.Text = ""
      NumericUpDown1.Value = 0
      NumericUpDown2.Value = 0
      ' The rate boxes take their decimal count from the shared CANDECIMALESIMPORTE setting each
      ' time the form is cleared.
      TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
      TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE

      todos.Checked = True
      agruparCC.Checked = True
      agruparTC.Checked = True
      agruparM.Checked = True
      agruparFC.Checked = True

   End Sub

   ''' <summary>
   ''' Walks only the direct children of elControl and does not recurse, so controls placed inside a
   ''' GroupBox or Panel get neither the Escape handler nor the styling. Types are matched by exact
   ''' class name, so a subclass with a different name is skipped. Each font is the configured size
   ''' plus 0.25 points.
   ''' </summary>
   Private Sub AsignarEventos(ByVal elControl As Control)

      Dim Funcion As New Funcion.Funcion

      Dim tamanoFuente1 As Single = TAMANO1 + 0.25
      Dim tamanoFuente2 As Single = TAMANO2 + 0.25
      Dim tamanoFuente3 As Single = TAMANO3 + 0.25
      Dim tamanoFuente4 As Single = TAMANO4 + 0.25

       Dim Obj As Control
       For Each Obj In elControl.Controls()
           ' Every direct child gets Salir, so Escape closes the form from any of them; a
           ' control's own KeyPress handler still runs alongside it.
           AddHandler Obj.KeyPress, AddressOf Salir

           ' Input-type controls share size 1 and colour 1, labels and group boxes use size 2 and
           ' colour 2, check boxes use size 1 with colour 4, and buttons use size 3 and colour 3.
           If (Obj.GetType.Name = "TextBox") Or (Obj.GetType.Name = "RadioButton") Or _
              (Obj.GetType.Name = "TxtConta") Or (Obj.GetType.Name = "ComboBox") Or (Obj.GetType.Name = "TxtMoneda") Then
               Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
               Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR1), Funcion.ColorGreen(CONCOLOR1), Funcion.ColorBlue(CONCOLOR1))
           End If

           If (Obj.GetType.Name = "Label") Or (Obj.GetType.Name = "GroupBox") Then
               Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
               Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR2), Funcion.ColorGreen(CONCOLOR2), Funcion.ColorBlue(CONCOLOR2))
           End If

           If Obj.GetType.Name = "CheckBox" Then
               Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
               Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR4), Funcion.ColorGreen(CONCOLOR4), Funcion.ColorBlue(CONCOLOR4))
           End If

           If Obj.GetType.Name = "Button" Then
               Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
               Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR3), Funcion.ColorGreen(CONCOLOR3), Funcion.ColorBlue(CONCOLOR3))
           End If
       Next

   End Sub

   ''' <summary>
   ''' Character code 27 is Escape.
   ''' </summary>
   Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
      If Asc(e.KeyChar) = 27 Then
         Close()
      End If
   End Sub

   ''' <summary>
   ''' Order matters here: TextBox4 gets today's date before MonedaPredeterminada runs. That method
   ''' calls MonedaCotizacion, which uses TextBox4 as the rate date, so an empty box would make the
   ''' rate lookup fail. cmdDiario stays hidden until a run returns entry numbers.
   ''' </summary>
   Private Sub GeneracionLibroComprasMIVA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      AsignarEventos(Me)

      cmdDiario.Visible = False

      Limpiar()
      TextBox4.Text = funFecha()
      CentroCostoPredeterminado()
      MonedaPredeterminada()

   End Sub

   ''' <summary>
   ''' Date-box filter: only digits, slash, Backspace, Enter and asterisk get through; any other key
   ''' sets tecla to 0 and is swallowed through e.Handled. Enter moves on to the Hasta date. The
   ''' asterisk fills in today's date and is itself swallowed, so no '*' is typed. The other
   ''' KeyPress handlers follow this same pattern with different allowed sets and targets.
   ''' </summary>
   Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = "0123456789/" + Chr(8) + Chr(13) + Chr(42)
      ' InStr returns 0 when the key is not in the allowed string, and that is the only way a key
      ' gets rejected.
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         ' Enter is not marked handled, so besides moving focus it still reaches the text box.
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
   ''' The same filter as the Desde box; Enter moves on to the first numeric range box, and the
   ''' asterisk fills in today's date as the Hasta date.
   ''' </summary>
   Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = "0123456789/" + Chr(8) + Chr(13) + Chr(42)
      If InStr(cadena, Chr(tecla)) = 0 Then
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
   ''' The numeric range boxes reuse the date filter set, so slash and asterisk are accepted
   ''' keystrokes but trigger nothing here.
   ''' </summary>
   Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = "0123456789/" + Chr(8) + Chr(13) + Chr(42)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            NumericUpDown2.Focus()
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = "0123456789/" + Chr(8) + Chr(13) + Chr(42)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            If TextBox3.Enabled Then
               TextBox3.Focus()
            Else
               todos.Focus()
            End If
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Supplier box. It allows a wide set of letters, digits and symbols, and the asterisk opens the
   ''' supplier search. After an OK, buscar_tabla has already put the chosen code in TextBox3.Tag.
   ''' The box is then rebound to the NUMCODIGO column of the row fetched by that code, so the
   ''' supplier number is what appears.
   ''' </summary>
   Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32) + Chr(42)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            todos.Focus()
         End If
         If tecla = 42 Then
            Dim DsBusqueda As New DataSet
            ' The search list shows each supplier as "surname, name", built by the SQL expression
            ' passed as the search field.
            buscar_tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR")
            If campo_clave_tablas <> "" Then
               TextBox3.DataBindings.Clear()
               DsBusqueda.Dispose()
               DsBusqueda.Clear()
               ' Val turns the code string from the search back into a number for the lookup by
               ' code.
               DsBusqueda = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(campo_clave_tablas), EmpCodigo)
               TextBox3.DataBindings.Add(New Binding("Text", DsBusqueda, "Table.NUMCODIGO"))
            End If
            e.Handled = True
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   Private Sub todos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles todos.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32) + Chr(42)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            TextBox4.Focus()
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Entry-date box. It uses the wide character set instead of the date-only one, and the asterisk
   ''' fills in today's date; TextBox4_Validated checks the result.
   ''' </summary>
   Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32) + Chr(42)
      If InStr(cadena, Chr(tecla)) = 0 Then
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
   ''' Description box: Enter jumps to the receipt-type box TextBox8, not to the currency box that
   ''' comes next with the arrow keys.
   ''' </summary>
   Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(42) + Chr(8) + Chr(13) + Chr(32)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0

      Else
         If tecla = 13 Then
            TextBox8.Focus()
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub
   ''' <summary>
   ''' Currency box. Enter moves to the first rate, and the asterisk opens the currency search and
   ''' rebinds the box to the chosen currency's number.
   ''' </summary>
   Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            TxtMoneda1.Focus()
         End If
         If tecla = 42 Then
            Dim DsBusqueda As New DataSet
            buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
            If campo_clave_tablas <> "" Then
               TextBox6.DataBindings.Clear()
               DsBusqueda.Dispose()
               DsBusqueda.Clear()
               DsBusqueda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
               TextBox6.DataBindings.Add(New Binding("Text", DsBusqueda, "Table.NUMCODIGO"))
            End If
            ' Trims padding from the bound number; after a cancelled search this applies to
            ' whatever the box already held.
            TextBox6.Text = TextBox6.Text.Trim
            e.Handled = True
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Rate boxes: Enter goes from the first rate to the second, and from the second to the
   ''' cost-centre box.
   ''' </summary>
   Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32)
      If InStr(cadena, Chr(tecla)) = 0 Then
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
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            TextBox7.Focus()
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub
   ''' <summary>
   ''' Cost-centre box. Enter goes to the Generate button, and the asterisk opens the cost-centre
   ''' search. Rebinding works as it does for the supplier box.
   ''' </summary>
   Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)
      Dim cadena As Object
      cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" + Chr(8) + Chr(13) + Chr(32)
      If InStr(cadena, Chr(tecla)) = 0 Then
         tecla = 0
      Else
         If tecla = 13 Then
            cmdGenerar.Focus()
         End If
         If tecla = 42 Then
            Dim DsBusqueda As New DataSet
            buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")
            If campo_clave_tablas <> "" Then
               TextBox7.DataBindings.Clear()
               DsBusqueda.Dispose()
               DsBusqueda.Clear()
               DsBusqueda = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), EmpCodigo)
               TextBox7.DataBindings.Add(New Binding("Text", DsBusqueda, "Table.NUMCODIGO"))
            End If
            e.Handled = True
         End If
      End If
      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Up and Down arrows move between fields in a fixed ring that runs through the description box,
   ''' the currency and rate boxes, cost centre, Generate, and back around. Each handler names its
   ''' own neighbours, so adding a field means editing the handlers on both sides of it.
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

   Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
      If e.KeyCode = Keys.Down Then
         cmdGenerar.Focus()
      End If
      If e.KeyCode = Keys.Up Then
         TxtMoneda2.Focus()
      End If
   End Sub

   ''' <summary>
   ''' The currency description label shows only when it has text and the currency box itself is
   ''' visible; agruparM controls that box's visibility.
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
   ''' The same rule for the cost-centre label, tied to the cost-centre box's visibility.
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
   ''' The supplier label is hidden only when it is empty while the cost-centre box is visible; in
   ''' every other case it is shown.
   ''' </summary>
   Private Sub Label14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label14.TextChanged
      If Label14.Text = "" And TextBox7.Visible = True Then
         Label14.Visible = False
      Else
         Label14.Visible = True
      End If
   End Sub

   ''' <summary>
   ''' Loads the company's default currency, the row chosen through PRIORIDAD. It binds the number
   ''' to Text, the code to Tag and the description to Label12, then loads the rates for it. The
   ''' empty Catch swallows lookup errors, so the Finally warning appears both when no default
   ''' exists and when the lookup fails, because TextBox6 stays empty in both cases.
   ''' </summary>
   Private Sub MonedaPredeterminada()
      Try
         Dim DsMoneda As New DataSet
         DsMoneda = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
         TextBox6.DataBindings.Clear()
         Label12.DataBindings.Clear()
         Label12.DataBindings.Add(New Binding("Text", DsMoneda, "Table.DESMONEDA"))
         TextBox6.DataBindings.Add(New Binding("Text", DsMoneda, "Table.NUMMONEDA"))
         TextBox6.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.CODMONEDA"))
         MonedaCotizacion()
      Catch
      Finally
         If TextBox6.Text = "" Then
            Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
         End If
      End Try
   End Sub
    ''' <summary>
    ''' Same pattern for the default cost centre, except the warning tests Tag. With late binding, a
    ''' Tag still set to Nothing compares equal to 0, so an unbound Tag also triggers the message.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim DsMoneda As New DataSet
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()
            DsMoneda = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Binding("Text", DsMoneda, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Binding("Text", DsMoneda, "Table.DESCENTRO"))
        Catch
        Finally
            If TextBox7.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If
        End Try
    End Sub
   ''' <summary>
   ''' FechaCotizacion is stored before the lookup, so a date whose lookup fails still counts as
   ''' tried and is not retried until the date text changes. The four radio buttons carry the four
   ''' rates in their Tag. Checking rbCotizacion1Compra and rbCotizacion2Compra makes the buying
   ''' rates the default.
   ''' </summary>
   Private Sub MonedaCotizacion()
      FechaCotizacion = TextBox4.Text
      Try
         Dim DsCotizacion As New DataSet
         ' Rates are looked up for the currency code in TextBox6.Tag at the entry date in
         ' TextBox4, so both must be set before this runs. They are reloaded when either changes.
         DsCotizacion = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox6.Tag), TextBox4.Text)
         ' Old bindings are cleared first, because adding a second binding for the same property
         ' on a control raises an error.
         TxtMoneda1.DataBindings.Clear()
         TxtMoneda2.DataBindings.Clear()
         rbCotizacion2Venta.DataBindings.Clear()
         rbCotizacion1Venta.DataBindings.Clear()
         rbCotizacion1Compra.DataBindings.Clear()
         rbCotizacion2Compra.DataBindings.Clear()

         rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion1Compra"))
         rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion1Venta"))
         rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion2Compra"))
         rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion2Venta"))

         rbCotizacion1Compra.Checked = True
         ' The text is set directly, not left to CheckedChanged, because that event fires only
         ' when Checked actually changes, and the button may already be checked from an earlier
         ' load. CStr turns a Tag still set to Nothing into an empty string, which the Finally
         ' block then reports as a missing rate.
         TxtMoneda1.Text = CStr(rbCotizacion1Compra.Tag)
         TxtMoneda1.TextoSQL(TxtMoneda1.Text)

         rbCotizacion2Compra.Checked = True
         TxtMoneda2.Text = CStr(rbCotizacion2Compra.Tag)
         TxtMoneda2.TextoSQL(TxtMoneda2.Text)

         rbCotizacion2Compra.Checked = True

      Catch
         ' Clearing both boxes on error makes the Finally check report a failed lookup in the same
         ' way as missing rates.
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
   ''' Each rate radio button copies its own Tag into its rate box, with the same text passed to
   ''' TextoSQL; keep that pair together whenever a rate is assigned. The event fires both when a
   ''' button is checked and when it is unchecked.
   ''' </summary>
   Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
      TxtMoneda1.Text = CStr(rbCotizacion1Compra.Tag)
      TxtMoneda1.TextoSQL(TxtMoneda1.Text)
   End Sub
   Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
      TxtMoneda1.Text = CStr(rbCotizacion1Venta.Tag)
      TxtMoneda1.TextoSQL(TxtMoneda1.Text)

   End Sub
   Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
      TxtMoneda2.Text = CStr(rbCotizacion2Compra.Tag)
      TxtMoneda2.TextoSQL(TxtMoneda2.Text)
   End Sub

   Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
      TxtMoneda2.Text = CStr(rbCotizacion2Venta.Tag)
      TxtMoneda2.TextoSQL(TxtMoneda2.Text)
   End Sub

   Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
      Close()
   End Sub

   ''' <summary>
   ''' An empty Desde date is accepted and leaves the range open. Anything else must parse.
   ''' Assigning the parsed Date back to Text reformats it in the current culture's short-date
   ''' pattern, so different typed forms of the same date end up as the same text.
   ''' </summary>
   Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
      If TextBox1.Text.Trim() <> "" Then
         If Not IsDate(TextBox1.Text) Then
            Mensaje("No ha ingresado una fecha correcta", 5000)
            TextBox1.Focus()
            Exit Sub
         End If
         TextBox1.Text = CDate(TextBox1.Text)
      End If
   End Sub

   ''' <summary>
   ''' The same rule for the Hasta date.
   ''' </summary>
   Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
      If TextBox2.Text.Trim() <> "" Then
         If Not IsDate(TextBox2.Text) Then
            Mensaje("No ha ingresado una fecha correcta", 5000)
            TextBox2.Focus()
            Exit Sub
         End If
         TextBox2.Text = CDate(TextBox2.Text)
      End If
   End Sub

   ''' <summary>
   ''' The entry date is required, so an empty box fails IsDate. It must also fall inside the
   ''' company's current fiscal period. The comparison with FechaCotizacion uses the normalized
   ''' text, so retyping the same date in another format does not reload the rates.
   ''' </summary>
   Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
      If Not IsDate(TextBox4.Text) Then
         Mensaje("No ha ingresado una fecha correcta", 5000)
         TextBox4.Focus()
      Else : TextBox4.Text = CDate(TextBox4.Text)
         If sentFuncion.FechaEnPeriodo(TextBox4.Text, EmpCodigo) = False Then
            Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual", 5000)
            TextBox4.Focus()
         Else
            If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
         End If
      End If
   End Sub


   Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
      cmdGenerar.ForeColor = Color.Black
   End Sub

   ''' <summary>
   ''' Moving focus into TextBox4 and then out to TextBox5 makes the Validated handlers run before a
   ''' click, including the entry-date and rate check. The rates therefore match the entry date when
   ''' Generar reads them.
   ''' </summary>
   Private Sub cmdGenerar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove
      TextBox4.Focus()
      TextBox5.Focus()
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
   ''' Opens the modal search over nombre_tabla. Only on OK is the chosen code stored, both in the
   ''' Tag of the box matching the table name and in campo_clave_tablas, which callers read right
   ''' after to fetch the number for display. On cancel the Tag keeps its value and campo_clave_tablas is emptied. The table
   ''' name must equal one of the four literals below, or no Tag is set.
   ''' </summary>
   Sub buscar_tabla(ByVal nombre_tabla As String, _
                    ByVal campo_para_busqueda As String, _
                    ByVal nombre_campo_codigo As String, _
                    ByVal nombre_campo_numcodigo As String)

      ' The search expression is passed through unchanged, so a SQL expression such as a
      ' concatenation works as the display column.
      Dim campos_busqueda As String

      campos_busqueda = campo_para_busqueda
      Dim FormBuscar As New Buscar
      Dim odbc As New Funcion.Funcion
      FormBuscar.Text = nombre_tabla
      ' Fills the dialog with code, number and display value for the current company. The dialog's
      ' title is the table name.
      FormBuscar.Cargar_Datos(odbc.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campos_busqueda, nombre_tabla, EmpCodigo, 1, ""))
      FormBuscar.ShowDialog()

      ' Cleared only after the dialog closes, so a caller reading it after a cancel sees an empty
      ' string and not the previous search's code.
      campo_clave_tablas = ""
      If FormBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
         Dim devuelto As Parametros
         devuelto = FormBuscar.ResultadoBusqueda
         If nombre_tabla = "PROVEEDOR" Then
            TextBox3.Tag = devuelto.CodBuscar
         End If

         If nombre_tabla = "MONEDA" Then
            TextBox6.Tag = devuelto.CodBuscar
         End If

         If nombre_tabla = "CENTROCOSTO" Then
            TextBox7.Tag = devuelto.CodBuscar
         End If
         If nombre_tabla = "TIPOCOMPROBANTE" Then
            TextBox8.Tag = devuelto.CodBuscar
         End If

         campo_clave_tablas = devuelto.CodBuscar
      End If
      FormBuscar.Dispose()

   End Sub

   ''' <summary>
   ''' An empty box is skipped and leaves Tag as it was. Validar_Tabla maps the typed number to its
   ''' code and returns 0 when it is not found; focus then goes back to the box. After a valid
   ''' change the rates are reloaded, because they depend on the currency code in Tag.
   ''' </summary>
   Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
      If TextBox6.Text.Length = 0 Then
         Exit Sub
      End If
      Label12.Text = ""
      TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
      If TextBox6.Tag = 0 Then
         Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
         TextBox6.Focus()
      Else
         Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
         MonedaCotizacion()
      End If
   End Sub

   ''' <summary>
   ''' The same validation for the cost centre; no rates depend on it.
   ''' </summary>
   Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
      If TextBox7.Text.Length = 0 Then
         Exit Sub
      End If
      Label13.Text = ""
      TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)
      If TextBox7.Tag = 0 Then
         Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
         TextBox7.Focus()
      Else
         Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)
      End If
   End Sub

   ''' <summary>
   ''' The same validation for the supplier. The description is the "surname, name" expression that
   ''' the search list also uses.
   ''' </summary>
   Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
      If TextBox3.Text.Length = 0 Then
         Exit Sub
      End If
      Label14.Text = ""
      TextBox3.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
      If TextBox3.Tag = 0 Then
         Mensaje("El Código de Proveedor no existe...Verifique!!!", 5000)
         TextBox3.Focus()
      Else
         Label14.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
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
    ''' Generation runs only after the user confirms and the company's IVA accounts are configured;
    ''' otherwise a message asks for them.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click

        Dim mens As New frmMensaje
        mens.lblMensaje.Text = "Desea Generar los Asientos?"
        mens.ShowDialog()

        If mens.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentGenerar.ControlarCuentasIVA(EmpCodigo) Then
                Generar()
            Else
                Mensaje("Tiene que cargar las cuentas contables en IVA", 5000)
            End If
        End If
        mens.Dispose()

    End Sub

   ''' <summary>
   ''' The optional dates are checked again here because their Validated handlers run only when
   ''' focus leaves the boxes, which may not have happened before the click.
   ''' </summary>
   Sub Generar()
      If TextBox1.Text.Trim() <> "" Then
         If Not IsDate(TextBox1.Text) Then
            Mensaje("No ha ingresado una fecha Desde correcta", 5000)
            TextBox1.Focus()
            Exit Sub
         End If
         TextBox1.Text = CDate(TextBox1.Text)
      End If

      If TextBox2.Text.Trim() <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha Hasta correcta", 5000)
                TextBox2.Focus()
                Exit Sub
            End If
            TextBox2.Text = CDate(TextBox2.Text)
        End If


        ' This buffer is replaced as a whole by the array the generator returns, so its size does
        ' not limit the result.
        Dim res(999999) As String
        Dim cont As Integer = 1
        Dim hay As Boolean = True

        Dim textoMensaje As String
      Dim ProcesosGeneral As New sentGenerar.Generar


      ' The two calls pass identical arguments; generarUNO.Checked only decides whether a fresh
      ' Generar instance or the form's own instance is used. Codes come from the Tags and the
      ' rates from TxtMonedaBase, not from the displayed text.
      If generarUNO.Checked Then
         res = ProcesosGeneral.GenerarAsientosLibroComprasMIVA(UsuCodigo, _
                                                                               EmpCodigo, _
                                                                               SucCodigo, _
                                                                               TextBox1.Text, _
                                                                               TextBox2.Text, _
                                                                               NumericUpDown1.Value, _
                                                                               NumericUpDown2.Value, _
                                                                               TextBox3.Tag, _
                                                                               TextBox4.Text, _
                                                                               TextBox5.Text, _
                                                                               TextBox7.Tag, _
                                                                               TextBox6.Tag, _
                                                                               TxtMoneda1.TxtMonedaBase, _
                                                                               TxtMoneda2.TxtMonedaBase, _
                                                                               todos.Checked, _
                                                                               agruparCC.Checked, _
                                                                               agruparTC.Checked, _
                                                                               agruparM.Checked, _
                                                                               agruparFC.Checked, _
                                                                               generarUNO.Checked, _
                                                                               TextBox8.Tag _
                                                                              )
      Else
            res = sentGenerar.GenerarAsientosLibroComprasMIVA(UsuCodigo, _
                                                              EmpCodigo, _
                                                              SucCodigo, _
                                                              TextBox1.Text, _
                                                              TextBox2.Text, _
                                                              NumericUpDown1.Value, _
                                                              NumericUpDown2.Value, _
                                                              TextBox3.Tag, _
                                                              TextBox4.Text, _
                                                              TextBox5.Text, _
                                                              TextBox7.Tag, _
                                                              TextBox6.Tag, _
                                                              TxtMoneda1.TxtMonedaBase, _
                                                              TxtMoneda2.TxtMonedaBase, _
                                                              todos.Checked, _
                                                              agruparCC.Checked, _
                                                              agruparTC.Checked, _
                                                              agruparM.Checked, _
                                                              agruparFC.Checked, _
                                                              generarUNO.Checked, _
                                                              TextBox8.Tag _
                                                             )
      End If




        ' Result protocol: if res(1) is -1 there is nothing to generate, and if it is 0 an error
        ' occurred. Otherwise entry numbers run from index 1 up to the first 0 or -1. For example,
        ' res(1..4) = 120, 121, 122, 0 lists "120  121  122", sets the range to 120 through 122,
        ' and shows cmdDiario.
        textoMensaje = "Asientos Generados " & vbNewLine
        textoMensaje = textoMensaje & "Nros.:  "
        Try
            DesdeDiario = 0
            Do While hay = True

                ' These sentinel checks read res(1) on every pass, but they only change the
                ' outcome on the first one.
                If res(1) = -1 Then
                    hay = False
                    textoMensaje = "No hay Asientos para Generar"
                    cmdDiario.Visible = False
                End If

                If res(1) = 0 Then
                    hay = False
                    textoMensaje = "Ha ocurrido un Error al Generar los Asientos"
               cmdDiario.Visible = False
            End If


            ' The loop relies on a 0 or -1 after the last number. Reading past the end of the
            ' array throws and lands in the Catch below.
            If res(cont) <> 0 And res(cont) <> -1 Then
               ' DesdeDiario is set only while it is still 0 and is reset before each run, so
               ' it holds the first number of the latest run, while HastaDiario follows the
               ' latest one.
               If DesdeDiario = 0 Then DesdeDiario = res(cont)
               textoMensaje = textoMensaje & res(cont) & "  "
               HastaDiario = res(cont)
               cmdDiario.Visible = True
            Else
               hay = False
            End If


            cont = cont + 1
            Loop
            ' Errors stay on screen for 5000 and the entry list for 30000, so a long list of
            ' numbers can be read.
            If textoMensaje = "Ha ocurrido un Error al Generar los Asientos" Then
                Mensaje(textoMensaje, 5000)
            Else
                Mensaje(textoMensaje, 30000)
            End If

        Catch ex As Exception
            textoMensaje = "Ha ocurrido un Error al Generar los Asientos"
        End Try

    End Sub

   ''' <summary>
   ''' Grouping by cost centre makes a specific cost centre irrelevant, so its box, caption and
   ''' description are hidden; unchecking the option shows them again.
   ''' </summary>
   Private Sub agruparCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparCC.CheckedChanged
      If Not agruparCC.Checked Then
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
   ''' The same for currency: grouping hides the currency box, its caption and its description.
   ''' </summary>
   Private Sub agruparM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparM.CheckedChanged
      If Not agruparM.Checked Then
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
   ''' The same for exchange rates: grouping hides both rate panels, both rate boxes and their
   ''' captions.
   ''' </summary>
   Private Sub agruparFC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparFC.CheckedChanged
      If Not agruparFC.Checked Then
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
   ''' Opens the entry-control form preset to the range just generated, with its first option
   ''' checked and selected. The range is copied into the new form before this form closes, so the
   ''' modal dialog no longer depends on this form.
   ''' </summary>
   Private Sub cmdDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
      Dim frmrangodiarios As New RangoControlDeAsientos
      frmrangodiarios.Text = "Control De Asientos."
      frmrangodiarios.CheckedListBox1.SetItemChecked(0, True)
      frmrangodiarios.CheckedListBox1.SelectedIndex = 0
      frmrangodiarios.TextBox1.Text = DesdeDiario
      frmrangodiarios.TextBox2.Text = HastaDiario
      Close()
      frmrangodiarios.ShowDialog()
      frmrangodiarios.Dispose()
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
   ''' This box has no character filter. Enter goes to the currency box when it is visible,
   ''' otherwise to agruparCC. The asterisk opens the receipt-type search and rebinds the box the
   ''' same way as the other lookup boxes.
   ''' </summary>
   Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
      Dim tecla As Short = Asc(e.KeyChar)

      If tecla = 13 Then
         If TextBox6.Visible Then
            TextBox6.Focus()
         Else
            agruparCC.Focus()
         End If
      End If
      If tecla = 42 Then
         Dim DsBusqueda As New DataSet
         buscar_tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO")
         If campo_clave_tablas <> "" Then
            TextBox8.DataBindings.Clear()
            DsBusqueda.Dispose()
            DsBusqueda.Clear()
            DsBusqueda = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(campo_clave_tablas), EmpCodigo)
            TextBox8.DataBindings.Add(New Binding("Text", DsBusqueda, "Table.NUMCODIGO"))
         End If
         TextBox8.Text = TextBox8.Text.Trim
         e.Handled = True
      End If

      If tecla = 0 Then
         e.Handled = True
      End If
   End Sub

   ''' <summary>
   ''' Down wraps around to the Desde date and Up returns to the description box.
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
   ''' The same validation for the receipt type. The Tag validated here is what Generar passes as
   ''' the last argument.
   ''' </summary>
   Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
      If TextBox8.Text.Length = 0 Then
         Exit Sub
      End If
      Label15.Text = ""
      TextBox8.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)
      If TextBox8.Tag = 0 Then 'Codigo no existe
         Mensaje("Codigo no existe...Verifique!!!", 5000)
         Label15.Text = ""
         TextBox8.Focus()
      Else
         Label15.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)
      End If
   End Sub

   Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

   End Sub

   Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

   End Sub
End Class
