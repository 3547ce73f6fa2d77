Imports SentForm800

''' <summary>
''' Tax form 800 (table F801, read by TalnoTec.Informes.Inf800a): one form per order number of the
''' company, added, changed and deleted through SentForm800.Formulario800. A box per column, named
''' by its column; the boxes are made from Formulario800.Campos when the window loads.
''' </summary>
Public Class Form800

    Private Formulario As New Formulario800
    Private ds As DataSet
    Private Posicion As Integer
    Private Modificando As Boolean
    Private Cajas As New Dictionary(Of String, TextBox)
    Private Shared ReadOnly Textos() As String = {"RAZONSOCIAL", "APELLIDO", "NOMBRE", "ORIGINAL", "RECTIFICADA", "RECTIFICACION", _
        "PEFECT", "PCJECO", "PCHEOT", "CHEQUE", "BANCO", "ANTIC", "BDIA", "BMES", "BANHO", "CMES"}

    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupAutoHideSpeed = 5000
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then Me.Close()
    End Sub

    Private Sub Form800_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objFunciones As New Global.Funcion.Funcion
        Dim i As Integer = 0
        For Each campo As String In Formulario800.Campos
            Dim etiquetaCampo As New Label
            etiquetaCampo.Text = campo
            etiquetaCampo.Location = New Point(8 + (i Mod 4) * 190, 8 + (i \ 4) * 26)
            etiquetaCampo.Size = New Size(90, 16)
            etiquetaCampo.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR2), objFunciones.ColorGreen(CONCOLOR2), objFunciones.ColorBlue(CONCOLOR2))
            Dim caja As New TextBox
            caja.Name = campo
            caja.BorderStyle = BorderStyle.FixedSingle
            caja.Location = New Point(100 + (i Mod 4) * 190, 5 + (i \ 4) * 26)
            caja.Size = New Size(85, 20)
            caja.TabIndex = i
            caja.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR1), objFunciones.ColorGreen(CONCOLOR1), objFunciones.ColorBlue(CONCOLOR1))
            AddHandler caja.KeyPress, AddressOf Salir
            Panel1.Controls.Add(etiquetaCampo)
            Panel1.Controls.Add(caja)
            Cajas.Add(campo, caja)
            i += 1
        Next
        Habilitar(False)
        ds = Formulario.DsRecorrer(EmpCodigo)
        Ultimo()
    End Sub

    Private Sub Limpiar()
        TextBox1.Text = ""
        For Each caja As TextBox In Cajas.Values
            caja.Text = ""
        Next
    End Sub

    Private Sub Habilitar(ByVal editar As Boolean)
        For Each caja As TextBox In Cajas.Values
            caja.ReadOnly = Not editar
        Next
        cmdGrabar.Enabled = editar
        cmdCancelar.Enabled = editar
        For Each boton As Button In {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = Not editar
        Next
    End Sub

    Private Sub AsignarDataBinds(ByVal orden As Long)
        Limpiar()
        Dim tabla As DataTable = Formulario.DsDescripcion(orden, EmpCodigo).Tables(0)
        If tabla.Rows.Count = 0 Then Exit Sub
        TextBox1.Text = "" & tabla.Rows(0)("ORDEN801")
        For Each campo As String In Formulario800.Campos
            Cajas(campo).Text = ("" & tabla.Rows(0)(campo)).Trim
        Next
    End Sub

    Private Sub MostrarPosicion()
        If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then
            Limpiar()
            Exit Sub
        End If
        Posicion = Math.Max(0, Math.Min(Posicion, ds.Tables(0).Rows.Count - 1))
        AsignarDataBinds(CLng(ds.Tables(0).Rows(Posicion)("ORDEN801")))
    End Sub

    Private Sub Grabar()
        Dim valores As New Dictionary(Of String, Object)
        For Each campo As String In Formulario800.Campos
            Dim texto As String = Cajas(campo).Text.Trim
            If Array.IndexOf(Textos, campo) >= 0 OrElse texto = "" Then
                valores(campo) = texto
            ElseIf IsNumeric(texto) Then
                valores(campo) = CDec(texto)
            Else
                Mensaje("Valor incorrecto..verifique")
                Cajas(campo).Focus()
                Exit Sub
            End If
        Next
        Dim orden As Long
        If Modificando Then
            orden = CLng(TextBox1.Text)
            If Not Formulario.Modificar(orden, valores, UsuCodigo, EmpCodigo, SucCodigo) Then
                Mensaje("Registro no se ha modificado")
                Exit Sub
            End If
            Mensaje("Registro Modificado")
        Else
            orden = Formulario.Insertar(valores, UsuCodigo, EmpCodigo, SucCodigo)
            If orden = 0 Then
                Mensaje("El Registro no se ha guardado")
                Exit Sub
            End If
            Mensaje("Registro guardado correctamente con el Nº  " & orden)
        End If
        Modificando = False
        Habilitar(False)
        ds = Formulario.DsRecorrer(EmpCodigo)
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            If CLng(ds.Tables(0).Rows(i)("ORDEN801")) = orden Then Posicion = i
        Next
        MostrarPosicion()
        cmdNuevo.Focus()
    End Sub

    Sub Nuevo()
        Limpiar()
        Modificando = False
        Habilitar(True)
        Cajas(Formulario800.Campos(0)).Focus()
    End Sub

    Sub Modificar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        Modificando = True
        Habilitar(True)
    End Sub

    Sub Eliminar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        Dim objMensaje As New frmMensaje
        objMensaje.lblMensaje.Text = "Desea eliminar el Formulario Nº " & TextBox1.Text
        objMensaje.ShowDialog()
        If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
            If Formulario.Eliminar(CLng(TextBox1.Text), UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Eliminado")
                ds = Formulario.DsRecorrer(EmpCodigo)
                MostrarPosicion()
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        objMensaje.Dispose()
    End Sub

    ''' <summary>Shows the form whose order number is typed in the number box.</summary>
    Sub Buscar()
        Dim numero As String = InputBox("Nº de Orden", Me.Text)
        If Val(numero) = 0 Then Exit Sub
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            If CLng(ds.Tables(0).Rows(i)("ORDEN801")) = CLng(Val(numero)) Then
                Posicion = i
                MostrarPosicion()
                Exit Sub
            End If
        Next
        Mensaje("Codigo no existe...Verifique!!!")
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Modificando = False
        Habilitar(False)
        MostrarPosicion()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Posicion = 0
        MostrarPosicion()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Posicion -= 1
        MostrarPosicion()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Posicion += 1
        MostrarPosicion()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Sub Ultimo()
        If ds IsNot Nothing Then Posicion = ds.Tables(0).Rows.Count - 1
        MostrarPosicion()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

End Class
