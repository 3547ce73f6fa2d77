' Keeps the detail lines of a multi-account sales entry, where each line holds an account, an
' exempt amount and a taxed amount, a debit or credit type, and a comment. MakeTable builds the
' in-memory detCuenta table, and MakeDataStyle maps that table onto dgDetalle. MakeDataSet commits
' the input controls either as a new row or over row Linea-1, depending on estado. Enter moves the
' user from TxtConta3 to ComboBox1, TxtMoneda14, TxtMoneda13 and TextBox10, and Enter in TextBox10
' validates and commits the line. CargarLinea and EliminarDetalle work on the one-based Linea, and
' CargarDetalleMC replays stored records through the same inputs and MakeDataSet.
Imports System.Data.SqlClient
Imports Funcion
Imports MetroFramework

Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Creates a new detCuenta on each call, so any earlier rows are discarded. MakeDataSet,
    ''' CargarLinea and the grid style all refer to these column names by string, so a renamed
    ''' column must be changed in every one of those places.
    ''' </summary>
    Private Sub MakeTable()

        detCuenta = New DataTable("detCuenta")
        Dim col As DataColumn = New DataColumn("Lin", GetType(System.Int64))
        Dim col1 As DataColumn = New DataColumn("Codigo", GetType(System.Int64))
        Dim col2 As DataColumn = New DataColumn("Cuenta", GetType(System.Int64))
        Dim col3 As DataColumn = New DataColumn("Descripcion", GetType(System.String))
        Dim col4 As DataColumn = New DataColumn("Exenta", GetType(System.Decimal))
        Dim col5 As DataColumn = New DataColumn("Gravada", GetType(System.Decimal))
        Dim col6 As DataColumn = New DataColumn("Tipo", GetType(System.String))
        Dim col7 As DataColumn = New DataColumn("CodTipo", GetType(System.String))
        Dim col8 As DataColumn = New DataColumn("Comentario", GetType(System.String))


        detCuenta.Columns.Add(col)
        detCuenta.Columns.Add(col1)
        detCuenta.Columns.Add(col2)
        detCuenta.Columns.Add(col3)
        detCuenta.Columns.Add(col4)
        detCuenta.Columns.Add(col5)
        detCuenta.Columns.Add(col6)
        detCuenta.Columns.Add(col7)
        detCuenta.Columns.Add(col8)

    End Sub

    ''' <summary>
    ''' MappingName must equal the table name "detCuenta" for this style to apply once the grid's
    ''' DataSource is set to that table. Codigo and CodTipo get no column style, so they stay hidden
    ''' while still being stored.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim myGridTable As New DataGridTableStyle
        myGridTable.MappingName = "detCuenta"

        ' Sets the AlternatingBackColor so you can see the style.
        myGridTable.AlternatingBackColor = Color.LightGray

        Dim col0 As New DataGridTextBoxColumn()
        col0.MappingName = "Lin"
        col0.HeaderText = ""
        col0.Width = 20
        myGridTable.GridColumnStyles.Add(col0)

        Dim col1 As New DataGridTextBoxColumn()
        col1.MappingName = "Cuenta"
        col1.HeaderText = "Cuenta"
        col1.Width = 100
        myGridTable.GridColumnStyles.Add(col1)

        Dim col2 As New DataGridTextBoxColumn()
        col2.MappingName = "Descripcion"
        col2.HeaderText = "Descripción"
        col2.Width = 170
        myGridTable.GridColumnStyles.Add(col2)

        Dim col66 As New DataGridTextBoxColumn()
        col66.MappingName = "Tipo"
        col66.HeaderText = "Tipo"
        col66.Width = 60
        myGridTable.GridColumnStyles.Add(col66)

        Dim col3 As New DataGridTextBoxColumn()
        col3.MappingName = "Exenta"
        col3.HeaderText = "Exenta"
        col3.Width = 80
        myGridTable.GridColumnStyles.Add(col3)

        Dim col4 As New DataGridTextBoxColumn()
        col4.MappingName = "Gravada"
        col4.HeaderText = "Gravada"
        col4.Width = 80
        myGridTable.GridColumnStyles.Add(col4)


        Dim col6 As New DataGridTextBoxColumn()
        col6.MappingName = "Comentario"
        col6.HeaderText = "Comentario"
        col6.Width = 210
        myGridTable.GridColumnStyles.Add(col6)

        myGridTable.SelectionBackColor = Color.PaleGreen
        ' The grid cannot be edited directly; changes go through the input controls, loaded by
        ' CargarLinea and committed by MakeDataSet.
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(myGridTable)
    End Sub


    Private Sub MakeDataSet()

        myDataSet = New DataSet
        dgDetalle.DataSource = detCuenta

        ' Empty amount boxes are set to 0 first, so the CDec conversions below do not fail on an
        ' empty string.
        If TxtMoneda14.Text = "" Then TxtMoneda14.Text = 0
        If TxtMoneda13.Text = "" Then TxtMoneda13.Text = 0

        Dim exenta As Decimal = CDec(TxtMoneda14.Text)
        Dim gravada As Decimal = CDec(TxtMoneda13.Text)

        'formar la tabla detalle

        If estado = 2 Then 'ESTADO MODIFICAR

            ' Linea is one-based, so editing the third grid line means Linea is 3 and the row
            ' index is 2.
            detCuenta.Rows(Linea - 1)("Codigo") = TxtConta3.Tag
            detCuenta.Rows(Linea - 1)("Cuenta") = TxtConta3.Cuenta
            detCuenta.Rows(Linea - 1)("Descripcion") = TextBox9.Text
            detCuenta.Rows(Linea - 1)("Exenta") = exenta
            detCuenta.Rows(Linea - 1)("Gravada") = gravada

            detCuenta.Rows(Linea - 1)("Tipo") = ComboBox1.Text
            detCuenta.Rows(Linea - 1)("CodTipo") = ComboBox1.Tag

            ' The comment is uppercased in the box itself, so the grid, UltimoComentarioD and the
            ' display all hold the same text.
            TextBox10.Text = TextBox10.Text.ToUpper
            detCuenta.Rows(Linea - 1)("Comentario") = TextBox10.Text
            UltimoComentarioD = TextBox10.Text

            If CheckBox2.Checked = True Then ultimocomentario = TextBox10.Text


            ' Resetting Linea and estado returns the form to append mode, so the next commit adds
            ' a row instead of overwriting this one.
            Linea = 0
            estado = 0
        Else 'ESTADO NORMAL

            Dim myRow As DataRow
            ' The new line number is the row count plus one, so with 4 rows the new line gets Lin
            ' 5 and is reached below at index 4. This relies on Lin staying consecutive from 1,
            ' which EliminarDetalle restores after a deletion.
            Dim NLinea As Int32 = detCuenta.Rows.Count + 1

            myRow = detCuenta.NewRow()
            myRow("Lin") = NLinea

            detCuenta.Rows.Add(myRow)

            detCuenta.Rows(NLinea - 1)("Codigo") = TxtConta3.Tag 'codigo de cuenta
            detCuenta.Rows(NLinea - 1)("Cuenta") = TxtConta3.Cuenta 'nro_cuenta
            detCuenta.Rows(NLinea - 1)("Descripcion") = TextBox9.Text
            detCuenta.Rows(NLinea - 1)("Exenta") = exenta
            detCuenta.Rows(NLinea - 1)("Gravada") = gravada

            detCuenta.Rows(NLinea - 1)("Tipo") = ComboBox1.Text
            detCuenta.Rows(NLinea - 1)("CodTipo") = ComboBox1.Tag

            TextBox10.Text = TextBox10.Text.ToUpper
            detCuenta.Rows(NLinea - 1)("Comentario") = TextBox10.Text
            UltimoComentarioD = TextBox10.Text

            If CheckBox2.Checked = True Then ultimocomentario = TextBox10.Text

        End If

        dgDetalle.DataSource = detCuenta

    End Sub

    ''' <summary>
    ''' Enter moves to the type combo. '*' opens the account search, but only while cmdGrabar is
    ''' enabled, and that search is limited to accounts with asentable = 1. ESC closes Panel1 if it
    ''' is showing.
    ''' </summary>
    Private Sub TxtConta3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta3.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            ComboBox1.Focus()
        End If

        If KeyAscii = 42 Then ' *
            If cmdGrabar.Enabled = True Then

                Dim buscando As New BuscarCuenta
                Dim LibFuncion As New Funcion.Funcion
                buscando.Text = "Buscar cuenta contable"
                buscando.CargarConoSinAsentables("  and asentable = 1")
                Dim dr As SqlDataReader = LibFuncion.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
                buscando.Cargar_Datos(dr)
                buscando.ShowDialog()

                If buscando.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim reg As Contabilidad.Parametros
                    reg = buscando.ResultadoBusqueda
                    ' Only the account number is written here; TxtConta3_Validated later resolves
                    ' it to the internal code and the description.
                    TxtConta3.SetText(reg.NumBuscarCuenta)
                End If
                ' The search dialog is disposed whether it was accepted or cancelled.
                buscando.Dispose()
            End If
        End If

        If KeyAscii = 27 Then 'ESC
            If Panel1.Visible = True Then
                Panel1.Visible = False
                TxtMoneda6.Focus()
                Exit Sub
            End If
        End If

        ' KeyAscii is never changed in this handler, so only a NUL character is suppressed; '*'
        ' and the other keys still reach the control.
        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Resolves the typed account number to its internal code in Tag, with 0 treated as not found.
    ''' It then rejects an account whose ASENTABLE is 0, reading the code through sender, which is
    ''' TxtConta3 itself. The description box is cleared first, so it stays empty whenever
    ''' validation fails.
    ''' </summary>
    Private Sub TxtConta3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.Validated

        If TxtConta3.Cuenta <> "0" Then

            TextBox9.Text = ""
            ' A "0" account number means nothing has been entered, so the lookup is skipped and
            ' the previous Tag is kept.
            TxtConta3.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta3.Cuenta, EmpCodigo)
            If TxtConta3.Tag = 0 Then
                Mensaje("La cuenta contable no existe, Verifique!!!")
                TxtConta3.Cuenta = "0"
                TxtConta3.Text = ""
                TxtConta3.Mask = TxtConta3.Mask
                TxtConta3.Focus()
            Else
                If Val(sentFuncion.Validar_Tabla("ASENTABLE", "PLANCUENTAS", "CODPLANCUENTA", CStr(sender.Tag), EmpCodigo)) = 0 Then
                    Mensaje("La cuenta no es imputable, ingrese otra")
                    sender.focus()
                    Exit Sub
                End If

                temp_cuentaContable = TxtConta1.Cuenta
                TextBox9.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta3.Cuenta, EmpCodigo)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a line's amounts to the debit totals when tipo is 0, or to the credit totals otherwise,
    ''' and subtracts the same amounts from the matching remaining-balance labels. For example, with
    ''' tipo 0 and a taxed amount of 1,000, TxtMoneda15 goes from 5,000 to 6,000 and Label29 goes
    ''' from 1,000 to 0. A zero amount leaves both its total and its label unchanged.
    ''' </summary>
    Private Sub CalcularTotal(ByVal exenta As TxtMoneda.TxtMoneda, ByVal tipo As Byte, ByVal gravada As TxtMoneda.TxtMoneda)


        Dim gravadaint As Decimal = CDec(gravada.Text)
        Dim exentaint As Decimal = CDec(exenta.Text)

        Dim impuesto1 As Decimal = CDec(TxtMoneda3.Text)
        Dim impuesto2 As Decimal = CDec(TxtMoneda8.Text)


        'Totales Contabilidad
        If tipo = 0 Then
            'gravada 1
            If gravadaint <> 0 Then
                TxtMoneda15.Text = CDec(TxtMoneda15.Text) + gravadaint
                Label29.Text = CDec(Label29.Text) - gravadaint
                TxtMoneda15.TextoSQL(TxtMoneda15.Text)
            End If
            'Exenta
            If exentaint <> 0 Then
                TxtMoneda11.Text = CDec(TxtMoneda11.Text) + exentaint
                Label22.Text = CDec(Label22.Text) - exentaint
                TxtMoneda11.TextoSQL(TxtMoneda11.Text)
            End If

        Else
            'gravada 1
            If gravadaint <> 0 Then
                TxtMoneda16.Text = CDec(TxtMoneda16.Text) + gravadaint
                Label30.Text = CDec(Label30.Text) - gravadaint
                TxtMoneda16.TextoSQL(TxtMoneda16.Text)
            End If
            'Exenta
            If exentaint <> 0 Then
                TxtMoneda12.Text = CDec(TxtMoneda12.Text) + exentaint
                Label23.Text = CDec(Label23.Text) - exentaint
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Copies row Linea-1 back into the inputs, so Linea must be between 1 and the row count.
    ''' exentavieja and gravadavieja keep the amounts as they were before editing. Setting estado to
    ''' 2 makes the next commit in MakeDataSet overwrite this row instead of adding one.
    ''' </summary>
    Private Sub CargarLinea()

        TxtConta3.Tag = detCuenta.Rows(Linea - 1)("Codigo")
        TxtConta3.Text = detCuenta.Rows(Linea - 1)("Cuenta")
        TxtConta3.SetText(TxtConta3.Text)

        TextBox9.Text = detCuenta.Rows(Linea - 1)("Descripcion") ' descripcion

        TxtMoneda14.TextoText(detCuenta.Rows(Linea - 1)("Exenta"))

        TxtMoneda13.TextoText(detCuenta.Rows(Linea - 1)("Gravada"))

        exentavieja = detCuenta.Rows(Linea - 1)("Exenta")
        gravadavieja = detCuenta.Rows(Linea - 1)("Gravada")

        ComboBox1.Text = detCuenta.Rows(Linea - 1)("Tipo")
        ComboBox1.Tag = detCuenta.Rows(Linea - 1)("CodTipo")
        TextBox10.Text = detCuenta.Rows(Linea - 1)("Comentario")

        modifica = True
        estado = 2
        TxtConta3.Focus()

    End Sub

    ''' <summary>
    ''' Only characters found in StringCadena are accepted, and any other character is swallowed at
    ''' the end. Enter validates the line and commits it.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim permitidos As Object
        permitidos = StringCadena

        If InStr(CStr(permitidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' And binds tighter than Or, so the line is refused when both amounts are zero,
                ' when no account code is set, when the description is blank, or when the type
                ' code is "2", meaning neither DEBE nor HABER.
                If CDbl(TxtMoneda14.Text) = 0 And CDbl(TxtMoneda13.Text) = 0 Or TxtConta3.Tag = 0 Or TextBox9.Text.Trim = "" Or ComboBox1.Tag = "2" Then
                    Mensaje("Debe completar todos los datos")
                    TxtConta3.Focus()
                    Exit Sub
                End If

                ' On success the row is committed, CalcularTotalaux recomputes the totals, the
                ' comment is remembered, and the inputs are cleared for the next line.
                If validar(TxtMoneda14, ComboBox1.Tag, TxtMoneda13) = True Then
                    MakeDataSet()
                    CalcularTotalaux()
                    ultimocomentario = TextBox10.Text
                    limpiarDetalle()
                Else
                    Mensaje("Valores incorrectos..verifique!!!")
                End If


                ' Picks the type for the next line; this runs even when validar has refused the
                ' line. If both debit remainders, Label29 and Label22, are zero but a credit
                ' remainder is not, the type switches to HABER. For example, Label29 = 0, Label22
                ' = 0 and Label30 = 500 gives HABER with Tag 1. The opposite case switches the
                ' type to DEBE.
                If CDbl(Label29.Text) = 0 And CDbl(Label22.Text) = 0 Then
                    If CDbl(Label23.Text) <> 0 Or CDbl(Label30.Text) <> 0 Then
                        ComboBox1.Text = "HABER"
                        ComboBox1.Tag = 1
                    End If
                Else
                    If CDbl(Label23.Text) = 0 And CDbl(Label30.Text) = 0 Then
                        If CDbl(Label29.Text) <> 0 Or CDbl(Label22.Text) <> 0 Then
                            ComboBox1.Text = "DEBE"
                            ComboBox1.Tag = 0
                        End If
                    End If
                End If

                TxtConta3.Focus()

            End If
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TxtMoneda14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda14.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim permitidos As Object
        ' Accepts digits, the minus sign, both decimal separators, Backspace and Enter; any other
        ' key is swallowed.
        permitidos = "-.,0123456789" & ControlChars.Back & ControlChars.Cr

        If InStr(CStr(permitidos), Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then 'enter
                TxtMoneda13.Focus()
            End If
        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The exempt amount may not exceed TxtMoneda3. With a total of 1,000, an entry of 1,200 is
    ''' reset to 0 and the box keeps focus.
    ''' </summary>
    Private Sub TxtMoneda14_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda14.Validated

        If TxtMoneda14.Text = "" Then TxtMoneda14.Text = 0
        Dim exenta As Decimal = CDec(TxtMoneda14.Text)

        Dim total As Decimal = CDec(TxtMoneda3.Text)

        If exenta > total Then
            Mensaje("Monto incorrecto..verifique!!")
            TxtMoneda14.Text = 0
            TxtMoneda14.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The limit depends on the line type. For DEBE (Tag 0) the limit is TxtMoneda4 + TxtMoneda9;
    ''' otherwise it is TxtMoneda8 + TxtMoneda9. For example, a DEBE line with 800 and 200 in those
    ''' boxes allows up to 1,000.
    ''' </summary>
    Private Sub TxtMoneda13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda13.Validated

        If TxtMoneda13.Text = "" Then TxtMoneda13.Text = 0
        If CDbl(TxtMoneda13.Text) <> 0 Then
            If ComboBox1.Tag = 0 Then
                If CDec(TxtMoneda13.Text) > CDec(TxtMoneda4.Text) + CDec(TxtMoneda9.Text) Then
                    Mensaje("El monto excede el total de la Venta..verifique!!!")
                    TxtMoneda13.Text = 0
                    TxtMoneda13.Focus()
                    Exit Sub
                End If
            Else
                If CDec(TxtMoneda13.Text) > CDec(TxtMoneda8.Text) + CDec(TxtMoneda9.Text) Then
                    Mensaje("El monto excede el total de la Venta..verifique!!!")
                    TxtMoneda13.Text = 0
                    TxtMoneda13.Focus()
                    Exit Sub
                End If
            End If

        End If

        ' When the button caption is not "&Grabar Mod." and either amount is non-zero, the comment
        ' box is pre-filled with the last comment.
        If cmdGrabar.Text <> "&Grabar Mod." Then
            If CDbl(TxtMoneda14.Text) <> 0 Or CDbl(TxtMoneda13.Text) <> 0 Then
                copiarComentario()
            End If
        End If

    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))


        If KeyAscii = 13 Then
            TxtMoneda14.Focus()
        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' The text is uppercased before the comparison, so typing in lowercase still passes; any other
    ''' value shows a message and returns focus to the combo.
    ''' </summary>
    Private Sub ComboBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Validated

        ComboBox1.Text = ComboBox1.Text.ToUpper

        If ComboBox1.Text.Trim <> "DEBE" And ComboBox1.Text <> "HABER" Then
            Mensaje("Debe ingresar un tipo de cuenta..")
            ComboBox1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Sets the type codes used throughout this class: 0 for DEBE, 1 for HABER and 2 for anything
    ''' else. A line with code "2" is refused when it is committed.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If ComboBox1.Text = "DEBE" Then
            ComboBox1.Tag = 0
        ElseIf ComboBox1.Text = "HABER" Then
            ComboBox1.Tag = 1
        Else
            ComboBox1.Tag = 2
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the table and the grid style, then fills the inputs from each detail record of
    ''' codigo_a_buscar and calls MakeDataSet, so every record is appended through the normal entry
    ''' path. estado must not be 2 when this is called, or the records would overwrite row Linea-1
    ''' instead of being appended.
    ''' </summary>
    Public Sub CargarDetalleMC(ByVal codigo_a_buscar As Int64)

        myDataSet = New DataSet
        MakeTable()
        MakeDataStyle()

        limpiarDetalle()

        dr = LibroVentasMC.drDetalle(codigo_a_buscar, EmpCodigo)

        Try

            While dr.Read

                Dim nro_cuenta As String = ""

                ' The stored detail keeps only codcuenta, so the account number and the
                ' description are looked up from plancuentas by that code.
                TxtConta3.Reset = True
                TxtConta3.Tag = dr("codcuenta")
                nro_cuenta = sentFuncion.Descripcion_Tabla("numplancuenta", "plancuentas", "codplancuenta", TxtConta3.Tag, EmpCodigo)
                TxtConta3.SetText(nro_cuenta)

                TextBox9.Text = sentFuncion.Descripcion_Tabla("desplancuenta", "plancuentas", "codplancuenta", TxtConta3.Tag, EmpCodigo)
                TxtMoneda14.Text = dr("Exenta")
                TxtMoneda13.Text = dr("Gravada")

                ComboBox1.Tag = dr("codtipomov")
                ' A codtipomov of "0" shows DEBE, and any other value shows HABER.
                If ComboBox1.Tag = "0" Then
                    ComboBox1.Text = "DEBE"
                Else
                    ComboBox1.Text = "HABER"
                End If

                TextBox10.Text = dr("comentario")

                TxtConta3.DataBindings.Clear()
                TextBox9.DataBindings.Clear()
                TxtMoneda13.DataBindings.Clear()
                TxtMoneda14.DataBindings.Clear()

                ComboBox1.DataBindings.Clear()
                TextBox10.DataBindings.Clear()

                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                TxtMoneda14.TextoSQL(TxtMoneda14.Text)

                MakeDataSet()
                ' Clearing the inputs after each record leaves the form empty for the next record
                ' and after the loop ends.
                limpiarDetalle()
            End While
        Finally

            ' The reader is closed even if reading fails. The cursor is then moved to the last
            ' row, or, when there are no rows, the table style and the data source are removed.
            dr.Close()

            Try
                If detCuenta.Rows.Count <> 0 Then

                    dgDetalle.DataSource = detCuenta

                    Dim numRow As Integer = detCuenta.Rows.Count - 1
                    Dim myDataGridCell As New DataGridCell(numRow, 0)
                    dgDetalle.CurrentCell = myDataGridCell
                Else
                    dgDetalle.TableStyles.Clear()
                    dgDetalle.DataSource = Nothing
                End If
            Catch excep As Exception
                MsgBox(excep.ToString)
            End Try
        End Try

        ' The grid ends up bound to detCuenta in both cases; in the empty case the table style
        ' removed above stays removed.
        dgDetalle.DataSource = detCuenta

    End Sub

    ''' <summary>
    ''' Prefers UltimoComentarioD. If that is empty and CheckBox2 is checked, it falls back to
    ''' ultimocomentario and keeps that value as UltimoComentarioD; if CheckBox2 is unchecked, it
    ''' only shows a message.
    ''' </summary>
    Private Sub copiarComentario()
        If UltimoComentarioD <> "" Then
            TextBox10.Text = UltimoComentarioD
        Else
            If CheckBox2.Checked = False Then
                Mensaje("No existe ultima Descripción")
            Else
                UltimoComentarioD = ultimocomentario
                TextBox10.Text = UltimoComentarioD
            End If
        End If
    End Sub

    Private Sub Copiar2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Copiar2.Click
        copiarComentario()
    End Sub

    ''' <summary>
    ''' Does nothing unless a line is selected, that is, unless Linea is non-zero, and it asks for
    ''' confirmation before deleting.
    ''' </summary>
    Private Sub EliminarDetalle()

        If Linea = 0 Then Exit Sub

        Dim EliminarCuenta As New frmMensaje
        EliminarCuenta.lblMensaje.Text = "Desea eliminar el detalle del comprobante"
        EliminarCuenta.ShowDialog()

        If EliminarCuenta.DialogResult = Windows.Forms.DialogResult.Yes Then

            Dim eliminLin As Integer = Linea - 1
            detCuenta.Rows(eliminLin).Delete()

            Dim i As Integer

            For i = 0 To detCuenta.Rows.Count - 1
                detCuenta.Rows(i)("Lin") = i + 1
            Next

            MakeDataStyle()
            dgDetalle.DataSource = detCuenta
            dgDetalle.Refresh()
            limpiarDetalle()
            ' The totals are recomputed after the row is removed, and the form then returns to
            ' append mode.
            CalcularTotalaux()

            estado = 0
            Linea = 0

        End If

        ' The confirmation dialog is disposed whether or not the deletion was confirmed.
        EliminarCuenta.Dispose()

    End Sub


End Class
