Imports FuncionBD = Funcion.Funcion

''' <summary>
''' Revaluation process over a period (the fiscal period by default). The menus open it under
''' one module code and tell the two jobs apart by the window title: "Proceso de Revaluo"
''' creates the period's REVALUO rows, "Anulación de Revaluo" deletes them (SentRevaluo.Revaluo).
''' </summary>
Public Class RangoProcRevaluo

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

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim objFunciones As New Funcion.Funcion
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        Dim unControl As Control
        For Each unControl In elControl.Controls()
            AddHandler unControl.KeyPress, AddressOf Salir
            If unControl.GetType.Name = "TextBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR1), objFunciones.ColorGreen(CONCOLOR1), objFunciones.ColorBlue(CONCOLOR1))
            End If
            If unControl.GetType.Name = "Label" And unControl IsNot lblTitulo Then
                unControl.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR2), objFunciones.ColorGreen(CONCOLOR2), objFunciones.ColorBlue(CONCOLOR2))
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

    Private Function Anulacion() As Boolean
        Return Me.Text = "Anulación de Revaluo"
    End Function

    Private Sub RangoProcRevaluo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        lblTitulo.Text = Me.Text
        TextBox1.Text = FuncionBD.Periodo_Fecha_Inicio(EmpCodigo)
        TextBox2.Text = FuncionBD.Periodo_Fecha_Fin(EmpCodigo)
        If Anulacion() Then cmdRango.Text = "Anular"
        TextBox1.Focus()
    End Sub

    Private Sub Fechas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If InStr("0123456789/" & Chr(8) & Chr(13) & Chr(42), Chr(tecla)) = 0 Then
            e.Handled = True
            Exit Sub
        End If
        If tecla = 42 Then
            CType(sender, TextBox).Text = funFecha()
            Mensaje("Fecha de hoy cargada", 5000)
            e.Handled = True
        End If
    End Sub

    Private Sub Fechas_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        If caja.Text.Trim <> "" Then
            If Not IsDate(caja.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                caja.Focus()
            Else
                caja.Text = Format(CDate(caja.Text), "dd/MM/yyyy")
            End If
        End If
    End Sub

    Private Sub cmdRango_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        If Not IsDate(TextBox1.Text) Then
            Mensaje("Ingrese Fecha desde", 5000)
            TextBox1.Focus()
            Exit Sub
        End If
        If Not IsDate(TextBox2.Text) Then
            Mensaje("Ingrese Fecha hasta", 5000)
            TextBox2.Focus()
            Exit Sub
        End If
        Dim inicio As String = Format(CDate(TextBox1.Text), "dd/MM/yyyy")
        Dim fin As String = Format(CDate(TextBox2.Text), "dd/MM/yyyy")
        If CDate(inicio) > CDate(fin) Then
            Mensaje("La fecha desde es mayor que la fecha hasta", 5000)
            TextBox1.Focus()
            Exit Sub
        End If
        Dim objRevaluo As New Global.SentRevaluo.Revaluo
        Dim filas As Integer
        Me.Cursor = Cursors.WaitCursor
        If Anulacion() Then
            If objRevaluo.RevaluoConAsientos(EmpCodigo, inicio, fin) Then
                Me.Cursor = Cursors.Default
                Mensaje("El Revaluo del periodo ya tiene asientos generados, Imposible anular", 5000)
                Exit Sub
            End If
            Dim objMensaje As New frmMensaje
            objMensaje.lblMensaje.Text = "Desea anular el Revaluo del periodo"
            objMensaje.ShowDialog()
            If objMensaje.DialogResult <> Windows.Forms.DialogResult.Yes Then
                objMensaje.Dispose()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            objMensaje.Dispose()
            filas = objRevaluo.AnularRevaluo(UsuCodigo, EmpCodigo, inicio, fin)
        Else
            filas = objRevaluo.GenerarRevaluo(UsuCodigo, EmpCodigo, inicio, fin)
        End If
        Me.Cursor = Cursors.Default
        If filas < 0 Then
            Mensaje("El proceso no se ha realizado", 5000)
        ElseIf filas = 0 Then
            Mensaje("No hay Activos para procesar en el periodo", 5000)
        ElseIf Anulacion() Then
            Mensaje("Revaluo anulado: " & filas & " Activos", 5000)
        Else
            Mensaje("Revaluo generado: " & filas & " Activos", 5000)
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

End Class
