' Drives the form's detail entry: picking grid rows for editing, framing the focused entry box,
' filtering and routing keys, and capping each row's gravada and exenta amounts against the header
' totals. CalcularTotalaux rebuilds per-side sums (TxtMoneda11/12/15/16) and remaining amounts
' (Label22/23/29/30) from detCuenta. validar reads those sums, and the copy keys paste the
' remaining amounts into the entry boxes. In this file only CalcularTotalaux writes these figures,
' so they reflect detCuenta as of its last run. ComboBox1.Tag holds the current side (0 or 1), and
' Linea holds the 1-based edited row, with 0 meaning none.
Imports Contabilidad.modulo
Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles dgDetalle.MouseUp
        Try
            Dim hti As DataGrid.HitTestInfo
            Dim dg As DataGrid = sender
            hti = dg.HitTest(e.X, e.Y)
            ' Rows can be picked for editing only while cmdGrabar is enabled. Linea is stored
            ' 1-based so that 0 stays free to mean no row, which is what validar assumes.
            If cmdGrabar.Enabled Then
                Linea = hti.Row + 1
                dgDetalle.Select(hti.Row)
                CargarLinea()
            End If
        Catch
        Finally

        End Try
    End Sub
    Private Sub Borrar2_Click(sender As Object, e As EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub
    Private Sub Volcar2_Click(sender As Object, e As EventArgs) Handles Volcar2.Click
        txtFocus.Text = "linea"
        txtFocus.Focus()
    End Sub
    Private Sub Nuevo1_Click(sender As Object, e As EventArgs) Handles Nuevo1.Click
        limpiarDetalle()
        TxtConta3.Focus()
    End Sub
    ''' <summary>
    ''' Draws a stepped frame of six thin line controls around control a, reaching 25 pixels above
    ''' it, and shows or hides that frame. Example: a at (100,50), 80 wide and 20 high, gives a top
    ''' bar at y 25 from x 98 to 162, a step down at x 162 to y 50, a short bar at y 48 from 164 to
    ''' 179, a right side from y 48 to 70, a bottom at y 69 from 98 to 182, and a left side from y
    ''' 25 to 70.
    ''' </summary>
    Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        ' The lines are brought to the front first so they draw over the neighbouring controls
        ' they overlap.
        lineav1.BringToFront()
        LineaV2.BringToFront()
        LineaV3.BringToFront()
        LineaV4.BringToFront()
        LineaV5.BringToFront()
        LineaV6.BringToFront()
        lineav1.Visible = Mostrar
        LineaV2.Visible = Mostrar
        LineaV3.Visible = Mostrar
        LineaV4.Visible = Mostrar
        LineaV5.Visible = Mostrar
        LineaV6.Visible = Mostrar
        lineav1.SetBounds(a.Location.X - 2, a.Location.Y - 25, 3, 45)
        LineaV2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        LineaV3.SetBounds(a.Location.X + a.Width - 1, a.Location.Y - 2, 3, a.Height + 2)
        LineaV4.SetBounds(a.Location.X + a.Width - 16, a.Location.Y - 2, 15, 3)
        LineaV5.SetBounds(a.Location.X + a.Width - 18, a.Location.Y - 25, 3, 25)
        LineaV6.SetBounds(a.Location.X - 2, a.Location.Y - 25, a.Width - 16, 3)

    End Sub
    Private Sub TxtConta3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.LostFocus
        ' Each entry box calls MoverLinea with True on GotFocus and False on LostFocus, so one
        ' shared set of six lines follows the focus.
        MoverLinea(sender, False)
        Label24.Visible = False
    End Sub
    Private Sub TxtConta3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta3.GotFocus
        MoverLinea(sender, True)
        Label24.Visible = True
    End Sub

    Private Sub TextBox9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub TxtMoneda14_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda14.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda14_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda14.LostFocus
        MoverLinea(sender, False)
        ' Leaving TxtMoneda14 hides these labels; nothing in this file shows them.
        Label38.Visible = False
        Label41.Visible = False
        Label48.Visible = False
        Label49.Visible = False
        Label44.Visible = False
        Label45.Visible = False
        Label52.Visible = False
        Label53.Visible = False
    End Sub

    Private Sub TxtMoneda13_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda13.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TxtMoneda13_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda13.LostFocus
        MoverLinea(sender, False)
        Label51.Visible = False
        Label43.Visible = False
        Label50.Visible = False
        Label42.Visible = False
        Label46.Visible = False
        Label47.Visible = False
        Label54.Visible = False
        Label55.Visible = False

    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub ComboBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub TextBox10_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox10_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub TxtMoneda13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda13.KeyPress
        Dim Key As Short

        Key = Asc(e.KeyChar)
        ' Only digits, minus, point, comma, backspace (8) and Enter (13) pass. Any other key is
        ' zeroed and swallowed through e.Handled.
        Dim permitidos As Object = "-.,0123456789" & Chr(8) & Chr(13)
        If InStr(permitidos, Chr(Key)) = 0 Then
            Key = 0
        Else
            ' After moving focus to TextBox10, Enter is still let through, since Key stays 13.
            If Key = 13 Then
                TextBox10.Focus()
            End If
        End If
        If Key = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Caps the amount in the gravada box by the side's total as TxtMoneda13_Validated does
    ''' (debit TxtMoneda4, credit TxtMoneda8, plus TxtMoneda9) and the exenta box by TxtMoneda3, first
    ''' alone and then summed with the rows of the same codTipo. Returns False on the first check
    ''' that fails.
    ''' </summary>
    Private Function validar(ByVal exenta As TxtMoneda.TxtMoneda, ByVal tipo As Byte, ByVal gravada As TxtMoneda.TxtMoneda) As Boolean
        ' Blank boxes are written back as 0 so the CDec calls below get a number; this also
        ' changes what the user sees.
        If exenta.Text = "" Then exenta.Text = 0
        If gravada.Text = "" Then gravada.Text = 0
        If TxtMoneda3.Text = "" Then TxtMoneda3.Text = 0
        Dim tipoAux As Byte
        Dim gravadaAux As Decimal
        Dim exentaAux As Decimal
        Dim sumaDetalle As Decimal
        Dim TxtGravada As Decimal = CDec(gravada.Text)
        Dim TxtExenta As Decimal = CDec(exenta.Text)
        Dim IvaGravada As Decimal = CDec(TxtMoneda3.Text)
        ' The names are crossed: IvaExenta is the side's total that caps gravada, and IvaGravada
        ' is TxtMoneda3, which caps exenta. Example: tipo 1 with TxtMoneda8 = 900 and TxtMoneda9 =
        ' 100 gives a gravada cap of 1000.
        Dim IvaExenta As Decimal = CDec(If(tipo = 0, TxtMoneda4, TxtMoneda8).Text) + CDec(TxtMoneda9.Text)
        Dim total As Decimal = 0
        Dim AuxI As Integer
        validar = True
        If TxtGravada > IvaExenta Or TxtExenta > IvaGravada Then
            validar = False
            Exit Function
        End If
        If tipo = 0 Then
            ' For a new row Linea is 0, so the aux values stay 0 and nothing is subtracted.
            ' exentaAux holds the edited row's Gravada and gravadaAux its Exenta, matching how
            ' each is subtracted below.
            If Not Linea = 0 Then
                gravadaAux = CDec(detCuenta.Rows(Linea - 1)("Exenta"))
                exentaAux = CDec(detCuenta.Rows(Linea - 1)("Gravada"))
                tipoAux = CByte(detCuenta.Rows(Linea - 1)("codTipo"))
            End If
            If Not TxtGravada = 0 Then
                sumaDetalle = 0
                For AuxI = 0 To detCuenta.Rows.Count - 1
                    If detCuenta.Rows(AuxI)("CodTipo") = 0 Then sumaDetalle += detCuenta.Rows(AuxI)("Gravada")
                Next
                ' An edited row is already in sumaDetalle, so its old value is replaced rather than
                ' added twice. Example: the tipo-0 Gravada sum is 300, including 100 from the
                ' edited row, and 150 is entered, so 300 - 100 + 150 = 350 is compared with
                ' TxtMoneda8.
                If tipo = tipoAux Then
                    total = sumaDetalle - exentaAux + TxtGravada
                Else
                    total = sumaDetalle + TxtGravada
                End If
                If total > IvaExenta Then
                    Return False
                ElseIf TxtGravada + (CDec(TxtMoneda15.Text) - exentaAux) > IvaExenta Then
                    Return False
                End If
            End If
            If Not TxtExenta = 0 Then
                sumaDetalle = 0
                For AuxI = 0 To detCuenta.Rows.Count - 1
                    ' Example: TxtMoneda3 = 500 and the tipo-0 Exenta rows sum to 200, including
                    ' 50 from the edited row. Entering 120 gives 200 - 50 + 120 = 270, which stays
                    ' under 500 and passes.
                    If detCuenta.Rows(AuxI)("CodTipo") = 0 Then sumaDetalle += detCuenta.Rows(AuxI)("Exenta")
                Next
                If tipo = tipoAux Then
                    total = sumaDetalle - gravadaAux + TxtExenta
                Else
                    total = sumaDetalle + TxtExenta
                End If
                If total > IvaGravada Then
                    Return False
                ElseIf TxtExenta + (CDec(TxtMoneda11.Text) - gravadaAux) > IvaGravada Then
                    Return False
                End If
            End If
        Else
            ' Same checks for the other side, counting only rows whose CodTipo is 1 and using
            ' TxtMoneda16 and TxtMoneda12 as the running sums.
            If Not Linea = 0 Then
                gravadaAux = CDec(detCuenta.Rows(Linea - 1)("Exenta"))
                exentaAux = CDec(detCuenta.Rows(Linea - 1)("Gravada"))
                tipoAux = CByte(detCuenta.Rows(Linea - 1)("codTipo"))
            End If
            If Not TxtGravada = 0 Then
                sumaDetalle = 0
                For AuxI = 0 To detCuenta.Rows.Count - 1
                    If detCuenta.Rows(AuxI)("CodTipo") = 1 Then sumaDetalle += detCuenta.Rows(AuxI)("Gravada")
                Next
                If tipo = tipoAux Then
                    total = sumaDetalle - exentaAux + TxtGravada
                Else
                    total = sumaDetalle + TxtGravada
                End If
                If total > IvaExenta Then
                    Return False
                ElseIf TxtGravada + (CDec(TxtMoneda16.Text) - exentaAux) > IvaExenta Then
                    Return False
                End If
            End If
            If Not TxtExenta = 0 Then
                sumaDetalle = 0
                For AuxI = 0 To detCuenta.Rows.Count - 1
                    If detCuenta.Rows(AuxI)("CodTipo") = 1 Then sumaDetalle += detCuenta.Rows(AuxI)("Exenta")
                Next
                If tipo = tipoAux Then
                    total = sumaDetalle - gravadaAux + TxtExenta
                Else
                    total = sumaDetalle + TxtExenta
                End If
                If total > IvaGravada Then
                    Return False
                ElseIf TxtExenta + (CDec(TxtMoneda12.Text) - gravadaAux) > IvaGravada Then
                    Return False
                End If
            End If
        End If
        ' modifica is cleared only when every check passes; a False return leaves it unchanged.
        modifica = False
    End Function
    ''' <summary>
    ''' Recomputes from detCuenta the per-side Gravada sums (TxtMoneda15 for CodTipo 0, TxtMoneda16
    ''' otherwise) and Exenta sums (TxtMoneda11, TxtMoneda12). It also sets the remaining room,
    ''' Label29/Label30 for gravada and Label22/Label23 for exenta. Example: TxtMoneda4 = 1000,
    ''' TxtMoneda9 = 100 and two CodTipo-0 rows with Gravada 300 and 200 leave TxtMoneda15 at 500
    ''' and Label29 at 1100 - 500 = 600.
    ''' </summary>
    Private Sub CalcularTotalaux()
        Dim IvaGravada As Decimal = CDec(TxtMoneda3.Text)
        Dim IvaExenta As Decimal = CDec(TxtMoneda4.Text)
        ' The sums restart at 0 so repeated calls do not accumulate.
        TxtMoneda11.Text = 0
        TxtMoneda12.Text = 0
        TxtMoneda15.Text = 0
        TxtMoneda16.Text = 0
        Label22.Text = (TxtMoneda3.Text)
        Label23.Text = (TxtMoneda3.Text)
        Label29.Text = CDec(TxtMoneda4.Text) + CDec(TxtMoneda9.Text)
        Label30.Text = CDec(TxtMoneda8.Text) + CDec(TxtMoneda9.Text)
        Dim I As Integer
        For I = 0 To detCuenta.Rows.Count - 1
            If detCuenta.Rows(I)("CodTipo") = 0 Then
                If Not detCuenta.Rows(I)("Gravada") = 0 Then
                    TxtMoneda15.Text = CDec(TxtMoneda15.Text) + detCuenta.Rows(I)("Gravada")
                    Label29.Text = CDec(Label29.Text) - detCuenta.Rows(I)("Gravada")
                    ' Each updated sum is also passed to TextoSQL right after its Text is set.
                    TxtMoneda15.TextoSQL(TxtMoneda15.Text)
                End If
                If Not detCuenta.Rows(I)("Exenta") = 0 Then
                    TxtMoneda11.Text = CDec(TxtMoneda11.Text) + detCuenta.Rows(I)("Exenta")
                    Label22.Text = CDec(Label22.Text) - detCuenta.Rows(I)("Exenta")
                    TxtMoneda11.TextoSQL(TxtMoneda11.Text)
                End If
            Else
                If Not detCuenta.Rows(I)("Gravada") = 0 Then
                    TxtMoneda16.Text = CDec(TxtMoneda16.Text) + detCuenta.Rows(I)("Gravada")
                    Label30.Text = CDec(Label30.Text) - detCuenta.Rows(I)("Gravada")
                    TxtMoneda16.TextoSQL(TxtMoneda16.Text)
                End If
                If Not detCuenta.Rows(I)("Exenta") = 0 Then
                    TxtMoneda12.Text = CDec(TxtMoneda12.Text) + detCuenta.Rows(I)("Exenta")
                    Label23.Text = CDec(Label23.Text) - detCuenta.Rows(I)("Exenta")
                    TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                End If

            End If

        Next


    End Sub
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated
        If TxtMoneda3.Text.Trim = "" Then TxtMoneda3.Text = 0
        ' Only in modify mode, shown by the save button's caption, is TxtMoneda3 checked against
        ' the exenta already allocated on either side. A smaller value shows a message and returns
        ' focus to the box.
        If cmdGrabar.Text = "&Grabar Mod." Then
            If (CDec(TxtMoneda3.Text) < CDec(TxtMoneda11.Text) Or CDec(TxtMoneda3.Text) < CDec(TxtMoneda12.Text)) Then
                Mensaje("Valor incorrecto..verifique")
                TxtMoneda3.Focus()
            End If
        End If

    End Sub

    Private Sub TxtMoneda8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda8.Validated
        ' Blank becomes 0 so CalcularTotalaux and validar can convert it.
        If TxtMoneda8.Text.Trim = "" Then TxtMoneda8.Text = 0
    End Sub

    Private Sub TxtMoneda9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda9.Validated
        If TxtMoneda9.Text.Trim = "" Then TxtMoneda9.Text = 0
    End Sub

    Private Sub TxtMoneda13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda13.KeyDown
        ' The Left and Right arrows step focus along TextBox9, ComboBox1, TxtMoneda14, TxtMoneda13
        ' and TextBox10.
        If e.KeyCode = Keys.Left Then TxtMoneda14.Focus()
        If e.KeyCode = Keys.Right Then TextBox10.Focus()
        ' Ctrl+C fills the box with the remaining gravada of the side picked by ComboBox1.Tag
        ' (Label29 for 0, Label30 otherwise). Points are replaced by spaces before the text goes
        ' to TextoSQL.
        If e.Control And e.KeyCode = Keys.C Then
            Dim a As String
            If ComboBox1.Tag = 0 Then
                a = Label29.Text
            Else
                a = Label30.Text
            End If
            a = a.Replace(".", " ")
            TxtMoneda13.TextoSQL(a)
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda14.KeyDown
        If e.KeyCode = Keys.Left Then ComboBox1.Focus()
        If e.KeyCode = Keys.Right Then TxtMoneda13.Focus()
        ' Ctrl+Alt+C does the same with the remaining exenta, Label22 or Label23.
        If e.Control And e.Alt And e.KeyCode = Keys.C Then
            Dim a As String
            If ComboBox1.Tag = 0 Then
                a = Label22.Text
            Else
                a = Label23.Text
            End If
            a = a.Replace(".", " ")
            TxtMoneda14.TextoSQL(a)
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Left Then TextBox9.Focus()
        If e.KeyCode = Keys.Right Then TxtMoneda14.Focus()
        ' H and D switch the side to Tag 1 or Tag 0, which decides which labels the copy keys
        ' read.
        If e.KeyCode = Keys.H Then ComboBox1.Text = "ABER" : ComboBox1.Tag = 1
        If e.KeyCode = Keys.D And Not e.Control Then ComboBox1.Text = "EBE" : ComboBox1.Tag = 0
        ' Ctrl+D skips the plain D test above, so Tag keeps the current side and its remainder is
        ' copied.
        If e.Control And e.KeyCode = Keys.D Then
            If ComboBox1.Tag = 0 Then
                ' Unlike the Ctrl+Alt+C path, this copy sets Text directly, without the point
                ' replacement or TextoSQL.
                TxtMoneda14.Text = Label22.Text
            Else
                TxtMoneda14.Text = Label23.Text
            End If
            e.Handled = True
        End If
    End Sub

End Class
