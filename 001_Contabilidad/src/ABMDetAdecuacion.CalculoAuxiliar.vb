' Builds a two-column comparison (Actual and Anterior) in detTest from the accounts listed in
' detAdecuacion2, asking TalnoTec.Informes.CalculoAuxiliar for both amounts of each account from
' the three Desde/Hasta date ranges, the combo selections and the currency. It then appends a
' separator row and a total row and binds dgTest. The six date boxes share one key filter, and
' Enter and the arrow keys move focus around the ring Desde1, Hasta1, Desde2, Hasta2, Desde3,
' Hasta3 and back. txtMone checks its code against MONEDA and keeps the result in its Tag, which
' cargarAuxiliar later passes on. Option Strict Off lets the late-bound calls on sender and the
' implicit conversions compile.
Option Strict Off
Option Explicit On
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the report from scratch on every call: one output row per source row, then a
    ''' separator row, then a total row whose label comes from TextBox1.
    ''' </summary>
    Private Sub cargarAuxiliar()
        Dim CODCUENTA As String
        Dim SALDO As String
        Dim CODSIMBOLO As String
        Dim DESCUENTA As String

        ' Emptying detTest first keeps row index i in step with source row i in the loop below.
        detTest.Clear()
        Dim o_auxiliares As New TalnoTec.Informes
        Dim DESDE1 As String = Me.TxtDesde1.Text.Trim
        Dim Hasta1 As String = Me.TxtHasta1.Text.Trim
        Dim DESDE2 As String = Me.TxtDesde2.Text.Trim
        Dim HASTA2 As String = Me.TxtHasta2.Text.Trim
        Dim DESDE3 As String = Me.TxtDesde3.Text.Trim
        Dim HASTA3 As String = Me.TxtHasta3.Text.Trim
        Dim i As Long
        Dim TOTALACTUAL As Decimal
        Dim TOTALANTERIOR As Decimal
        ' Sets up detTest and adds it to myDataSet only when no Test table exists yet, so repeated
        ' clicks don't add it twice.
        If myDataSet.Tables.Contains("Test") = False Then
            maketable3()
            MakeDataStyle3()
            myDataSet.Tables.Add(detTest)
        End If


        For i = 0 To detAdecuacion2.Rows.Count - 1
            ' These implicit conversions to String raise an exception if a column holds DBNull.
            CODCUENTA = detAdecuacion2.Rows(i)("Cuenta")
            SALDO = detAdecuacion2.Rows(i)("Saldo")
            CODSIMBOLO = detAdecuacion2.Rows(i)("Simbolo")
            DESCUENTA = detAdecuacion2.Rows(i)("Descripcion")
            ' Only indexes 1 (current amount) and 2 (prior amount) of the returned array are read;
            ' index 0 is ignored here.
            Dim Vec(2) As Decimal
            ' txtMone.Tag carries the currency value stored by txtMone_Validated, so the currency
            ' box must be validated before the report is built.
            Vec = o_auxiliares.CalculoAuxiliar(EmpCodigo, SucCodigo, UsuCodigo, DESDE1, Hasta1, DESDE2, HASTA2, DESDE3, HASTA3, Activo, Pasivo, Ingresos, Egresos, Resultados, Patrimonio, CODCUENTA, SALDO, CODSIMBOLO, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, txtFC.Text, txtMone.Tag, Mon1, Mon2, CANDECIMALESIMPORTE)

            Dim filanuevas As DataRow = detTest.NewRow
            ' The new row is added before it is filled, and because the table was cleared it sits
            ' at index i.
            detTest.Rows.Add(filanuevas)
            detTest.Rows(i)("Descripcion") = DESCUENTA

            ' The formatted text is read back from the control, while the totals add the raw
            ' Decimal values. For example, 100.5 and 200.25 give a TOTALACTUAL of 300.75, which is
            ' formatted only once, in the total row.
            TxtMoneda1.TextoSQL(Vec(1))
            TOTALACTUAL = TOTALACTUAL + Vec(1)
            ' TxtMoneda1 and txtMoneda1 are the same control, because Visual Basic names are
            ' case-insensitive.
            detTest.Rows(i)("Actual") = txtMoneda1.Text

            TxtMoneda1.TextoSQL(Vec(2))
            TOTALANTERIOR = TOTALANTERIOR + Vec(2)
            detTest.Rows(i)("Anterior") = txtMoneda1.Text
        Next i
        'salto de linea
        Dim filanuevait As DataRow = detTest.NewRow
        ' The separator row holds a dashed label and zero amounts.
        detTest.Rows.Add(filanuevait)
        ' i is reused to point at the row that was just appended.
        i = detTest.Rows.Count - 1
        detTest.Rows(i)("Descripcion") = "-------------------------"
        detTest.Rows(i)("Actual") = 0
        detTest.Rows(i)("Anterior") = 0

        filanuevait = detTest.NewRow
        detTest.Rows.Add(filanuevait)
        i = detTest.Rows.Count - 1
        ' The total row takes its label from TextBox1 and shows the accumulated sums in the same
        ' format as the detail rows.
        detTest.Rows(i)("Descripcion") = TextBox1.Text.Trim
        TxtMoneda1.TextoSQL(TOTALACTUAL)
        detTest.Rows(i)("Actual") = txtMoneda1.Text
        TxtMoneda1.TextoSQL(TOTALANTERIOR)
        detTest.Rows(i)("Anterior") = txtMoneda1.Text


        dgTest.DataSource = myDataSet.tables("Test")

    End Sub
    ''' <summary>
    ''' Button1 is the only trigger shown for building the report.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        cargarAuxiliar()
    End Sub
    ''' <summary>
    ''' Allows only digits, slash, backspace, Enter and asterisk. Setting KeyAscii to 0 marks a
    ''' rejected key, which the final check swallows. Enter moves to TxtHasta1. Asterisk calls
    ''' PonerFecha, shows a notice and is swallowed, so the '*' never reaches the text.
    ''' </summary>
    Private Sub txtdesde1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDesde1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        ' InStr returns 0 when the typed character is not in this set.
        Permitidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TxtHasta1.Focus()
            If KeyAscii = 42 Then
                PonerFecha()
                Mensaje("Fecha del Periodo Cargada")
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter as txtdesde1_KeyPress; Enter moves to TxtDesde2.
    ''' </summary>
    Private Sub txthasta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtHasta1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        Permitidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TxtDesde2.Focus()
            If KeyAscii = 42 Then
                PonerFecha()
                Mensaje("Fecha del Periodo Cargada")
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TxtHasta2.
    ''' </summary>
    Private Sub TxtDesde2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDesde2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        Permitidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TxtHasta2.Focus()
            If KeyAscii = 42 Then
                PonerFecha()
                Mensaje("Fecha del Periodo Cargada")
                e.Handled = True
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TxtDesde3.
    ''' </summary>
    Private Sub TxtHasta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtHasta2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        Permitidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TxtDesde3.Focus()
            If KeyAscii = 42 Then
                PonerFecha()
                Mensaje("Fecha del Periodo Cargada")
                e.Handled = True
            End If
        End If


        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter moves to TxtHasta3.
    ''' </summary>
    Private Sub TxtDesde3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDesde3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        Permitidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.TxtHasta3.Focus()
            If KeyAscii = 42 Then
                PonerFecha()
                Mensaje("Fecha del Periodo Cargada")
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filter; Enter wraps around to txtDesde1, closing the ring.
    ''' </summary>
    Private Sub Txthasta3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtHasta3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        Permitidos = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Me.txtDesde1.Focus()
            If KeyAscii = 42 Then
                PonerFecha()
                Mensaje("Fecha del Periodo Cargada")
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up moves to the previous box in the ring and Down to the next. From txtDesde1, Up wraps to
    ''' TxtHasta3.
    ''' </summary>
    Private Sub txtdesde1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDesde1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtHasta3.Focus()
            Case Keys.Down
                TxtHasta1.Focus()
        End Select
    End Sub
    Private Sub txthasta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtHasta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtDesde1.Focus()
            Case Keys.Down
                TxtDesde2.Focus()
        End Select
    End Sub

    Private Sub txtdesde2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDesde2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtHasta1.Focus()
            Case Keys.Down
                TxtHasta2.Focus()
        End Select
    End Sub
    Private Sub txthasta2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtHasta2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtDesde2.Focus()
            Case Keys.Down
                TxtDesde3.Focus()
        End Select
    End Sub
    Private Sub txtdesde3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDesde3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtHasta2.Focus()
            Case Keys.Down
                TxtHasta3.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Down wraps from TxtHasta3 back to txtDesde1.
    ''' </summary>
    Private Sub txthasta3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtHasta3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtDesde3.Focus()
            Case Keys.Down
                txtDesde1.Focus()
        End Select
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' With Value 2 and Maximum 5 the label reads "Columna 2 de 5".
        Label23.Text = "Columna " & NumericUpDown1.Value & " de " & NumericUpDown1.Maximum
    End Sub

    ''' <summary>
    ''' The form closes on the first tick after Timer2 is enabled.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Me.Close()

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub dgAdecuacion_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgAdecuacion.Navigate

    End Sub

    Private Sub dgAdecuacion2_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgAdecuacion2.Navigate

    End Sub

    Private Sub txtMone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMone.TextChanged

    End Sub

    ''' <summary>
    ''' An empty box exits at once, leaving lblMone and Tag as they were. A Tag of 0 means the code
    ''' was not found; the user is told and focus returns to the box. MonedaCotizacion runs whether
    ''' the code was found or not.
    ''' </summary>
    Private Sub txtMone_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMone.Validated


        If sender.Text.Length = 0 Then Exit Sub
        lblMone.Text = ""
        ' The lookup matches the typed text against NUMMONEDA for the current company.
        sender.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", sender.Text, EmpCodigo)
        If sender.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!")
            sender.Focus()
        Else
            sender.Text = sender.Text.ToUpper
            lblMone.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", sender.Text, EmpCodigo)
            ' txtFC is reset to 0 on every valid currency before MonedaCotizacion runs.
            txtFC.Text = 0
        End If
        MonedaCotizacion()
    End Sub

    ''' <summary>
    ''' Selecting all the text lets the next keystroke replace the old value.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' Fills a Buscar dialog with the rows from sentFuncion.Buscar. On OK it stores the chosen
    ''' CodBuscar in campo_clave_tablas; on any other result it leaves that field unchanged, so
    ''' callers then see its previous value.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

        Dim frmbuscarCombo As Buscar = New Buscar
        ' This local sentFuncion hides the class-level one inside this method.
        Dim sentFuncion As Funcion.Funcion = New Funcion.Funcion

        frmbuscarCombo.Text = nombre_tabla
        frmbuscarCombo.Cargar_Datos(sentFuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1, ""))

        frmbuscarCombo.ShowDialog()
        If frmbuscarCombo.DialogResult = DialogResult.OK Then
            Dim resultado As Parametros = frmbuscarCombo.ResultadoBusqueda
            campo_clave_tablas = resultado.CodBuscar
        End If
        ' The dialog is disposed only after its result has been read.
        frmbuscarCombo.Dispose()

    End Sub

    ''' <summary>
    ''' Allows letters, digits, punctuation and space. Enter moves to txtFC and selects its text.
    ''' Asterisk, which is in the allowed set, opens the MONEDA lookup and rebinds the box to the
    ''' chosen record.
    ''' </summary>
    Private Sub txtMone_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMone.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        Dim Permitidos As Object
        Permitidos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Return) & " "
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtFC.Focus()
                SeleccionaTexto(txtFC)
            End If
            If KeyAscii = 42 Then 'SI PRESIONO *
                Dim Ds As DataSet = New DataSet
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' Existing bindings are cleared first, because binding Text a second time would
                ' throw.
                txtMone.DataBindings.Clear()
                Ds.Dispose()
                Ds.Clear()
                ' Val turns the stored key into a number; if the dialog was cancelled, the
                ' previous key is used again.
                Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
                ' Text takes the NUMCODIGO column of the dataset's table named Table.
                txtMone.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCODIGO"))
                txtMone.Text = txtMone.Text.Trim
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

End Class
