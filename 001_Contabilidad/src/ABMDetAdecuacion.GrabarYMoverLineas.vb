' Keeps the two detail grids of a report model editor and writes them back. The lower grid,
' dgAdecuacion2, shows detAdecuacion2, a filtered copy of the shared detalle table. It holds only
' lines whose Codigo matches LineaCod and whose Columna matches the NumericUpDown1 column, and
' each copy keeps its 1-based detalle position in Lin, which the move and cancel routines use to
' reach the real row. Clicking a grid row loads it into the editor controls and sets
' EstadoDetalle2 to 2, which the move buttons require. The upper grid's moves edit detAdecuacion
' directly at Linea, and Grabar sends both tables to sentAdecuacion.Grabar after confirmation.
Imports sentAdecuacion.Adecuacion
Imports System.Data
Imports Funcion.Funcion
Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds detAdecuacion2 from detalle on every call. There is no Catch, so an error in the
    ''' copy loop still runs the Finally rebinding and then reaches the caller. Example: with
    ''' LineaCod = 5 and column 2 selected, a detalle row with Codigo 5 and Columna 2 is copied, and
    ''' one with Columna 3 is skipped.
    ''' </summary>
    Sub CargarDetalle2()
        Try
            Dim lNumFilas As Long = 0
            Dim LNumRegistro As Long
            Dim Columna As Long
            ' The table is created and added to myDataSet only once; later calls just clear and
            ' refill it.
            If myDataSet.Tables.Contains("detAdecuacion2") = False Then
                Call MakeTable2()

                myDataSet.Tables.Add(detAdecuacion2)
            End If

            ' Refilled unbound, as agregarDetalle stores a line: a column's first account would
            ' not show under Mono.
            dgAdecuacion2.DataSource = Nothing
            detAdecuacion2.Rows.Clear()
            For lNumFilas = 0 To detalle.Rows.Count - 1
                ' Codigo and Columna are read into Long variables, so the match against LineaCod
                ' and NumericUpDown1.Value is numeric.
                LNumRegistro = detalle.Rows(lNumFilas)("Codigo")
                Columna = detalle.Rows(lNumFilas)("Columna")

                If LNumRegistro = LineaCod And Columna = NumericUpDown1.Value Then
                    Dim LNumFila As Integer
                    Dim nuevaFila2 As DataRow
                    ' Before the Add, the new row will sit at index Count, which is LNumFila - 1,
                    ' the index the field assignments below use.
                    LNumFila = detAdecuacion2.Rows.Count + 1
                    'Crea una nueva fila
                    nuevaFila2 = detAdecuacion2.NewRow()
                    'Añade la fila
                    nuevaFila2("Lin") = detalle.Rows(lNumFilas)("Lin")
                    detAdecuacion2.Rows.Add(nuevaFila2)
                    detAdecuacion2.Rows(LNumFila - 1)("Columna") = detalle.Rows(lNumFilas)("Columna")
                    detAdecuacion2.Rows(LNumFila - 1)("Codigo") = detalle.Rows(lNumFilas)("Codigo")
                    detAdecuacion2.Rows(LNumFila - 1)("Cuenta") = detalle.Rows(lNumFilas)("Cuenta")
                    detAdecuacion2.Rows(LNumFila - 1)("Descripcion") = detalle.Rows(lNumFilas)("Descripcion")
                    detAdecuacion2.Rows(LNumFila - 1)("Saldo") = detalle.Rows(lNumFilas)("Saldo")
                    detAdecuacion2.Rows(LNumFila - 1)("Simbolo") = detalle.Rows(lNumFilas)("Simbolo")

                End If
            Next

        Finally
            ' Runs even when the copy fails, so the grid is always bound again to whatever rows
            ' were copied.
            Call MakeDataStyle2()
            dgAdecuacion2.DataSource = myDataSet.tables("detAdecuacion2")
        End Try
    End Sub

    ''' <summary>
    ''' txtFocus2 works as a step marker: its Text names the next action to run when it gets focus.
    ''' The first block changes Text to "agregarNuevoDetalle2()", so the second block also runs in
    ''' the same call, and "linea" both stores the line and starts a new one.
    ''' </summary>
    Private Sub txtFocus2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocus2.GotFocus
        If txtFocus2.Text = "linea" Then
            Call agregarDetalle2()
            UltimoComentario2 = TxtConta1.Cuenta
            txtFocus2.Text = "agregarNuevoDetalle2()"
            txtFocus2.Focus()

        End If
        If txtFocus2.Text = "agregarNuevoDetalle2()" Then
            agregarNuevoDetalle2()
            TxtConta1.Focus()

            ' FilaElegida2 holds the last row clicked in dgAdecuacion2. A value of 0 (set by CmdNuevo1)
            ' skips moving the grid back to it.
            If Not FilaElegida2 = 0 Then

                IrRow(dgAdecuacion2, FilaElegida2, 2)

            End If
        End If
    End Sub

    ''' <summary>
    ''' LineaCod2 becomes the hit row's index in detAdecuacion2, LineaDet2 the value in that row's
    ''' first grid column, and FilaElegida2 the row to return to after a new line. Any exception is
    ''' swallowed by the empty Catch, and the steps after it are skipped.
    ''' </summary>
    Private Sub dgAdecuacion2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgAdecuacion2.MouseUp
        Try
            Dim dg As DataGrid
            dg = CType(sender, DataGrid)
            Dim myGridHitTestInfo As DataGrid.HitTestInfo
            myGridHitTestInfo = dg.HitTest(e.X, e.Y)
            LineaCod2 = myGridHitTestInfo.Row
            LineaDet2 = dgAdecuacion2.Item(myGridHitTestInfo.Row, 0)

            dgAdecuacion2.Select(myGridHitTestInfo.Row)
            FilaElegida2 = myGridHitTestInfo.Row
            Call CargarLinea2()
        Catch
        Finally

        End Try
    End Sub

    Private Sub dgAdecuacion2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgAdecuacion2.KeyDown
        Dim response As Integer

        If e.KeyCode = Keys.Delete Then

            response = MsgBox("Desea eliminar la linea del asiento?", MsgBoxStyle.YesNo)
            If response = MsgBoxResult.Yes Then
                ' User chose Yes.

                Call Mensaje("Borrando")
            End If

        End If

    End Sub
    ''' <summary>
    ''' Copies view row LineaCod2 into the editor. Saldo maps to a ComboBox2 index: "Actual" to 0,
    ''' "Anterior" to 1, "Variacion" to 2; any other text leaves the previous selection.
    ''' EstadoDetalle2 = 2 marks a chosen line, which moverArriba2 and moverAbajo2 check before
    ''' moving.
    ''' </summary>
    Private Sub CargarLinea2()
        TxtConta1.SetText(detAdecuacion2.Rows(LineaCod2).Item("Cuenta"))
        TextBox3.Text = detAdecuacion2.Rows(LineaCod2).Item("Descripcion")
        Select Case detAdecuacion2.Rows(LineaCod2).Item("Saldo")
            Case "Actual"
                ComboBox2.SelectedIndex = 0
            Case "Anterior"
                ComboBox2.SelectedIndex = 1
            Case "Variacion"
                ComboBox2.SelectedIndex = 2
        End Select
        TextBox4.Text = detAdecuacion2.Rows(LineaCod2).Item("Simbolo")
        TxtConta1.Focus()
        EstadoDetalle2 = 2
    End Sub

    ''' <summary>
    ''' A Cuenta of "0" means no account was entered and skips the check. Otherwise the account
    ''' number is looked up in PLANCUENTAS for company EmpCodigo. A non-zero CODPLANCUENTA means it
    ''' was found and fills TextBox3 with its description; 0 clears the field and sends focus back
    ''' to it.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtConta1.Validated
        If TxtConta1.Cuenta = "0" Then
        Else
            Dim plncta As Long
            plncta = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo & "")
            If plncta <> 0 Then
                TextBox3.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", plncta.ToString, EmpCodigo)
            Else
                Call Mensaje("La cuenta contable no existe, ingrese otra")
                TxtConta1.Cuenta = "0"
                TxtConta1.Text = ""
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' ComboBox3 is kept on ComboBox1's index, and its SelectedValue becomes the upper bound of the
    ''' column selector, shown as "Columna n de max". Errors here are ignored, so CargarDetalle and
    ''' the focus change still run.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            ComboBox3.SelectedIndex = ComboBox1.SelectedIndex
            NumericUpDown1.Maximum = ComboBox3.SelectedValue
            Label23.Text = "Columna " & NumericUpDown1.Value & " de " & NumericUpDown1.Maximum
        Catch ex As Exception

        End Try

        Call CargarDetalle()

        TextBox1.Focus()
    End Sub

    Private Sub CmdAbrir1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdAbrir1.Click
        Call InsertarDetalleAsiento()
    End Sub

    ''' <summary>
    ''' A zero FilaElegida2 stops the GotFocus handler from moving the grid, and the marker text
    ''' makes that handler call agregarNuevoDetalle2.
    ''' </summary>
    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        FilaElegida2 = 0
        txtFocus2.Text = "agregarNuevoDetalle2()"
        txtFocus2.Focus()
        EstadoDetalle2 = 1
    End Sub

    Private Sub CmdAbrir2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdAbrir2.Click
        ' State 3 is the insert-before mode. Cancelling it removes the pending line from detalle
        ' and reloads the view before the normal handling below; the pending line sits at detalle
        ' index LineaDet2 - 1, the line it was inserted before one row below it.
        If EstadoDetalle2 = 3 Then
            detalle.Rows.RemoveAt(LineaDet2 - 1)
            'Reordeno
            For i As Integer = 0 To detalle.Rows.Count - 1
                detalle.Rows(i)("Lin") = i + 1
            Next
            EstadoDetalle2 = 0
            CargarDetalle2()
            Call Mensaje("Insertar cancelado")
        End If
        ' Runs in every state, after any cancellation above.
        Call InsertarDetalleAsiento2()
    End Sub

    ''' <summary>
    ''' Saves only when the frmMensaje dialog returns Yes. sentAdecuacion.Grabar gets the selected
    ''' model (ComboBox1.SelectedValue), the column count from NumericUpDown1.Maximum and both
    ''' tables, and returns a Boolean for success. The dialog is disposed on both paths.
    ''' </summary>
    Sub Grabar()
        Dim opc As New frmMensaje
        opc.lblMensaje.Text = "Desea Grabar los Cambios realizados sobre su Modelo de Informe?"
        opc.ShowDialog()
        If opc.DialogResult = Windows.Forms.DialogResult.Yes Then


            If sentAdecuacion.Grabar(ComboBox1.SelectedValue, Convert.ToInt32(NumericUpDown1.Maximum), detAdecuacion,
                                   detalle) = True Then
                Call Mensaje("Se grabaron correctamento los datos")

            Else
                Call Mensaje("Ocurrio un error al grabar los datos")
            End If
        End If
        opc.Dispose()
    End Sub

    Private Sub CmdGrabar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGrabar1.Click
        Call Grabar()
    End Sub
    Private Sub Abajo2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abajo2.Click
        Call moverAbajo()
    End Sub

    ''' <summary>
    ''' Needs EstadoDetalle = 2. Linea is the 1-based position of the selected line, so its row
    ''' index is Linea - 1, and the last line cannot move down. Rows Linea - 1 and Linea swap
    ''' Codigo, Descripcion and Simbolo through a temporary row added at the end and removed
    ''' afterwards. Example: Linea = 3 swaps indexes 2 and 3, selects index 3 and sets Linea to 4,
    ''' so the selection follows the moved line.
    ''' </summary>
    Private Sub moverAbajo()
        If EstadoDetalle = 2 Then
            If Linea - 1 = detAdecuacion.Rows.Count - 1 Then

                Call Mensaje("No se puede mover la última linea")
            Else
                'Registra los cambios grabados en los datos
                Dim LNumFila As Integer
                Dim nuevaFila2 As DataRow
                Dim LineaUltimo As Long


                LNumFila = detAdecuacion.Rows.Count + 1

                'Crea una nueva fila
                nuevaFila2 = detAdecuacion.NewRow()

                'Añade la fila
                nuevaFila2("Lin") = Linea
                detAdecuacion.Rows.Add(nuevaFila2)
                ' These placeholder values only fill the temporary row and are replaced at once by
                ' the copy from row Linea.
                detAdecuacion.Rows(LNumFila - 1).Item("Codigo") = 22222222
                detAdecuacion.Rows(LNumFila - 1).Item("Descripcion") = ""
                detAdecuacion.Rows(LNumFila - 1).Item("Simbolo") = ""

                LineaUltimo = detAdecuacion.Rows.Count - 1

                detAdecuacion.Rows(LineaUltimo).Item("Codigo") = detAdecuacion.Rows(Linea).Item("Codigo")
                detAdecuacion.Rows(LineaUltimo).Item("Descripcion") = detAdecuacion.Rows(Linea).Item("Descripcion")
                detAdecuacion.Rows(LineaUltimo).Item("Simbolo") = detAdecuacion.Rows(Linea).Item("Simbolo")

                detAdecuacion.Rows(Linea).Item("Lin") = detAdecuacion.Rows(Linea - 1).Item("Lin")
                detAdecuacion.Rows(Linea).Item("Codigo") = detAdecuacion.Rows(Linea - 1).Item("Codigo")
                detAdecuacion.Rows(Linea).Item("Descripcion") = detAdecuacion.Rows(Linea - 1).Item("Descripcion")
                detAdecuacion.Rows(Linea).Item("Simbolo") = detAdecuacion.Rows(Linea - 1).Item("Simbolo")

                detAdecuacion.Rows(Linea - 1).Item("Lin") = detAdecuacion.Rows(LineaUltimo).Item("Lin")
                detAdecuacion.Rows(Linea - 1).Item("Codigo") = detAdecuacion.Rows(LineaUltimo).Item("Codigo")
                detAdecuacion.Rows(Linea - 1).Item("Descripcion") = detAdecuacion.Rows(LineaUltimo).Item("Descripcion")
                detAdecuacion.Rows(Linea - 1).Item("Simbolo") = detAdecuacion.Rows(LineaUltimo).Item("Simbolo")

                ' Removing the temporary row restores the original row count.
                detAdecuacion.Rows.RemoveAt(LineaUltimo)
                dgAdecuacion.Select(Linea)

                Linea = Linea + 1

            End If
        Else
            Call Mensaje("No ha seleccionado una linea")
        End If
    End Sub
    Private Sub Arriba2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arriba2.Click
        Call moverArriba()
    End Sub

    ''' <summary>
    ''' Same swap in the other direction: rows Linea - 2 and Linea - 1 trade fields through a
    ''' temporary last row. Example: Linea = 3 swaps indexes 1 and 2, selects index 1 and sets Linea
    ''' to 2. Linea = 1 is refused as the first line.
    ''' </summary>
    Private Sub moverArriba()
        If EstadoDetalle = 2 Then
            If Linea - 1 = 0 Then

                Call Mensaje("No se puede mover la primera linea")
            Else
                'Registra los cambios grabados en los datos
                Dim LNumFila As Integer
                Dim nuevaFila2 As DataRow
                Dim LineaPrimero As Long


                LNumFila = detAdecuacion.Rows.Count + 1

                'Crea una nueva fila
                nuevaFila2 = detAdecuacion.NewRow()

                'Añade la fila
                nuevaFila2("Lin") = Linea
                detAdecuacion.Rows.Add(nuevaFila2)
                ' Placeholder values are overwritten at once by the copy from row Linea - 2.
                detAdecuacion.Rows(LNumFila - 1).Item("Codigo") = 22
                detAdecuacion.Rows(LNumFila - 1).Item("Descripcion") = ""
                detAdecuacion.Rows(LNumFila - 1).Item("Simbolo") = ""

                LineaPrimero = detAdecuacion.Rows.Count - 1

                detAdecuacion.Rows(LineaPrimero).Item("Codigo") = detAdecuacion.Rows(Linea - 2).Item("Codigo")
                detAdecuacion.Rows(LineaPrimero).Item("Descripcion") = detAdecuacion.Rows(Linea - 2).Item("Descripcion")
                detAdecuacion.Rows(LineaPrimero).Item("Simbolo") = detAdecuacion.Rows(Linea - 2).Item("Simbolo")

                detAdecuacion.Rows(Linea - 2).Item("Lin") = detAdecuacion.Rows(Linea - 1).Item("Lin")
                detAdecuacion.Rows(Linea - 2).Item("Codigo") = detAdecuacion.Rows(Linea - 1).Item("Codigo")
                detAdecuacion.Rows(Linea - 2).Item("Descripcion") = detAdecuacion.Rows(Linea - 1).Item("Descripcion")
                detAdecuacion.Rows(Linea - 2).Item("Simbolo") = detAdecuacion.Rows(Linea - 1).Item("Simbolo")

                detAdecuacion.Rows(Linea - 1).Item("Lin") = detAdecuacion.Rows(LineaPrimero).Item("Lin")
                detAdecuacion.Rows(Linea - 1).Item("Codigo") = detAdecuacion.Rows(LineaPrimero).Item("Codigo")
                detAdecuacion.Rows(Linea - 1).Item("Descripcion") = detAdecuacion.Rows(LineaPrimero).Item("Descripcion")
                detAdecuacion.Rows(Linea - 1).Item("Simbolo") = detAdecuacion.Rows(LineaPrimero).Item("Simbolo")

                detAdecuacion.Rows.RemoveAt(LineaPrimero)
                dgAdecuacion.Select(Linea - 2)

                Linea = Linea - 1

            End If
        Else
            Call Mensaje("No ha seleccionado una linea")
        End If
    End Sub


    Private Sub Arriba4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Arriba4.Click
        Call moverArriba2()
    End Sub

    ''' <summary>
    ''' Moves the selected view line up past the previous line of the same code and column. The two
    ''' view rows' Lin values give their detalle positions, and those detalle rows swap every field
    ''' except Lin, so Lin still matches position. Example: view row 2 with Lin 7 and view row 1
    ''' with Lin 4 swap detalle indexes 6 and 3; detalle rows of other columns between them stay
    ''' put.
    ''' </summary>
    Private Sub moverArriba2()
        If EstadoDetalle2 = 2 Then
            If LineaCod2 = 0 Then

                Call Mensaje("No se puede mover la primera linea")
            Else
                'existe el soporte fisico de la linea
                Dim LineaDetalle As Long
                Dim LineaDetallePri As Long
                Dim Codigo As String
                Dim Columna As String
                Dim Cuenta As String
                Dim Descripcion As String
                Dim Saldo As String
                Dim Simbolo As String

                ' LineaCod2 - 1 is a valid view index because LineaCod2 = 0 was refused above.
                LineaDetalle = detAdecuacion2.Rows(LineaCod2).Item("Lin")
                LineaDetallePri = detAdecuacion2.Rows(LineaCod2 - 1).Item("Lin")

                Codigo = detalle.Rows(LineaDetallePri - 1).Item("Codigo")
                Columna = detalle.Rows(LineaDetallePri - 1).Item("Columna")
                Cuenta = detalle.Rows(LineaDetallePri - 1).Item("Cuenta")
                Descripcion = detalle.Rows(LineaDetallePri - 1).Item("Descripcion")
                Saldo = detalle.Rows(LineaDetallePri - 1).Item("Saldo")
                Simbolo = detalle.Rows(LineaDetallePri - 1).Item("Simbolo")

                detalle.Rows(LineaDetallePri - 1).Item("Codigo") = detalle.Rows(LineaDetalle - 1).Item("Codigo")
                detalle.Rows(LineaDetallePri - 1).Item("Columna") = detalle.Rows(LineaDetalle - 1).Item("Columna")
                detalle.Rows(LineaDetallePri - 1).Item("Cuenta") = detalle.Rows(LineaDetalle - 1).Item("Cuenta")
                detalle.Rows(LineaDetallePri - 1).Item("Descripcion") = detalle.Rows(LineaDetalle - 1).Item("Descripcion")
                detalle.Rows(LineaDetallePri - 1).Item("Saldo") = detalle.Rows(LineaDetalle - 1).Item("Saldo")
                detalle.Rows(LineaDetallePri - 1).Item("Simbolo") = detalle.Rows(LineaDetalle - 1).Item("Simbolo")

                detalle.Rows(LineaDetalle - 1).Item("Codigo") = Codigo
                detalle.Rows(LineaDetalle - 1).Item("Columna") = Columna
                detalle.Rows(LineaDetalle - 1).Item("Cuenta") = Cuenta
                detalle.Rows(LineaDetalle - 1).Item("Descripcion") = Descripcion
                detalle.Rows(LineaDetalle - 1).Item("Saldo") = Saldo
                detalle.Rows(LineaDetalle - 1).Item("Simbolo") = Simbolo

                ' The view is rebuilt from detalle, so the selection and LineaCod2 are moved
                ' afterwards to follow the line to its new view index.
                Call CargarDetalle2()


                dgAdecuacion2.Select(LineaCod2 - 1)

                LineaCod2 = LineaCod2 - 1


            End If
        Else
            Call Mensaje("No ha seleccionado una linea")
        End If
    End Sub

    Private Sub Abajo4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abajo4.Click
        Call moverAbajo2()
    End Sub

    ''' <summary>
    ''' Mirror of moverArriba2 using the next view row; the last view row, at Count - 1, cannot move
    ''' down. Example: view row 0 with Lin 2 and view row 1 with Lin 5 swap detalle indexes 1 and 4,
    ''' and row 1 is then selected.
    ''' </summary>
    Private Sub moverAbajo2()
        If EstadoDetalle2 = 2 Then
            If LineaCod2 = detAdecuacion2.Rows.Count - 1 Then

                Call Mensaje("No se puede mover la última linea")
            Else
                'existe el soporte fisico de la linea
                Dim LineaDetalle As Long
                Dim LineaDetalleSiguiente As Long
                Dim Codigo As String
                Dim Columna As String
                Dim Cuenta As String
                Dim Descripcion As String
                Dim Saldo As String
                Dim Simbolo As String

                LineaDetalle = detAdecuacion2.Rows(LineaCod2).Item("Lin")
                LineaDetalleSiguiente = detAdecuacion2.Rows(LineaCod2 + 1).Item("Lin")

                Codigo = detalle.Rows(LineaDetalleSiguiente - 1).Item("Codigo")
                Columna = detalle.Rows(LineaDetalleSiguiente - 1).Item("Columna")
                Cuenta = detalle.Rows(LineaDetalleSiguiente - 1).Item("Cuenta")
                Descripcion = detalle.Rows(LineaDetalleSiguiente - 1).Item("Descripcion")
                Saldo = detalle.Rows(LineaDetalleSiguiente - 1).Item("Saldo")
                Simbolo = detalle.Rows(LineaDetalleSiguiente - 1).Item("Simbolo")

                detalle.Rows(LineaDetalleSiguiente - 1).Item("Codigo") = detalle.Rows(LineaDetalle - 1).Item("Codigo")
                detalle.Rows(LineaDetalleSiguiente - 1).Item("Columna") = detalle.Rows(LineaDetalle - 1).Item("Columna")
                detalle.Rows(LineaDetalleSiguiente - 1).Item("Cuenta") = detalle.Rows(LineaDetalle - 1).Item("Cuenta")
                detalle.Rows(LineaDetalleSiguiente - 1).Item("Descripcion") = detalle.Rows(LineaDetalle - 1).Item("Descripcion")
                detalle.Rows(LineaDetalleSiguiente - 1).Item("Saldo") = detalle.Rows(LineaDetalle - 1).Item("Saldo")
                detalle.Rows(LineaDetalleSiguiente - 1).Item("Simbolo") = detalle.Rows(LineaDetalle - 1).Item("Simbolo")

                detalle.Rows(LineaDetalle - 1).Item("Codigo") = Codigo
                detalle.Rows(LineaDetalle - 1).Item("Columna") = Columna
                detalle.Rows(LineaDetalle - 1).Item("Cuenta") = Cuenta
                detalle.Rows(LineaDetalle - 1).Item("Descripcion") = Descripcion
                detalle.Rows(LineaDetalle - 1).Item("Saldo") = Saldo
                detalle.Rows(LineaDetalle - 1).Item("Simbolo") = Simbolo

                ' Rebuilding the view puts the moved line at LineaCod2 + 1, which is selected and
                ' stored next.
                Call CargarDetalle2()

                dgAdecuacion2.Select(LineaCod2 + 1)

                LineaCod2 = LineaCod2 + 1

            End If
        Else
            Call Mensaje("No ha seleccionado una linea")
        End If
    End Sub
End Class
