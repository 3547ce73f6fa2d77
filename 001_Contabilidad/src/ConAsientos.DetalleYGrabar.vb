' Handles the detail lines of an accounting entry on the ConAsientos form, along with keyboard
' movement between the line fields, account and currency lookups, and saving the whole entry. The
' Volcar2 and Nuevo2 buttons do not act directly. They write a command word into txtFocus and
' focus it, and txtFocus_GotFocus then runs agregarDetalle and agregarNuevoDetalle in order.
' agregarDetalle validates the five line fields and reports through detalleAgregado whether the
' line was taken. Grabar checks the header and the detAsiento table and then inserts or modifies
' the entry, depending on the caption of cmdGrabar.
Imports Funcion.Funcion
Imports WinPopup.WinPopup
Imports System.Data.SqlClient

Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result of the last agregarDetalle call. It is reset to False on entry and set to True only
    ''' after every check passes, and txtFocus_GotFocus reads it to decide whether to go on to a
    ''' blank line.
    ''' </summary>
    Private detalleAgregado As Boolean

    ''' <summary>
    ''' Builds the grid's column layout. The MappingName values must match the table and column
    ''' names of detAsiento, or the style is not applied. The collection is cleared before the add
    ''' because this runs on every stored line and the grid rejects a second style with the same
    ''' mapping name.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim ts As New DataGridTableStyle

        ts.MappingName = "detAsiento"

        ' Set other properties.
        ts.AlternatingBackColor = Color.LightGray
        ' Make some columns and add them to the
        ' DataGridTableStyle.GridColumnStyles array.
        Dim TextCol As DataGridTextBoxColumn
        '************************************************************************************************
        ' Set Linea Properties
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Lin"
        TextCol.HeaderText = "Lin"
        TextCol.Width = 20


        ts.GridColumnStyles.Add(TextCol)
        '************************************************************************************************
        ' Set Account Number Properties
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Cuenta"
        TextCol.HeaderText = "Cuenta"
        TextCol.Width = 70

        ts.GridColumnStyles.Add(TextCol)
        '************************************************************************************************
        ' Set Description Properties
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Descripcion"
        TextCol.HeaderText = "Descripción"
        TextCol.Width = 220

        ts.GridColumnStyles.Add(TextCol)
        '************************************************************************************************
        ' Set Debe
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Debe"
        TextCol.HeaderText = "Debe  "
        TextCol.Width = 90
        TextCol.Alignment = HorizontalAlignment.Right

        ts.GridColumnStyles.Add(TextCol)
        '************************************************************************************************
        ' Set Haber
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Haber"
        TextCol.HeaderText = "Haber  "
        TextCol.Width = 90
        TextCol.Alignment = HorizontalAlignment.Right

        ts.GridColumnStyles.Add(TextCol)
        '************************************************************************************************
        ' Set Comentario
        TextCol = New DataGridTextBoxColumn
        TextCol.MappingName = "Comentario"
        TextCol.HeaderText = "Comentario"
        TextCol.Width = 215

        ts.GridColumnStyles.Add(TextCol)
        '************************************************************************************************
        ' Color
        ts.SelectionBackColor = Color.PaleTurquoise

        ' Readonly
        dgAsiento.ReadOnly = True

        ' Add the DataGridTableStyle instances to
        ' the GridTableStylesCollection.
        Me.dgAsiento.TableStyles.Clear()
        Me.dgAsiento.TableStyles.Add(ts)
    End Sub
    ''' <summary>
    ''' Clears the line fields and puts the cursor back on the account so the next line can be
    ''' typed.
    ''' </summary>
    Public Sub agregarNuevoDetalle()
        limpiarAsiento()

            txtAsiento1.Focus()

    End Sub
    ''' <summary>
    ''' Keeps only the characters of text that appear in ValidChars, in their original order, using
    ''' 1-based Mid and InStr. If no character is kept, Result is never assigned and Nothing is
    ''' returned rather than an empty string.
    ''' </summary>
    Public Shared Function FilterString(ByRef text As String, ByRef ValidChars As String) As String
        Dim i As Integer
        Dim Result As String
        For i = 1 To Len(text)
            If InStr(ValidChars, Mid(text, i, 1)) <> 0 Then
                Result = Result & Mid(text, i, 1)
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Strips everything but digits, separators and minus without checking the format. For example,
    ''' "$1.234,50 ARS" becomes "1.234,50", and "1-2" is kept as "1-2".
    ''' </summary>
    Public Shared Function SoloNumeros(ByVal Micadena As String) As String
        'Definimos nuestra comparación
        Dim Comparacion As String = "0123456789.,-"
        'Retornamos nuestro proceso
        Return FilterString(Micadena, Comparacion)
    End Function
    Public Sub agregarDetalle()
        detalleAgregado = False

        ' The comment is remembered before validation, so a line that is later rejected still
        ' updates the comment that F9 and Copiar2 restore.
        If txtAsiento5.Text.Trim <> "" Then UltimoComentario = txtAsiento5.Text.Trim
        ' An account value of 0 means no account has been chosen.
        If txtAsiento1.Cuenta = 0 Then
            Mensaje("Debe cargar una cuenta contable")
            txtAsiento1.Focus()
            Exit Sub
        End If
        ' Blank amounts become 0 so the comparisons below compare numbers. Text that is not
        ' numeric is rejected before any comparison.
        If txtAsiento3.Text.Trim = "" Then txtAsiento3.Text = 0
        If txtAsiento4.Text.Trim = "" Then txtAsiento4.Text = 0
        If Not IsNumeric(txtAsiento3.Text) Or Not IsNumeric(txtAsiento4.Text) Then
            Mensaje("Debe cargar valores numéricos en una columna")
            txtAsiento3.Focus()
            Exit Sub
        End If

        ' The texts are compared as numbers here. With Debe "150" and Haber blank (now "0"),
        ' neither this test nor the next one stops the line. With Debe "150" and Haber "20", this
        ' test rejects it.
        If txtAsiento3.Text <> 0 And txtAsiento4.Text <> 0 Then
            Mensaje("No puede cargar valores en la columna Deudora y la Acreedora al mismo tiempo")
            txtAsiento3.Focus()
            Exit Sub
        End If

        ' A line must carry an amount on exactly one side. Two zeros are refused just like two
        ' values.
        If txtAsiento3.Text = 0 And txtAsiento4.Text = 0 Then
            Mensaje("Debe cargar valores numéricos en una columna")
            txtAsiento3.Focus()
            Exit Sub
        End If

        ' The line is stored with the grid unbound, as in ABMDetAdecuacion: under Mono a DataGrid
        ' bound to an empty table does not take the table's first row.
        dgAsiento.DataSource = Nothing
        ' The flag is set before the table is rebuilt, so the caller treats the line as stored
        ' once validation has passed.
        detalleAgregado = True
        MakeDataSet()
        MakeDataStyle()
        dgAsiento.DataSource = myDataSet.tables("detAsiento")

    End Sub

    ''' <summary>
    ''' The work is deferred to txtFocus_GotFocus, which runs the command word only while cmdGrabar
    ''' is enabled.
    ''' </summary>
    Private Sub Nuevo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nuevo2.Click
        txtFocus.Text = "agregarNuevoDetalle()"
        txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Copiar1 and Copiar2 share a spot as a hover pair: moving over the first shows the second,
    ''' which takes the click and swaps back on leave. Borrar and Volcar use the same pattern.
    ''' </summary>
    Private Sub Copiar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Copiar1.MouseMove
        Copiar1.Visible = False
        Copiar2.Visible = True
    End Sub

    Private Sub Copiar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Copiar2.MouseLeave
        Copiar1.Visible = True
        Copiar2.Visible = False
    End Sub

    Private Sub Copiar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Copiar2.Click
        copiarComentario()
    End Sub

    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub
    ''' <summary>
    ''' Restores the last remembered comment into the comment field, or warns when none has been
    ''' kept yet.
    ''' </summary>
    Private Sub copiarComentario()
        If UltimoComentario <> "" Then

            txtAsiento5.Text = UltimoComentario
        Else
            Mensaje("No existe ultimo mensaje")
        End If
    End Sub

    Private Sub Zoom1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom1.Click
        Buscar()
    End Sub

    ''' <summary>
    ''' Up and Down move through the five line fields in a loop: account, description, Debe, Haber,
    ''' comment, and back to the account.
    ''' </summary>
    Private Sub txtAsiento4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAsiento4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtAsiento3.Focus()
            Case Keys.Down
                txtAsiento5.Focus()
        End Select
        ' This check runs for every key, arrows included. While Debe holds a nonzero amount, Haber
        ' is cleared. Val reads only a leading number with a period as the decimal point, so "12"
        ' counts as nonzero and "0,5" counts as zero.
        If txtAsiento3.Text <> "" Then
            If Val(txtAsiento3.Text) <> 0 Then
                txtAsiento4.Text = ""
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtAsiento3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAsiento3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtAsiento2.Focus()
            Case Keys.Down
                txtAsiento4.Focus()
        End Select
        If txtAsiento4.Text <> "" Then
            If Val(txtAsiento4.Text) <> 0 Then
                txtAsiento3.Text = ""
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts separators while the date is typed: any key other than backspace adds "/" after the
    ''' second and the fifth character, giving a two-two-four digit pattern.
    ''' </summary>
    Private Sub txtFecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFecha.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii <> 8 Then
            If txtFecha.Text.Length = 2 Or txtFecha.Text.Length = 5 Then
                txtFecha.AppendText("/")
            End If
        End If
        ' '*' replaces whatever was typed, including a slash just appended, with the value from
        ' funFecha, and the key itself is swallowed.
        If KeyAscii = 42 Then
            txtFecha.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha de proceso")
            e.Handled = True
        End If
        If KeyAscii = 13 Then
            txtCentroCosto.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' '*' asks sentAsientos for a proposed entry number for the current company. Enter moves on to
    ''' the date.
    ''' </summary>
    Private Sub txtNumAsiento_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumAsiento.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            txtNumAsiento.Text = sentAsientos.NuevoAsiento(EmpCodigo)
            Mensaje("Número de asiento propuesto cargado")
            txtNumAsiento.Focus()
            e.Handled = True
        End If
        If KeyAscii = 13 Then
            txtFecha.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the comment field. No Handles clause wires this method to a control here.
    ''' </summary>
    Private Sub txtFactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
        End If
        If KeyAscii = 13 Then
            txtAsiento5.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Down wraps around to the account field, which closes the loop of line fields.
    ''' </summary>
    Private Sub txtAsiento5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAsiento5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtAsiento4.Focus()
            Case Keys.Down
                txtAsiento1.Focus()
        End Select
        ' F9 does the same as the Copiar2 button, but with its own message.
        If e.KeyCode = Keys.F9 Then
            If UltimoComentario <> "" Then
                txtAsiento5.Text = UltimoComentario

            Else
                Mensaje("No hay Ultimos Comentarios")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the account search dialog and, on OK, writes the chosen account number into the
    ''' account field. Any error is shown to the user instead of being raised.
    ''' </summary>
    Private Sub Zoom2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom2.Click
        Try

            Dim frmBuscar As New BuscarCuenta
            Dim f As New Funcion.Funcion
            Dim rs As SqlDataReader
            With frmBuscar
                .Text = "Buscar Cuenta Contable"
                ' The filter clause limits the list to accounts flagged asentable = 1.
                .CargarConoSinAsentables("  and asentable = 1")
                rs = f.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", _
                                    "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
                .Cargar_Datos(rs)
                .ShowDialog()
                ' The dialog is disposed only after its result has been read through
                ' ResultadoBusqueda.
                If frmBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
                    txtAsiento1.SetText(.ResultadoBusqueda.NumBuscarCuenta)
                End If
                .Dispose()
            End With

        Catch ex As Exception
            Mensaje(ex.Message)
        Finally

        End Try

    End Sub


    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub


    ''' <summary>
    ''' Draws a tab-shaped outline around control a using six thin controls, through late-bound
    ''' Location, Width and Height. For a field at (100,200), 80 wide and 20 high, Linea1 runs down
    ''' the left side from (98,175), 3 by 45. Linea2 runs along the bottom at y=219, 84 wide. Linea3
    ''' runs down the right side at x=179, 22 high. Linea6 runs along the top of the tab from
    ''' (98,175), 64 wide. Linea5 drops from (162,175) and Linea4 steps right at y=198 to meet
    ''' Linea3.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()
        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar
        ' Linea1 and Linea2 use fixed offsets that fit a field about 20 pixels high, while Linea3
        ' follows the field's real height.
        Linea1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        '1
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        '2
        Linea3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        '3
        Linea4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        '4
        Linea5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        '5
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)
        '6

    End Sub

    ''' <summary>
    ''' Focus shows the outline around the field that gets it, and LostFocus hides it again. Leaving
    ''' one field and entering the next moves the frame.
    ''' </summary>
    Private Sub txtAsiento1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento1.GotFocus


        MoverLinea(sender, True)

    End Sub

    Private Sub txtAsiento2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento2.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub txtAsiento3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento3.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub txtAsiento4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento4.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub txtAsiento5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento5.GotFocus

        MoverLinea(sender, True)
    End Sub

    Private Sub txtAsiento1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento1.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub txtAsiento2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento2.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub txtAsiento3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento3.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub txtAsiento4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento4.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub txtAsiento5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsiento5.LostFocus
        MoverLinea(sender, False)
    End Sub

    ''' <summary>
    ''' Validates the entry header and its lines, then saves. Each failed check shows a message and
    ''' exits before CargarDatos and HabilitarBotones run.
    ''' </summary>
    Private Sub Grabar()
        Dim intCerrado, intGenerado, intHistorico As Integer

        If cbCerrado.Checked = True Then
            intCerrado = 1
        Else
            intCerrado = 0
        End If

        If cbGenerado.Checked = True Then
            intGenerado = 1
        Else
            intGenerado = 0
        End If

        If cbHistorico.Checked = True Then
            intHistorico = 1
        Else
            intHistorico = 0
        End If

        ' A Tag of 0 means no cost center was picked. The same rule applies to the currency below.
        If txtCentroCosto.Tag = 0 Then
            Mensaje("No ha seleccionado un centro de costos")
            txtCentroCosto.Focus()
            Exit Sub
        End If

        If txtMoneda.Tag = 0 Then
            Mensaje("No ha seleccionado una moneda para este asiento")
            txtMoneda.Focus()
            Exit Sub
        End If

        If txtCotizacion1.Text = "" Then
            Mensaje("No ha cargado una Cotización1")
            txtCotizacion1.Focus()
            Exit Sub
        End If

        If txtCotizacion2.Text = "" Then
            Mensaje("No ha cargado una Cotización2")
            txtCotizacion2.Focus()
            Exit Sub
        End If

        ' The lines must balance: the total difference must be zero and its display must not be
        ' blank.
        If Diferencia <> 0 Or txtDiferencia.Text = "" Then
            Mensaje("Aún existe una diferencia en  las lineas")
            Exit Sub
        End If
        Dim intUltimaLinea As Integer
        intUltimaLinea = detAsiento.Rows.Count

        ' Only the last row is inspected. A zero account there is read as an entry with no lines.
        If detAsiento.Rows(intUltimaLinea - 1).Item("Cuenta") = 0 Then
            Mensaje("El asiento número " & txtNumAsiento.Text & " no contiene lineas ")
            Exit Sub
        End If

        ' When CheckBox1 is ticked, the date must fall in the working month. AndAlso keeps CDate
        ' from running on text that is not a date.
        If IsDate(txtFecha.Text) AndAlso (CDate(txtFecha.Text).Month <> MesDeTrabajo And CheckBox1.Checked = True) Then
            Mensaje("La fecha ingresada no corresponde al mes de trabajo")
            txtFecha.Focus()
            Exit Sub
        End If
        If IsDate(txtFecha.Text) Then
            ' The text is rewritten in the form CDate gives back before the fiscal-period check
            ' and the save.
            txtFecha.Text = CDate(txtFecha.Text)
            If sentFuncion.FechaEnPeriodo(txtFecha.Text, EmpCodigo) = False Then
                Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual")
                txtFecha.Focus()
                Exit Sub
            End If
        Else
            Mensaje("No ha introducido una fecha válida")
            txtFecha.Focus()
            Exit Sub
        End If

        ' The caption of cmdGrabar selects the mode: "&G" inserts a new entry and "&G." modifies
        ' the entry identified by txtCodAsiento.
        If Me.cmdGrabar.Text = "&G" Then
            Dim ResultadoGrabar(1) As String
            ResultadoGrabar = sentAsientos.GrabarAsiento(txtMoneda.Tag, UsuCodigo, txtCentroCosto.Tag, _
            SucCodigo, txtNumAsiento.Text, EmpCodigo, CDate(txtFecha.Text), txtCotizacion1.Text, _
            txtCotizacion2.Text, intCerrado, intGenerado, intHistorico, detAsiento)

            ' Element 0 is 0 when the insert failed. Otherwise element 1 holds the number stored,
            ' which replaces the one on screen.
            If ResultadoGrabar(0) = 0 Then
                Mensaje("El registro no se ha grabado, vuelva a intentarlo")
            Else
                txtNumAsiento.Text = ResultadoGrabar(1)
                Mensaje("Registro grabado correctamente con el Nro: " & ResultadoGrabar(1) & "")
            End If
        End If
        ' This test comes after the insert block because the modify branch resets the caption to
        ' "&G". In the reverse order, one click would modify the entry and then insert it again.
        If Me.cmdGrabar.Text = "&G." Then
            If sentAsientos.ModificarAsiento(txtCodAsiento.Text, txtMoneda.Tag, UsuCodigo, txtCentroCosto.Tag, _
            SucCodigo, txtNumAsiento.Text, EmpCodigo, CDate(txtFecha.Text), txtCotizacion1.Text, _
            txtCotizacion2.Text, intCerrado, intGenerado, intHistorico, 2, detAsiento) = 0 Then
                Mensaje("El registro no se ha modificado, vuelva a intentarlo")
            Else
                Mensaje("Registro modificado correctamente")
            End If
            Me.cmdGrabar.Text = "&G"
        End If
        ' Runs whenever the validations passed, whether or not the database call succeeded.
        CargarDatos = True
        Call HabilitarBotones()
    End Sub

    ''' <summary>
    ''' Clears the header and the line fields, with the button state refreshed both before and
    ''' after.
    ''' </summary>
    Private Sub Cancelar()
        Call HabilitarBotones()

        limpiar()

        Call limpiarAsiento()

        Call HabilitarBotones()
    End Sub


    ''' <summary>
    ''' '*' opens the currency search only while cmdGrabar is enabled, and the key is always
    ''' swallowed so it never appears in the field.
    ''' </summary>
    Private Sub txtMoneda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMoneda.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            If cmdGrabar.Enabled = True Then
                Call BuscarMoneda()
            End If
            e.Handled = True


        End If
        If KeyAscii = 13 Then
            txtCotizacion1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' F9 loads the default currency, again only while cmdGrabar is enabled.
    ''' </summary>
    Private Sub txtMoneda_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMoneda.KeyDown
        If e.KeyCode = Keys.F9 Then
            If cmdGrabar.Enabled = True Then
                MonedaPredeterminada()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the current line through the txtFocus command word instead of calling agregarDetalle
    ''' directly.
    ''' </summary>
    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        txtFocus.Text = "linea"
        txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Command dispatcher. "linea" stores the line and, if it was accepted, rewrites the word to
    ''' "agregarNuevoDetalle()". The second test below then matches in the same call, so one click
    ''' stores the line, clears the fields, moves the grid to the last row and returns to the
    ''' account field.
    ''' </summary>
    Private Sub txtFocus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFocus.GotFocus
        If cmdGrabar.Enabled = True Then

            If txtFocus.Text = "linea" Then

                Call agregarDetalle()
                ' A rejected line stops here, leaving the word "linea" and the focus on the field
                ' that agregarDetalle pointed to.
                If Not detalleAgregado Then Exit Sub

                txtFocus.Text = "agregarNuevoDetalle()"

                txtFocus.Focus()

            End If


            If txtFocus.Text = "agregarNuevoDetalle()" Then

                Call agregarNuevoDetalle()
                IrRow(Me.dgAsiento, FilaElegida)

                txtAsiento1.Focus()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Moves the grid to the last row of detAsiento. The incoming row value is replaced by that
    ''' index. With four rows, the current row becomes 2 and then 3, and row 3 is selected. With
    ''' zero or one row nothing moves.
    ''' </summary>
    Public Sub IrRow(ByVal grilla As DataGrid, ByVal filaActual As Long)

        filaActual = detAsiento.Rows.Count - 1
        If filaActual <> 0 And filaActual <> -1 Then

            grilla.CurrentRowIndex = filaActual - 1
            grilla.CurrentRowIndex = filaActual
            grilla.Select(filaActual)
            filaActual = 0
        End If

    End Sub
    Private Sub txtAsiento1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAsiento1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtAsiento5.Focus()
            Case Keys.Down
                txtAsiento2.Focus()
        End Select
    End Sub

    Private Sub txtAsiento2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAsiento2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                txtAsiento1.Focus()
            Case Keys.Down
                txtAsiento3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking. Each time, the button's Tag is handed
    ''' to TextoSQL of the first exchange-rate field.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        txtCotizacion1.TextoSQL(rbCotizacion1Compra.Tag)
    End Sub

End Class
