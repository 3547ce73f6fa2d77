' Manages the detail lines of a purchase ledger entry, held in dtDetalle, along with the entry's
' currency and exchange rates. A line is typed into the entry controls, and MakeDatasetDetalle
' then either appends it or, when a grid click has loaded an existing line through CargarLinea,
' overwrites that line. Saving, editing and deleting all end by rebuilding the totals from the
' table. EstadoDetalle and Linea are the shared state, and Linea is the 1-based line number. That
' number also serves as the row position, because deletion renumbers LIN from 1.
' MonedaPredeterminada picks the default currency, and MonedaCotizacion then sets the decimal
' places and loads that date's rates.
Imports System.Data.SqlClient
Imports System.Object
Imports Funcion.Globalizacion
Imports Funcion.menosuno
Imports System.Windows.Forms
Imports System.Windows.Forms.DataGridColumnStyle
Imports BD.Confuso
Imports Funcion.Confuso

Partial Public Class LibroCompra
    Inherits System.Windows.Forms.Form

    'para detalle

    Private Sub AgregarNuevoDetalle()
        'limpiar campos
        TxtConta1.Reset = True
        TxtConta1.Tag = 0
        Label9.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda12.Text = ""
        TextBox3.Text = ""
        TextBox9.Tag = 0
        TextBox9.Text = ""
        Label28.Text = ""
        ' Both combos go back to their first item, so a new line starts as TIPOMOVIMIENTO 0, which
        ' MakeTotales counts in the first total and MakeTotalesCompra includes.
        FlatComboBox2.SelectedIndex = 0
        FlatComboBox1.SelectedIndex = 0
        ' pone las variables en cero
        EstadoDetalle = 0
        ' Zeroing Linea and EstadoDetalle makes the next MakeDatasetDetalle append a row instead
        ' of overwriting one.
        Linea = 0
        ' With saving disabled no line can be entered, so focus goes to cmdNuevo instead.
        If cmdGrabar.Enabled = True Then
            ' luego coloca el foco en la nueva linea a ingresar
            TxtConta1.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Writes the entry controls into dtDetalle: EstadoDetalle 2, set by CargarLinea, overwrites
    ''' row Linea - 1, and any other state appends a row.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        If EstadoDetalle = 2 Then
            ' modificacion de linea
            dtDetalle.Rows(Linea - 1)("CODPLANCUENTA") = TxtConta1.Tag
            dtDetalle.Rows(Linea - 1)("NUMPLANCUENTA") = TxtConta1.Cuenta
            dtDetalle.Rows(Linea - 1)("DESPLANCUENTA") = Label9.Text.Trim
            dtDetalle.Rows(Linea - 1)("CODIVA") = FlatComboBox2.SelectedValue
            dtDetalle.Rows(Linea - 1)("NUMIVA") = FlatComboBox2.Text
            dtDetalle.Rows(Linea - 1)("EXENTA") = TxtMoneda3.Text
            dtDetalle.Rows(Linea - 1)("GRAVADA") = TxtMoneda4.Text
            dtDetalle.Rows(Linea - 1)("IVA") = TxtMoneda12.Text
            dtDetalle.Rows(Linea - 1)("TIPOMOVIMIENTO") = FlatComboBox1.SelectedIndex
            dtDetalle.Rows(Linea - 1)("DESTIPOMOVIMIENTO") = FlatComboBox1.SelectedItem
            dtDetalle.Rows(Linea - 1)("CODTIPOGASTO") = TextBox9.Tag
            dtDetalle.Rows(Linea - 1)("NUMTIPOGASTO") = TextBox9.Text.Trim
            dtDetalle.Rows(Linea - 1)("DESTIPOGASTO") = Label28.Text.Trim
            dtDetalle.Rows(Linea - 1)("COMENTARIO") = TextBox3.Text.Trim

            ' Clearing the edit state here makes the next save append unless another line is
            ' loaded first.
            Linea = 0
            EstadoDetalle = 0
        Else
            Dim nuevaLin As Integer
            Dim dr As DataRow
            nuevaLin = dtDetalle.Rows.Count + 1
            dr = dtDetalle.NewRow()
            dr("Lin") = nuevaLin
            dtDetalle.Rows.Add(dr)
            dtDetalle.Rows(nuevaLin - 1)("CODPLANCUENTA") = TxtConta1.Tag
            dtDetalle.Rows(nuevaLin - 1)("NUMPLANCUENTA") = TxtConta1.Cuenta
            dtDetalle.Rows(nuevaLin - 1)("DESPLANCUENTA") = Label9.Text.Trim
            dtDetalle.Rows(nuevaLin - 1)("CODIVA") = FlatComboBox2.SelectedValue
            dtDetalle.Rows(nuevaLin - 1)("NUMIVA") = FlatComboBox2.Text
            dtDetalle.Rows(nuevaLin - 1)("EXENTA") = TxtMoneda3.Text
            dtDetalle.Rows(nuevaLin - 1)("GRAVADA") = TxtMoneda4.Text
            dtDetalle.Rows(nuevaLin - 1)("IVA") = TxtMoneda12.Text
            dtDetalle.Rows(nuevaLin - 1)("TIPOMOVIMIENTO") = FlatComboBox1.SelectedIndex
            dtDetalle.Rows(nuevaLin - 1)("DESTIPOMOVIMIENTO") = FlatComboBox1.SelectedItem
            dtDetalle.Rows(nuevaLin - 1)("CODTIPOGASTO") = TextBox9.Tag
            dtDetalle.Rows(nuevaLin - 1)("NUMTIPOGASTO") = TextBox9.Text.Trim
            dtDetalle.Rows(nuevaLin - 1)("DESTIPOGASTO") = Label28.Text.Trim
            dtDetalle.Rows(nuevaLin - 1)("COMENTARIO") = TextBox3.Text.Trim
        End If

        ' Totals are rebuilt from every row after either path, so an edited amount replaces its
        ' old value instead of being added again.
        MakeTotales()
        MakeTotalesCompra()
    End Sub

    Private Sub EliminarDetalle()

        If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Asientos") = MsgBoxResult.Yes Then
            Try
                dtDetalle.Rows(dgDetalle.CurrentRowIndex).Delete()
                For i = 1 To dtDetalle.Rows.Count
                    dtDetalle.Rows(i - 1)("LIN") = i
                Next
            Catch ex As Exception
                ' Any failure in the delete or the renumbering is reported as no line being
                ' selected.
                Mensaje("Seleccione una Linea!", WinPopup1)
            End Try
        Else
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        End If
        ' Whatever the answer, the grid and totals are refreshed and the entry controls cleared,
        ' which also drops any loaded edit state.
        MostrarDataGrid()
        MakeTotales()
        MakeTotalesCompra()
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Fills the entry controls from row Linea - 1 and sets EstadoDetalle to 2, so the next
    ''' MakeDatasetDetalle overwrites this row; the caller must set Linea first.
    ''' </summary>
    Private Sub CargarLinea()
        TxtConta1.Text = dtDetalle.Rows(Linea - 1)("NUMPLANCUENTA")
        TxtConta1.SetText(TxtConta1.Text)

        ' Runs the account field's validation handler directly for the loaded number, as if the
        ' user had just left the field.
        TxtConta1_Validated(Nothing, Nothing)

        TextBox3.Text = dtDetalle.Rows(Linea - 1)("COMENTARIO")

        ' The combo holds the VAT query's Decimal codes and the line a Long one, so the code is
        ' converted before it is looked up. A line without a VAT code leaves none chosen.
        Dim codIva As Object = dtDetalle.Rows(Linea - 1)("CODIVA")
        FlatComboBox2.SelectedValue = If(IsDBNull(codIva), codIva, CDec(codIva))
        FlatComboBox1.SelectedIndex = CInt(dtDetalle.Rows(Linea - 1)("TIPOMOVIMIENTO"))
        TextBox9.Tag = dtDetalle.Rows(Linea - 1)("CODTIPOGASTO")
        TextBox9.Text = dtDetalle.Rows(Linea - 1)("NUMTIPOGASTO")
        Label28.Text = dtDetalle.Rows(Linea - 1)("DESTIPOGASTO")

        TxtMoneda3.TextoSQL(CDec(dtDetalle.Rows(Linea - 1)("EXENTA")))
        TxtMoneda4.TextoSQL(CDec(dtDetalle.Rows(Linea - 1)("GRAVADA")))
        TxtMoneda12.TextoSQL(CDec(dtDetalle.Rows(Linea - 1)("IVA")))

        ' Totals are recomputed from the table, not from the loaded fields.
        MakeTotales()
        TxtConta1.Focus()
        EstadoDetalle = 2
    End Sub

    ''' <summary>
    ''' A line can be loaded for editing only while saving is enabled.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
            Exit Sub
        End If

        ' Any exception from the hit test, the cell read or the load is swallowed, and the click
        ' is ignored from that point on.
        Try
            Dim grilla As DataGrid = CType(sender, DataGrid)
            Dim H As DataGrid.HitTestInfo = grilla.HitTest(e.X, e.Y)
            ' Column 0 of the clicked row holds its line number, so Linea becomes that 1-based
            ' number rather than the grid row index.
            Linea = dgDetalle.Item(H.Row, 0)
            dgDetalle.Select(H.Row)
            CargarLinea()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Scrolling returns focus by the same rule as AgregarNuevoDetalle.
    ''' </summary>
    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If cmdGrabar.Enabled = True Then
            TxtConta1.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Takes the first row that Predeterminado returns for the company, passing PRIORIDAD; the code
    ''' goes into TextBox2.Tag, which DecimalMoneda and MonedaCotizacion read.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dt As New DataTable

            dt = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")

            TextBox2.Tag = dt.Rows(0)("CODMONEDA")
            TextBox2.Text = dt.Rows(0)("NUMMONEDA")
            Label6.Text = dt.Rows(0)("DESMONEDA")

            MonedaCotizacion()

        Catch
            ' With no row, dt.Rows(0) throws and the whole entry is cancelled.
            Mensaje("No existe moneda predeterminada", WinPopup1)
            Cancelar()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' The two rate fields take their decimals from the company's principal setting, while the
    ''' amount fields follow the chosen currency: a DECIMALES value of "0" gives whole numbers, and
    ''' anything else gives CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()

        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda8.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        If funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox2.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If

        TxtMoneda2.TxtMonedaDecimales = canDecimales
        TxtMoneda3.TxtMonedaDecimales = canDecimales
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda5.TxtMonedaDecimales = canDecimales
        TxtMoneda6.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda9.TxtMonedaDecimales = canDecimales
        TxtMoneda10.TxtMonedaDecimales = canDecimales

    End Sub

    ''' <summary>
    ''' Sets the decimal places first, then fetches the rates for the currency in TextBox2.Tag on
    ''' the date in Fecha1.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim ds As New DataSet

            DecimalMoneda()
            ds = funcion.Moneda_Cotizacion(EmpCodigo, TextBox2.Tag, Fecha1.FechaCadena)

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()

            ' Binding copies the first row's Cotizacion1venta and Cotizacion2venta into the
            ' fields, and clearing the bindings right after keeps those values as plain text not
            ' tied to the dataset.
            TxtMoneda1.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion1venta"))
            TxtMoneda8.DataBindings.Add(New Binding("Text", ds, "Table.Cotizacion2venta"))

            TxtMoneda1.DataBindings.Clear()

            TxtMoneda8.DataBindings.Clear()

            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)

        Catch
        Finally
            ' Runs even when the lookup failed, so a missing rate is reported whenever either
            ' field is still "0".
            If TxtMoneda1.Text = "0" Or TxtMoneda8.Text = "0" Then Mensaje("No existe una cotización cargada para la fecha " + Fecha1.FechaCadena + " , por favor ingrese una", WinPopup1)
        End Try
    End Sub

    ''' <summary>
    ''' Sums EXENTA plus GRAVADA per row into two totals by TIPOMOVIMIENTO: 0 goes to TxtMoneda9,
    ''' any other value to TxtMoneda10, and TxtMoneda2 gets their difference, with IVA left out; a
    ''' type-0 row of 100 + 200 and a type-1 row of 0 + 50 give 300, 50 and 250.
    ''' </summary>
    Private Sub MakeTotales()
        Dim fila As Integer

        Dim dtotal As Decimal = 0
        Dim htotal As Decimal = 0

        For fila = 0 To dtDetalle.Rows.Count - 1
            If dtDetalle.Rows(fila)("TIPOMOVIMIENTO") = 0 Then

                dtotal += dtDetalle.Rows(fila)("EXENTA")
                dtotal += dtDetalle.Rows(fila)("GRAVADA")

            Else

                htotal += dtDetalle.Rows(fila)("EXENTA")
                htotal += dtDetalle.Rows(fila)("GRAVADA")

            End If
        Next

        TxtMoneda9.Text = dtotal
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda10.Text = htotal
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda2.Text = dtotal - htotal
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    ''' <summary>
    ''' Counts only TIPOMOVIMIENTO 0 rows: EXENTA goes to TxtMoneda5, GRAVADA to TxtMoneda6 and IVA
    ''' to TxtMoneda7, and TxtMoneda11 gets exempt plus taxed without IVA; type-0 rows of 100/200/20
    ''' and 0/50/5 give 100, 250, 25 and 350.
    ''' </summary>
    Private Sub MakeTotalesCompra()
        Dim fila As Integer

        Dim dtotal As Decimal = 0
        Dim htotal As Decimal = 0
        Dim htotaliva As Decimal = 0


        For fila = 0 To dtDetalle.Rows.Count - 1
            If dtDetalle.Rows(fila)("TIPOMOVIMIENTO") = 0 Then

                dtotal += dtDetalle.Rows(fila)("EXENTA")
                htotal += dtDetalle.Rows(fila)("GRAVADA")
                htotaliva += dtDetalle.Rows(fila)("IVA")

            End If
        Next

        TxtMoneda5.Text = dtotal
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.Text = htotal
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.Text = htotaliva
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda11.Text = dtotal + htotal
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
    End Sub

    ''' <summary>
    ''' Reads the coefficient from the first row for codIva and the balance of the account in
    ''' TxtConta1.Tag over the fiscal period; an IVA code with no row makes Rows(0) throw.
    ''' </summary>
    Private Sub CalculoIva(ByVal codIva As Long)
        Dim dt As New DataTable
        Dim coheficiente As Decimal
        Dim dtBalance As New DataTable

        dt = SentIva.DsRecorrerDescripcion(codIva)

        coheficiente = dt.Rows(0)("COHEFICIENTE")

        dtBalance.Rows.Clear()

        dtBalance = SentLibroCompra.SaldoCuenta(Val(TxtConta1.Tag), INICIOPERIODOFISCAL, FINPERIODOFISCAL, EmpCodigo)
    End Sub

    ''' <summary>
    ''' The currency and rate fields are locked only while saving is enabled, whereas
    ''' DesbloquearMoneda reopens them without that check.
    ''' </summary>
    Private Sub BloquearMoneda()
        If cmdGrabar.Enabled = True Then
            TextBox2.Enabled = False
            TxtMoneda1.Enabled = False
        End If
    End Sub
    Private Sub DesbloquearMoneda()
        TextBox2.Enabled = True
        TxtMoneda1.Enabled = True
    End Sub

    ''' <summary>
    ''' Refills the VAT combo so it shows NUMIVA and returns CODIVA as SelectedValue, the code that
    ''' MakeDatasetDetalle stores and CargarLinea selects again.
    ''' </summary>
    Public Sub CargarIva()
        ds1 = New DataSet
        ds1 = SentLibroCompra.ComBoIVA(EmpCodigo)
        i = ds1.Tables("Table").Rows.Count + 1
        FlatComboBox2.DataSource = ds1.Tables("Table")
        FlatComboBox2.DisplayMember = ("NUMIVA")
        FlatComboBox2.ValueMember = ("CODIVA")
        FlatComboBox2.SelectedIndex = 0
    End Sub

    Private Sub TxtMoneda12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda12.TextChanged

    End Sub
End Class
