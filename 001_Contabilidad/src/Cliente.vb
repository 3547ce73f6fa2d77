Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Reflection

''' <summary>
''' Customer form on SentClientes.Clientes. The 26 arguments of Insertar (Modificar takes the code
''' first and the same 26 after it) are filled as follows:
'''   numcliente TextBox3 (Cliente), nombre TextBox6, apellido TextBox8, usugra UsuCodigo,
'''   codempresa EmpCodigo, codplancuenta TxtConta1.Tag (Cuenta Contable, Label19), codzona codZona
'''   (picked in DataGrid1 on the Zonas page, shown in TextBox15/TextBox23), codcobrador
'''   TextBox13.Tag (Label14), codvendedor TextBox14.Tag (Label16), codtipocliente TextBox5.Tag
'''   (Label5), numcedula TextBox9, ruc TextBox10, direccion TextBox11, dirEnvio TextBox12,
'''   telefono TextBox17, celular TextBox18, fax TextBox19, email TextBox25, web TextBox26,
'''   limcredito TxtMoneda1, fechaingreso TextBox27 (dd/MM/yyyy), porcentaje TxtMoneda2,
'''   observacion TextBox16, diasVencimiento TextBox20, condicionVenta CheckBox1 ("CREDITO" when
'''   checked, else "CONTADO"), codidentificacion TextBox21 (0 or 11 to 18, the codes the Hechauka
'''   exports read).
''' TextBox22 and TextBox24 show who saved the customer last and when (CODUSUARIO, FECGRA).
''' </summary>
Public Class Cliente
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim sentClientes As New SentClientes.Clientes
    ''' <summary>
    ''' 0 while browsing, 1 after Nuevo, 2 after Modificar.
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' CODZONA of the zone shown in TextBox15; "0" is saved as no zone.
    ''' </summary>
    Dim codZona As String = "0"
    Dim campo_clave_tablas As String
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim dtZonas As DataTable
    Dim color1 As String
    Dim color2 As String

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Fun As New Funcion.Funcion

        Dim letra As Single = CDbl(TAMANO1) + 0.25
        Dim letra2 As Single = CDbl(TAMANO2) + 0.25
        Dim letra3 As Single = CDbl(TAMANO3) + 0.25
        Dim elSubControles As Control

        For Each elSubControles In elControl.Controls
            AddHandler elSubControles.KeyPress, AddressOf Salir
            Select Case elSubControles.GetType.Name
                Case "TextBox", "TxtConta", "TxtMoneda", "CheckBox"
                    elSubControles.Font = New Font("Microsoft Sans Serif", letra, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR1), Byte), CType(Fun.ColorGreen(CONCOLOR1), Byte), CType(Fun.ColorBlue(CONCOLOR1), Byte))
                Case "Label"
                    elSubControles.Font = New Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR2), Byte), CType(Fun.ColorGreen(CONCOLOR2), Byte), CType(Fun.ColorBlue(CONCOLOR2), Byte))
                Case "Button"
                    elSubControles.Font = New Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR3), Byte), CType(Fun.ColorGreen(CONCOLOR3), Byte), CType(Fun.ColorBlue(CONCOLOR3), Byte))
            End Select
        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape, which closes the form from any control that got this handler.
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Cliente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        For Each pagina As TabPage In TabControl1.TabPages
            AsignarEventos(pagina)
        Next
        Limpiar()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim Tbrush As Brush = Nothing
        Try
            Tbrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Tbrush, ClientRectangle)
        Catch

        Finally
            If Not Tbrush Is Nothing Then
                Tbrush.Dispose()
            End If
        End Try

    End Sub
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
        For Each pagina As TabPage In TabControl1.TabPages
            pagina.BackColor = BottomRightColor.Color
        Next
    End Sub
    'Las pestañas toman el color de fondo del formulario
    Private Sub Paginas_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles TabPage1.Layout, TabPage2.Layout, _
            TabPage3.Layout, TabPage4.Layout, TabPage5.Layout
        CType(sender, TabPage).BackColor = BottomRightColor.Color
    End Sub
    'Sub que implementa el WinPopup
    Sub Mensaje(ByVal mensaje_desplegar As String)
        ' "0" is what the validation functions return when there is nothing to say.
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub
    'Sub que permite actualizar los datos del formulario con los nuevos registros que se graben o borren
    Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = sentClientes.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODCLIENTE"))
        AsignarDataBindsBuscar(Val(TextBox1.Text))
    End Sub
    'Sub que despliega los datos del cliente buscado
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentClientes.DsRecorrerDescripcion(parametro_busqueda, EmpCodigo)
        Limpiar()
        If DsMover.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        With DsMover.Tables(0).Rows(0)
            TextBox3.Text = .Item("NUMCLIENTE").ToString
            TextBox6.Text = .Item("NOMBRE").ToString
            TextBox8.Text = .Item("APELLIDO").ToString
            TextBox9.Text = .Item("NUMCEDULA").ToString
            TextBox10.Text = .Item("RUC").ToString
            TextBox27.Text = .Item("FECHAINGRESO").ToString
            TextBox21.Text = .Item("CODIDENTIFICACION").ToString
            TextBox22.Text = sentFuncion.Descripcion_Tabla("DESUSUARIO", "USUARIO", "CODUSUARIO", Val(.Item("CODUSUARIO").ToString), EmpCodigo)
            If TextBox22.Text = "0" Then
                TextBox22.Text = ""
            End If
            TextBox24.Text = .Item("FECGRA").ToString
            TextBox11.Text = .Item("DIRECCION").ToString
            TextBox12.Text = .Item("DIRENVIO").ToString
            TextBox17.Text = .Item("TELEFONO").ToString
            TextBox18.Text = .Item("CELULAR").ToString
            TextBox19.Text = .Item("FAX").ToString
            TextBox25.Text = .Item("EMAIL").ToString
            TextBox26.Text = .Item("WEB").ToString
            codZona = .Item("CODZONA").ToString
            TextBox15.Text = .Item("NUMZONA").ToString
            TextBox23.Text = .Item("DESZONA").ToString
            TextBox5.Tag = .Item("CODTIPOCLIENTE")
            TextBox5.Text = .Item("NUMTIPOCLIENTE").ToString
            Label5.Text = .Item("DESTIPOCLIENTE").ToString
            TextBox13.Tag = .Item("CODCOBRADOR")
            TextBox13.Text = .Item("NUMCOBRADOR").ToString
            Label14.Text = .Item("DESCOBRADOR").ToString
            TextBox14.Tag = .Item("CODVENDEDOR")
            TextBox14.Text = .Item("NUMVENDEDOR").ToString
            Label16.Text = .Item("DESVENDEDOR").ToString
            TxtConta1.Tag = Val(.Item("CODPLANCUENTA"))
            TxtConta1.SetText(.Item("NUMPLANCUENTA").ToString)
            Label19.Text = .Item("DESPLANCUENTA").ToString
            TextBox16.Text = .Item("OBSERVACION").ToString
            CheckBox1.Checked = (.Item("CONDICIONVENTA").ToString = "CREDITO")
            TextBox20.Text = .Item("DIASVENCIMIENTO").ToString
            TxtMoneda1.TextoSQL(.Item("LIMCREDITO"))
            TxtMoneda2.TextoSQL(.Item("PORCENTAJE"))
        End With
    End Sub
    'Sub para buscar los registros ingresados
    Sub buscar()
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = "Clientes"
        frmB.Cargar_Datos(fun.Buscar("CODCLIENTE", "NUMCLIENTE", "RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", EmpCodigo, 1, ""))
        frmB.ShowDialog()

        If (frmB.DialogResult = Windows.Forms.DialogResult.OK) Then
            Dim R As Parametros = frmB.ResultadoBusqueda
            TextBox1.DataBindings.Clear()
            AsignarDataBindsBuscar(R.CodBuscar)
            Me.TextBox1.Text = R.CodBuscar
        End If

        frmB.Dispose()
    End Sub
    'Sub para limpiar los controles del formulario
    Sub Limpiar()
        For Each pagina As TabPage In TabControl1.TabPages
            For Each campo As Control In pagina.Controls
                If TypeOf campo Is TextBox AndAlso campo IsNot TxtConta1 Then
                    campo.Text = ""
                End If
            Next
        Next
        TextBox5.Tag = 0
        TextBox13.Tag = 0
        TextBox14.Tag = 0
        Label5.Text = ""
        Label14.Text = ""
        Label16.Text = ""
        Label19.Text = ""
        TxtConta1.Reset = True
        TxtConta1.Mask = TxtConta1.Mask
        TxtConta1.Tag = 0
        TxtMoneda1.TextoSQL(0)
        TxtMoneda2.TextoSQL(0)
        CheckBox1.Checked = False
        codZona = "0"
        TextBox1.Visible = False
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            .Position = .Position + 1
            AsignarDataBinds(ds)
        End With
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            .Position = .Position - 1
            AsignarDataBinds(ds)
        End With
    End Sub
    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    'Sub para cancelar el proceso que se esté realizando
    Public Sub cancelar()
        Me.cmdGrabar.Text = "&Grabar"
        estado = 0
        TextBox3.ReadOnly = False
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub
    'Sub para modificar un registro
    Public Sub Modificar()
        If Val(TextBox1.Text) = 0 Then
            Exit Sub
        End If
        ' Modificar does not change the customer number.
        TextBox3.ReadOnly = True
        estado = 2
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
        TabControl1.SelectedTab = TabPage1
        TextBox6.Focus()
    End Sub
    'Sub para eliminar un registro
    Public Sub Eliminar()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el Cliente " & TextBox6.Text & " " & TextBox8.Text & "?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentClientes.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        Me.cmdNuevo.Focus()
    End Sub
    'Sub que graba u modifica un registro
    Private Sub Grabar()
        If TextBox3.Text.Trim = "" Or TextBox6.Text.Trim = "" Then
            Mensaje("Ingrese el número y el nombre del cliente")
            TabControl1.SelectedTab = TabPage1
            TextBox3.Focus()
            Exit Sub
        End If
        If Not IsDate(TextBox27.Text) Then
            Mensaje("Fecha no válida")
            TabControl1.SelectedTab = TabPage1
            TextBox27.Focus()
            Exit Sub
        End If
        Dim fecha As String = Format(CDate(TextBox27.Text), "dd/MM/yyyy")
        Dim condicion As String = IIf(CheckBox1.Checked, "CREDITO", "CONTADO")

        If estado = 2 Then
            If sentClientes.Modificar(CInt(TextBox1.Text), TextBox3.Text, TextBox6.Text, TextBox8.Text, CInt(UsuCodigo), CInt(EmpCodigo), CStr(Val(TxtConta1.Tag)), codZona, _
                    CInt(Val(TextBox13.Tag)), CInt(Val(TextBox14.Tag)), CInt(Val(TextBox5.Tag)), TextBox9.Text, TextBox10.Text, TextBox11.Text, TextBox12.Text, _
                    TextBox17.Text, TextBox18.Text, TextBox19.Text, TextBox25.Text, TextBox26.Text, TxtMoneda1.TxtMonedaBase, fecha, TxtMoneda2.TxtMonedaBase, _
                    TextBox16.Text, CInt(Val(TextBox20.Text)), condicion, CStr(Val(TextBox21.Text))) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("El registro no se ha modificado")
                Exit Sub
            End If
        Else
            If sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox3.Text.Replace("'", "''"), EmpCodigo) <> 0 Then
                Mensaje("Código ya Existe..!!!")
                TabControl1.SelectedTab = TabPage1
                TextBox3.Focus()
                Exit Sub
            End If
            TextBox1.Text = sentClientes.Insertar(TextBox3.Text, TextBox6.Text, TextBox8.Text, CInt(UsuCodigo), CInt(EmpCodigo), CStr(Val(TxtConta1.Tag)), codZona, _
                    CInt(Val(TextBox13.Tag)), CInt(Val(TextBox14.Tag)), CInt(Val(TextBox5.Tag)), TextBox9.Text, TextBox10.Text, TextBox11.Text, TextBox12.Text, _
                    TextBox17.Text, TextBox18.Text, TextBox19.Text, TextBox25.Text, TextBox26.Text, TxtMoneda1.TxtMonedaBase, fecha, TxtMoneda2.TxtMonedaBase, _
                    TextBox16.Text, CInt(Val(TextBox20.Text)), condicion, CStr(Val(TextBox21.Text)))
            If Val(TextBox1.Text) > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        End If
        Dim codigo As Long = Val(TextBox1.Text)
        Me.cmdGrabar.Text = "&Grabar"
        estado = 0
        TextBox3.ReadOnly = False
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        ' The list is reloaded from the first customer; the one just saved is shown again.
        TextBox1.DataBindings.Clear()
        AsignarDataBindsBuscar(codigo)
        TextBox1.Text = codigo
        Me.cmdNuevo.Focus()
    End Sub
    'Sub para crear un nuevo registro
    Public Sub Nuevo()
        TextBox1.DataBindings.Clear()
        Limpiar()
        DeshabilitarBotones()
        estado = 1
        TextBox27.Text = Format(Today, "dd/MM/yyyy")
        TabControl1.SelectedTab = TabPage1
        TextBox3.Focus()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        cancelar()
    End Sub
    Private Sub cmdBuscarCodigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscarCodigo.Click
        buscar()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    'Subs para habilitar y deshabilitar los botones necesarios
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscarCodigo.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    Public Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscarCodigo.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' Enter moves to the next field of the page; from the last field of a page to the first of the
    ''' next page, and from the last page to Grabar.
    ''' </summary>
    Private Sub SiguienteCampo(ByVal campo As Control)
        If campo.Parent.SelectNextControl(campo, True, True, True, False) Then
            Exit Sub
        End If
        If TabControl1.SelectedIndex < TabControl1.TabCount - 2 Then
            TabControl1.SelectedIndex += 1
            TabControl1.SelectedTab.SelectNextControl(Nothing, True, True, True, False)
        ElseIf cmdGrabar.Enabled Then
            cmdGrabar.Focus()
        End If
    End Sub
    Private Sub Campos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress, TextBox6.KeyPress, _
            TextBox8.KeyPress, TextBox9.KeyPress, TextBox10.KeyPress, TextBox11.KeyPress, TextBox12.KeyPress, TextBox16.KeyPress, TextBox17.KeyPress, _
            TextBox18.KeyPress, TextBox19.KeyPress, TextBox25.KeyPress, TextBox26.KeyPress, TextBox27.KeyPress, TxtMoneda1.KeyPress, TxtMoneda2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            SiguienteCampo(sender)
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    'Up y Down recorren los campos de la pestaña
    Private Sub Campos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown, TextBox5.KeyDown, _
            TextBox6.KeyDown, TextBox8.KeyDown, TextBox9.KeyDown, TextBox10.KeyDown, TextBox11.KeyDown, TextBox12.KeyDown, TextBox13.KeyDown, _
            TextBox14.KeyDown, TextBox17.KeyDown, TextBox18.KeyDown, TextBox19.KeyDown, TextBox25.KeyDown, TextBox26.KeyDown, TextBox27.KeyDown, _
            TxtConta1.KeyDown, TxtMoneda1.KeyDown, TxtMoneda2.KeyDown
        Dim campo As Control = sender
        If e.KeyCode = Keys.Up Then
            campo.Parent.SelectNextControl(campo, False, True, True, True)
        ElseIf e.KeyCode = Keys.Down Then
            campo.Parent.SelectNextControl(campo, True, True, True, True)
        End If
    End Sub
    'Los campos de solo lectura y los numéricos seleccionan su texto al recibir el foco
    Private Sub Campos_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox15.GotFocus, TextBox20.GotFocus, _
            TextBox21.GotFocus, TextBox22.GotFocus, TextBox23.GotFocus, TextBox24.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub
    'Sub que permite buscar los datos en tablas a las cuales necesitamos relacionar
    Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = nombre_tabla
        frmB.Cargar_Datos(fun.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1, ""))
        frmB.ShowDialog()
        If frmB.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim R As Parametros = frmB.ResultadoBusqueda
            campo_clave_tablas = R.CodBuscar
        End If
        frmB.Dispose()
    End Sub
    ''' <summary>
    ''' Table, columns and description label of the lookup typed in TextBox5, TextBox13 or
    ''' TextBox14: {table, code, number, description}.
    ''' </summary>
    Private Function TablaDe(ByVal campo As Object, ByRef etiqueta As Label) As String()
        If campo Is TextBox5 Then
            etiqueta = Label5
            Return New String() {"TIPOCLIENTE", "CODTIPOCLIENTE", "NUMTIPOCLIENTE", "DESTIPOCLIENTE"}
        ElseIf campo Is TextBox13 Then
            etiqueta = Label14
            Return New String() {"COBRADOR", "CODCOBRADOR", "NUMCOBRADOR", "DESCOBRADOR"}
        Else
            etiqueta = Label16
            Return New String() {"VENDEDOR", "CODVENDEDOR", "NUMVENDEDOR", "DESVENDEDOR"}
        End If
    End Function
    Private Sub Codigos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress, _
            TextBox13.KeyPress, TextBox14.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            SiguienteCampo(sender)
        End If
        ' Key 42 is '*'. It opens the lookup while Grabar is enabled.
        If tecla = 42 Then
            If Me.cmdGrabar.Enabled Then
                Dim etiqueta As Label = Nothing
                Dim t() As String = TablaDe(sender, etiqueta)
                campo_clave_tablas = ""
                buscar_tabla(t(0), t(3), t(1), t(2))
                If campo_clave_tablas <> "" Then
                    Dim dsx As DataSet = sentFuncion.DsRecorrerTabla(t(2), t(0), t(1), campo_clave_tablas, EmpCodigo)
                    If dsx.Tables(0).Rows.Count > 0 Then
                        CType(sender, TextBox).Text = CStr(dsx.Tables(0).Rows(0)("NUMCODIGO"))
                        Codigos_Validated(sender, EventArgs.Empty)
                    End If
                End If
            End If
            e.Handled = True
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    'Se obtiene el código del tipo de cliente, cobrador o vendedor y se valida si existe
    Private Sub Codigos_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated, TextBox13.Validated, TextBox14.Validated
        If Not cmdCancelar.Enabled Then
            Exit Sub
        End If
        Dim etiqueta As Label = Nothing
        Dim t() As String = TablaDe(sender, etiqueta)
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdGrabar, sender, etiqueta, t(1), t(0), t(3), t(2), EmpCodigo))
    End Sub
    'Una descripción "0" (código no encontrado) oculta la etiqueta
    Private Sub Descripciones_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.TextChanged, Label14.TextChanged, _
            Label16.TextChanged, Label19.TextChanged
        Dim etiqueta As Label = sender
        etiqueta.Visible = (etiqueta.Text.Trim <> "0")
    End Sub
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        If Not cmdCancelar.Enabled Then
            Exit Sub
        End If
        If TxtConta1.Cuenta <> "0" Then
            TxtConta1.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo & "  and asentable = 1")
            If TxtConta1.Tag = 0 Then
                Label19.Text = ""
                Mensaje("La cuenta contable no existe, ingrese otra")
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            Else
                Label19.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta1.Tag, EmpCodigo)
            End If
        Else
            Label19.Text = ""
            TxtConta1.Tag = 0
        End If
    End Sub
    Sub Buscar_cuenta()
        Dim frmBusCta As New BuscarCuenta
        Dim fnc As New Funcion.Funcion
        frmBusCta.Text = "Buscar Cuenta Contable"
        frmBusCta.CargarConoSinAsentables("  and asentable = 1")
        frmBusCta.Cargar_Datos(fnc.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
        frmBusCta.ShowDialog()
        If frmBusCta.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim BusResult As Parametros = frmBusCta.ResultadoBusqueda
            TxtConta1.Tag = Val(BusResult.CodBuscarCuenta)
            TxtConta1.Cuenta = BusResult.NumBuscarCuenta
            TxtConta1.SetText(BusResult.NumBuscarCuenta)
        End If
        frmBusCta.Dispose()
    End Sub
    Private Sub TxtConta1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim letra As Short = Asc(e.KeyChar)
        If letra = 13 Then
            SiguienteCampo(TxtConta1)
        End If
        ' Key 42 is '*', which opens the account lookup.
        If letra = 42 Then
            If Me.cmdGrabar.Enabled Then
                Buscar_cuenta()
            End If
            e.Handled = True
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The Zonas page lists the company's zones (dtZona) each time it is shown.
    ''' </summary>
    Private Sub MostrarPagina(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged, TabControl1.MouseDown
        If TabControl1.SelectedTab Is TabPage5 Then
            dtZonas = sentClientes.dtZona(EmpCodigo)
            DataGrid1.DataSource = dtZonas
        End If
    End Sub
    ''' <summary>
    ''' The space bar takes the zone of the current row while a customer is being edited. Enter does
    ''' not reach KeyDown: the grid uses it to move between rows.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode <> Keys.Space Or Not cmdGrabar.Enabled Or dtZonas Is Nothing Then
            Exit Sub
        End If
        If DataGrid1.CurrentRowIndex < 0 Or DataGrid1.CurrentRowIndex >= dtZonas.DefaultView.Count Then
            Exit Sub
        End If
        Dim fila As DataRowView = dtZonas.DefaultView(DataGrid1.CurrentRowIndex)
        codZona = fila("CODIGO").ToString
        TextBox15.Text = sentFuncion.Descripcion_Tabla("NUMZONA", "ZONA", "CODZONA", codZona, EmpCodigo)
        TextBox23.Text = fila("DESCRIPCION").ToString
        e.Handled = True
        TabControl1.SelectedTab = TabPage2
    End Sub
    ''' <summary>
    ''' A "Cliente" value of "1" maximizes the window; the two colour keys hold colour names.
    ''' </summary>
    Public Sub Configuraciones()
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Cliente" Then
                    If subnodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ClienteColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ClienteColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only entries already in the file are updated.
    ''' </summary>
    Private Sub Cliente_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Cliente" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        subnodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        subnodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ClienteColor1" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ClienteColor2" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        MyXML.Save(fileXML.FullName)
    End Sub
    Private Sub Cliente_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub
End Class
