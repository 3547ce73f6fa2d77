''' <summary>
''' Reverts the journal entries generated from the multi-account purchase book (CONCOMPRAS rows
''' without CODIVA that have lines in CONCOMPRASDETALLE) for the ranges entered, through
''' sentGenerar.Generar.RevertirLibroCompraMIvaMCuenta.
''' </summary>
Public Class ReversionLibroCompraMIvaMCuenta

    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupAutoHideSpeed = tiempo
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Function funFecha() As String
        funFecha = Format(Now, "dd") + "/" + Format(Now, "MM") + "/" + Format(Now, "yyyy")
    End Function

    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Fecha de Compra"
        Label2.Text = "Hasta Fecha de Compra"
        Label3.Text = "Desde Nº de Compra"
        Label4.Text = "Hasta Nº de Compra"
        Label5.Text = "Desde Nº de Comprobante"
        Label6.Text = "Hasta Nº de Comprobante"
    End Sub

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim objFunciones As New Funcion.Funcion
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        Dim unControl As Control
        For Each unControl In elControl.Controls()
            AddHandler unControl.KeyPress, AddressOf Salir
            If unControl.GetType.Name = "TextBox" Or unControl.GetType.Name = "RadioButton" Or unControl.GetType.Name = "TxtConta" Or unControl.GetType.Name = "ComboBox" Or unControl.GetType.Name = "TxtMoneda" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR1), objFunciones.ColorGreen(CONCOLOR1), objFunciones.ColorBlue(CONCOLOR1))
            End If
            If unControl.GetType.Name = "Label" Or unControl.GetType.Name = "GroupBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR2), objFunciones.ColorGreen(CONCOLOR2), objFunciones.ColorBlue(CONCOLOR2))
            End If
            If unControl.GetType.Name = "CheckBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR4), objFunciones.ColorGreen(CONCOLOR4), objFunciones.ColorBlue(CONCOLOR4))
            End If
            If unControl.GetType.Name = "Button" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR3), objFunciones.ColorGreen(CONCOLOR3), objFunciones.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then Me.Close()
    End Sub

    Private Sub ReversionLibroCompraMIvaMCuenta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub cmdRevertir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRevertir.MouseLeave
        cmdRevertir.ForeColor = Color.Black
    End Sub

    Private Sub cmdRevertir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRevertir.MouseMove
        cmdRevertir.ForeColor = Color.LightSeaGreen
    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave
        cmdSalir.ForeColor = Color.Black
    End Sub

    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove
        cmdSalir.ForeColor = Color.LightSeaGreen
    End Sub

    ''' <summary>
    ''' Dates take digits and '/', '*' loads today; Enter moves to the next field.
    ''' </summary>
    Private Sub Fechas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If InStr("0123456789/" & Chr(8) & Chr(13) & Chr(42), Chr(tecla)) = 0 Then
            e.Handled = True
            Exit Sub
        End If
        If tecla = 13 Then Me.SelectNextControl(CType(sender, Control), True, True, False, True)
        If tecla = 42 Then
            CType(sender, TextBox).Text = funFecha()
            If sender Is TextBox1 Then
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
            Else
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
            End If
            e.Handled = True
        End If
    End Sub

    Private Sub Otros_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress, NumericUpDown2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress
        If Asc(e.KeyChar) = 13 Then Me.SelectNextControl(CType(sender, Control), True, True, False, True)
    End Sub

    Private Sub Fechas_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        If caja.Text.Trim <> "" Then
            If Not IsDate(caja.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                caja.Focus()
            Else
                caja.Text = CDate(caja.Text)
            End If
        End If
    End Sub

    Private Sub cmdRevertir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRevertir.Click
        If TextBox1.Text = "" And TextBox2.Text = "" And TextBox3.Text = "" And TextBox4.Text = "" And NumericUpDown1.Value = 0 And NumericUpDown2.Value = 0 Then
            Mensaje("No ha cargado ningún parametro", 5000)
            TextBox1.Focus()
            Exit Sub
        End If

        Dim Mensajes As New frmMensaje
        Mensajes.lblMensaje.Text = "Desea Revertir los Asientos?"
        Mensajes.ShowDialog()
        If Mensajes.DialogResult = Windows.Forms.DialogResult.Yes Then
            Revertir()
        End If
        Mensajes.Dispose()
    End Sub

    Private Sub Revertir()
        If NumericUpDown1.Value <> 0 Or NumericUpDown2.Value <> 0 Then
            If NumericUpDown2.Value < NumericUpDown1.Value Then
                Mensaje("Hasta Nº de Compra debe ser mayor a Desde Nº", 5000)
                NumericUpDown2.Focus()
                Exit Sub
            End If
        End If
        If TextBox1.Text <> "" And Not IsDate(TextBox1.Text) Then
            Mensaje("Debe cargar una fecha para Desde Fecha de Compra", 5000)
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text <> "" And Not IsDate(TextBox2.Text) Then
            Mensaje("Debe cargar una fecha para Hasta Fecha de Compra", 5000)
            TextBox2.Focus()
            Exit Sub
        End If

        Dim obj As New sentGenerar.Generar
        Dim asientos() As String
        Dim i As Integer = 1
        Dim bandera As Boolean = True
        Dim textoMensaje As String

        Me.Cursor = Cursors.WaitCursor
        Try
            asientos = obj.RevertirLibroCompraMIvaMCuenta(UsuCodigo, EmpCodigo, TextBox1.Text, TextBox2.Text, NumericUpDown1.Value, NumericUpDown2.Value, TextBox3.Text, TextBox4.Text)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Mensaje("Ha ocurrido un Error al Revertir los Asientos", 5000)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default

        ' The result is read from index 1 until the first empty, 0 or -1 slot; -1 in slot 1 means
        ' that no voucher matched.
        textoMensaje = "Asientos Revertidos " & vbCrLf & "Nros.:  "
        If Val(asientos(1)) = -1 Then
            textoMensaje = "No hay Asientos para revertir"
        Else
            While bandera
                If Val(asientos(i)) <> 0 And Val(asientos(i)) <> -1 Then
                    textoMensaje = textoMensaje & asientos(i) & "  "
                    i = i + 1
                Else
                    bandera = False
                End If
            End While
            If i = 1 Then textoMensaje = "No hay Asientos para revertir"
        End If
        Mensaje(textoMensaje, 30000)
    End Sub

End Class
