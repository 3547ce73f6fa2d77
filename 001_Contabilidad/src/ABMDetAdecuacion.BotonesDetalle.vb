' Manages the buttons and the two sub-line tables of the detail form. detAdecuacion holds the
' top-level lines. detalle is a flat list of every sub-line: Codigo ties each row to its top line
' and Lin gives its 1-based position. detAdecuacion2 is shown in dgAdecuacion2, and its Lin values
' index back into detalle, so inserts, edits and deletes are applied to detalle by position before
' CargarDetalle2 is called. Each button is a pair of controls swapped on hover, and the add
' actions go through txtFocus, whose GotFocus handler reads a command word from its Text.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected top-level line and every detalle sub-line whose Codigo equals LineaCod,
    ''' but only after a Yes in the confirmation dialog. Linea is the line's 1-based position in
    ''' detAdecuacion, and nothing happens when it is 0. Both tables are renumbered so Lin stays
    ''' 1..n, detAdecuacion2 is emptied, and the entry fields are reset.
    ''' </summary>
    Private Sub EliminarDetalleAsiento()
        If Linea <> 0 Then

            ' msj is declared outside the Try so the Catch can still dispose it when a failure
            ' comes after the dialog was created.
            Dim msj As frmMensaje = Nothing
            Try
                msj = New frmMensaje : Dim fila As Integer
                msj.lblMensaje.Text = "Desea eliminar el detalle de Modelo de Informes"
                msj.ShowDialog()

                ' Any answer other than Yes leaves all three tables untouched, and the dialog is
                ' disposed either way.
                If msj.DialogResult = Windows.Forms.DialogResult.Yes Then
                    Dim myDataSetEliminar As New DataSet

                    fila = Linea - 1

                    ' Walks from the end, so a row that Delete takes out of the collection does
                    ' not shift indices still to be visited. With matches at 1 and 2, index 2 is
                    ' handled before 1.
                    For j As Integer = detalle.Rows.Count - 1 To 0 Step -1
                        If detalle.Rows(j)("Codigo") = LineaCod Then
                            detalle.Rows(j).Delete()
                        End If
                    Next

                    'Reordeno
                    For i As Integer = 0 To detalle.Rows.Count - 1
                        ' Lin is rewritten from the position, so three remaining rows read 1, 2, 3
                        ' whatever they held before.
                        detalle.Rows(i)("Lin") = i + 1
                    Next

                    ' detAdecuacion2 is emptied outright, so no sub-lines are listed in
                    ' dgAdecuacion2 until it is filled again.
                    detAdecuacion2.Rows.Clear()
                    ' fila is Linea - 1, so Linea 1 removes the first row of detAdecuacion.
                    detAdecuacion.Rows(fila).Delete()

                    'Reordeno
                    For i As Integer = 0 To detAdecuacion.Rows.Count - 1
                        detAdecuacion.Rows(i)("Lin") = i + 1
                    Next

                    ' Prepares a fresh entry and puts EstadoDetalle back to 0, the value
                    ' Nuevo2_Click changes to 1.
                    agregarNuevoDetalle()
                    EstadoDetalle = 0

                End If
                msj.Dispose()
            Catch ex As Exception
                ' The message text is shown, and the dialog is disposed here because the Dispose
                ' inside the Try was skipped.
                Mensaje(ex.Message)
                If msj IsNot Nothing Then msj.Dispose()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' On mouse move Nuevo1 is hidden and Nuevo2 shown in its place, and Nuevo2's MouseLeave swaps
    ''' them back. Every pair below repeats this, and clicks are handled on the second control of a
    ''' pair because that one is under the pointer.
    ''' </summary>
    Private Sub Nuevo1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Nuevo1.MouseMove
        Nuevo1.Visible = False
        Nuevo2.Visible = True
    End Sub

    Private Sub Nuevo2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Nuevo2.MouseLeave
        Nuevo1.Visible = True
        Nuevo2.Visible = False
    End Sub

    Private Sub Nuevo2_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Nuevo2.Click
        ' Clearing FilaElegida stops txtFocus_GotFocus from jumping the grid to an earlier row.
        FilaElegida = 0
        ' Text must be set before Focus: txtFocus_GotFocus reads the command word from Text, so
        ' this runs its agregarNuevoDetalle branch. EstadoDetalle is then set to 1.
        txtFocus.Text = "agregarNuevoDetalle()" : txtFocus.Focus() : EstadoDetalle = 1
    End Sub

    Private Sub Zoom1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Zoom1.MouseMove
        Zoom1.Visible = False
        Zoom2.Visible = True
    End Sub

    Private Sub Zoom2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Zoom2.MouseLeave
        Zoom1.Visible = True
        Zoom2.Visible = False
    End Sub

    ''' <summary>
    ''' Opens the account search with the extra condition " and asentable = 1", loaded through
    ''' Funcion.BuscarCuenta for Principal.EmpCodigo. On OK, the chosen account code is turned into
    ''' its description through the form's sentFuncion, and that description, not the account
    ''' number, is written into TextBox1.
    ''' </summary>
    Private Sub Zoom2_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Zoom2.Click
        Try
            Dim Linea As Long
            Dim Conc As New BuscarCuenta
            Dim sentBusqueda As New Funcion.Funcion
            Conc.Text = "Buscar Cuenta Contable"
            Conc.CargarConoSinAsentables("  and asentable = 1")
            Conc.Cargar_Datos(sentBusqueda.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
            Conc.ShowDialog()
            If Conc.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim res As Parametros = Conc.ResultadoBusqueda
                TextBox1.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", res.CodBuscarCuenta, Principal.EmpCodigo)
            End If
            Conc.Dispose()
        Catch
        Finally
        End Try
    End Sub

    Private Sub Copiar1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Copiar1.MouseMove
        Copiar1.Visible = False
        Copiar2.Visible = True
    End Sub

    Private Sub Copiar2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Copiar2.MouseLeave
        Copiar1.Visible = True
        Copiar2.Visible = False
    End Sub

    Private Sub Copiar2_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Copiar2.Click
        copiarComentario()
    End Sub

    ''' <summary>
    ''' Puts back the last description saved by txtFocus_GotFocus after a line was added. VB treats
    ''' a Nothing string as equal to "", so an unset UltimoComentario also shows the message instead
    ''' of copying.
    ''' </summary>
    Private Sub copiarComentario()
        If UltimoComentario <> "" Then
            TextBox1.Text = UltimoComentario
            TextBox1.Focus()
        Else
            Mensaje("No existe ultima Descripción")
        End If
    End Sub

    Private Sub cmdplan1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles cmdPlan1.MouseMove
        cmdPlan1.Visible = False
        cmdPlan2.Visible = True
    End Sub

    Private Sub cmdplan2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles cmdPlan2.MouseLeave
        cmdPlan1.Visible = True
        cmdPlan2.Visible = False
    End Sub


    Private Sub Arriba1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Arriba1.MouseMove
        Arriba1.Visible = False
        Arriba2.Visible = True
    End Sub

    Private Sub Arriba2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Arriba2.MouseLeave
        Arriba1.Visible = True
        Arriba2.Visible = False
    End Sub

    ''' <summary>
    ''' Arriba3/Arriba4 form a pair separate from Arriba1/Arriba2, following the 3/4 numbering that
    ''' Zoom4, Copiar4, Borrar4 and Volcar4 use for the sub-line side.
    ''' </summary>
    Private Sub Arriba3_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Arriba3.MouseMove
        Arriba3.Visible = False
        Arriba4.Visible = True
    End Sub

    Private Sub Arriba4_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Arriba4.MouseLeave
        Arriba3.Visible = True
        Arriba4.Visible = False
    End Sub


    Private Sub Abajo3_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Abajo3.MouseMove
        Abajo3.Visible = False
        Abajo4.Visible = True
    End Sub

    Private Sub Abajo4_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Abajo4.MouseLeave
        Abajo3.Visible = True
        Abajo4.Visible = False
    End Sub

    Private Sub Abajo1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Abajo1.MouseMove
        Abajo1.Visible = False
        Abajo2.Visible = True
    End Sub

    Private Sub Abajo2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Abajo2.MouseLeave
        Abajo1.Visible = True
        Abajo2.Visible = False
    End Sub


    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub

    ''' <summary>
    ''' Borrar2 removes a whole top-level line together with its sub-lines, while Borrar4 removes a
    ''' single sub-line.
    ''' </summary>
    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Borrar2.Click
        EliminarDetalleAsiento()
    End Sub


    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Volcar2.Click
        ' "linea" makes txtFocus_GotFocus add the typed detail and then prepare the next entry.
        txtFocus.Text = "linea" : txtFocus.Focus()
    End Sub

    Private Sub Volcar3_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Volcar3.MouseMove
        Volcar3.Visible = False
        Volcar4.Visible = True
    End Sub

    Private Sub Volcar4_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Volcar4.MouseLeave
        Volcar3.Visible = True
        Volcar4.Visible = False
    End Sub

    Private Sub Volcar4_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Volcar4.Click
        txtFocus2.Text = "linea" : txtFocus2.Focus()
    End Sub


    Private Sub Zoom3_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Zoom3.MouseMove
        Zoom3.Visible = False
        Zoom4.Visible = True
    End Sub

    Private Sub Zoom4_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Zoom4.MouseLeave
        Zoom3.Visible = True
        Zoom4.Visible = False
    End Sub

    ''' <summary>
    ''' Runs the same search as Zoom2_Click, but the chosen account's number (NumBuscarCuenta) goes
    ''' into TxtConta1 through SetText. MakeDataSet2 later reads that box back as TxtConta1.Cuenta.
    ''' </summary>
    Private Sub Zoom4_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Zoom4.Click
        Try
            Dim Linea As Long
            Dim Conc As New BuscarCuenta
            Dim sentFuncion As New Funcion.Funcion
            Conc.Text = "Buscar Cuenta Contable"
            Conc.CargarConoSinAsentables("  and asentable = 1")
            Conc.Cargar_Datos(sentFuncion.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
            Conc.ShowDialog()
            If Conc.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim res As Parametros = Conc.ResultadoBusqueda
                TxtConta1.SetText(res.NumBuscarCuenta)
                TxtConta1.Focus()
            End If
            Conc.Dispose()
        Catch
        Finally
        End Try
    End Sub

    Private Sub Copiar3_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Copiar3.MouseMove
        Copiar3.Visible = False
        Copiar4.Visible = True
    End Sub

    Private Sub Copiar4_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Copiar4.MouseLeave
        Copiar3.Visible = True
        Copiar4.Visible = False
    End Sub

    Private Sub Copiar4_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Copiar4.Click
        copiarComentario2()
    End Sub

    ''' <summary>
    ''' Works like copiarComentario but for the account box: UltimoComentario2 goes into TxtConta1,
    ''' and either Nothing or "" gives the message.
    ''' </summary>
    Private Sub copiarComentario2()
        If UltimoComentario2 <> "" Then
            TxtConta1.SetText(UltimoComentario2)
            TxtConta1.Focus()
        Else
            Mensaje("No existe ultima cuenta")
        End If
    End Sub


    Private Sub Borrar3_MouseMove(ByVal sender As Object, ByVal e As        System.Windows.Forms.MouseEventArgs) Handles Borrar3.MouseMove
        Borrar3.Visible = False
        Borrar4.Visible = True
    End Sub

    Private Sub Borrar4_MouseLeave(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Borrar4.MouseLeave
        Borrar3.Visible = True
        Borrar4.Visible = False
    End Sub

    Private Sub Borrar4_Click(ByVal sender As Object, ByVal e As        System.EventArgs) Handles Borrar4.Click
        EliminarDetalleAsiento2()
    End Sub

    ''' <summary>
    ''' Deletes the sub-line at index LineaCod2 of detAdecuacion2, where -1 means none is selected,
    ''' by closing the gap in detalle. Its Lin gives the detalle position; each later row is copied
    ''' one place up and the last row is removed. Example: with 5 rows and Lin 2, fila is 1, rows
    ''' 1..3 take the contents of rows 2..4, row 4 is removed, and Lin reads 1..4.
    ''' </summary>
    Private Sub EliminarDetalleAsiento2()
        If LineaCod2 >= 0 Then
            Dim msj As New frmMensaje : Dim fila As Integer
            msj.lblMensaje.Text = "Desea eliminar la Linea " & LineaDet2 & " "
            msj.ShowDialog()
            If msj.DialogResult = Windows.Forms.DialogResult.Yes Then
                fila = detAdecuacion2.Rows(LineaCod2)("Lin") - 1
                For i As Long = fila To detalle.Rows.Count - 1
                    ' The guard skips the last index, which has nothing after it to copy from. Lin
                    ' is set from the position instead of copied, so the numbering stays
                    ' contiguous.
                    If i < detalle.Rows.Count - 1 Then
                        detalle.Rows(i)("Lin") = i + 1
                        detalle.Rows(i)("Columna") = detalle.Rows(i + 1)("Columna")
                        detalle.Rows(i)("Codigo") = detalle.Rows(i + 1)("Codigo")
                        detalle.Rows(i)("Cuenta") = detalle.Rows(i + 1)("Cuenta")
                        detalle.Rows(i)("Descripcion") = detalle.Rows(i + 1)("Descripcion")
                        detalle.Rows(i)("Saldo") = detalle.Rows(i + 1)("Saldo")
                        detalle.Rows(i)("Simbolo") = detalle.Rows(i + 1)("Simbolo")
                    End If
                Next
                ' Removing the tail is correct because its contents already sit one place up. When
                ' fila is the last index, the loop copies nothing and this removes the chosen row
                ' itself.
                detalle.Rows.RemoveAt(detalle.Rows.Count - 1)
                agregarNuevoDetalle2()
                EstadoDetalle2 = 0
                ' With LineaCod2 at -1, a second click does nothing until another sub-line is
                ' chosen.
                LineaCod2 = -1
            End If
            msj.Dispose()
            ' CargarDetalle2 runs even when the answer was not Yes.
            CargarDetalle2()
        End If
    End Sub

    ''' <summary>
    ''' Buttons put a command word in txtFocus.Text and then focus it. If no report is selected in
    ''' ComboBox1, only the message is shown. For "linea", the current entry is added through
    ''' agregarDetalle and the trimmed TextBox1 text is kept for copiarComentario.
    ''' </summary>
    Private Sub txtFocus_GotFocus(ByVal sender As Object, _
          ByVal e As System.EventArgs) Handles txtFocus.GotFocus
        If ComboBox1.SelectedIndex <> -1 Then
            If txtFocus.Text = "linea" Then
                'creo detalle agregando los datos en la rejilla
                agregarDetalle()
                'actualizo el buffer de ultima descripcion
                UltimoComentario = TextBox1.Text.Trim
                ' The second If below sees the new word in this same call, so adding a line and
                ' preparing the next entry happen together.
                txtFocus.Text = "agregarNuevoDetalle()" : txtFocus.Focus()
            End If
            If txtFocus.Text = "agregarNuevoDetalle()" Then
                agregarNuevoDetalle()
                ' Moving focus off txtFocus lets the next button's Focus call raise GotFocus
                ' again.
                TextBox1.Focus()
                ' FilaElegida is 0 after Nuevo2, so a plain new entry leaves the grid where it is.
                If FilaElegida <> 0 Then IrRow(dgAdecuacion, FilaElegida, 1)
            End If
        Else
            Mensaje("No ha seleccionado ningún informe")
        End If
    End Sub

    ''' <summary>
    ''' Builds detalle, the flat list of all sub-lines. EliminarDetalleAsiento deletes rows by
    ''' Codigo, detAdecuacion2 rows point to them through Lin, and Columna takes NumericUpDown1's
    ''' value. detalle is not added to myDataSet.
    ''' </summary>
    Private Sub MakeTableDetalle()
        detalle = New DataTable("Detalle")
        Dim myDataColumnLinea As New DataColumn("Lin", GetType(Long))
        Dim myDataColumnCodigo As New DataColumn("Codigo", GetType(Long))
        Dim myDataColumnColumna As New DataColumn("Columna", GetType(Long))
        Dim myDataColumnPlan As New DataColumn("Cuenta", GetType(String))
        Dim myDataColumnDesc As New DataColumn("Descripcion", GetType(String))
        Dim myDataColumnSaldo As New DataColumn("Saldo", GetType(String))
        Dim myDataColumnSimbolo As New DataColumn("Simbolo", GetType(String))

        detalle.Columns.Add(myDataColumnLinea)
        detalle.Columns.Add(myDataColumnCodigo)
        detalle.Columns.Add(myDataColumnColumna)
        detalle.Columns.Add(myDataColumnPlan)
        detalle.Columns.Add(myDataColumnDesc)
        detalle.Columns.Add(myDataColumnSaldo)
        detalle.Columns.Add(myDataColumnSimbolo)
    End Sub

    ''' <summary>
    ''' Has the same columns as detalle in another order. The name must stay "detAdecuacion2"
    ''' because MakeDataSet2 looks for it in myDataSet and MakeDataStyle2 maps its grid style by
    ''' that name.
    ''' </summary>
    Private Sub MakeTable2()

        ' Create new DataTable instances.
        detAdecuacion2 = New DataTable("detAdecuacion2")

        ' Create new DataColumn, set DataType, ColumnName
        ' and add to DataTable.    
        Dim myDataColumnLinea As New DataColumn("Lin", GetType(Long))
        Dim myDataColumnColumna As New DataColumn("Columna", GetType(Long))
        Dim myDataColumnCodigo As New DataColumn("Codigo", GetType(Long))
        Dim myDataColumnPlan As New DataColumn("Cuenta", GetType(String))
        Dim myDataColumnDesc As New DataColumn("Descripcion", GetType(String))
        Dim myDataColumnSaldo As New DataColumn("Saldo", GetType(String))
        Dim myDataColumnSimbolo As New DataColumn("Simbolo", GetType(String))
        detAdecuacion2.Columns.Add(myDataColumnLinea)
        detAdecuacion2.Columns.Add(myDataColumnColumna)
        detAdecuacion2.Columns.Add(myDataColumnCodigo)
        detAdecuacion2.Columns.Add(myDataColumnPlan)
        detAdecuacion2.Columns.Add(myDataColumnDesc)
        detAdecuacion2.Columns.Add(myDataColumnSaldo)
        detAdecuacion2.Columns.Add(myDataColumnSimbolo)
    End Sub

    ''' <summary>
    ''' The first call creates detalle and detAdecuacion2 and adds the latter to myDataSet; later
    ''' calls keep both. When EstadoDetalle2 is 2 or 3 the selected sub-line is edited. Any other
    ''' value inserts a new one from TxtConta1, TextBox3, ComboBox2, TextBox4 and NumericUpDown1,
    ''' with Codigo taken from LineaCod.
    ''' </summary>
    Private Sub MakeDataSet2()
        If myDataSet.Tables.Contains("detAdecuacion2") = False Then
            MakeTableDetalle()
            MakeTable2()
            myDataSet.Tables.Add(detAdecuacion2)
        End If


        ' In the edit branch, row LineaCod2 of detAdecuacion2 is updated first and then copied
        ' into detalle at position Lin - 1, so both tables agree.
        If EstadoDetalle2 = 2 Or EstadoDetalle2 = 3 Then

            detAdecuacion2.Rows(LineaCod2)("Cuenta") = TxtConta1.Cuenta
            detAdecuacion2.Rows(LineaCod2)("Descripcion") = TextBox3.Text

            ' Indexes 0, 1 and 2 map to Actual, Anterior and Variacion; any other index, such as
            ' -1, leaves Saldo unchanged.
            Select Case ComboBox2.SelectedIndex
                Case 0 : detAdecuacion2.Rows(LineaCod2)("Saldo") = "Actual"
                Case 1 : detAdecuacion2.Rows(LineaCod2)("Saldo") = "Anterior"
                Case 2 : detAdecuacion2.Rows(LineaCod2)("Saldo") = "Variacion"
            End Select

            detAdecuacion2.Rows(LineaCod2)("Simbolo") = TextBox4.Text

            Dim fila As Integer = detAdecuacion2.Rows(LineaCod2)("Lin") - 1

            detalle.Rows(fila)("Codigo") = detAdecuacion2.Rows(LineaCod2)("Codigo")
            ' Columna is taken straight from NumericUpDown1 instead of from the detAdecuacion2
            ' row.
            detalle.Rows(fila)("Columna") = NumericUpDown1.Value
            detalle.Rows(fila)("Cuenta") = detAdecuacion2.Rows(LineaCod2)("Cuenta")
            detalle.Rows(fila)("Descripcion") = detAdecuacion2.Rows(LineaCod2)("Descripcion")
            detalle.Rows(fila)("Saldo") = detAdecuacion2.Rows(LineaCod2)("Saldo")
            detalle.Rows(fila)("Simbolo") = detAdecuacion2.Rows(LineaCod2)("Simbolo")


            ' Clearing the state and setting LineaCod2 to -1 makes the next call insert instead of
            ' overwrite.
            LineaDet2 = 0
            EstadoDetalle2 = 0
            LineaCod2 = -1
        Else
            ' With no sub-lines listed, the new row is appended to the end of detalle with Lin
            ' equal to the new count; 4 existing rows give Lin 5.
            If detAdecuacion2.Rows.Count = 0 Then
                Dim fila As DataRow
                fila = detalle.NewRow
                detalle.Rows.Add(fila)
                Dim fila2 As Long = detalle.Rows.Count - 1
                detalle.Rows(fila2)("Lin") = fila2 + 1
                detalle.Rows(fila2)("Codigo") = LineaCod
                detalle.Rows(fila2)("Columna") = NumericUpDown1.Value
                detalle.Rows(fila2)("Cuenta") = TxtConta1.Cuenta
                detalle.Rows(fila2)("Descripcion") = TextBox3.Text
                Select Case ComboBox2.SelectedIndex
                    Case 0 : detalle.Rows(fila2)("Saldo") = "Actual"
                    Case 1 : detalle.Rows(fila2)("Saldo") = "Anterior"
                    Case 2 : detalle.Rows(fila2)("Saldo") = "Variacion"
                End Select
                detalle.Rows(fila2)("Simbolo") = TextBox4.Text

                CargarDetalle2()
            Else
                Dim fila As DataRow
                fila = detalle.NewRow
                detalle.Rows.Add(fila)
                Dim fila2 As Long = detalle.Rows.Count - 1
                ' Otherwise the new row goes right after the last listed sub-line. actual is that
                ' sub-line's 1-based Lin and also the 0-based index just below it. A blank row is
                ' appended, then rows from the end down to actual are copied one place down.
                Dim ultimaFila As Long = detAdecuacion2.Rows.Count - 1
                Dim actual As Long = detAdecuacion2.Rows(ultimaFila)("Lin")
                ' Example: detalle has 5 rows and actual is 3. Old rows 4 and 3 move to 5 and 4,
                ' and row 3 gets a copy of row 2 that is overwritten below, so the new entry ends
                ' with Lin 4.
                Do While fila2 >= actual
                    detalle.Rows(fila2)("Lin") = fila2 + 1
                    detalle.Rows(fila2)("Codigo") = detalle.Rows(fila2 - 1)("Codigo")
                    detalle.Rows(fila2)("Columna") = detalle.Rows(fila2 - 1)("Columna")
                    detalle.Rows(fila2)("Cuenta") = detalle.Rows(fila2 - 1)("Cuenta")
                    detalle.Rows(fila2)("Descripcion") = detalle.Rows(fila2 - 1)("Descripcion")
                    detalle.Rows(fila2)("Saldo") = detalle.Rows(fila2 - 1)("Saldo")
                    detalle.Rows(fila2)("Simbolo") = detalle.Rows(fila2 - 1)("Simbolo")
                    fila2 = fila2 - 1
                Loop

                fila2 = actual
                detalle.Rows(fila2)("Codigo") = LineaCod
                detalle.Rows(fila2)("Columna") = NumericUpDown1.Value
                detalle.Rows(fila2)("Cuenta") = TxtConta1.Cuenta
                detalle.Rows(fila2)("Descripcion") = TextBox3.Text
                Select Case ComboBox2.SelectedIndex
                    Case 0 : detalle.Rows(fila2)("Saldo") = "Actual"
                    Case 1 : detalle.Rows(fila2)("Saldo") = "Anterior"
                    Case 2 : detalle.Rows(fila2)("Saldo") = "Variacion"
                End Select
                detalle.Rows(fila2)("Simbolo") = TextBox4.Text
                CargarDetalle2()

                ' Selects the grid row whose Lin equals actual, the sub-line that was last before
                ' the insert, and keeps its index in FilaElegida2.
                For i As Long = 0 To detAdecuacion2.Rows.Count - 1
                    If detAdecuacion2.Rows(i)("Lin") = actual Then
                        dgAdecuacion2.Select(i)
                        FilaElegida2 = i
                        Exit For
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' The style applies to dgAdecuacion2 because MappingName equals the detAdecuacion2 table name,
    ''' and Columna is left out of the shown columns. TableStyles is cleared first because
    ''' agregarDetalle2 rebuilds the style on every call, and the collection rejects a second style
    ''' with the same mapping name.
    ''' </summary>
    Private Sub MakeDataStyle2()
        ' Set up a DataGridTableStyle. 
        Dim tStyle2 As New DataGridTableStyle()
        tStyle2.MappingName = "detAdecuacion2"
        ' Set the alternating back color so you can tell the rows apart.            
        tStyle2.AlternatingBackColor = Color.LightGray

        ' Create columnstyles. 
        Dim myTextColumn As New DataGridTextBoxColumn()

        myTextColumn.MappingName = "Lin"
        myTextColumn.HeaderText = "Lin"
        myTextColumn.Width = 20
        tStyle2.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Codigo"
        myTextColumn.HeaderText = "Codigo"
        myTextColumn.Width = 40
        tStyle2.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Cuenta"
        myTextColumn.HeaderText = "Cuenta"
        myTextColumn.Width = 75
        tStyle2.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Descripcion"
        myTextColumn.HeaderText = "Descripción"
        myTextColumn.Width = 305
        tStyle2.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Saldo"
        myTextColumn.HeaderText = "Saldo"
        myTextColumn.Width = 50
        tStyle2.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Simbolo"
        myTextColumn.HeaderText = "Símbolo"
        myTextColumn.Width = 50
        tStyle2.GridColumnStyles.Add(myTextColumn)
        tStyle2.SelectionBackColor = Color.PaleTurquoise

        dgAdecuacion2.ReadOnly = True
        dgAdecuacion2.TableStyles.Clear()
        dgAdecuacion2.TableStyles.Add(tStyle2)
    End Sub
    ''' <summary>
    ''' Styles dgTest through the "Test" table built by MakeTable3. The two amount headers show the
    ''' year of txtDesde1 and the year before (Y and Y - 1), followed by "   .". CDate throws if
    ''' txtDesde1 does not hold a date.
    ''' </summary>
    Private Sub MakeDataStyle3()
        ' Set up a DataGridTableStyle. 
        Dim tStyle2 As New DataGridTableStyle()
        tStyle2.MappingName = "Test"
        ' Set the alternating back color so you can tell the rows apart.            
        tStyle2.AlternatingBackColor = Color.LightGray

        ' Create columnstyles. 
        Dim myTextColumn As New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Descripcion"
        myTextColumn.HeaderText = "Descripción"
        myTextColumn.Width = 150
        tStyle2.GridColumnStyles.Add(myTextColumn)


        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Actual"
        myTextColumn.HeaderText = CDate(txtDesde1.Text).Year & "   ."
        myTextColumn.Width = 90
        myTextColumn.Alignment = HorizontalAlignment.Right
        tStyle2.GridColumnStyles.Add(myTextColumn)

        myTextColumn = New DataGridTextBoxColumn()
        myTextColumn.MappingName = "Anterior"
        myTextColumn.HeaderText = CDate(txtDesde1.Text).Year - 1 & "   ."
        myTextColumn.Width = 90
        myTextColumn.Alignment = HorizontalAlignment.Right
        tStyle2.GridColumnStyles.Add(myTextColumn)

        tStyle2.SelectionBackColor = Color.PaleTurquoise

        dgTest.ReadOnly = True
        dgTest.TableStyles.Clear()
        dgTest.TableStyles.Add(tStyle2)
    End Sub
    ''' <summary>
    ''' detTest has three text columns, so Actual and Anterior keep their amounts as strings, and
    ''' MakeDataStyle3's right alignment is what lines them up.
    ''' </summary>
    Private Sub MakeTable3()

        ' Create new DataTable instances.
        detTest = New DataTable("Test")

        ' Create new DataColumn, set DataType, ColumnName
        ' and add to DataTable.    
        Dim myDataColumnDesc As New DataColumn("Descripcion", GetType(String))
        Dim myDataColumnActual As New DataColumn("Actual", GetType(String))
        Dim myDataColumnAnterior As New DataColumn("Anterior", GetType(String))
        detTest.Columns.Add(myDataColumnDesc)
        detTest.Columns.Add(myDataColumnActual)
        detTest.Columns.Add(myDataColumnAnterior)

    End Sub


#Region "DETALLE"
    ''' <summary>
    ''' Records the current entry through MakeDataSet2, as an insert or an edit depending on
    ''' EstadoDetalle2, creating the tables on first use, and then rebuilds the dgAdecuacion2 style.
    ''' </summary>
    Public Sub agregarDetalle2()
        MakeDataSet2()
        MakeDataStyle2()
    End Sub
    ''' <summary>
    ''' Readies the next sub-line: TxtConta1 is reset and the description and symbol boxes are
    ''' cleared, while ComboBox2 and NumericUpDown1 keep their values.
    ''' </summary>
    Public Sub agregarNuevoDetalle2()
        TxtConta1.Reset = True
        TextBox3.Text = "" : TextBox4.Text = ""
        TxtConta1.Focus()
    End Sub

#End Region

End Class
