' Drives the detail-line part of an accounting entry form: keyboard navigation between fields,
' code lookups for cost centre, currency and account, and a debit/credit line editor backed by the
' DataTable dtDetalle and shown in dgDetalle. Adding a line goes AgregarDetalle, then
' MakeDatasetDetalle (which also calls MakeTotales), then MostrarDataGrid, then
' AgregarNuevoDetalle. Clicking a grid row loads it through CargarLinea. CargarLinea sets
' EstadoDetalle to 2 and relies on Linea, which dgDetalle_MouseUp has just set, so the next add
' overwrites that row instead of appending. Most handlers act only while cmdGrabar is enabled,
' which serves as the form's editing-mode flag. The currency's decimals and exchange rate feed the
' amount formatting and the account-balance conversion.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports System.Drawing.Printing


Partial Public Class Asientos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Up/Down arrows move focus along a fixed field order: TextBox2, TxtMoneda1, TextBox5,
    ''' TxtConta1, TxtMoneda3, TxtMoneda4, TextBox3, with Fecha1 stepping to TxtMoneda1 or TextBox1.
    ''' Setting e.Handled stops the control from also processing the arrow key.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtConta1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TxtMoneda4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Looks up the typed code in CENTROCOSTO for the current company and passes cmdGrabar and
    ''' Label7 to the shared validation helper. The message the helper returns is shown in the
    ''' popup.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, TextBox1, Label7, "CODCENTRO", "CENTROCOSTO", "DESCENTRO", "NUMCENTRO", Principal.EmpCodigo), WinPopup1)
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, TextBox2, Label6, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", Principal.EmpCodigo), WinPopup1)
        ' The exchange rate is reloaded only in editing mode, so that browsing a saved entry does
        ' not overwrite its rate.
        If Me.cmdGrabar.Enabled Then
            MonedaCotizacion()
        End If
    End Sub
    ''' <summary>
    ''' An empty date defaults to today. The date must then lie inside the fiscal period, and when
    ''' CheckBox3 is checked its month must equal MesDeTrabajo. For example, with working month 3
    ''' and a date of 15/04, the second message appears and focus returns to the date.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Principal.Mensaje(Fecha1.Mensaje, WinPopup1)
        If Me.cmdGrabar.Enabled Then

            If Fecha1.FechaCadena = "" Then
                Fecha1.Text = Today.ToShortDateString
            End If

            If CDate(Fecha1.FechaCadena) < CDate(Principal.INICIOPERIODOFISCAL) Or CDate(Fecha1.FechaCadena) > CDate(Principal.FINPERIODOFISCAL) Then
                Principal.Mensaje("La Fecha esta fuera del Periodo Fiscal", WinPopup1)
                Fecha1.Focus()
            ElseIf (CDate(Fecha1.FechaCadena).Month <> Principal.MesDeTrabajo) And Me.CheckBox3.Checked = True Then
                Principal.Mensaje("La Fecha no corresponde al Mes de Trabajo", WinPopup1)
                Fecha1.Focus()
            Else

            End If
        Else

        End If

    End Sub
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        Dim intPLANCUENTA As Long

        ' Account "0" or Nothing means no account, so Tag is reset to 0. Other code treats Tag = 0
        ' as "no account chosen".
        If TxtConta1.Cuenta <> "0" And TxtConta1.Cuenta <> Nothing And Me.cmdGrabar.Enabled Then
            ' Only rows with ASENTABLE = 1 qualify, so a non-postable account returns 0 just like
            ' a missing one.
            intPLANCUENTA = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "ASENTABLE = 1 AND NUMPLANCUENTA", TxtConta1.Cuenta, Principal.EmpCodigo)
            If intPLANCUENTA = 0 Then
                Principal.Mensaje("La cuenta contable no existe...", WinPopup1)
                TxtConta1.Cuenta = "0"
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            Else
                ' Tag keeps CODPLANCUENTA, which MakeDatasetDetalle later stores in the detail
                ' row. SaldoCuenta reads Tag, so it must be set before that call.
                TxtConta1.Tag = intPLANCUENTA
                Label9.Text = Principal.funcion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Val(TxtConta1.Tag), Principal.EmpCodigo)
                SaldoCuenta()
            End If
        Else
            TxtConta1.Tag = 0
            Label9.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Debit and credit are mutually exclusive: an empty debit becomes 0, and a positive debit
    ''' zeroes the credit.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If Me.cmdGrabar.Enabled Then
            If TxtMoneda3.Text = "" Then
                TxtMoneda3.Text = 0
            Else
                If CDec(TxtMoneda3.Text) > 0 Then
                    TxtMoneda4.Text = 0
                End If
            End If
            If TxtConta1.Tag = 0 And TxtMoneda3.Text = "" Then
                Me.cmdGrabar.Focus()
                Exit Sub
            End If
            ' With no account and a zero debit, focus jumps to cmdGrabar so the user can finish
            ' the entry instead of adding another line.
            If TxtConta1.Tag = 0 And CDec(TxtMoneda3.Text) = 0 Then
                Me.cmdGrabar.Focus()
            Else
            End If
        Else

        End If

    End Sub
    ''' <summary>
    ''' Mirror of the debit rule: a positive credit zeroes the debit.
    ''' </summary>
    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        If Me.cmdGrabar.Enabled Then
            If TxtMoneda4.Text = "" Then
                TxtMoneda4.Text = 0
            Else
                If CDec(TxtMoneda4.Text) > 0 Then
                    TxtMoneda3.Text = 0
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' When an account is chosen and the comment is blank, the comment of the last row in dtDetalle
    ''' is copied in, so consecutive lines reuse the same text.
    ''' </summary>
    Private Sub TextBox3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        Dim intUltimaLinea As Integer

        If Me.cmdGrabar.Enabled And Val(TxtConta1.Tag) <> 0 And TextBox3.Text.Trim = "" Then
            If Me.dtDetalle.Rows.Count > 0 Then
                intUltimaLinea = Me.dtDetalle.Rows.Count - 1
                TextBox3.Text = Me.dtDetalle.Rows(intUltimaLinea).Item("COMENTARIO")
            End If
        End If

    End Sub
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If Me.cmdGrabar.Enabled Then
            AgregarDetalle()
        Else

        End If
    End Sub
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        If Me.cmdGrabar.Enabled Then
            Try
                ' Any exception raised while checking the current row's selection is reported with
                ' the same message as an unselected row.
                If Not dgDetalle.IsSelected(dgDetalle.CurrentRowIndex) Then
                    Principal.Mensaje("Seleccione una linea", WinPopup1)
                Else
                    EliminarDetalle()
                End If
            Catch ex As Exception
                Principal.Mensaje("Seleccione una linea", WinPopup1)
            End Try
        Else

        End If
    End Sub


    ''' <summary>
    ''' At least one of debit and credit must be non-empty, and they may not both be zero. The input
    ''' clearing in AgregarNuevoDetalle must run last, because MakeDatasetDetalle reads the input
    ''' controls.
    ''' </summary>
    Private Sub AgregarDetalle()

        If TxtConta1.Cuenta = 0 Then
            Principal.Mensaje("Ingrese una Cuenta", WinPopup1)
            TxtConta1.Focus()
            Exit Sub
        ElseIf TxtMoneda3.Text = "" And TxtMoneda4.Text = "" Then
            Principal.Mensaje("Ingrese el Importe del Debe o Haber", WinPopup1)
            TxtMoneda3.Focus()
            Exit Sub
        ElseIf TxtMoneda3.Text <> "" And TxtMoneda4.Text <> "" Then
            If CDec(TxtMoneda3.Text) = 0 And CDec(TxtMoneda4.Text) = 0 Then
                Principal.Mensaje("Ingrese el Importe del Debe o Haber", WinPopup1)
                TxtMoneda3.Focus()
                Exit Sub
            End If
        End If

        If TextBox3.Text = "" Then
            Principal.Mensaje("Ingrese el comentario", WinPopup1)
            TextBox3.Focus()
            Exit Sub
        End If

        MakeDatasetDetalle()
        MostrarDataGrid()
        AgregarNuevoDetalle()

        TxtConta1.Focus()
    End Sub
    ''' <summary>
    ''' With rows present, the grid is restyled, rebound and its current cell moved to the last row.
    ''' The currency and rate are then locked, because the amounts already entered are in that
    ''' currency. With no rows, the grid is unbound and the currency unlocked.
    ''' </summary>
    Private Sub MostrarDataGrid()
        Dim dr As DataGridCell
        Dim Last As Integer

        If Me.dtDetalle.Rows.Count <> 0 Then
            MakeStyleDetalle()

            Me.dgDetalle.DataSource = Me.dtDetalle
            Last = Me.dtDetalle.Rows.Count - 1
            dr = New DataGridCell(Last, 0)
            Me.dgDetalle.CurrentCell = dr

            BloquearMoneda()

        Else
            Me.dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing

            DesbloquearMoneda()

        End If
    End Sub
    ''' <summary>
    ''' Clears all line inputs and the balance fields. Setting EstadoDetalle and Linea back to 0
    ''' returns the editor to append mode.
    ''' </summary>
    Private Sub AgregarNuevoDetalle()

        TxtConta1.Reset = True
        TxtConta1.Tag = 0
        Label9.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TextBox3.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        EstadoDetalle = 0

        Linea = 0

        If Me.cmdGrabar.Enabled Then
            TxtConta1.Focus()
        Else
            Me.cmdNuevo.Focus()
        End If


    End Sub
    ''' <summary>
    ''' EstadoDetalle 2 means editing row Linea, where Linea is 1-based and so the row sits at index
    ''' Linea-1. Otherwise a row is appended with Lin = count+1; for example, with 3 rows the new
    ''' row gets Lin 4 at index 3. DEBE and HABER are stored from the controls' text.
    ''' </summary>
    Private Sub MakeDatasetDetalle()
        Dim intLinea As Integer

        If EstadoDetalle = 2 Then

            dtDetalle.Rows(Linea - 1).Item("CODPLANCUENTA") = TxtConta1.Tag
            dtDetalle.Rows(Linea - 1).Item("NUMPLANCUENTA") = TxtConta1.Cuenta
            dtDetalle.Rows(Linea - 1).Item("DESPLANCUENTA") = Label9.Text.Trim
            dtDetalle.Rows(Linea - 1).Item("DEBE") = TxtMoneda3.Text
            dtDetalle.Rows(Linea - 1).Item("HABER") = TxtMoneda4.Text
            dtDetalle.Rows(Linea - 1).Item("COMENTARIO") = TextBox3.Text.Trim
            Linea = 0
            EstadoDetalle = 0

        Else
            intLinea = dtDetalle.Rows.Count + 1

            Dim r As DataRow
            r = dtDetalle.NewRow
            r("Lin") = intLinea
            dtDetalle.Rows.Add(r)

            dtDetalle.Rows(intLinea - 1).Item("CODPLANCUENTA") = TxtConta1.Tag
            dtDetalle.Rows(intLinea - 1).Item("NUMPLANCUENTA") = TxtConta1.Cuenta
            dtDetalle.Rows(intLinea - 1).Item("DESPLANCUENTA") = Label9.Text.Trim
            dtDetalle.Rows(intLinea - 1).Item("DEBE") = TxtMoneda3.Text
            dtDetalle.Rows(intLinea - 1).Item("HABER") = TxtMoneda4.Text
            dtDetalle.Rows(intLinea - 1).Item("COMENTARIO") = TextBox3.Text.Trim

        End If

        MakeTotales()

    End Sub
    ''' <summary>
    ''' After a delete, LIN is renumbered from 1 so it stays equal to position+1, which
    ''' MakeDatasetDetalle's Linea-1 indexing relies on. Answering No only unselects the row. In
    ''' both cases the grid, totals and inputs are refreshed, which also leaves any edit mode.
    ''' </summary>
    Private Sub EliminarDetalle()

        If MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Asientos") = MsgBoxResult.Yes Then
            Try
                dtDetalle.Rows(dgDetalle.CurrentRowIndex).Delete()
                For i = 1 To dtDetalle.Rows.Count
                    dtDetalle.Rows(i - 1).Item("LIN") = i
                Next
            Catch ex As Exception
                Principal.Mensaje("Seleccione una Linea!", WinPopup1)
            End Try
        Else
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        End If

        MostrarDataGrid()
        MakeTotales()
        AgregarNuevoDetalle()

    End Sub

    Private Sub CargarLinea()

        TxtConta1.Text = Me.dtDetalle.Rows(Linea - 1).Item("NUMPLANCUENTA")
        TxtConta1.SetText(TxtConta1.Text)
        ' Calls the account's Validated handler directly so Tag, the description and the balance
        ' fields are refreshed for the loaded account.
        TxtConta1_Validated(Nothing, Nothing)
        TextBox3.Text = Me.dtDetalle.Rows(Linea - 1).Item("COMENTARIO")
        TxtMoneda3.TextoSQL(CDec(Me.dtDetalle.Rows(Linea - 1).Item("DEBE")))
        TxtMoneda4.TextoSQL(CDec(Me.dtDetalle.Rows(Linea - 1).Item("HABER")))

        MakeTotales()

        TxtConta1.Focus()
        ' Set last, so the next AgregarDetalle updates row Linea instead of appending.
        EstadoDetalle = 2

    End Sub

    ''' <summary>
    ''' Outside editing mode a click only moves focus away. Otherwise the value in the clicked row's
    ''' first grid column becomes Linea, and that row is loaded for editing.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        If Me.cmdGrabar.Enabled = False Then
            Me.cmdNuevo.Focus()
            Exit Sub
        End If

        Dim mGrid As DataGrid
        Dim hi As DataGrid.HitTestInfo
        Try
            mGrid = sender
            hi = mGrid.HitTest(e.X, e.Y)
            Linea = dgDetalle.Item(hi.Row, 0)
            dgDetalle.Select(hi.Row)
            CargarLinea()
        Catch
        Finally

        End Try

    End Sub
    Private Sub dgDetalle_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll
        If Me.cmdGrabar.Enabled Then
            TxtConta1.Focus()
        Else
            Me.cmdNuevo.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Takes the first row returned for the company's currency ordered by PRIORIDAD. If that fails
    ''' (for example, when no row exists), a message is shown and the form is cancelled.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dt1 As New DataTable

            dt1 = Principal.funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD").Tables("Table")

            TextBox2.Tag = dt1.Rows(0).Item("CODMONEDA")
            TextBox2.Text = dt1.Rows(0).Item("NUMMONEDA")
            Label6.Text = dt1.Rows(0).Item("DESMONEDA")

            MonedaCotizacion()

        Catch ex As Exception
            Principal.Mensaje("No existe moneda predeterminada", WinPopup1)
            Cancelar()
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' The rate fields (TxtMoneda1 and TxtMoneda8) get 0 decimals or CANDECIMALESIMPORTE depending
    ''' on DecimalPrincipal. The amount fields use canDecimales, which is 0 when the currency's
    ''' DECIMALES column is "0". canDecimales must be set before SaldoCuenta rounds with it.
    ''' </summary>
    Private Sub DecimalMoneda()
        If Not Principal.funcion.DecimalPrincipal(Principal.EmpCodigo) Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda8.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            TxtMoneda8.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If

        If Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox2.Tag, Principal.EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = Principal.CANDECIMALESIMPORTE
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
    Private Sub MonedaCotizacion()
        Try
            Dim ds1 As New DataSet

            DecimalMoneda()

            ds1 = Principal.funcion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox2.Tag, Fecha1.FechaCadena)

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()

            ' Binding Text to the dataset column copies the first row's rate into the control.
            ' Clearing the bindings straight after keeps that value without leaving a live link to
            ' ds1.
            TxtMoneda1.DataBindings.Add(New Binding("Text", ds1, "Table.Cotizacion1venta"))
            TxtMoneda8.DataBindings.Add(New Binding("Text", ds1, "Table.Cotizacion2venta"))

            TxtMoneda1.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()

            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)



        Catch
        Finally
            ' Runs even when the lookup threw, so a rate of "0" in either field always produces
            ' the warning.
            If TxtMoneda1.Text = "0" Or TxtMoneda8.Text = "0" Then
                Principal.Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", WinPopup1)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Sums DEBE and HABER over all rows, each passed through AjusteS, and shows the difference in
    ''' TxtMoneda2. For example, debits 100+0 and credits 60+40 give totals of 100 and 100 and a
    ''' difference of 0, meaning the entry balances.
    ''' </summary>
    Private Sub MakeTotales()
        Dim I As Integer
        Dim decDebe As Decimal = 0

        Dim decHaber As Decimal = 0

        For I = 0 To dtDetalle.Rows.Count - 1
            decDebe += Principal.funcion.AjusteS(CDec(dtDetalle.Rows(I).Item("DEBE")), 0)
            decHaber += Principal.funcion.AjusteS(CDec(dtDetalle.Rows(I).Item("HABER")), 0)
        Next

        TxtMoneda9.Text = decDebe
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)

        TxtMoneda10.Text = decHaber
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)

        TxtMoneda2.Text = decDebe - decHaber
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)

    End Sub
    ''' <summary>
    ''' Adds up TOTALDEUDOR, TOTALACREEDOR and SALDO over the returned rows for the account across
    ''' the fiscal period. Each total is divided by the TxtMoneda1 rate and rounded to canDecimales;
    ''' for example, a balance of 1500 at rate 3 shows 500.
    ''' </summary>
    Private Sub SaldoCuenta()
        Dim dt1 As New DataTable

        Dim TOTALDEUDOR As Decimal = 0
        Dim TOTALACREEDOR As Decimal = 0
        Dim SALDO As Decimal = 0
        Dim i As Integer

        dt1.Rows.Clear()

        dt1 = Me.SentAsientos.SaldoCuenta(CLng(Val(TxtConta1.Tag)), Principal.INICIOPERIODOFISCAL, Principal.FINPERIODOFISCAL, Principal.EmpCodigo)

        For i = 0 To dt1.Rows.Count - 1
            TOTALDEUDOR += CDec(dt1.Rows(i).Item("TOTALDEUDOR"))
            TOTALACREEDOR += CDec(dt1.Rows(i).Item("TOTALACREEDOR"))
            SALDO += CDec(dt1.Rows(i).Item("SALDO"))
        Next

        ' A zero rate clears the balance fields rather than dividing by zero.
        If CDec(TxtMoneda1.Text) = 0 Then
            TxtMoneda5.Text = ""
            TxtMoneda6.Text = ""
            TxtMoneda7.Text = ""
            Exit Sub
        End If
        TxtMoneda5.Text = Math.Round(TOTALDEUDOR / CDec(TxtMoneda1.Text), canDecimales)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)

        TxtMoneda6.Text = Math.Round(TOTALACREEDOR / CDec(TxtMoneda1.Text), canDecimales)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)

        TxtMoneda7.Text = Math.Round(SALDO / CDec(TxtMoneda1.Text), canDecimales)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
    End Sub
    ''' <summary>
    ''' Locking applies only in editing mode, whereas DesbloquearMoneda always re-enables both
    ''' fields.
    ''' </summary>
    Private Sub BloquearMoneda()
        If Me.cmdGrabar.Enabled Then
            TextBox2.Enabled = False
            TxtMoneda1.Enabled = False
        End If
    End Sub
    Private Sub DesbloquearMoneda()
        TextBox2.Enabled = True
        TxtMoneda1.Enabled = True
    End Sub


End Class
