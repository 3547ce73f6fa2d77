' Keeps two related tables for the item chosen in ComboBox1: detAdecuacion holds the lines shown
' in dgAdecuacion (Lin, Codigo, Descripcion, Simbolo), and detalle holds rows loaded for those
' lines from DetAdecuacion2DescripcionTotal. CargarDetalle reads the lines and always finishes by
' running CargarDetalleAdecuacion to refill detalle. MakeDataSet then adds or edits one line from
' TextBox1 and TextBox2. Shared fields link the steps: a grid click sets Linea and LineaCod,
' EstadoDetalle 2 makes the next MakeDataSet overwrite row Linea - 1, and codigo supplies the next
' line code. KeyPress handlers filter each entry box and move focus along the entry order on
' Enter.
Imports System.Data.SqlClient
Imports Funcion.Funcion
Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Replaces the detAdecuacion field with a new, empty table. Callers must add it to myDataSet
    ''' and rebind the grid themselves, because a grid bound to the old table keeps showing the old
    ''' one.
    ''' </summary>
    Private Sub MakeTable()

        ' The table name must match the MappingName used in MakeDataStyle, or the grid ignores the
        ' style.
        detAdecuacion = New DataTable("detAdecuacion")
        Dim Lin As New DataColumn("Lin", GetType(Long))
        Dim Codigo As New DataColumn("Codigo", GetType(Long))

        Dim Descripcion As New DataColumn("Descripcion", GetType(String))
        Dim Simbolo As New DataColumn("Simbolo", GetType(String))


        detAdecuacion.Columns.Add(Lin)
        detAdecuacion.Columns.Add(Codigo)
        detAdecuacion.Columns.Add(Descripcion)
        detAdecuacion.Columns.Add(Simbolo)

    End Sub


    Private Sub MakeDataSet()
        ' Modify branch: row Linea - 1 is rewritten in place, so Linea must be the 1-based Lin of
        ' an existing row, as set by a grid click. Text is stored as typed, without the trim the
        ' add branch applies, and the state is reset afterwards so the next call adds instead.
        If EstadoDetalle = 2 Then 'Estado para Modificar
            detAdecuacion.Rows(Linea - 1)("Descripcion") = TextBox1.Text
            detAdecuacion.Rows(Linea - 1)("Simbolo") = TextBox2.Text

            Linea = 0
            LineaCod = 0
            EstadoDetalle = 0
        Else
            ' Add branch: Lin is the new 1-based position, and Codigo takes the running counter.
            ' Example: with 3 rows and codigo = 8, the new row gets Lin 4 and Codigo 8, codigo
            ' becomes 9, and FilaElegida becomes 3, the new row's 0-based index.
            Dim nLinea As Integer = detAdecuacion.Rows.Count + 1
            Mensaje("Se ha agregado correctamente la linea")
            Dim row As DataRow = detAdecuacion.NewRow()
            row("Lin") = nLinea
            detAdecuacion.Rows.Add(row)
            detAdecuacion.Rows(nLinea - 1)("Codigo") = codigo
            detAdecuacion.Rows(nLinea - 1)("Descripcion") = TextBox1.Text.Trim
            detAdecuacion.Rows(nLinea - 1)("Simbolo") = TextBox2.Text.Trim

            codigo = codigo + 1
            FilaElegida = nLinea - 1

        End If


    End Sub

    ''' <summary>
    ''' Builds a fresh table style on every call. The clear before adding matters because repeated
    ''' calls would otherwise add a second style with the same mapping name, which the style
    ''' collection rejects.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim TableStyle As New DataGridTableStyle
        TableStyle.MappingName = "detAdecuacion"
        TableStyle.AlternatingBackColor = Color.LightGray

        Dim ColumnStyle As DataGridTextBoxColumn

        ColumnStyle = New DataGridTextBoxColumn
        ColumnStyle.MappingName = "Lin"
        ColumnStyle.HeaderText = "Lin"
        ColumnStyle.Width = 30
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ColumnStyle = New DataGridTextBoxColumn
        ColumnStyle.MappingName = "Codigo"
        ColumnStyle.HeaderText = "Codigo"
        ColumnStyle.Width = 40
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ColumnStyle = New DataGridTextBoxColumn
        ColumnStyle.MappingName = "Descripcion"
        ColumnStyle.HeaderText = "Descripción"
        ColumnStyle.Width = 420
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ColumnStyle = New DataGridTextBoxColumn
        ColumnStyle.MappingName = "Simbolo"
        ColumnStyle.HeaderText = "Símbolo"
        ColumnStyle.Width = 50
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        TableStyle.SelectionBackColor = Color.PaleTurquoise

        'agregado para la grilla
        dgAdecuacion.ReadOnly = True
        ' The grid is read-only, so editing happens only through the text boxes and MakeDataSet.
        dgAdecuacion.TableStyles.Clear()
        dgAdecuacion.TableStyles.Add(TableStyle)

    End Sub

    ''' <summary>
    ''' The line is stored with the grid unbound, then the grid is bound again (before its style,
    ''' so it takes the new one): under Mono a read-only DataGrid bound to an empty table does not
    ''' take the table's first row (it moves to the row before making it, and fails), so it showed
    ''' nothing and a click on it ended the program.
    ''' </summary>
    Public Sub agregarDetalle()
        dgAdecuacion.DataSource = Nothing
        MakeDataSet()
        dgAdecuacion.DataSource = detAdecuacion
        MakeDataStyle()
    End Sub


    ''' <summary>
    ''' Prepares the entry boxes for a new line; it does not change EstadoDetalle or any table.
    ''' </summary>
    Public Sub agregarNuevoDetalle()
        TextBox1.Text = ""
        TextBox2.Text = ""

        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Reloads the lines for ComboBox1's selection into a new DataSet. Because that DataSet starts
    ''' empty, MakeTable always runs and the lines always go into a fresh detAdecuacion. Edit state
    ''' is reset first so a pending modify does not apply to the reloaded rows.
    ''' </summary>
    Public Sub CargarDetalle()
        Try

            detAdecuacion2.Clear()

            Linea = 0
            LineaCod = 0
            EstadoDetalle = 0
            myDataSet = New DataSet()

            If myDataSet.Tables.Contains("detAdecuacion") = False Then
                MakeTable()
                myDataSet.Tables.Add(detAdecuacion)
            End If

            dr = sentAdecuacion.DetAdecuacion(ComboBox1.SelectedValue, 0)
            Try
                ' Lin is renumbered 1, 2, 3 in read order, while Codigo keeps the stored Linea.
                ' codigo follows the last row read: a last Linea of 5 leaves codigo at 6. With no
                ' rows, codigo keeps its previous value.
                While dr.Read()
                    Dim nLinea As Integer = detAdecuacion.Rows.Count + 1

                    Dim row As DataRow = detAdecuacion.NewRow()
                    row("Lin") = nLinea
                    detAdecuacion.Rows.Add(row)
                    detAdecuacion.Rows(nLinea - 1)("Codigo") = dr("Linea")
                    codigo = dr("Linea") + 1
                    detAdecuacion.Rows(nLinea - 1)("Descripcion") = dr("Descripcion")
                    detAdecuacion.Rows(nLinea - 1)("Simbolo") = dr("Simbolo")


                End While
            Finally
                ' The style and binding run even when reading fails part way, so the grid shows
                ' whatever rows were loaded.
                dr.Close()
                MakeDataStyle()
                dgAdecuacion.DataSource = myDataSet.tables("detAdecuacion")
            End Try
            sentAdecuacion.DetAdecuacion(ComboBox1.SelectedValue, 0).Close()
        Catch ex As Exception
            MsgBox(ex.Message)

        Finally
            ' Runs even when loading the first grid fails.
            CargarDetalleAdecuacion()
        End Try
    End Sub



    ''' <summary>
    ''' Rebuilds the detalle table from scratch. Any existing "Detalle" table is removed first, so
    ''' the following Contains check is always false and MakeTableDetalle always runs. Rows get Lin
    ''' numbered by read order, and the other columns come straight from the reader. No grid is
    ''' rebound here. Errors are shown in a message box and leave detalle with the rows read so far.
    ''' </summary>
    Public Sub CargarDetalleAdecuacion()

        Try
            Linea = 0
            LineaCod = 0
            EstadoDetalle = 0
            If myDataSet Is Nothing Then myDataSet = New DataSet()
            If myDataSet.Tables.Contains("Detalle") Then myDataSet.Tables.Remove("Detalle")

            If myDataSet.Tables.Contains("Detalle") = False Then
                MakeTableDetalle()
                myDataSet.Tables.Add(detalle)
            End If

            dr = sentAdecuacion.DetAdecuacion2DescripcionTotal(ComboBox1.SelectedValue)
            Try
                While dr.Read()
                    Dim nLinea As Integer = detalle.Rows.Count + 1

                    Dim row As DataRow = detalle.NewRow()
                    row("Lin") = nLinea
                    detalle.Rows.Add(row)
                    detalle.Rows(nLinea - 1)("Codigo") = dr("Linea")
                    detalle.Rows(nLinea - 1)("Columna") = dr("ColAdecuacion")
                    detalle.Rows(nLinea - 1)("Cuenta") = dr("Cuenta")
                    detalle.Rows(nLinea - 1)("Descripcion") = dr("Descripcion")
                    detalle.Rows(nLinea - 1)("Saldo") = dr("Saldo")
                    detalle.Rows(nLinea - 1)("Simbolo") = dr("Simbolo")

                End While
            Finally
                dr.Close()
            End Try
            sentAdecuacion.DetAdecuacion2DescripcionTotal(ComboBox1.SelectedValue).Close()

        Catch ex As Exception
            MsgBox(ex.Message)

        Finally


        End Try
    End Sub


    ''' <summary>
    ''' Swaps in an empty detAdecuacion under the same name; removing first avoids a duplicate table
    ''' name in the DataSet. The grid binding is left as it was.
    ''' </summary>
    Private Sub cmdNuevo_Click(sender As System.Object, e As System.EventArgs)
        If myDataSet Is Nothing Then myDataSet = New DataSet()
        If myDataSet.Tables.Contains("detAdecuacion") Then myDataSet.Tables.Remove("detAdecuacion")
        MakeTable()
        myDataSet.Tables.Add(detAdecuacion)
    End Sub

    ''' <summary>
    ''' Stores the line, reapplies the style and rebinds the grid to the table currently registered
    ''' in myDataSet.
    ''' </summary>
    Private Sub cmdAgregar_Click(sender As System.Object, e As System.EventArgs)
        MakeDataSet()
        MakeDataStyle()

        dgAdecuacion.DataSource = myDataSet.tables("detAdecuacion")

        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Filters description input. Control characters skip the list check, so Backspace, Enter and
    ''' Tab always pass. Ctrl+N arrives as character 14: it clears the chosen row, hands the request
    ''' to txtFocus through its text and focus, and marks EstadoDetalle 1.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress


        Dim caracteresvalidos As Object, key As Short

        key = Asc(e.KeyChar)

        caracteresvalidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZ" _
                     & "áéíóúÁÉÍÓÚ0123456789ºª!·$%&/()=\|@#~€¬[]{}<>" _
                     & ",.-;:_¨Ç^*¿?`+ç´" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(Keys.Space) _
                     & Chr(Keys.Tab)

        If Char.IsControl(Chr(key)) Then

            If key = 14 Then

                FilaElegida = 0
                txtFocus.Text = "agregarNuevoDetalle()"
                txtFocus.Focus()
                EstadoDetalle = 1

            End If
        Else
            ' Other characters outside the list are swallowed by setting Handled. Enter is a
            ' control character and never reaches this test, so the Enter check after the block is
            ' the one that moves focus.
            If InStr(caracteresvalidos, Chr(key)) = 0 Then

                key = 0

            ElseIf key = 13 Then

                TextBox2.Focus()

            End If

            If key = 0 Then
                e.Handled = True
            End If
        End If



        If key = Keys.Enter Then
            TextBox2.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Filters the symbol box to the listed characters. Brackets and parentheses also fill TextBox1
    ''' with a label, and the character is still typed. +, - and E replace the whole box with that
    ''' one character, and Handled stops it from being inserted a second time. E also clears the
    ''' description.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim caracteresvalidos As Object, key As Short
        key = Asc(e.KeyChar)
        caracteresvalidos = "+-" _
                 & "()ETetfF" _
                 & "[]" _
                 & "Cc" _
                 & "%*" _
                  & Chr(Keys.Back) & Chr(Keys.Enter)

        If InStr(caracteresvalidos, Chr(key)) = 0 Then
            key = 0
        Else

            If e.KeyChar = "[" Then TextBox1.Text = ">> Abrir  Acumular Totales "
            If e.KeyChar = "]" Then TextBox1.Text = "<< Cerrar Acumular Totales "


            If e.KeyChar = "(" Then TextBox1.Text = ">> Abrir  Total "
            If e.KeyChar = ")" Then TextBox1.Text = "<< Cerrar Total "

            If e.KeyChar = "+" Then
                TextBox2.Text = e.KeyChar
                e.Handled = True
            End If

            If e.KeyChar = "E" Or e.KeyChar = "e" Then
                TextBox1.Text = ""
                TextBox2.Text = e.KeyChar
                e.Handled = True
            End If

            If e.KeyChar = "-" Then
                TextBox2.Text = e.KeyChar
                e.Handled = True
            End If

            ' Enter with both boxes empty stores the symbol E. Focus then goes to txtFocus with
            ' the text "linea", which takes the entry further.
            If key = 13 Then ' si es enter
                If TextBox1.Text = "" And TextBox2.Text = "" Then TextBox2.Text = "E"
                txtFocus.Text = "linea"
                txtFocus.Focus()
            End If

        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Character 42 (*) opens the account search for the company in Principal.EmpCodigo; on OK the
    ''' chosen account number is written with SetText. Every key press is marked handled, so the
    ''' default handling inserts nothing and the box changes here only through SetText.
    ''' </summary>
    Private Sub txtconta1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim key As Short
        key = Asc(e.KeyChar)


        If key = 42 Then

            Dim buscar As New BuscarCuenta
            Dim func As New Funcion.Funcion
            buscar.Text = "Buscar Cuenta Contable"
            buscar.Cargar_Datos(func.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
            buscar.ShowDialog()
            If buscar.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim Parametro As Parametros
                Parametro = buscar.ResultadoBusqueda
                TxtConta1.SetText(Parametro.NumBuscarCuenta)
            End If
            buscar.Dispose()
        End If
        e.Handled = True
        If key = 13 Then TextBox3.Focus()
        If key = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Unlike TextBox1's handler, this one has no control-character branch, so Enter is in the list
    ''' and reaches the ElseIf that moves focus to ComboBox2. Tab is not in the list and is
    ''' swallowed if it arrives here.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress


        Dim caracteresvalidos As Object, key As Short

        key = Asc(e.KeyChar)

        caracteresvalidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZ" _
                     & "áéíóúÁÉÍÓÚ0123456789ºª!·$%&/()=\|@#~€¬[]{}<>" _
                     & ",.-;:_¨Ç^*¿?`+ç´" & Chr(Keys.Back) & Chr(Keys.Enter) _
                     & Chr(Keys.Space)


        If InStr(caracteresvalidos, Chr(key)) = 0 Then

            key = 0

        ElseIf key = 13 Then

            ComboBox2.Focus()


        End If


        If key = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same filter as TextBox3; Enter moves on to TextBox4.
    ''' </summary>
    Private Sub combobox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox2.KeyPress


        Dim caracteresvalidos As Object, key As Short

        key = Asc(e.KeyChar)

        caracteresvalidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZ" _
                     & "áéíóúÁÉÍÓÚ0123456789ºª!·$%&/()=\|@#~€¬[]{}<>" _
                     & ",.-;:_¨Ç^*¿?`+ç´" & Chr(Keys.Back) & Chr(Keys.Enter) _
                     & Chr(Keys.Space)


        If InStr(caracteresvalidos, Chr(key)) = 0 Then

            key = 0

        ElseIf key = 13 Then

            TextBox4.Focus()


        End If


        If key = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Accepts a single sign or type letter. +, - and t/T, f/F replace the whole box with one
    ''' character, with t and f stored in upper case.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress


        Dim caracteresvalidos As Object, key As Short

        key = Asc(e.KeyChar)

        caracteresvalidos = "+-" _
                    & "tTfF" _
                     & Chr(Keys.Back) & Chr(Keys.Enter)


        If InStr(caracteresvalidos, Chr(key)) = 0 Then

            key = 0

        Else

            If e.KeyChar = "+" Then
                TextBox4.Text = e.KeyChar
                e.Handled = True

            End If


            If e.KeyChar = "-" Then
                TextBox4.Text = e.KeyChar
                e.Handled = True

            End If

            If e.KeyChar = "t" Or e.KeyChar = "T" Then
                TextBox4.Text = "T"
                e.Handled = True

            End If


            If e.KeyChar = "f" Or e.KeyChar = "F" Then
                TextBox4.Text = "F"
                e.Handled = True

            End If

            ' Enter fills defaults before moving on: an empty box becomes "+", and a combo with no
            ' selection takes its first item. txtFocus2 then gets the text "linea" and focus.
            If key = 13 Then ' si es enter
                If TextBox4.Text = "" Then TextBox4.Text = "+"
                If ComboBox2.SelectedIndex = -1 Then ComboBox2.SelectedIndex = 0
                txtFocus2.Text = "linea"
                txtFocus2.Focus()
            End If

        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' A click loads the hit row into the edit boxes. Columns 0 and 1 of the grid are Lin and
    ''' Codigo, giving Linea and LineaCod. CargarLinea sets EstadoDetalle 2, so the next MakeDataSet
    ''' edits this row. Any exception raised on the way is discarded, leaving the state as far as it
    ''' got.
    ''' </summary>
    Private Sub dgAdecuacion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgAdecuacion.MouseUp
        Try
            Dim miGrid As DataGrid = DirectCast(sender, DataGrid)
            Dim miHitTestInfo As DataGrid.HitTestInfo = miGrid.HitTest(e.X, e.Y)

            Linea = dgAdecuacion.Item(miHitTestInfo.Row, 0)

            EstadoDetalle2 = 0

            LineaCod = dgAdecuacion.Item(miHitTestInfo.Row, 1)

            dgAdecuacion.Select(miHitTestInfo.Row)

            FilaElegida = miHitTestInfo.Row

            detAdecuacion2.Clear()

            CargarLinea()
            CargarDetalle2()

            If CheckBox1.Checked Then
                cargarAuxiliar()
            End If

        Catch

        Finally

        End Try

    End Sub

    Private Sub dgAdecuacion_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgAdecuacion.KeyDown

        ' The Delete key asks for confirmation; on Yes the only step here is the Borrando message.
        If e.KeyCode = Keys.Delete Then
            Dim resp As Integer
            resp = MsgBox("Desea eliminar la linea del asiento?", MsgBoxStyle.YesNo)
            If resp = MsgBoxResult.Yes Then
                Mensaje("Borrando")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Relies on Lin being the row's 1-based position, which holds because Lin is always assigned
    ''' as Rows.Count + 1 at append time.
    ''' </summary>
    Private Sub CargarLinea()

        TextBox1.Text = detAdecuacion.Rows(Linea - 1)("Descripcion")
        TextBox2.Text = detAdecuacion.Rows(Linea - 1)("Simbolo")

        TextBox1.Focus()
        EstadoDetalle = 2
    End Sub

    ''' <summary>
    ''' Opens a blank line at position Linea by appending a row and shifting Codigo, Descripcion and
    ''' Simbolo down by one. Lin stays in place, so numbering remains 1..n.
    ''' </summary>
    Private Sub InsertarDetalleAsiento()
        If Linea <> 0 Then
            Dim frm As New frmMensaje

            frm.lblMensaje.Text = "Desea Insertar una Linea entre la Linea Nº " & Linea - 1 & " y " & Linea & ""
            frm.ShowDialog()

            If frm.DialogResult = DialogResult.Yes Then
                'Si lo Creo conveniente
                'Aumento una Linea
                Dim nLinea As Integer = detAdecuacion.Rows.Count + 1
                Dim row As DataRow = detAdecuacion.NewRow()

                row("Lin") = nLinea

                detAdecuacion.Rows.Add(row)
                'Copio Los Datos A la Nueva Fila
                detAdecuacion.Rows(nLinea - 1)("Codigo") = 22
                detAdecuacion.Rows(nLinea - 1)("Descripcion") = ""
                detAdecuacion.Rows(nLinea - 1)("Simbolo") = ""

                'ordeno las columnas
                Dim k As Long
                ' Worked case with 3 rows and Linea = 2: the new row is index 3. When k = 3 it
                ' copies row 2, when k = 2 it copies row 1, and it stops at k = 1. Row 1 (Lin 2)
                ' is then blanked with a new codigo. Because Linea is at most the old row count,
                ' the loop runs at least once, and the first pass overwrites the values just
                ' written to the appended row.
                k = detAdecuacion.Rows.Count - 1
                While Not k < Linea
                    detAdecuacion.Rows(k)("Codigo") = detAdecuacion.Rows(k - 1)("Codigo")
                    detAdecuacion.Rows(k)("Descripcion") = detAdecuacion.Rows(k - 1)("Descripcion")
                    detAdecuacion.Rows(k)("Simbolo") = detAdecuacion.Rows(k - 1)("Simbolo")


                    k -= 1
                End While

                detAdecuacion.Rows(k)("Codigo") = codigo
                detAdecuacion.Rows(k)("Descripcion") = ""
                detAdecuacion.Rows(k)("Simbolo") = ""

                codigo = codigo + 1

                ' Linea comes back to the same position, which now holds the blank line. With
                ' EstadoDetalle 2, the next MakeDataSet fills that line instead of appending.
                Linea = k + 1

                TextBox1.Text = ""
                TextBox2.Text = ""


                dgAdecuacion.Select(k)

                TextBox1.Focus()
                EstadoDetalle = 2
            End If
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Inserts a row into detalle at position LineaDet2. The prompt shows the Lin values of
    ''' detAdecuacion2 rows LineaCod2 - 1 and LineaCod2, using 0 when LineaCod2 is 0. Row LineaCod2
    ''' must exist in detAdecuacion2.
    ''' </summary>
    Private Sub InsertarDetalleAsiento2()
        If LineaDet2 <> 0 Then
            'Creamos un mensaje para saber si queremos o no insertar el detalle
            Dim LinAnt, LinPos As Long
            Dim frm As New frmMensaje
            If LineaCod2 = 0 Then
                LinAnt = 0
            Else
                LinAnt = detAdecuacion2.Rows(LineaCod2 - 1)("Lin")
            End If
            LinPos = detAdecuacion2.Rows(LineaCod2)("Lin")
            frm.lblMensaje.Text = "Desea Insertar una Linea entre la Linea Nº " & LinAnt & " y " & LinPos & ""
            frm.ShowDialog()
            'Evaluamos Si Clickeo En Si o No:
            If frm.DialogResult = DialogResult.Yes Then
                'Si lo Creo conveniente
                'Aumento una Linea
                Dim row As DataRow = detAdecuacion2.NewRow()
                detAdecuacion2.Rows.Add(row)

                'Parte 2
                row = detalle.NewRow()
                ' The new detalle row takes the Codigo of detAdecuacion2 row LineaCod2 and the
                ' column from NumericUpDown1. The shift below then moves every row from LineaDet2
                ' onward down one place.
                row("Lin") = 0
                row("Codigo") = detAdecuacion2.Rows(LineaCod2)("Codigo")
                row("Cuenta") = 0
                row("Descripcion") = ""
                row("Saldo") = ""
                row("Simbolo") = ""
                row("Columna") = NumericUpDown1.Value
                detalle.Rows.Add(row)

                'ordeno las filas
                Dim k As Long
                ' Each shifted row gets Lin = k + 1, keeping Lin equal to its 1-based position.
                ' After the loop, k is LineaDet2 - 1. That row keeps its old Lin, Codigo, Saldo,
                ' Simbolo and Columna, and only Cuenta and Descripcion are cleared.
                k = detalle.Rows.Count - 1
                While Not k < LineaDet2
                    detalle.Rows(k)("Lin") = k + 1
                    detalle.Rows(k)("Codigo") = detalle.Rows(k - 1)("Codigo")
                    detalle.Rows(k)("Cuenta") = detalle.Rows(k - 1)("Cuenta")
                    detalle.Rows(k)("Descripcion") = detalle.Rows(k - 1)("Descripcion")
                    detalle.Rows(k)("Saldo") = detalle.Rows(k - 1)("Saldo")
                    detalle.Rows(k)("Simbolo") = detalle.Rows(k - 1)("Simbolo")
                    detalle.Rows(k)("Columna") = detalle.Rows(k - 1)("Columna")
                    k -= 1
                End While

                'Cargo Los Datos
                k = LineaDet2 - 1
                detalle.Rows(k)("Cuenta") = ""
                detalle.Rows(k)("Descripcion") = ""

                CargarDetalle2()

                'Me fijo cual es el número buscado en la grilla
                For k = 0 To detAdecuacion2.Rows.Count - 1
                    ' With Exit For, k holds the index of the match. If no row has Lin =
                    ' LineaDet2, the loop leaves k at Rows.Count, and that value goes to the
                    ' Select call below.
                    If detAdecuacion2.Rows(k)("Lin") = LineaDet2 Then
                        dgAdecuacion2.Select(k)
                        Exit For
                    End If
                Next

                ' Clears the account entry controls for the new row and sets EstadoDetalle2 to 3.
                TxtConta1.Reset = True
                TextBox3.Text = ""
                ComboBox2.SelectedIndex = 0
                TextBox4.Text = ""

                dgAdecuacion2.Select(k)

                TxtConta1.Focus()
                EstadoDetalle2 = 3
            End If
            frm.Dispose()
        End If
    End Sub

End Class
