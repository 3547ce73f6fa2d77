' Collects the parameters for generating accounting entries from the sales ledger: a Desde/Hasta
' date range, two numeric values, an optional supplier, the entry date, a text field, a currency
' with two exchange rates, a cost center and four grouping checkboxes. The form then hands them to
' sentGenerar.GenerarAsientosLibroVentasMIVA. On load it fills the default cost center and
' currency, and then loads the rates for the entry date. The star key opens lookups, which leave
' their result in campo_clave_tablas. The Validated handlers turn typed codes into keys kept in
' each box's Tag. Generar reads the returned entry numbers and keeps the first and last in
' DesdeDiario and HastaDiario for cmdDiario_Click.
Imports System.Data.SqlClient

Public Class GeneracionLibroVentasMIVA
    ''' <summary>
    ''' Data helper used for defaults, lookups, validation, descriptions and rate queries;
    ''' buscar_tabla creates its own separate instance.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Key picked in the last search dialog, or an empty string after a cancel; each star-key
    ''' lookup reads it right after calling buscar_tabla.
    ''' </summary>
    Private campo_clave_tablas As String
    ''' <summary>
    ''' First and last entry numbers from the latest Generar run; cmdDiario_Click copies them into
    ''' the entry-control form.
    ''' </summary>
    Private DesdeDiario As Long
    Private HastaDiario As Long
    ''' <summary>
    ''' Entry date for which MonedaCotizacion last queried rates, so TextBox4_Validated can skip a
    ''' reload when the date has not changed.
    ''' </summary>
    Private FechaCotizacion As String
    ''' <summary>
    ''' Generation service; it also provides the IVA account check that cmdGenerar_Click runs first.
    ''' </summary>
    Private sentGenerar As New sentGenerar.Generar

    ''' <summary>
    ''' Shows WinPopup1 brought to the front with an auto-hide and fade; tiempo goes straight into
    ''' the auto-hide speed, and callers pass 5000 for warnings and 30000 for the generation result.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupAutoHideSpeed = tiempo '10000
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Builds today's date as two-digit day, two-digit month and four-digit year joined by slashes;
    ''' day 5 of month 3 gives "05/03/" followed by the year.
    ''' </summary>
    Private Function funFecha() As String
        Dim fech As String
        fech = Format(Now, "dd")
        fech = fech & "/" & Format(Now, "MM")
        fech = fech & "/" & Format(Now, "yyyy")
        Return fech
    End Function

    ''' <summary>
    ''' Resets every input to empty or zero, and sets the amount decimals on both rate boxes.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        Label12.Text = ""
        Label13.Text = ""
        Label14.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        ' Both rate boxes use the same decimal count as other amounts, CANDECIMALESIMPORTE.
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        ' Checking these boxes runs their CheckedChanged handlers when the value changes, which
        ' disables the supplier box and hides the cost center, currency and rate inputs until the
        ' user unchecks them.
        todos.Checked = True
        agruparCC.Checked = True
        agruparTC.Checked = True
        agruparM.Checked = True
        agruparFC.Checked = True

    End Sub

    ''' <summary>
    ''' Styles the controls and hooks Escape-to-close, using four font sizes each raised by 0.25
    ''' point and colors split into red, green and blue by the helper.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFunciones As New Funcion.Funcion
        Dim tamanoT1, tamanoT2, tamanoT3, tamanoT4 As Single
        tamanoT1 = TAMANO1 + 0.25
        tamanoT2 = TAMANO2 + 0.25
        tamanoT3 = TAMANO3 + 0.25
        tamanoT4 = TAMANO4 + 0.25
        ' Only the direct children of elControl are visited, so controls nested inside a panel or
        ' group box get neither the style nor the Escape handler.
        For Each ctr As Control In elControl.Controls 'panel
            ' Every direct child gets Salir as an extra KeyPress handler, on top of any
            ' field-specific handler below; calling this method twice would attach it twice.
            AddHandler ctr.KeyPress, AddressOf Me.Salir
            ' Matching is on the exact runtime type name, so a control whose class has any other
            ' name keeps its designer font and color.
            If ctr.GetType().Name = "TextBox" Or ctr.GetType().Name = "RadioButton" Or ctr.GetType().Name = "TxtConta" Or ctr.GetType().Name = "ComboBox" Or ctr.GetType().Name = "TxtMoneda" Then
                ctr.Font = New Font("Microsoft Sans Serif", tamanoT1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctr.ForeColor = Color.FromArgb(sentFunciones.ColorRed(CONCOLOR1), sentFunciones.ColorGreen(CONCOLOR1), sentFunciones.ColorBlue(CONCOLOR1))
            End If
            If ctr.GetType().Name = "Label" Or ctr.GetType().Name = "GroupBox" Then
                ctr.Font = New Font("Microsoft Sans Serif", tamanoT2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctr.ForeColor = Color.FromArgb(sentFunciones.ColorRed(CONCOLOR2), sentFunciones.ColorGreen(CONCOLOR2), sentFunciones.ColorBlue(CONCOLOR2))
            End If
            If ctr.GetType().Name = "CheckBox" Then
                ctr.Font = New Font("Microsoft Sans Serif", tamanoT1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctr.ForeColor = Color.FromArgb(sentFunciones.ColorRed(CONCOLOR4), sentFunciones.ColorGreen(CONCOLOR4), sentFunciones.ColorBlue(CONCOLOR4))
            End If
            If ctr.GetType().Name = "Button" Then
                ctr.Font = New Font("Microsoft Sans Serif", tamanoT3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctr.ForeColor = Color.FromArgb(sentFunciones.ColorRed(CONCOLOR3), sentFunciones.ColorGreen(CONCOLOR3), sentFunciones.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Asc of the typed character gives its code; Escape types character 27, which equals the
    ''' Keys.Escape value, so the form closes.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The order matters: TextBox4 must hold the entry date before MonedaPredeterminada, because
    ''' the rate query it ends with reads TextBox4.Text.
    ''' </summary>
    Private Sub GeneracionLibroVentasMIVA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        cmdDiario.Visible = False
        Limpiar()
        ' The entry date starts as today; MonedaCotizacion will use this text as the rate date.
        TextBox4.Text = funFecha()
        ' Cost center goes first; the currency default then loads its rates through
        ' MonedaCotizacion.
        CentroCostoPredeterminado()
        MonedaPredeterminada()
    End Sub

    ''' <summary>
    ''' Date filter for Desde; Enter moves to Hasta and the star key fills in today's date.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        ' Whitelist of digits, slash, Backspace, Enter and star; InStr returns 0 for any other
        ' character.
        cadena = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox2.Focus()
            End If
            ' Character 42 is the star; Handled stops it from being typed after the box is filled
            ' with today's date.
            If KeyAscii = 42 Then
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If
        End If
        ' A rejected key only zeroes the local code, so the key is dropped by setting Handled and
        ' not by changing e.KeyChar.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox1 for the Hasta date; Enter moves to NumericUpDown1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                NumericUpDown1.Focus()
            End If
            If KeyAscii = 42 Then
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
    ''' Same whitelist as the date boxes, but the star has no action here and passes through to the
    ''' control; Enter moves on to NumericUpDown2.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        ' The slash and star are in the whitelist as well, so they reach the numeric control
        ' unchanged.
        cadena = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                NumericUpDown2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                If TextBox3.Enabled = True Then TextBox3.Focus() Else todos.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        ' Broad whitelist of Spanish letters, digits, symbols, space, Backspace, Enter and star;
        ' any key outside it is swallowed below.
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " *"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                todos.Focus()
            End If
            ' The star key opens the search on PROVEEDOR and rebinds TextBox3 to the NUMCODIGO of
            ' the chosen key. campo_clave_tablas is shared by all three lookups, is set by this
            ' search when it ends with OK and emptied when it is cancelled. After a cancel, TextBox3
            ' is left as it was.
            If KeyAscii = 42 Then
                Dim dstClienteCodigo As DataSet = New DataSet
                ' The search list shows each supplier as the trimmed last name, a comma and the
                ' trimmed first name.
                buscar_tabla("PROVEEDOR", "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR")
                If campo_clave_tablas <> "" Then
                    TextBox3.DataBindings.Clear()
                    dstClienteCodigo.Dispose()
                    dstClienteCodigo.Clear()
                    dstClienteCodigo = sentFuncion.DsRecorrerTabla("NUMPROVEEDOR", "PROVEEDOR", "CODPROVEEDOR", Val(campo_clave_tablas), EmpCodigo)
                    TextBox3.DataBindings.Add(New Binding("Text", dstClienteCodigo, "Table.NUMCODIGO"))
                End If
                ' The star is always consumed, whether the search ended with OK or cancel.
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub todos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles todos.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " *"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Entry date box; the whitelist lets letters through, and IsDate in TextBox4_Validated rejects
    ''' bad text when focus leaves.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " *"
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox5.Focus()
            End If
            ' Filling today's date here does not reload rates directly; that happens in
            ' TextBox4_Validated when the text differs from FechaCotizacion.
            If KeyAscii = 42 Then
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
    ''' Free text field with the same whitelist; the star has no special action here, so it is typed
    ''' like any other character.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789*" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox6.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Currency code box; the star opens the currency search and Enter moves to the first rate.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda1.Focus()
            End If
            If KeyAscii = 42 Then
                Dim dstClienteCodigo As DataSet = New DataSet
                ' The search sets only the Text binding; Tag, which Generar sends as the currency
                ' key, and the description are refreshed in TextBox6_Validated when focus leaves.
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                If campo_clave_tablas <> "" Then
                    TextBox6.DataBindings.Clear()
                    dstClienteCodigo.Dispose()
                    dstClienteCodigo.Clear()
                    dstClienteCodigo = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
                    TextBox6.DataBindings.Add(New Binding("Text", dstClienteCodigo, "Table.NUMCODIGO"))
                End If
                ' The trim runs after a cancel too, so the typed code loses its surrounding spaces
                ' either way.
                TextBox6.Text = TextBox6.Text.Trim
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' First rate box; it takes the same whitelist, and its value normally comes from the selected
    ''' rate option button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress 'cotizacion1
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TxtMoneda2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Second rate box; Enter moves to the cost center box.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox7.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Cost center code box; the star opens the cost center search and Enter moves to cmdGenerar.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim cadena As Object
        cadena = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(cadena, Chr(KeyAscii)) = 0 Then 'si no está dentro del rango de la cadena, pues no se escribe en el tbox
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                cmdGenerar.Focus()
            End If
            If KeyAscii = 42 Then
                Dim dstClienteCodigo As DataSet = New DataSet
                ' As with the currency, only Text is rebound; TextBox7.Tag and Label13 are updated
                ' by TextBox7_Validated.
                buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")
                If campo_clave_tablas <> "" Then
                    TextBox7.DataBindings.Clear()
                    dstClienteCodigo.Dispose()
                    dstClienteCodigo.Clear()
                    dstClienteCodigo = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), EmpCodigo)
                    TextBox7.DataBindings.Add(New Binding("Text", dstClienteCodigo, "Table.NUMCODIGO"))
                End If
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys follow the same order as Enter; Up from the first date box jumps to TextBox5.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then TextBox2.Focus()
        ' NumericUpDown1 and NumericUpDown2 have no KeyDown handler here, so arrow keys there only
        ' change their value.
        If e.KeyCode = Keys.Up Then TextBox5.Focus()
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then NumericUpDown1.Focus()
        If e.KeyCode = Keys.Up Then TextBox1.Focus()
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then todos.Focus()
        If e.KeyCode = Keys.Up Then NumericUpDown2.Focus()
    End Sub

    Private Sub todos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles todos.KeyDown
        If e.KeyCode = Keys.Down Then TextBox4.Focus()
        If e.KeyCode = Keys.Up Then TextBox3.Focus()
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then TextBox5.Focus()
        If e.KeyCode = Keys.Up Then todos.Focus()
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then TextBox6.Focus()
        If e.KeyCode = Keys.Up Then TextBox4.Focus()
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda1.Focus()
        If e.KeyCode = Keys.Up Then TextBox5.Focus()
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then TxtMoneda2.Focus()
        If e.KeyCode = Keys.Up Then TextBox6.Focus()
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Down Then TextBox7.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda1.Focus()
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        If e.KeyCode = Keys.Down Then cmdGenerar.Focus()
        If e.KeyCode = Keys.Up Then TxtMoneda2.Focus()
    End Sub

    ''' <summary>
    ''' The currency description is shown only when it has text and the currency box itself is
    ''' visible, so checking agruparM keeps it hidden.
    ''' </summary>
    Private Sub Label12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label12.TextChanged
        If Label12.Text = "" Then
            Label12.Visible = False
        Else
            Label12.Visible = True
        End If
        ' This hide runs last, so an invisible currency box wins over a non-empty description.
        If TextBox6.Visible = False Then Label12.Visible = False
    End Sub

    Private Sub Label13_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label13.TextChanged
        If Label13.Text = "" Then
            Label13.Visible = False
        Else
            Label13.Visible = True
        End If
        If TextBox7.Visible = False Then Label13.Visible = False
    End Sub

    ''' <summary>
    ''' Label14 is hidden only when its text is empty while TextBox7 is visible; in every other
    ''' case, including empty text with TextBox7 hidden, it is shown.
    ''' </summary>
    Private Sub Label14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label14.TextChanged
        If Label14.Text = "" And TextBox7.Visible Then
            Label14.Visible = False
        Else
            Label14.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the company's default currency ordered by PRIORIDAD and binds its number, key and
    ''' description, then loads the rates for it.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim ds As DataSet = New DataSet
        Try
            ' The returned DataSet is read through the "Table" data member in every binding below.
            ds = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New Binding("Text", ds, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Tag", ds, "Table.CODMONEDA"))
            ' Must come after the Tag binding, because MonedaCotizacion passes TextBox6.Tag as the
            ' currency key.
            MonedaCotizacion()
        Catch ex As Exception
        Finally
            ' Any exception is swallowed by the empty Catch; the user learns of a missing default
            ' only through this empty-text check.
            If TextBox6.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for the cost center: the bindings are cleared, then its key goes to Tag, its
    ''' number to Text and its description to Label13.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Dim ds As DataSet = New DataSet
        Try
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()
            ds = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Add(New Binding("Tag", ds, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Binding("Text", ds, "Table.DESCENTRO"))
        Catch ex As Exception
        Finally
            ' A zero key in Tag means no default was found; Generar sends this Tag as the cost
            ' center.
            If TextBox7.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Queries the four exchange rates for the company, the currency key in TextBox6.Tag and the
    ''' date in TextBox4, then shows the purchase rates in both rate boxes.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Dim ds As DataSet = New DataSet
        ' Saved before the query, so even a failed query marks this date as tried and
        ' TextBox4_Validated will not retry the same date.
        FechaCotizacion = TextBox4.Text
        Try

            ' The rates ride in the Tag of the four option buttons, so switching between purchase
            ' and sale needs no new query.
            ds = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, TextBox4.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion1Compra"))
            rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion1Venta"))
            rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion2Compra"))
            rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion2Venta"))
            ' Setting Checked raises CheckedChanged only on a change, so the rate text is also
            ' copied explicitly right after.
            rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            rbCotizacion1Compra.Checked = True
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            rbCotizacion2Compra.Checked = True

        Catch ex As Exception
            ' On any failure both rate boxes are emptied, and the Finally check then always shows
            ' the missing-rate warning.
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Finally
            ' The warning shows when either rate box is empty, for example when the query succeeds
            ' but a rate column holds no value.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox4.Text & " , por favor ingrese una", 5000)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Runs on every change of Checked, whether the button turns on or off, and copies this
    ''' button's rate into TxtMoneda1.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        TxtMoneda1.Text = rbCotizacion1Compra.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        TxtMoneda1.Text = rbCotizacion1Venta.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        TxtMoneda2.Text = rbCotizacion2Compra.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        TxtMoneda2.Text = rbCotizacion2Venta.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' An empty Desde date is allowed; a non-empty one must parse, or focus returns to the box with
    ''' a warning.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000) '5000
                TextBox1.Focus()
            Else
                Dim fecha As Date
                ' The round trip through Date rewrites the text in the form the Date-to-String
                ' conversion produces, so later code sees one format.
                fecha = TextBox1.Text
                TextBox1.Text = fecha
            End If
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000) '5000
                TextBox2.Focus()
            Else
                Dim fecha As Date
                fecha = TextBox2.Text
                TextBox2.Text = fecha
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the Desde and Hasta dates, the entry date is required: empty text fails IsDate and
    ''' triggers the warning.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Not IsDate(TextBox4.Text) Then
            Mensaje("No ha ingresado una fecha correcta", 5000) '5000
            TextBox4.Focus()
        Else
            Dim fecha As Date
            fecha = TextBox4.Text
            TextBox4.Text = fecha
            ' The date must lie inside the company's current fiscal period before the rates are
            ' reloaded.
            If sentFuncion.FechaEnPeriodo(TextBox4.Text, EmpCodigo) = False Then
                Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual", 5000)
                TextBox4.Focus()
            Else
                ' The rates reload only when the normalized date differs from the one last
                ' queried.
                If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
            End If
        End If
    End Sub

    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave
        cmdGenerar.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Moving focus to TextBox4 and then to TextBox5 raises the Validated events of the box that
    ''' had focus and of TextBox4, so codes and the entry date are checked before the button is
    ''' clicked; this runs on every mouse move over the button.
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
    ''' The search dialog is modal. Its result is kept in campo_clave_tablas on OK (emptied on cancel), and read
    ''' by the KeyPress handler that called it.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        ' Fills the search form from sentFuncion.Buscar using the code, number and display columns
        ' of the given table for the current company.
        Dim CampoBuscar As String
        CampoBuscar = campo_para_busqueda
        Dim frmCla As New Buscar
        Dim sentFuncion As New Funcion.Funcion
        frmCla.Text = nombre_tabla
        With frmCla
            .Cargar_Datos(sentFuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, CampoBuscar, nombre_tabla, EmpCodigo, 1, ""))
        End With
        frmCla.ShowDialog()
        ' Cleared only after the dialog closes, so the previous key stays in place until this
        ' search ends.
        campo_clave_tablas = ""
        If frmCla.DialogResult = DialogResult.OK Then
            With frmCla.ResultadoBusqueda
                campo_clave_tablas = .CodBuscar
            End With
        End If
        frmCla.Dispose()
    End Sub

    ''' <summary>
    ''' Turns the typed currency number into its key, stored in Tag, and shows its description.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' An empty box returns early, leaving Tag and Label12 as they were.
        If TextBox6.Text.Length = 0 Then Exit Sub
        ' Label12 is emptied first, so an unknown code leaves no stale description, and
        ' Label12_TextChanged hides it.
        Label12.Text = ""
        ' A result of 0 means no currency with this number exists for the company.
        TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
        If TextBox6.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
            TextBox6.Focus()
        Else
            Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
            ' A different currency needs its own rates, so they are queried again for the current
            ' entry date.
            MonedaCotizacion()
        End If
    End Sub

    ''' <summary>
    ''' Same validation for the cost center: the key goes to Tag, and 0 means unknown; no rates
    ''' depend on it.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Length = 0 Then Exit Sub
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
    ''' Same validation for the supplier; the description is the trimmed last name, a comma and the
    ''' trimmed first name, as in the search list.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Length = 0 Then Exit Sub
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
    ''' Asks for a Yes in frmMensaje, then requires the IVA accounts to be set up for the company
    ''' before any entry is generated.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim frmOp As New frmMensaje
        frmOp.lblMensaje.Text = "Desea Generar los Asientos?"
        frmOp.ShowDialog()
        If frmOp.DialogResult = DialogResult.Yes Then
            ' If the check fails, Generar is not called and only a warning is shown.
            If Me.sentGenerar.ControlarCuentasIVA(EmpCodigo) Then
                Generar()
            Else
                Mensaje("Tiene que cargar las cuentas contables en IVA", 5000)
            End If
        End If
        frmOp.Dispose()
    End Sub

    ''' <summary>
    ''' Checks the date range again, calls the generator with every form value, and reads back the
    ''' numbers of the entries created.
    ''' </summary>
    Public Sub Generar()
        ' Repeats the Validated checks, because Generar can run without focus ever leaving the
        ' date boxes; an unparsable date stops the run.
        If TextBox1.Text.Trim <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha Desde correcta", 5000) '5000
                TextBox1.Focus()
                Exit Sub
            Else
                Dim fecha As Date
                fecha = TextBox1.Text
                TextBox1.Text = fecha
            End If
        End If
        If TextBox2.Text.Trim <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha Hasta correcta", 5000) '5000
                TextBox2.Focus()
                Exit Sub
            Else
                Dim fecha As Date
                fecha = TextBox2.Text
                TextBox2.Text = fecha
            End If
        End If
        ' The declared size does not matter, since the array is replaced by the generator's return
        ' value.
        Dim NumDiarioGenerado(999999) As String
        Dim Desde, ContGen, ValorParcial As Integer
        Dim Error_Grabar As Boolean
        Desde = 1 'PARA TOMAR EL PRIMERO VALOR DE REGESA EN LA POSICION 0
        ContGen = 0
        ValorParcial = 0
        Error_Grabar = True
        ' Keys come from the Tag of TextBox3, TextBox6 and TextBox7, so they must have been set by
        ' a default load or by validation; the hidden boxes still send their Tag.
        NumDiarioGenerado = Me.sentGenerar.GenerarAsientosLibroVentasMIVA(UsuCodigo, EmpCodigo, SucCodigo, TextBox1.Text, TextBox2.Text, NumericUpDown1.Value, NumericUpDown2.Value, TextBox3.Tag, TextBox4.Text, TextBox5.Text, TextBox7.Tag, TextBox6.Tag, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, todos.Checked, agruparCC.Checked, agruparTC.Checked, agruparM.Checked, agruparFC.Checked)

        Dim MENSAJE_GENERACION As String
        MENSAJE_GENERACION = "Asientos Generados " + vbNewLine
        MENSAJE_GENERACION = MENSAJE_GENERACION + "Nros.:  "

        ' Reading starts at index 1. The first 0 or -1 ends the loop, so the returned array must
        ' hold one of them after the last entry number.
        DesdeDiario = 0
        While Error_Grabar = True
            ' A -1 in the first slot means nothing matched; the message is replaced and cmdDiario
            ' stays hidden.
            If NumDiarioGenerado(1) = -1 Then
                Error_Grabar = False
                MENSAJE_GENERACION = "No hay Asientos para Generar"
                cmdDiario.Visible = False
            End If
            ' A 0 in the first slot means the generation failed; this exact text later selects the
            ' shorter popup time.
            If NumDiarioGenerado(1) = 0 Then
                Error_Grabar = False
                MENSAJE_GENERACION = "Ha ocurrido un Error al Generar los Asientos"
                cmdDiario.Visible = False
            End If
            ' Example: a return of {x, 101, 102, 0} gives DesdeDiario 101 and HastaDiario 102 and
            ' the message "Nros.:  101  102  ", and the loop stops at the 0 in index 3.
            If Not (NumDiarioGenerado(Desde) = 0) And Not (NumDiarioGenerado(Desde) = -1) Then
                ' DesdeDiario is only set while it is still 0. It is reset before each run, so a
                ' second run on the same form starts its own range. HastaDiario always takes the
                ' last number read.
                If DesdeDiario = 0 Then
                    DesdeDiario = NumDiarioGenerado(Desde)
                End If
                MENSAJE_GENERACION = MENSAJE_GENERACION + NumDiarioGenerado(Desde) + "  "
                HastaDiario = NumDiarioGenerado(Desde)
                cmdDiario.Visible = True
            Else
                Error_Grabar = False
            End If
            ' The index moves forward even in the last pass, where Error_Grabar has just been set
            ' to False.
            Desde += 1
        End While
        ' Only the error text uses the short time; both the list of numbers and the "No hay
        ' Asientos" text stay up longer.
        If MENSAJE_GENERACION = "Ha ocurrido un Error al Generar los Asientos" Then

            Mensaje(MENSAJE_GENERACION, 5000)
        Else
            Mensaje(MENSAJE_GENERACION, 30000)
        End If

    End Sub

    ''' <summary>
    ''' Grouping by cost center hides the cost center inputs; unchecking shows them so a specific
    ''' center can be entered.
    ''' </summary>
    Private Sub agruparCC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles agruparCC.CheckedChanged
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
    ''' Grouping by currency hides the currency box and its description; Label12_TextChanged also
    ''' keeps the description hidden while the box is hidden.
    ''' </summary>
    Private Sub agruparM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles agruparM.CheckedChanged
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
    ''' Grouping by rate hides both rate panels, both rate boxes and their labels; unchecking shows
    ''' them.
    ''' </summary>
    Private Sub agruparFC_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles agruparFC.CheckedChanged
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
    ''' Opens the entry-control form with its first option checked and the range set to the first
    ''' and last numbers from the latest run.
    ''' </summary>
    Private Sub cmdDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
        Dim Diario As New RangoControlDeAsientos
        Diario.Text = "Control de Asientos."
        Diario.CheckedListBox1.SetItemChecked(0, True)
        Diario.CheckedListBox1.SelectedIndex = 0
        Diario.TextBox1.Text = DesdeDiario
        Diario.TextBox2.Text = HastaDiario
        ' This form is closed before the control form opens as a modal dialog, and that dialog is
        ' disposed when it returns.
        Me.Close()
        Diario.ShowDialog()
        Diario.Dispose()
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
