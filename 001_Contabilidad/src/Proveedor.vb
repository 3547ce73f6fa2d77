Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Reflection

Partial Public Class Proveedor
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim sentProveedor As New SentProveedor.Proveedor
    ''' <summary>
    ''' 0 after Nuevo; 1 after Limpiar or when TextBox2_Leave finds a new code; 2 after Modificar.
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' CODZONA of the zone whose number TextBox13 shows; it is what Insertar and Modificar save.
    ''' </summary>
    Dim codZona As String = "0"
    Dim campo_clave_tablas As String
    Dim cod_Empresa As Long = EmpCodigo
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim color1 As String
    Dim color2 As String
    ''' <summary>
    ''' Identification types as the Hechauka exports read CODIDENTIFICACION; 0 leaves the type to
    ''' be taken from the RUC or the identity card number.
    ''' </summary>
    Dim tiposIdentificacion(,) As Object = {{0, ""}, {11, "RUC"}, {12, "Cédula de Identidad"}, {13, "Pasaporte"}, {14, "Cédula Extranjera"}, _
        {15, "Sin Nombre"}, {16, "Diplomático"}, {17, "Identificación Tributaria"}, {18, "Cliente del Exterior"}}

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Fun As New Funcion.Funcion

        Dim letra As Single = CDbl(TAMANO1) + 0.25
        Dim letra2 As Single = CDbl(TAMANO2) + 0.25
        Dim letra3 As Single = CDbl(TAMANO3) + 0.25
        Dim elSubControles As Control

        For Each elSubControles In elControl.Controls
            AddHandler elSubControles.KeyPress, AddressOf Salir
            If elSubControles.GetType.Name = "TextBox" Or elSubControles.GetType.Name = "TxtConta" Or elSubControles.GetType.Name = "ComboBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR1), Byte), CType(Fun.ColorGreen(CONCOLOR1), Byte), CType(Fun.ColorBlue(CONCOLOR1), Byte))
            End If
            If elSubControles.GetType.Name = "Label" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR2), Byte), CType(Fun.ColorGreen(CONCOLOR2), Byte), CType(Fun.ColorBlue(CONCOLOR2), Byte))
            End If
            If elSubControles.GetType.Name = "Button" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR3), Byte), CType(Fun.ColorGreen(CONCOLOR3), Byte), CType(Fun.ColorBlue(CONCOLOR3), Byte))
            End If
        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape, which closes the form from any control that got this handler.
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Proveedor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Dim tipos As New DataTable
        tipos.Columns.Add("CODIGO", GetType(Integer))
        tipos.Columns.Add("DESCRIPCION", GetType(String))
        For i As Integer = 0 To tiposIdentificacion.GetUpperBound(0)
            tipos.Rows.Add(tiposIdentificacion(i, 0), tiposIdentificacion(i, 1))
        Next
        ComboBox1.DisplayMember = "DESCRIPCION"
        ComboBox1.ValueMember = "CODIGO"
        ComboBox1.DataSource = tipos

        Limpiar()
        texto()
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
    End Sub
    'Sub que implementa el WinPopup
    Sub Mensaje(ByVal mensaje_desplegar As String)

        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True

    End Sub
    'Sub que permite actualizar los datos del formulario con los nuevos registros que se graben o borren
    Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = sentProveedor.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODPROVEEDOR"))
        AsignarDataBindsBuscar(Val(TextBox1.Text))
    End Sub
    'Sub que sirve despliega los datos de la tabla con un datasource para movimientos básicos
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        QuitarDataBinds()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentProveedor.DsRecorrerDescripcion(parametro_busqueda, EmpCodigo)
        'vincula los datos con los campos de texto
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPROVEEDOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NOMBRE"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.APELLIDO"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCEDULA"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.RUC"))
        TextBox7.DataBindings.Add(New Binding("Text", DsMover, "Table.DIRECCION"))
        TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.TELEFONO"))
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.CELULAR"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.FAX"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.EMAIL"))
        TextBox12.DataBindings.Add(New Binding("Text", DsMover, "Table.WEB"))
        TextBox13.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMZONA"))
        TextBox14.DataBindings.Add(New Binding("Text", DsMover, "Table.OBSERVACION"))
        Label14.Text = ""
        Label15.Text = ""
        TxtConta1.Reset = True
        TxtConta1.Tag = 0
        codZona = "0"
        ComboBox1.SelectedValue = 0
        If DsMover.Tables(0).Rows.Count > 0 Then
            With DsMover.Tables(0).Rows(0)
                codZona = .Item("CODZONA").ToString
                Label14.Text = .Item("DESZONA").ToString
                TxtConta1.Tag = Val(.Item("CODPLANCUENTA"))
                TxtConta1.SetText(.Item("NUMPLANCUENTA").ToString)
                Label15.Text = .Item("DESPLANCUENTA").ToString
                ComboBox1.SelectedValue = CInt(Val(.Item("CODIDENTIFICACION")))
            End With
        End If

        'borra los espacios que existen entre los campos de texto
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim
    End Sub
    Private Sub QuitarDataBinds()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
    End Sub
    'Sub para buscar los registros ingresados
    Sub buscar()
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = "Proveedor"
        frmB.Cargar_Datos(fun.Buscar("CODPROVEEDOR", "NUMPROVEEDOR", "RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "PROVEEDOR", EmpCodigo, 1, ""))
        frmB.ShowDialog()

        If (frmB.DialogResult = Windows.Forms.DialogResult.OK) Then
            Dim R As Parametros = frmB.ResultadoBusqueda
            Me.TextBox1.Text = R.CodBuscar
            AsignarDataBindsBuscar(R.CodBuscar)
        End If

        frmB.Dispose()
    End Sub
    'Sub para cambiar el texto a los controles del formulario
    Sub texto()
        Label1.Text = "Proveedor"
        Label2.Text = "Nombre"
        Label3.Text = "Apellido"
        Label4.Text = "Tipo de Identificación"
        Label5.Text = "Cédula"
        Label6.Text = "RUC"
        Label7.Text = "Dirección"
        Label8.Text = "Teléfono"
        Label9.Text = "Celular"
        Label10.Text = "Fax"
        Label11.Text = "E-mail"
        Label12.Text = "Web"
        Label13.Text = "Zona"
        Label16.Text = "Cuenta Contable"
        Label17.Text = "Observación"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdbuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub
    'Sub para limpiar los controles del formulario
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        Label14.Text = ""
        Label15.Text = ""
        TxtConta1.Reset = True
        TxtConta1.Mask = TxtConta1.Mask
        TxtConta1.Tag = 0
        codZona = "0"
        If ComboBox1.DataSource IsNot Nothing Then ComboBox1.SelectedValue = 0
        TextBox1.Visible = False
        estado = 1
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
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        End If
        Limpiar()
        Me.cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        TextBox2.ReadOnly = False
    End Sub
    'Sub para modificar un registro
    Public Sub Modificar()
        ' The supplier number stays; Modificar does not change it.
        TextBox2.ReadOnly = True
        estado = 2
        TextBox3.Focus()
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
    End Sub
    'Sub para eliminar un registro
    Public Sub Eliminar()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el Proveedor?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentProveedor.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
    End Sub
    'Sub que graba u modifica un registro
    Private Sub Grabar()
        ' The supplier is read back joined with its zone, so one without a zone would not show.
        If Val(codZona) = 0 Then
            Mensaje("Ingrese la Zona")
            TextBox13.Focus()
            Exit Sub
        End If
        If Me.cmdGrabar.Text = "&Grabar" Then
            TextBox1.Text = sentProveedor.Insertar(1, UsuCodigo, cod_Empresa, TextBox2.Text, TextBox4.Text, TextBox3.Text, TextBox5.Text, TextBox6.Text, _
                TextBox7.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, TextBox12.Text, TextBox14.Text, codZona, _
                CStr(Val(TxtConta1.Tag)), CStr(Val(ComboBox1.SelectedValue)))
            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If
        End If
        If Me.cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            If sentProveedor.Modificar(TextBox1.Text, UsuCodigo, cod_Empresa, TextBox2.Text, TextBox4.Text, TextBox3.Text, TextBox5.Text, TextBox6.Text, _
                TextBox7.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, TextBox12.Text, TextBox14.Text, codZona, _
                CStr(Val(TxtConta1.Tag)), CStr(Val(ComboBox1.SelectedValue))) Then
                Mensaje("Registro Modificado")
                Me.cmdGrabar.Text = "&Grabar"
            Else
                Mensaje("El registro no se ha modificado")
            End If
        End If

        TextBox2.ReadOnly = False
        CargarDatos = True
        HabilitarBotones()
        Me.cmdNuevo.Focus()
    End Sub
    'Sub para crear un nuevo registro
    Public Sub Nuevo()
        TextBox1.DataBindings.Clear()
        QuitarDataBinds()
        Limpiar()
        DeshabilitarBotones()
        estado = 0
        ' The next free number is proposed; Insertar moves on past a number already taken.
        TextBox2.Text = Val(sentProveedor.UltimoNumero(EmpCodigo)) + 1
        TextBox2.Focus()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        cancelar()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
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
        cmdbuscar.Enabled = True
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
        cmdbuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    'Enter pasa al campo siguiente y desde el último al botón Grabar
    Private Sub Campos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox3.KeyPress, _
            TextBox4.KeyPress, ComboBox1.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress, _
            TextBox10.KeyPress, TextBox11.KeyPress, TextBox12.KeyPress, TextBox14.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            If sender Is TextBox14 Then
                Me.cmdGrabar.Focus()
            Else
                Me.SelectNextControl(sender, True, True, False, True)
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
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
    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            TxtConta1.Focus()
        End If
        ' Key 42 is '*'. It opens the zone lookup while Grabar is enabled.
        If tecla = 42 Then
            If Me.cmdGrabar.Enabled Then
                campo_clave_tablas = ""
                buscar_tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA")
                If campo_clave_tablas <> "" Then
                    Dim dsx As DataSet = sentFuncion.DsRecorrerTabla("NUMZONA", "ZONA", "CODZONA", campo_clave_tablas, cod_Empresa)
                    If dsx.Tables(0).Rows.Count > 0 Then
                        TextBox13.Text = CStr(dsx.Tables(0).Rows(0)("NUMCODIGO"))
                        ValidarZona()
                    End If
                End If
            End If
            e.Handled = True
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox13_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Leave
        If Me.cmdGrabar.Enabled And TextBox13.Text.Length > 0 Then
            ValidarZona()
        End If
    End Sub
    'se obtiene el codigo de la zona y se valida si existe
    Private Sub ValidarZona()
        codZona = CStr(sentFuncion.Validar_Tabla("CODZONA", "ZONA", "NUMZONA", TextBox13.Text.Replace("'", "''"), cod_Empresa))
        If codZona = "0" Then
            Label14.Text = ""
            Mensaje("Codigo No Existe!!!")
            TextBox13.Focus()
        Else
            Label14.Text = sentFuncion.Descripcion_Tabla("DESZONA", "ZONA", "CODZONA", codZona, cod_Empresa)
        End If
    End Sub
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        If TxtConta1.Cuenta <> "0" Then
            TxtConta1.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo & "  and asentable = 1")
            If TxtConta1.Tag = 0 Then
                Label15.Text = ""
                Mensaje("La cuenta contable no existe, ingrese otra")
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            Else
                Label15.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", TxtConta1.Tag, EmpCodigo)
            End If
        Else
            Label15.Text = ""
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
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            TextBox14.Focus()
        End If
        ' Key 42 is '*', which opens the account lookup.
        If tecla = 42 Then
            If Me.cmdGrabar.Enabled Then
                Buscar_cuenta()
            End If
            e.Handled = True
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        If Me.cmdGrabar.Enabled And Me.cmdGrabar.Text = "&Grabar" Then
            If TextBox2.Text.Length = 0 Then
                Exit Sub
            End If
            Dim campos As String = "NUMPROVEEDOR = '" & TextBox2.Text.Replace("'", "''") & "' AND CODEMPRESA = "
            If sentFuncion.Validar_NumCodigo("CODPROVEEDOR", "PROVEEDOR", campos, cod_Empresa) = False Then
                Mensaje("Código Nuevo!!!")
                estado = 1
                TextBox3.Focus()
            Else
                If estado = 0 Then
                    Mensaje("Código ya Existe..!!!")
                    TextBox2.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A "Proveedor" value of "1" maximizes the window; the two colour keys hold colour names.
    ''' </summary>
    Public Sub Configuraciones()
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Proveedor" Then
                    If subnodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ProveedorColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ProveedorColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only entries already in the file are updated.
    ''' </summary>
    Private Sub Proveedor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Proveedor" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        subnodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        subnodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ProveedorColor1" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "ProveedorColor2" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        MyXML.Save(fileXML.FullName)
    End Sub
    Private Sub Proveedor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub
End Class
