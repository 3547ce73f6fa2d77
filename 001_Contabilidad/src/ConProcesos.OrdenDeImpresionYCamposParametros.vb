' Handles keyboard and option-button input for a form that edits a set of accounting parameter
' accounts and fields. Pressing the asterisk in any of the boxes TxtConta2 through TxtConta13
' opens a modal account search for the company in Principal.EmpCodigo. The chosen account's code
' is stored in one of the form-level temp_Cuenta fields, and its number is shown in the box. Enter
' walks focus down fixed chains of boxes that end at cmdAplicar, and some plain text boxes filter
' keys or fill a default when the asterisk is pressed. The option buttons switch the visible
' controls between a level-entry mode and a next-step mode, and cmdAceptar offers to call aplicar
' before closing.
Partial Public Class ConProcesos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' In this code these eight fields and the four below are written by the asterisk searches in
    ''' TxtConta2 through TxtConta13, one field per box in declaration order (TxtConta2 feeds
    ''' temp_CuentaIvaDebe, TxtConta9 feeds temp_CuentaDepreAcumulada). Each keeps Nothing until its
    ''' box's search ends with OK, and a later OK search overwrites it.
    ''' </summary>
    Dim temp_CuentaIvaDebe As String
    Dim temp_CuentaIvaHaber As String
    Dim temp_CuentaCompra As String
    Dim temp_CuentaUtilidad As String
    Dim temp_CuentaResultado As String
    Dim temp_CuentaRevaluo As String
    Dim temp_CuentaDepreciacion As String
    Dim temp_CuentaDepreAcumulada As String

    ''' <summary>
    ''' TxtConta10 to TxtConta13 feed these four fields in order, under the same rules as the fields
    ''' above.
    ''' </summary>
    Dim temp_CuentaTemporal1 As String
    Dim temp_CuentaTemporal2 As String
    Dim temp_CuentaTemporal3 As String
    Dim temp_CuentaTemporal4 As String
    ''' <summary>
    ''' Must hold an instance by the time TextBox13 receives an asterisk, because Maximo is called
    ''' on it there.
    ''' </summary>
    Dim sentFuncion As Funcion.Funcion

    Friend WithEvents cmdSiguiente2 As System.Windows.Forms.Button
    Friend WithEvents RadioOption4 As System.Windows.Forms.RadioButton
    Friend WithEvents dgOrden As System.Windows.Forms.DataGrid
    Friend WithEvents lblNivel As System.Windows.Forms.Label
    Friend WithEvents RadioOption7 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOption5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioOption6 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents cmdAplicar As System.Windows.Forms.Button
    ''' <summary>
    ''' The handlers below use the SetText, Mask and Cuenta members of these TextConta boxes.
    ''' </summary>
    Friend WithEvents TxtConta3 As TextConta.TxtConta
    Friend WithEvents TxtConta4 As TextConta.TxtConta
    Friend WithEvents TxtConta5 As TextConta.TxtConta
    Friend WithEvents TxtConta6 As TextConta.TxtConta
    Friend WithEvents TxtConta7 As TextConta.TxtConta
    Friend WithEvents TxtConta8 As TextConta.TxtConta
    Friend WithEvents TxtConta9 As TextConta.TxtConta
    Friend WithEvents TxtConta10 As TextConta.TxtConta
    Friend WithEvents TxtConta11 As TextConta.TxtConta
    Friend WithEvents TxtConta12 As TextConta.TxtConta
    Friend WithEvents TxtConta13 As TextConta.TxtConta
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents cmdReestablecer As System.Windows.Forms.Button
    Friend WithEvents TxtConta2 As TextConta.TxtConta
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TxtConta14 As TextConta.TxtConta
    Friend WithEvents TxtConta15 As TextConta.TxtConta

#Region "Buscar Orden de Impresion"

    ''' <summary>
    ''' Disables cmdReestablecer and underlines this option. When neither RadioOption5 nor
    ''' RadioOption6 is checked, both get AutoCheck, so a click on either one checks it before its
    ''' Click event. The Click handlers below rely on this because they act only when Checked is
    ''' already True.
    ''' </summary>
    Private Sub RadioOption4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption4.CheckedChanged
        cmdReestablecer.Enabled = False
        ' A new 8.25-point Microsoft Sans Serif font is built on each change; in this region an
        ' underline marks the selected option and a regular font marks the others.
        RadioOption4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        If Not RadioOption5.Checked And Not RadioOption6.Checked Then

            RadioOption5.AutoCheck = True
            RadioOption6.AutoCheck = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change of Checked, so the underline is applied whether the option was just
    ''' checked or unchecked.
    ''' </summary>
    Private Sub RadioOption7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption7.CheckedChanged
        RadioOption7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub

    Private Sub RadioOption1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption1.Click

    End Sub

    ''' <summary>
    ''' Switches to level entry, but only while RadioOption7 is unchecked; a click while
    ''' RadioOption7 is checked leaves every control as it was.
    ''' </summary>
    Private Sub RadioOption5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption5.Click
        If RadioOption5.Checked = True And RadioOption7.Checked = False Then
            ' The underline moves to RadioOption5 and RadioOption6 goes back to regular, so only
            ' one of the pair looks selected.
            RadioOption5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadioOption6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            ' lblNivel and TxtConta1 appear and the order grid hides, so the user types a level
            ' instead of reading the grid.
            lblNivel.Visible = True
            TxtConta1.Visible = True
            dgOrden.Visible = False
            ' The box is emptied, its Mask is reassigned from itself and Cuenta is zeroed before
            ' focus lands there, so nothing from an earlier pass remains in it.
            TxtConta1.Text = ""
            TxtConta1.Mask = TxtConta1.Mask
            TxtConta1.Cuenta = 0
            TxtConta1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors RadioOption5_Click under the same RadioOption7 guard, but leads to the next-step
    ''' button instead of the level input.
    ''' </summary>
    Private Sub RadioOption6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption6.Click
        If RadioOption6.Checked = True And RadioOption7.Checked = False Then
            RadioOption5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadioOption6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            ' The level input and the grid both hide, so this mode works from the button alone.
            lblNivel.Visible = False
            TxtConta1.Visible = False
            dgOrden.Visible = False
            TxtConta1.Text = ""
            TxtConta1.Mask = TxtConta1.Mask
            ' cmdSiguiente2 is enabled because this mode needs no level, and focusing it lets
            ' Enter or Space press it straight away.
            cmdSiguiente2.Enabled = True
            cmdSiguiente2.Focus()
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Asterisk opens the account search for TxtConta2, and Enter moves to TxtConta3. Keys are
    ''' compared through Asc, so 42 is the asterisk and 13 is Enter; all other keys pass to the box
    ''' untouched.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            ' A fresh BuscarCuenta dialog is built on each asterisk and disposed at the end of the
            ' branch, whatever the dialog result.
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            ' The fragment begins with "and", so it can only follow another condition; it limits
            ' the list to rows whose asentable column is 1.
            frm.CargarConoSinAsentables("  and asentable = 1")
            ' Queries PLANCUENTAS for the company in Principal.EmpCodigo, matched on CODEMPRESA,
            ' and names the code, number, description and SUBCUENTA columns; the reader is handed
            ' to the dialog for display.
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            ' Only OK changes anything; cancelling leaves both temp_CuentaIvaDebe and the box text
            ' as they were.
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                ' Val reads the leading number of the code, and the result is stored as text:
                ' "00123" becomes "123", "12x" becomes "12", and a code with no leading digits
                ' becomes "0".
                temp_CuentaIvaDebe = Val(datos.CodBuscarCuenta)
                ' The box shows the account number, while the field keeps the code, so the text on
                ' screen and the stored value come from different columns of the same row.
                TxtConta2.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta3.Focus()
        End If

        ' KeyAscii is not reassigned in this handler, so this only marks a NUL character as
        ' handled.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Same search as TxtConta2, but the code goes to temp_CuentaIvaHaber and Enter moves on to
    ''' TxtConta4.
    ''' </summary>
    Private Sub TxtConta3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            ' As in every search box here, only a dialog closed with OK writes the field and the
            ' box.
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaIvaHaber = Val(datos.CodBuscarCuenta)
                TxtConta3.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta4.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaCompra, and Enter passes focus to TxtConta5.
    ''' </summary>
    Private Sub TxtConta4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaCompra = Val(datos.CodBuscarCuenta)
                TxtConta4.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta5.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaUtilidad, and Enter passes focus to TxtConta6.
    ''' </summary>
    Private Sub TxtConta5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaUtilidad = Val(datos.CodBuscarCuenta)
                TxtConta5.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta6.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaResultado, and Enter passes focus to TxtConta7.
    ''' </summary>
    Private Sub TxtConta6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaResultado = Val(datos.CodBuscarCuenta)
                TxtConta6.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta7.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaRevaluo, and Enter passes focus to TxtConta8.
    ''' </summary>
    Private Sub TxtConta7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaRevaluo = Val(datos.CodBuscarCuenta)
                TxtConta7.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta8.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaDepreciacion, and Enter passes focus to TxtConta9.
    ''' </summary>
    Private Sub TxtConta8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaDepreciacion = Val(datos.CodBuscarCuenta)
                TxtConta8.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta9.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaDepreAcumulada, the last of the first eight
    ''' fields, and Enter passes focus to TxtConta10.
    ''' </summary>
    Private Sub TxtConta9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaDepreAcumulada = Val(datos.CodBuscarCuenta)
                TxtConta9.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta10.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaTemporal1, and Enter passes focus to TxtConta11.
    ''' </summary>
    Private Sub TxtConta10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta10.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaTemporal1 = Val(datos.CodBuscarCuenta)
                TxtConta10.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta11.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaTemporal2, and Enter passes focus to TxtConta12.
    ''' </summary>
    Private Sub TxtConta11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta11.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaTemporal2 = Val(datos.CodBuscarCuenta)
                TxtConta11.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta12.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' The search result code goes to temp_CuentaTemporal3, and Enter passes focus to TxtConta13.
    ''' </summary>
    Private Sub TxtConta12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta12.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaTemporal3 = Val(datos.CodBuscarCuenta)
                TxtConta12.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta13.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' This is the last box with a search: the code goes to temp_CuentaTemporal4 and Enter moves to
    ''' TxtConta14.
    ''' </summary>
    Private Sub TxtConta13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta13.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 42 Then
            Dim frm As New BuscarCuenta
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            Dim empresa As Long
            frm.Text = "Buscar cuenta contable"
            frm.CargarConoSinAsentables("  and asentable = 1")
            rs = buscar.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                datos = frm.ResultadoBusqueda
                temp_CuentaTemporal4 = Val(datos.CodBuscarCuenta)
                TxtConta13.SetText((datos.NumBuscarCuenta))
            End If
            frm.Dispose()
        End If
        If KeyAscii = 13 Then
            TxtConta14.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' TextBox1 to TextBox8 form an Enter chain in which each box passes focus to the next; other
    ''' keys are left for the box to handle.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        ' Asterisk opens a generic search titled "Moneda" over the CODMODELO and DESMODELO columns
        ' of MODELO. Enter is tested first, and the two keys never overlap.
        If KeyAscii = 42 Then
            Dim frm As New ConBuscar
            Dim buscar As New Funcion.Funcion
            Dim rs As SqlClient.SqlDataReader
            frm.Text = "Moneda"
            rs = buscar.ConBuscar("CODMODELO", "DESMODELO", "MODELO", 0)
            frm.Cargar_Datos(rs)
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim datos As Parametros
                Dim modelo As New SentModelo.Modelo
                Dim ds As New DataSet
                datos = frm.ResultadoBusqueda
                ' Clearing first stops a second search from adding another Text binding on top of
                ' the first; two bindings on one property throw.
                TextBox3.DataBindings.Clear()
                ' The DataSet is fetched for the chosen code, and the bindings below reach its
                ' table named Table.
                ds = modelo.DsRecorrerDescripcion(datos.CodBuscar)
                ' Adding each binding copies the current row's value into the property, so Text
                ' ends up showing the description and Tag carries the model code.
                TextBox3.DataBindings.Add(New Windows.Forms.Binding("Text", ds, "Table.DESMODELO"))
                TextBox3.DataBindings.Add(New Windows.Forms.Binding("Tag", ds, "Table.CODMODELO"))
                ' Removing the bindings right away leaves the copied values as ordinary property
                ' values, so the box no longer tracks the DataSet that is disposed next.
                TextBox3.DataBindings.Clear()
                ds.Dispose()
            End If
            frm.Dispose()

            ' Marked handled so the asterisk itself is not typed into the description.
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox5.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox6.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox8.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox9.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Date box: only digits, slash, Backspace (character 8), Enter (13) and asterisk pass. For
    ''' example, "a" is not found by InStr, so KeyAscii becomes 0 and the key is swallowed below,
    ''' while "5" reaches the box.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim num As Object = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Return) & "*"
        If InStr(num, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter moves to TextBox10, which has no handler here.
                TextBox10.Focus()
            End If
            If KeyAscii = 42 Then
                ' Asterisk replaces the whole text with "01/01/" followed by the current year from
                ' Now, and the asterisk itself is kept out of the box.
                TextBox9.Text = "01/01/" & Now.Year
                e.Handled = True
            End If
        End If

        ' Here this check does the real filtering, because rejected keys were set to 0 above.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox14, and asterisk fills the box with what sentFuncion.Maximo returns
    ''' for CODASIENTO and ASIENTOS. No key filter applies here, so any typed character is accepted.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox14.Focus()
        End If
        If KeyAscii = 42 Then
            TextBox13.Text = sentFuncion.Maximo("CODASIENTO", "ASIENTOS")
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Accepts only digits, Backspace and Enter; unlike TextBox9, slash and asterisk are rejected.
    ''' Enter moves to TextBox15.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim num As Object = "0123456789" & Chr(Keys.Back) & Chr(Keys.Return)
        If InStr(num, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else

            If KeyAscii = 13 Then
                TextBox15.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Uses the same digit filter, and Enter puts focus on cmdAplicar, so the keyboard path through
    ''' these boxes ends at the apply button.
    ''' </summary>
    Private Sub TextBox15_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox15.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim num As Object = "0123456789" & Chr(Keys.Back) & Chr(Keys.Return)
        If InStr(num, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdAplicar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Closes the form, first offering to apply when cmdAplicar is enabled, which this code treats
    ''' as the sign of changes not yet applied. The form closes on every path that returns normally:
    ''' when apply is disabled, on any answer other than Yes, and after aplicar returns.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click

        If cmdAplicar.Enabled = True Then
            Dim frm As New frmMensaje
            frm.lblMensaje.Text = "No desea guardar sus cambios?"
            frm.ShowDialog()
            ' Only a Yes answer to the prompt leads to aplicar.
            If frm.DialogResult = Windows.Forms.DialogResult.Yes Then
                ' Focus steps through every account box from TxtConta2 to TxtConta15 and then back
                ' to TxtConta2. Each move takes focus from the previous box, which raises that
                ' box's Leave and Validating events, so any handler on those events runs for every
                ' box. The final return to TxtConta2 makes TxtConta15 lose focus too.
                TxtConta2.Focus()
                TxtConta3.Focus()
                TxtConta4.Focus()
                TxtConta5.Focus()
                TxtConta6.Focus()
                TxtConta7.Focus()
                TxtConta8.Focus()
                TxtConta9.Focus()
                TxtConta10.Focus()
                TxtConta11.Focus()
                TxtConta12.Focus()
                TxtConta13.Focus()
                TxtConta14.Focus()
                TxtConta15.Focus()

                TxtConta2.Focus()
                ' aplicar is called only after the focus pass, so it sees each box as it stands
                ' once that box has lost focus.
                aplicar()
            End If

        End If
        Me.Close()

    End Sub


End Class
