''' <summary>
''' Collects the filters and options for turning the multi-account purchase book (CONCOMPRAS rows
''' without CODIVA, with their lines in CONCOMPRASDETALLE) into journal entries, through
''' sentGenerar.Generar.GenerarAsientosLibroComprasMIvaMCuenta, and keeps the range of entry
''' numbers created for the journal control.
''' </summary>
Public Class GeneracionLibroComprasMIvaMCuenta

    Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupAutoHideSpeed = tiempo
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Dim sentFuncion As New Funcion.Funcion
    Dim campo_clave_tablas As String
    Dim DesdeDiario As Long
    Dim FechaCotizacion As String
    Dim HastaDiario As Long
    Dim sentGenerar As New sentGenerar.Generar

    Private Function funFecha() As String
        Return Format(Now, "dd") + "/" + Format(Now, "MM") + "/" + Format(Now, "yyyy")
    End Function

    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        Label12.Text = ""
        Label13.Text = ""
        Label14.Text = ""
        Label15.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        todos.Checked = True
        agruparCC.Checked = True
        agruparTC.Checked = True
        agruparM.Checked = True
        agruparFC.Checked = True
    End Sub

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Funcion As New Funcion.Funcion
        Dim tamanoFuente1 As Single = TAMANO1 + 0.25
        Dim tamanoFuente2 As Single = TAMANO2 + 0.25
        Dim tamanoFuente3 As Single = TAMANO3 + 0.25
        Dim Obj As Control
        For Each Obj In elControl.Controls()
            AddHandler Obj.KeyPress, AddressOf Salir
            If (Obj.GetType.Name = "TextBox") Or (Obj.GetType.Name = "RadioButton") Or _
               (Obj.GetType.Name = "TxtConta") Or (Obj.GetType.Name = "ComboBox") Or (Obj.GetType.Name = "TxtMoneda") Then
                Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR1), Funcion.ColorGreen(CONCOLOR1), Funcion.ColorBlue(CONCOLOR1))
            End If
            If (Obj.GetType.Name = "Label") Or (Obj.GetType.Name = "GroupBox") Then
                Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR2), Funcion.ColorGreen(CONCOLOR2), Funcion.ColorBlue(CONCOLOR2))
            End If
            If Obj.GetType.Name = "CheckBox" Then
                Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR4), Funcion.ColorGreen(CONCOLOR4), Funcion.ColorBlue(CONCOLOR4))
            End If
            If Obj.GetType.Name = "Button" Then
                Obj.Font = New Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Obj.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR3), Funcion.ColorGreen(CONCOLOR3), Funcion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then Close()
    End Sub

    Private Sub GeneracionLibroComprasMIvaMCuenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        cmdDiario.Visible = False
        Limpiar()
        ' The entry date must be set before MonedaPredeterminada, which looks up the rates for it.
        TextBox4.Text = funFecha()
        CentroCostoPredeterminado()
        MonedaPredeterminada()
    End Sub

    Private Sub Fechas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox4.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If InStr("0123456789/" + Chr(8) + Chr(13) + Chr(42), Chr(tecla)) = 0 Then
            e.Handled = True
            Exit Sub
        End If
        If tecla = 13 Then Me.SelectNextControl(CType(sender, Control), True, True, False, True)
        If tecla = 42 Then
            CType(sender, TextBox).Text = funFecha()
            If sender Is TextBox1 Then Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
            If sender Is TextBox2 Then Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
            If sender Is TextBox4 Then Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
            e.Handled = True
        End If
    End Sub

    Private Sub Otros_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress, NumericUpDown2.KeyPress, TextBox5.KeyPress, TxtMoneda1.KeyPress, TxtMoneda2.KeyPress, todos.KeyPress
        If Asc(e.KeyChar) = 13 Then Me.SelectNextControl(CType(sender, Control), True, True, False, True)
    End Sub

    ''' <summary>
    ''' '*' in the supplier, currency, cost centre or voucher type box opens the search over its
    ''' table; the number of the chosen row is shown and its code kept in Tag.
    ''' </summary>
    Private Sub Busquedas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then Me.SelectNextControl(CType(sender, Control), True, True, False, True)
        If tecla <> 42 Then Exit Sub
        Dim caja As TextBox = CType(sender, TextBox)
        Dim tabla, campoNum As String
        If caja Is TextBox3 Then
            tabla = "PROVEEDOR" : campoNum = "NUMPROVEEDOR"
            buscar_tabla(tabla, "RTRIM(APELLIDO)+', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", campoNum)
        ElseIf caja Is TextBox6 Then
            tabla = "MONEDA" : campoNum = "NUMMONEDA"
            buscar_tabla(tabla, "DESMONEDA", "CODMONEDA", campoNum)
        ElseIf caja Is TextBox7 Then
            tabla = "CENTROCOSTO" : campoNum = "NUMCENTRO"
            buscar_tabla(tabla, "DESCENTRO", "CODCENTRO", campoNum)
        Else
            tabla = "TIPOCOMPROBANTE" : campoNum = "NUMTIPOCOMPRO"
            buscar_tabla(tabla, "DESCOMPROBANTE", "CODCOMPROBANTE", campoNum)
        End If
        If campo_clave_tablas <> "" Then
            Dim DsBusqueda As DataSet = sentFuncion.DsRecorrerTabla(campoNum, tabla, CodigoDe(tabla), Val(campo_clave_tablas), EmpCodigo)
            caja.DataBindings.Clear()
            caja.DataBindings.Add(New Binding("Text", DsBusqueda, "Table.NUMCODIGO"))
        End If
        caja.Text = caja.Text.Trim
        e.Handled = True
    End Sub

    Private Function CodigoDe(ByVal tabla As String) As String
        Select Case tabla
            Case "PROVEEDOR" : Return "CODPROVEEDOR"
            Case "MONEDA" : Return "CODMONEDA"
            Case "CENTROCOSTO" : Return "CODCENTRO"
            Case Else : Return "CODCOMPROBANTE"
        End Select
    End Function

    Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim FormBuscar As New Buscar
        Dim odbc As New Funcion.Funcion
        FormBuscar.Text = nombre_tabla
        FormBuscar.Cargar_Datos(odbc.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1, ""))
        FormBuscar.ShowDialog()
        campo_clave_tablas = ""
        If FormBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim devuelto As Parametros
            devuelto = FormBuscar.ResultadoBusqueda
            If nombre_tabla = "PROVEEDOR" Then TextBox3.Tag = devuelto.CodBuscar
            If nombre_tabla = "MONEDA" Then TextBox6.Tag = devuelto.CodBuscar
            If nombre_tabla = "CENTROCOSTO" Then TextBox7.Tag = devuelto.CodBuscar
            If nombre_tabla = "TIPOCOMPROBANTE" Then TextBox8.Tag = devuelto.CodBuscar
            campo_clave_tablas = devuelto.CodBuscar
        End If
        FormBuscar.Dispose()
    End Sub

    Private Sub MonedaPredeterminada()
        Try
            Dim DsMoneda As DataSet = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New Binding("Text", DsMoneda, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", DsMoneda, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Tag", DsMoneda, "Table.CODMONEDA"))
            MonedaCotizacion()
        Catch
        Finally
            If TextBox6.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
            End If
        End Try
    End Sub

    Private Sub CentroCostoPredeterminado()
        Try
            Dim DsCentro As DataSet = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()
            TextBox7.DataBindings.Add(New Binding("Tag", DsCentro, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Binding("Text", DsCentro, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Binding("Text", DsCentro, "Table.DESCENTRO"))
        Catch
        Finally
            If Val(TextBox7.Tag) = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If
        End Try
    End Sub

    Private Sub MonedaCotizacion()
        FechaCotizacion = TextBox4.Text
        Try
            Dim DsCotizacion As DataSet = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox6.Tag), TextBox4.Text)
            For Each rb As RadioButton In New RadioButton() {rbCotizacion1Compra, rbCotizacion1Venta, rbCotizacion2Compra, rbCotizacion2Venta}
                rb.DataBindings.Clear()
            Next
            rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion1Compra"))
            rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion1Venta"))
            rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion2Compra"))
            rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", DsCotizacion, "Table.Cotizacion2Venta"))
            rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = CStr(rbCotizacion1Compra.Tag)
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            rbCotizacion2Compra.Checked = True
            TxtMoneda2.Text = CStr(rbCotizacion2Compra.Tag)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Catch
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        Finally
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox4.Text & " , por favor ingrese una", 5000)
            End If
        End Try
    End Sub

    Private Sub Cotizacion1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged, rbCotizacion1Venta.CheckedChanged
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        TxtMoneda1.Text = CStr(CType(sender, RadioButton).Tag)
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub Cotizacion2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged, rbCotizacion2Venta.CheckedChanged
        If Not CType(sender, RadioButton).Checked Then Exit Sub
        TxtMoneda2.Text = CStr(CType(sender, RadioButton).Tag)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub Fechas_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated, TextBox2.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        If caja.Text.Trim() <> "" Then
            If Not IsDate(caja.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                caja.Focus()
                Exit Sub
            End If
            caja.Text = CDate(caja.Text)
        End If
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If Not IsDate(TextBox4.Text) Then
            Mensaje("No ha ingresado una fecha correcta", 5000)
            TextBox4.Focus()
        Else
            TextBox4.Text = CDate(TextBox4.Text)
            If sentFuncion.FechaEnPeriodo(TextBox4.Text, EmpCodigo) = False Then
                Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual", 5000)
                TextBox4.Focus()
            Else
                If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
            End If
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Length = 0 Then Exit Sub
        Label14.Text = ""
        TextBox3.Tag = sentFuncion.Validar_Tabla("CODPROVEEDOR", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
        If TextBox3.Tag = 0 Then
            Mensaje("El Código de Proveedor no existe...Verifique!!!", 5000)
            TextBox3.Focus()
        Else
            Label14.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "PROVEEDOR", "NUMPROVEEDOR", TextBox3.Text, EmpCodigo)
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Length = 0 Then Exit Sub
        Label12.DataBindings.Clear()
        Label12.Text = ""
        TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
        If TextBox6.Tag = 0 Then
            Mensaje("El Codigo de Moneda no existe...Verifique!!!", 5000)
            TextBox6.Focus()
        Else
            Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
            MonedaCotizacion()
        End If
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Length = 0 Then Exit Sub
        Label13.DataBindings.Clear()
        Label13.Text = ""
        TextBox7.Tag = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)
        If TextBox7.Tag = 0 Then
            Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
            TextBox7.Focus()
        Else
            Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)
        End If
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        If TextBox8.Text.Length = 0 Then Exit Sub
        Label15.Text = ""
        TextBox8.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)
        If TextBox8.Tag = 0 Then
            Mensaje("Codigo no existe...Verifique!!!", 5000)
            TextBox8.Focus()
        Else
            Label15.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)
        End If
    End Sub

    Private Sub todos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles todos.CheckedChanged
        TextBox3.Enabled = Not todos.Checked
        If TextBox3.Enabled Then TextBox3.Focus()
    End Sub

    Private Sub agruparCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparCC.CheckedChanged
        Label8.Visible = Not agruparCC.Checked
        TextBox7.Visible = Not agruparCC.Checked
        Label13.Visible = Not agruparCC.Checked
    End Sub

    Private Sub agruparM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparM.CheckedChanged
        Label9.Visible = Not agruparM.Checked
        TextBox6.Visible = Not agruparM.Checked
        Label12.Visible = Not agruparM.Checked
    End Sub

    Private Sub agruparFC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparFC.CheckedChanged
        Dim ver As Boolean = Not agruparFC.Checked
        Panel1.Visible = ver
        Panel2.Visible = ver
        TxtMoneda1.Visible = ver
        TxtMoneda2.Visible = ver
        Label10.Visible = ver
        Label11.Visible = ver
    End Sub

    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click
        Dim mens As New frmMensaje
        mens.lblMensaje.Text = "Desea Generar los Asientos?"
        mens.ShowDialog()
        If mens.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentGenerar.ControlarCuentasIVA(EmpCodigo) Then
                Generar()
            Else
                Mensaje("Tiene que cargar las cuentas contables en IVA", 5000)
            End If
        End If
        mens.Dispose()
    End Sub

    Sub Generar()
        If TextBox1.Text.Trim() <> "" And Not IsDate(TextBox1.Text) Then
            Mensaje("No ha ingresado una fecha Desde correcta", 5000)
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim() <> "" And Not IsDate(TextBox2.Text) Then
            Mensaje("No ha ingresado una fecha Hasta correcta", 5000)
            TextBox2.Focus()
            Exit Sub
        End If

        Dim res() As String
        Dim cont As Integer = 1
        Dim textoMensaje As String

        Me.Cursor = Cursors.WaitCursor
        Try
            res = sentGenerar.GenerarAsientosLibroComprasMIvaMCuenta(UsuCodigo, EmpCodigo, SucCodigo, _
                    TextBox1.Text, TextBox2.Text, NumericUpDown1.Value, NumericUpDown2.Value, _
                    Val(TextBox3.Tag), TextBox4.Text, TextBox5.Text, Val(TextBox7.Tag), Val(TextBox6.Tag), _
                    Val(TxtMoneda1.TxtMonedaBase), Val(TxtMoneda2.TxtMonedaBase), _
                    todos.Checked, agruparCC.Checked, agruparTC.Checked, agruparM.Checked, agruparFC.Checked, _
                    generarUNO.Checked, Val(TextBox8.Tag), CANDECIMALESIMPORTE)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Mensaje("Ha ocurrido un Error al Generar los Asientos", 5000)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default

        ' The entry numbers are read from index 1 up to the first empty, 0 or -1 slot; -1 in slot 1
        ' means there was nothing to generate.
        If Val(res(1)) = -1 Or Val(res(1)) = 0 Then
            cmdDiario.Visible = False
            Mensaje("No hay Asientos para Generar", 5000)
            Exit Sub
        End If
        textoMensaje = "Asientos Generados " & vbNewLine & "Nros.:  "
        DesdeDiario = Val(res(1))
        Do While Val(res(cont)) <> 0 And Val(res(cont)) <> -1
            textoMensaje = textoMensaje & res(cont) & "  "
            HastaDiario = Val(res(cont))
            cont = cont + 1
        Loop
        cmdDiario.Visible = True
        Mensaje(textoMensaje, 30000)
    End Sub

    Private Sub cmdDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiario.Click
        Dim frmrangodiarios As New RangoControlDeAsientos
        frmrangodiarios.Text = "Control De Asientos."
        frmrangodiarios.CheckedListBox1.SetItemChecked(0, True)
        frmrangodiarios.CheckedListBox1.SelectedIndex = 0
        frmrangodiarios.TextBox1.Text = DesdeDiario
        frmrangodiarios.TextBox2.Text = HastaDiario
        Close()
        frmrangodiarios.ShowDialog()
        frmrangodiarios.Dispose()
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Close()
    End Sub

    Private Sub Comandos_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave, cmdSalir.MouseLeave, cmdDiario.MouseLeave
        CType(sender, Label).ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Generar is a Label and takes no focus on click, so hovering it moves focus through the entry
    ''' date to make the box being edited raise Validated first.
    ''' </summary>
    Private Sub Comandos_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdGenerar.MouseMove, cmdSalir.MouseMove, cmdDiario.MouseMove
        If sender Is cmdGenerar Then
            TextBox4.Focus()
            TextBox5.Focus()
        End If
        CType(sender, Label).ForeColor = Color.LightSeaGreen
    End Sub

End Class
