Imports Contabilidad.SentCentroCostos
Imports Contabilidad.SentSucursal
Imports Contabilidad.TalnoTec
Imports Contabilidad.BD
Imports Contabilidad.SentModulos
Imports System.IO

''' <summary>
''' Maintains the user table and the per-module permission flags of each user. Control moves down a
''' cascade: the user row in ds, then the system rows in dsSistemas, then the module rows in
''' dsModulos, then that user's permission row in dsModulosUsuarios. Each level reloads from the
''' database only when its CargarDatos* flag is True, and changing a level sets the flags of the
''' levels below it.
''' </summary>
Public Class Usuario
    Inherits System.Windows.Forms.Form

    Private sentFuncion As New Funcion.Funcion
    Private sentUsuario As New sentUsuario.Usuario
    Private sentModulo As New SentModulos.Modulos
    ''' <summary>
    ''' Assigned nowhere else in this class.
    ''' </summary>
    Private estado As Integer = 0
    Private sentSistema As New Funcion.Sistema

    ''' <summary>
    ''' When True, the next VerificarDatos call reloads the user list. Grabar, Cancelar and Eliminar
    ''' set it after they change the table.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' When True, the next VerificarDatosSistemas call reloads the systems. SiguienteSistemas also
    ''' reads it to decide whether to start at row 0.
    ''' </summary>
    Private CargarDatosSistemas As Boolean = True
    ''' <summary>
    ''' Reload flag for the module list of the system currently in TextBox5.Tag. It is set again
    ''' each time the selected system changes.
    ''' </summary>
    Private CargarDatosModulos As Boolean = True
    ''' <summary>
    ''' Reload flag for the permission row of the user, system and module currently shown.
    ''' AsignarDataBindsModulos and AsignarDataBindsModulosBuscarCodigo set it before they move on.
    ''' </summary>
    Private CargarDatosModulosUsuarios As Boolean = True

    Private dsSistemas As New DataSet
    Private dsModulos As New DataSet
    Private dsModulos1 As New DataSet
    Private dsModulosUsuarios As New DataSet
    Private dsModulosSistemas As New DataSet
    Private dsModulosSist As New DataSet
    Private ds As New DataSet
    Private dsMover As New DataSet
    Private dsMoverModulo As New DataSet

    ''' <summary>
    ''' Colour names captured by ColorChanged and written back to ElriVo.xml by Usuario_Closing.
    ''' </summary>
    Private color1 As String
    Private color2 As String
    ''' <summary>
    ''' True only after TextBox3_Validated has matched the current password during a modification.
    ''' Grabar then saves TextBox3 as the new password instead of keeping TextBox7.
    ''' </summary>
    Private EstadoModificacion As Boolean = False
    Private detModulos As New DataTable("detModulos")
    ''' <summary>
    ''' Module row saved by CmdGrabar1_Click. The next SiguienteModulos or AnteriorModulos jumps
    ''' relative to it and then resets it to 0, and a value of 0 takes the normal navigation path.
    ''' </summary>
    Private Ubicacion As Integer = 0

    Private codsistema As Long
    ''' <summary>
    ''' Key returned by the last search dialog opened through Buscar_tabla or BuscarCodigo_producto.
    ''' Both reset it to 0 first, so a cancelled dialog leaves "0".
    ''' </summary>
    Private campo_clave_tablas As String
    Private condicion As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows text through the WinPopup1 notifier with auto-show and auto-hide. The literal "0" is
    ''' treated as "no message" and shows nothing.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Repaints the gradient as soon as either colour picker changes. It also keeps the colour
    ''' names so Usuario_Closing can store them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient between the two picked colours.
    ''' LinearGradientBrush throws when the rectangle has zero width or height, for example while
    ''' minimised, and the empty Catch skips painting in that case. br stays Nothing if the
    ''' constructor fails, which is why Finally tests it before Dispose.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As Brush

        Try
            br = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then br.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient depends on the client rectangle, so a resize must repaint the whole form, not
    ''' only the newly exposed strip.
    ''' </summary>
    Private Sub Usuario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the Usuario section of ElriVo.xml from the folder that holds the running assembly. Key
    ''' "Usuario" with value "1" maximises the window and any other value makes it normal. The two
    ''' colour keys restore the gradient colours.
    ''' </summary>
    Public Sub Configuraciones()
        Dim rutaEnsamblado As String
        Dim oneBelowRoot As String
        Dim path As String
        Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        rutaEnsamblado = assem.Location
        oneBelowRoot = rutaEnsamblado
        path = IO.Path.GetDirectoryName(rutaEnsamblado)
        Dim file As New FileInfo(path + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim node As Xml.XmlNode
        xmlDoc.Load(file.FullName)
        ' Each "add" node must carry key and value attributes. GetNamedItem returns Nothing for a
        ' missing attribute, and the .Value access would then throw.
        For Each node In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "Usuario" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then Me.WindowState = FormWindowState.Maximized Else Me.WindowState = FormWindowState.Normal
                End If
                If node.Attributes.GetNamedItem("key").Value = "UsuarioColor1" Then TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                If node.Attributes.GetNamedItem("key").Value = "UsuarioColor2" Then BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the Usuario section back in the same shape Configuraciones reads it: "1" or "0" for
    ''' the maximised state plus the two colour names. The file is saved in place on every close.
    ''' </summary>
    Private Sub Usuario_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim rutaEnsamblado As String
        Dim oneBelowRoot As String
        Dim path As String
        Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        rutaEnsamblado = assem.Location
        oneBelowRoot = rutaEnsamblado
        path = IO.Path.GetDirectoryName(rutaEnsamblado)
        Dim file As New FileInfo(path + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim node As Xml.XmlNode
        xmlDoc.Load(file.FullName)
        For Each node In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "Usuario" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "UsuarioColor1" Then node.Attributes.GetNamedItem("value").Value = color1
                If node.Attributes.GetNamedItem("key").Value = "UsuarioColor2" Then node.Attributes.GetNamedItem("value").Value = color2
            End If
        Next
        xmlDoc.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Browse mode: navigation, edit, delete and permission buttons are enabled, and Grabar and
    ''' Cancelar are disabled. TextBox4_Validated and comboNivel rely on cmdGrabar.Enabled to tell
    ''' edit mode from browse mode.
    ''' </summary>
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
        Button1.Enabled = True
        Button2.Enabled = True
        cmdGrabar1.Enabled = True
        cmdContrasena.Enabled = True
        cmdHabilitar.Enabled = True
        cmdDeshabilitar.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit mode, the mirror image of HabilitarBotones. Only Grabar and Cancelar stay enabled, so
    ''' the user cannot navigate away in the middle of an edit.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        Button1.Enabled = False
        Button2.Enabled = False
        cmdGrabar1.Enabled = False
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
        cmdContrasena.Enabled = False
        cmdHabilitar.Enabled = False
        cmdDeshabilitar.Enabled = False
    End Sub

    ''' <summary>
    ''' The order of the three levels matters. Grabar stores SelectedIndex + 1 and
    ''' TextBox8_TextChanged maps the stored level back with value - 1, so Administrador is 1,
    ''' Supervisor 2 and Operador 3.
    ''' </summary>
    Public Sub Texto()
        comboNivel.Items.Add("Administrador")
        comboNivel.Items.Add("Supervisor")
        comboNivel.Items.Add("Operador")

        Label1.Text = "Descripción"
        Label2.Text = "Contraseña"
        Label3.Text = "Contraseña"
        Label4.Text = "Nivel"
        Label5.Text = "Sistema"
        Label6.Text = "Descripción"

        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscarCodigo.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub

    ''' <summary>
    ''' The nine txt* permission fields are hidden carriers: each holds "1" or "0" for one checkbox
    ''' and is bound to one column of the permission row.
    ''' </summary>
    Public Sub Limpiar()

        txtSelect.Text = ""
        txtSelect.Visible = False
        txtInsert.Text = ""
        txtInsert.Visible = False
        txtUpdate.Text = ""
        txtUpdate.Visible = False
        txtDelete.Text = ""
        txtDelete.Visible = False
        txtImprimir.Text = ""
        txtImprimir.Visible = False
        txtVencidas.Text = ""
        txtVencidas.Visible = False
        txtLimiteCredito.Text = ""
        txtLimiteCredito.Visible = False
        txtDescuentos.Text = ""
        txtDescuentos.Visible = False
        txtAnular.Text = ""
        txtAnular.Visible = False


        ' Empties Label7, which hides it through Label7_TextChanged, and disables the module
        ' buttons and checkboxes until a system is bound again.
        Me.DesHabilitarModulos()
        Label7.Text = ""
        Label8.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""

        TextBox1.Visible = False
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox9.Visible = False
        TextBox10.Visible = False

        ' Setting "3" fires TextBox8_TextChanged, which selects index 2 (Operador), so a cleared
        ' form defaults to the lowest level.
        TextBox8.Text = 3
    End Sub

    ''' <summary>
    ''' Styles the controls and makes Escape close the form. Only the direct children of elControl
    ''' are visited. The control type is matched by its runtime class name, so a subclass with
    ''' another name gets no styling. Each size is the matching TAMANO value plus 0.25 point.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim sentFuncion As New Funcion.Funcion
        Dim control As Control
        Dim tamanoControles1 As Single = TAMANO1 + 0.25
        Dim tamanoControles2 As Single = TAMANO2 + 0.25
        Dim tamanoControles3 As Single = TAMANO3 + 0.25
        Dim tamanoControles4 As Single = TAMANO4 + 0.25
        For Each control In elControl.Controls
            AddHandler control.KeyPress, AddressOf Salir
            ' Input controls get TAMANO1 and CONCOLOR1, labels and group boxes get TAMANO2 and
            ' CONCOLOR2, checkboxes get TAMANO1 with CONCOLOR4, and buttons get TAMANO3 and
            ' CONCOLOR3.
            If control.GetType.Name = "TextBox" Or control.GetType.Name = "RadioButton" Or control.GetType.Name = "TxtConta" Or control.GetType.Name = "FlatComboBox" Then
                control.Font = New Font("Microsoft Sans Serif", tamanoControles1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR1), Byte), CType(sentFuncion.ColorGreen(CONCOLOR1), Byte), CType(sentFuncion.ColorBlue(CONCOLOR1), Byte))
            End If
            If control.GetType.Name = "Label" Or control.GetType.Name = "GroupBox" Then
                control.Font = New Font("Microsoft Sans Serif", tamanoControles2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR2), Byte), CType(sentFuncion.ColorGreen(CONCOLOR2), Byte), CType(sentFuncion.ColorBlue(CONCOLOR2), Byte))
            End If
            If control.GetType.Name = "CheckBox" Then
                control.Font = New Font("Microsoft Sans Serif", tamanoControles1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR4), Byte), CType(sentFuncion.ColorGreen(CONCOLOR4), Byte), CType(sentFuncion.ColorBlue(CONCOLOR4), Byte))
            End If
            If control.GetType.Name = "Button" Then
                control.Font = New Font("Microsoft Sans Serif", tamanoControles3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(sentFuncion.ColorRed(CONCOLOR3), Byte), CType(sentFuncion.ColorGreen(CONCOLOR3), Byte), CType(sentFuncion.ColorBlue(CONCOLOR3), Byte))
            End If
        Next control
    End Sub

    ''' <summary>
    ''' KeyPress handler attached to every child by AsignarEventos. Character 27 is Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Order matters. Texto must fill comboNivel before Limpiar sets TextBox8 to 3, which selects
    ''' combo index 2. VerificarDatos then loads the first user and runs the whole cascade down to
    ''' the permission checkboxes.
    ''' </summary>
    Private Sub Usuario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AsignarEventos(Me)
        Call Texto()
        Call Limpiar()
        Call HabilitarBotones()
        Call Configuraciones()
        Call VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Places four 2-pixel lines on the top, right, bottom and left edges of GroupBox1. The top and
    ''' left lines start 5 pixels down, so they sit level with the group box's caption line.
    ''' </summary>
    Private Sub GroupBox1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox1.Resize
        Linea1.SetBounds(GroupBox1.Location.X, GroupBox1.Location.Y + 5, GroupBox1.Width, 2)
        Linea2.SetBounds(GroupBox1.Location.X + GroupBox1.Width - 1, GroupBox1.Location.Y + 6, 2, GroupBox1.Height - 8)
        Linea3.SetBounds(GroupBox1.Location.X, GroupBox1.Location.Y + GroupBox1.Height - 2, GroupBox1.Width, 2)
        Linea4.SetBounds(GroupBox1.Location.X, GroupBox1.Location.Y + 5, 2, GroupBox1.Height - 5)
    End Sub

    ''' <summary>
    ''' Seeds any systems missing from the database out of ElriVo.xml first, then reloads dsSistemas
    ''' for EmpCodigo. It clears the flag so later calls reuse the loaded list.
    ''' </summary>
    Public Sub VerificarDatosSistemas()
        If CargarDatosSistemas = True Then

            cargarSistemas()
            dsSistemas.Clear()
            dsSistemas = sentUsuario.DsRecorrerSistemas(EmpCodigo)
            CargarDatosSistemas = False
        End If
    End Sub

    ''' <summary>
    ''' Each "add" node under configuration/Sistemas must have key and Num attributes. A system is
    ''' inserted only when SistemasExiste reports it absent for EmpCodigo, so repeated calls add
    ''' nothing twice.
    ''' </summary>
    Public Sub cargarSistemas()
        Dim rutaEnsamblado As String
        Dim oneBelowRoot As String
        Dim path As String
        Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        rutaEnsamblado = assem.Location
        oneBelowRoot = rutaEnsamblado
        path = IO.Path.GetDirectoryName(rutaEnsamblado)
        Dim file As New FileInfo(path + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim node As Xml.XmlNode
        xmlDoc.Load(file.FullName)
        Dim eco, clave, numsistemas As String

        For Each node In xmlDoc("configuration")("Sistemas")
            If node.Name = "add" Then
                clave = node.Attributes.GetNamedItem("key").Value.ToString
                numsistemas = node.Attributes.GetNamedItem("Num").Value.ToString
                If sentFuncion.SistemasExiste(clave, EmpCodigo) = False Then
                    sentFuncion.InsertarSistemas(UsuCodigo, EmpCodigo, numsistemas, clave)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Binds the system number to TextBox5.Text, its code to TextBox5.Tag and its description to
    ''' TextBox6. The counter in Label8 is 1-based: position 0 of 3 rows reads "1/3". Marking the
    ''' module list stale and calling SiguienteModulos makes the modules follow the new system.
    ''' </summary>
    Private Sub AsignarDataBindsSistemas(ByVal dsSistemas As DataSet)
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox5.DataBindings.Add(New Binding("Tag", dsSistemas, "Table.CODSISTEMAS"))
        TextBox5.DataBindings.Add(New Binding("Text", dsSistemas, "Table.NUMSISTEMAS"))
        TextBox6.DataBindings.Add(New Binding("Text", dsSistemas, "Table.DESSISTEMAS"))
        Label8.Text = Me.BindingContext(dsSistemas, "Table").Position + 1 & "/" & dsSistemas.Tables("Table").Rows.Count
        Label8.Visible = True
        HabilitarModulos()
        CargarDatosModulos = True
        Call SiguienteModulos()
    End Sub

    ''' <summary>
    ''' Does nothing while no user code is in TextBox1. The reload flag is read before
    ''' VerificarDatosSistemas clears it, so a freshly loaded list starts at row 0 instead of
    ''' skipping to row 1. At the last row, Position += 1 is clamped by the CurrencyManager and
    ''' stays put, so 5 rows still shows "5/5".
    ''' </summary>
    Public Sub SiguienteSistemas()
        If Not TextBox1.Text = "" Then
            Dim listaRecargada As Boolean = CargarDatosSistemas
            VerificarDatosSistemas()
            If listaRecargada = True Then
                Me.BindingContext(dsSistemas, "Table").Position = 0
            Else
                Me.BindingContext(dsSistemas, "Table").Position += 1
            End If

            AsignarDataBindsSistemas(dsSistemas)
        End If
    End Sub

    ''' <summary>
    ''' Position -= 1 at row 0 is clamped to 0 by the CurrencyManager, so pressing Anterior on the
    ''' first system rebinds the same row.
    ''' </summary>
    Public Sub AnteriorSistemas()
        If Not TextBox1.Text = "" Then
            VerificarDatosSistemas()
            Me.BindingContext(dsSistemas, "Table").Position -= 1
            AsignarDataBindsSistemas(dsSistemas)
        End If
    End Sub

    ''' <summary>
    ''' Used after a system is picked with the * search in TextBox5. It does nothing when no system
    ''' number was found.
    ''' </summary>
    Public Sub actualizar_sistemas()
        If Not TextBox5.Text = "" Then
            VerificarModulosSistemas()
            AsignarDataBindsModulosSist(dsModulosSist)
        End If
    End Sub

    Public Sub VerificarModulosSistemas()
        dsModulosSistemas.Clear()

        dsModulosSistemas = sentUsuario.DsRecorrerSistemas1(EmpCodigo, TextBox5.Tag)


    End Sub

    ''' <summary>
    ''' Clears the TextBox5 and TextBox6 bindings so the values written by the search stay in place.
    ''' It then marks the modules stale and reloads them for TextBox5.Tag.
    ''' </summary>
    Public Sub AsignarDataBindsModulosSist(ByVal dsModulosSist1 As DataSet)
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()

        Label8.Text = Me.BindingContext(dsSistemas, "Table").Position + 1 & "/" & dsSistemas.Tables("Table").Rows.Count
        Label8.Visible = True
        HabilitarModulos()
        CargarDatosModulos = True
        Call SiguienteModulos()

    End Sub

    ''' <summary>
    ''' Seeds modules from the config file, then loads the modules of the system in TextBox5.Tag for
    ''' EmpCodigo. Poner_Check refreshes the checkboxes from whatever the txt* fields hold at that
    ''' moment.
    ''' </summary>
    Public Sub VerificarDatosModulos()
        If CargarDatosModulos = True Then
            cargarModulos()
            dsModulos.Clear()
            dsModulos = sentUsuario.DsRecorrerModulos(TextBox5.Tag, EmpCodigo)
            CargarDatosModulos = False
            Poner_Check()
        End If
    End Sub

    ''' <summary>
    ''' The system code comes from Validar_Tabla with NumSistemas, not from the node, so every
    ''' module listed under configuration/Modulos is checked and inserted against that same system.
    ''' The result is also kept in the codsistema field.
    ''' </summary>
    Public Sub cargarModulos()
        Dim rutaEnsamblado As String
        Dim oneBelowRoot As String
        Dim path As String
        Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        rutaEnsamblado = assem.Location
        oneBelowRoot = rutaEnsamblado
        path = IO.Path.GetDirectoryName(rutaEnsamblado)
        Dim file As New FileInfo(path + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim node As Xml.XmlNode
        xmlDoc.Load(file.FullName)
        Dim eco, clave, numero As String

        For Each node In xmlDoc("configuration")("Modulos")
            If node.Name = "add" Then
                clave = node.Attributes.GetNamedItem("key").Value.ToString
                codsistema = sentFuncion.Validar_Tabla("CODSISTEMAS", "SISTEMAS", "NUMSISTEMAS", NumSistemas, EmpCodigo)
                If sentUsuario.ExisteModulo(clave, codsistema, EmpCodigo) = False Then
                    sentUsuario.InsertarModulo(clave, codsistema, UsuCodigo, EmpCodigo)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The binding is added, read and removed again, so Label7 keeps a snapshot of the current
    ''' module code in Tag and its name in Text. A name "ABC" at position 1 of 5 rows becomes "ABC
    ''' 2/5". The permission row for that module is then reloaded from row 0.
    ''' </summary>
    Private Sub AsignarDataBindsModulos(ByVal dsModulos As DataSet)
        Label7.DataBindings.Clear()
        Label7.DataBindings.Add(New Binding("Tag", dsModulos, "Table.CODMODULO"))
        Label7.DataBindings.Add(New Binding("Text", dsModulos, "Table.DESMODULO"))
        If Label7.Text.TrimStart <> "0/0" Then
            Label7.Text = Label7.Text.Trim & "   " & Me.BindingContext(dsModulos, "Table").Position + 1 & "/" & dsModulos.Tables("Table").Rows.Count
        End If
        Label7.DataBindings.Clear()
        CargarDatosModulosUsuarios = True
        SiguienteModulosUsuarios()
    End Sub

    ''' <summary>
    ''' Module variant used after a module search. It loads the module chosen by its code and,
    ''' unlike AsignarDataBindsModulos, leaves Label7 bound to dsMoverModulo.
    ''' </summary>
    Private Sub AsignarDataBindsModulosBuscarCodigo(ByVal parametro_busqueda As Long)
        Label7.DataBindings.Clear()

        dsMoverModulo.Dispose()
        dsMoverModulo.Clear()
        dsMoverModulo = sentUsuario.DsRecorrerModulosDescripcion(Val(parametro_busqueda))

        Label7.DataBindings.Add(New Binding("Tag", dsMoverModulo, "Table.CODMODULO"))
        Label7.DataBindings.Add(New Binding("Text", dsMoverModulo, "Table.DESMODULO"))
        CargarDatosModulosUsuarios = True
        SiguienteModulosUsuarios()
    End Sub

    ''' <summary>
    ''' Same navigation rule as SiguienteModulos, applied to the permission rows. When called
    ''' through SiguienteModulos, Ubicacion has already been reset to 0, so it normally starts at
    ''' row 0 after the reload.
    ''' </summary>
    Public Sub SiguienteModulosUsuarios()
        Dim listaRecargada As Boolean = CargarDatosModulosUsuarios
        VerificarDatosModulosUsuarios()

        If Not Ubicacion = 0 Then
            Me.BindingContext(dsModulosUsuarios, "Table").Position = Ubicacion + 1
            Ubicacion = 0
        Else
            If listaRecargada = True Then
                Me.BindingContext(dsModulosUsuarios, "Table").Position = 0
            Else
                Me.BindingContext(dsModulosUsuarios, "Table").Position += 1
            End If
        End If

        AsignarDataBindsModulosUsuarios(dsModulosUsuarios)
    End Sub

    ''' <summary>
    ''' A non-zero Ubicacion saved by CmdGrabar1_Click puts the list one row past the saved module.
    ''' For example, saving on row 2 lands on row 3 after the reload. Otherwise it goes to row 0
    ''' after a reload or one row forward.
    ''' </summary>
    Public Sub SiguienteModulos()
        Dim listaRecargada As Boolean = CargarDatosModulos
        VerificarDatosModulos()

        If Not Ubicacion = 0 Then
            Me.BindingContext(dsModulos, "Table").Position = Ubicacion + 1
            Ubicacion = 0
        Else
            If listaRecargada = True Then
                Me.BindingContext(dsModulos, "Table").Position = 0
            Else
                Me.BindingContext(dsModulos, "Table").Position += 1
            End If
        End If

        AsignarDataBindsModulos(dsModulos)
    End Sub


    ''' <summary>
    ''' The mirror of SiguienteModulos. A saved Ubicacion lands one row before it, and otherwise the
    ''' position moves back one row, clamped at 0.
    ''' </summary>
    Public Sub AnteriorModulos()
        VerificarDatosModulos()
        If Not Ubicacion = 0 Then
            Me.BindingContext(dsModulos, "Table").Position = Ubicacion - 1
            Ubicacion = 0
            AsignarDataBindsModulos(dsModulos)
        Else
            Me.BindingContext(dsModulos, "Table").Position -= 1
            AsignarDataBindsModulos(dsModulos)
        End If
    End Sub

    ''' <summary>
    ''' Also clears Label7, which hides it until AsignarDataBindsModulos writes the module name.
    ''' </summary>
    Public Sub HabilitarModulos()
        Label7.Text = ""
        Button3.Enabled = True
        Button4.Enabled = True
        CheckBox1.Enabled = True
        CheckBox2.Enabled = True
        CheckBox3.Enabled = True
        CheckBox4.Enabled = True
        CheckBox5.Enabled = True
        CheckBox6.Enabled = True
        CheckBox7.Enabled = True
        CheckBox8.Enabled = True
        CheckBox9.Enabled = True
    End Sub

    Public Sub DesHabilitarModulos()
        Label7.Text = ""
        Button3.Enabled = False
        Button4.Enabled = False
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        CheckBox3.Enabled = False
        CheckBox4.Enabled = False
        CheckBox5.Enabled = False
        CheckBox6.Enabled = False
        CheckBox7.Enabled = False
        CheckBox8.Enabled = False
        CheckBox9.Enabled = False
    End Sub

    ''' <summary>
    ''' Makes Label7 show only when it has a module name, so clearing its text is enough to hide it.
    ''' </summary>
    Private Sub Label7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.TextChanged
        If Label7.Text = "" Then
            Label7.Visible = False
        Else
            Label7.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the nine hidden carriers to the permission columns of the current row. It then
    ''' copies them into the checkboxes with Poner_Check.
    ''' </summary>
    Private Sub AsignarDataBindsModulosUsuarios(ByVal dsModuloUsuario As DataSet)
        txtSelect.DataBindings.Clear()
        txtInsert.DataBindings.Clear()
        txtUpdate.DataBindings.Clear()
        txtDelete.DataBindings.Clear()
        txtImprimir.DataBindings.Clear()
        txtVencidas.DataBindings.Clear()
        txtLimiteCredito.DataBindings.Clear()
        txtDescuentos.DataBindings.Clear()
        txtAnular.DataBindings.Clear()

        txtSelect.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.SELECTS"))
        txtInsert.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.INSERTS"))
        txtUpdate.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.UPDATES"))
        txtDelete.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.DELETES"))
        txtImprimir.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.PRINTS"))
        txtLimiteCredito.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.LIMITECREDITO"))
        txtVencidas.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.VENCIDAS"))
        txtDescuentos.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.DESCS"))
        txtAnular.DataBindings.Add(New Binding("Text", dsModuloUsuario, "Table.ANULAR"))
        Poner_Check()

    End Sub

    ''' <summary>
    ''' Only a value that Val reads as exactly 1 checks a box. An empty field, 0 or any other number
    ''' leaves it unchecked.
    ''' </summary>
    Public Sub Poner_Check()

        If Val(txtSelect.Text.Trim) = 1 Then
            CheckBox1.Checked = True
        Else : CheckBox1.Checked = False
        End If
        If Val(txtInsert.Text.Trim) = 1 Then
            CheckBox2.Checked = True
        Else : CheckBox2.Checked = False
        End If
        If Val(txtUpdate.Text.Trim) = 1 Then
            CheckBox3.Checked = True
        Else : CheckBox3.Checked = False
        End If
        If Val(txtDelete.Text.Trim) = 1 Then
            CheckBox4.Checked = True
        Else : CheckBox4.Checked = False
        End If
        If Val(txtImprimir.Text.Trim) = 1 Then
            CheckBox5.Checked = True
        Else : CheckBox5.Checked = False
        End If
        If Val(txtVencidas.Text.Trim) = 1 Then
            CheckBox6.Checked = True
        Else : CheckBox6.Checked = False
        End If
        If Val(txtLimiteCredito.Text.Trim) = 1 Then
            CheckBox7.Checked = True
        Else : CheckBox7.Checked = False
        End If
        If Val(txtDescuentos.Text.Trim) = 1 Then
            CheckBox8.Checked = True
        Else : CheckBox8.Checked = False
        End If
        If Val(txtAnular.Text.Trim) = 1 Then
            CheckBox9.Checked = True
        Else : CheckBox9.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The inverse of Poner_Check. It writes 1 or 0 into the carriers so CmdGrabar1_Click can send
    ''' them as the permission values.
    ''' </summary>
    Public Sub Ver_Check()
        If CheckBox1.Checked = True Then
            txtSelect.Text = 1
        Else : txtSelect.Text = 0
        End If
        If CheckBox2.Checked = True Then
            txtInsert.Text = 1
        Else : txtInsert.Text = 0
        End If
        If CheckBox3.Checked = True Then
            txtUpdate.Text = 1
        Else : txtUpdate.Text = 0
        End If
        If CheckBox4.Checked = True Then
            txtDelete.Text = 1
        Else : txtDelete.Text = 0
        End If
        If CheckBox5.Checked = True Then
            txtImprimir.Text = 1
        Else : txtImprimir.Text = 0
        End If
        If CheckBox6.Checked = True Then
            txtVencidas.Text = 1
        Else : txtVencidas.Text = 0
        End If
        If CheckBox7.Checked = True Then
            txtLimiteCredito.Text = 1
        Else : txtLimiteCredito.Text = 0
        End If
        If CheckBox8.Checked = True Then
            txtDescuentos.Text = 1
        Else : txtDescuentos.Text = 0
        End If
        If CheckBox9.Checked = True Then
            txtAnular.Text = 1
        Else : txtAnular.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Sets all nine permissions to 1 for cmdHabilitar_Click, whatever the checkboxes show.
    ''' </summary>
    Public Sub Ver_Check2()

        txtSelect.Text = 1

        txtInsert.Text = 1

        txtUpdate.Text = 1

        txtDelete.Text = 1

        txtImprimir.Text = 1

        txtVencidas.Text = 1

        txtLimiteCredito.Text = 1

        txtDescuentos.Text = 1

        txtAnular.Text = 1

    End Sub

    ''' <summary>
    ''' Sets all nine permissions to 0 for cmdDeshabilitar_Click.
    ''' </summary>
    Public Sub Ver_Check3()

        txtSelect.Text = 0

        txtInsert.Text = 0

        txtUpdate.Text = 0

        txtDelete.Text = 0

        txtImprimir.Text = 0

        txtVencidas.Text = 0

        txtLimiteCredito.Text = 0

        txtDescuentos.Text = 0

        txtAnular.Text = 0

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call AnteriorSistemas()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call SiguienteSistemas()
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call AnteriorModulos()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Call SiguienteModulos()
    End Sub

    ''' <summary>
    ''' Only characters found in StringCadena reach the box, and the rest are swallowed through
    ''' e.Handled. Enter passes the caret on to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox2. Enter moves on to the confirmation field TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter. Enter moves on to the level combo.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                comboNivel.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboNivel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Filtro As Object = Chr(8) & Chr(13)
        If InStr(Filtro, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If cmdGrabar.Enabled = True Then
                    cmdGrabar.Focus()
                Else
                    cmdNuevo.Focus()
                End If
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down cycle through TextBox2, TextBox3, TextBox4 and comboNivel, and Up from TextBox2
    ''' wraps round to the combo.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                comboNivel.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                comboNivel.Focus()
        End Select
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscarCodigo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscarCodigo.Click
        Call Buscar()
    End Sub

    ''' <summary>
    ''' Starts an insert: the caption "&amp;Grabar" is what Grabar checks to choose Insertar. The
    ''' default level is index 0, which is stored as 1. The empty Catch swallows any error from
    ''' these UI steps.
    ''' </summary>
    Public Sub Nuevo()
        Try
            Call Limpiar()
            Call DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar"
            TextBox2.Focus()
            Label2.BackColor = Label1.BackColor
            cmdGrabar1.Enabled = False
            comboNivel.SelectedIndex = 0
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Starts a modification. The caption "&amp;Grabar Mod." is the first stage of the password
    ''' change. EstadoModificacion False means the old password has not yet been confirmed, and the
    ''' red Label2 prompts for it.
    ''' </summary>
    Public Sub Modificar()
        Try
            TextBox2.Focus()
            DeshabilitarBotones()
            EstadoModificacion = False
            cmdGrabar.Text = "&Grabar Mod."
            Label2.Text = "Contraseña Actual"
            Label2.BackColor = Color.Red
            cmdGrabar1.Enabled = True
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The cmdGrabar caption works as the mode flag. "&amp;Grabar" inserts, while "&amp;Grabar
    ''' Mod." and "&amp;Grabar Mod.." both modify. The level is saved as SelectedIndex + 1.
    ''' </summary>
    Private Sub Grabar()
        If TextBox2.Text.Length = 0 Then
            Mensaje("La descripción no puede quedar en blanco")
            TextBox2.Focus()
        Else
            If cmdGrabar.Text = "&Grabar" Then
                ' Insertar's return value lands in TextBox1 as the new user's code. Any value
                ' above 0 counts as success.
                TextBox1.Text = sentUsuario.Insertar(EmpCodigo, TextBox2.Text.Trim, TextBox3.Text, comboNivel.SelectedIndex + 1, UsuCodigo)
                If TextBox1.Text > 0 Then
                    Mensaje("Registro guardado correctamente")
                Else
                    Mensaje("El registro no se ha guardado")
                    Call Limpiar()
                End If
            End If
            If cmdGrabar.Text = "&Grabar Mod." Or cmdGrabar.Text = "&Grabar Mod.." Then
                ' Until the old password has been confirmed, the stored password in TextBox7 is
                ' sent back unchanged. Only after confirmation is the new text in TextBox3 saved.
                If sentUsuario.Modificar(TextBox1.Text.Trim, EmpCodigo, TextBox2.Text.Trim, If(EstadoModificacion, TextBox3.Text, TextBox7.Text), comboNivel.SelectedIndex + 1, UsuCodigo) = True Then
                    Mensaje("Registro Modificado")
                Else
                    Mensaje("El registro no se ha modificado")
                End If
            End If
            TextBox2.ReadOnly = False
            Call HabilitarBotones()
            cmdNuevo.Focus()
            ' All three levels are marked stale so the next navigation reloads them with the saved
            ' change.
            CargarDatos = True
            CargarDatosSistemas = True
            CargarDatosModulos = True
            If cmdGrabar.Text = "&Grabar Mod." Or cmdGrabar.Text = "&Grabar Mod.." Then
                cmdGrabar.Text = "&Grabar"
            Else
                ' After an insert, the user list is reloaded and moved to its last row.
                ' AsignarDataBinds then rebuilds systems, modules and permissions for that row.
                Call Limpiar()
                Call VerificarDatos()
                Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
                Call AsignarDataBinds(ds)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode and reloads the user list, which rebinds the first user and undoes any
    ''' unsaved typing. It also resets the red password label.
    ''' </summary>
    Public Sub Cancelar()
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        Call Limpiar()
        Call cmdNuevo.Focus()
        Call HabilitarBotones()
        CargarDatos = True
        Call VerificarDatos()
        Label2.BackColor = Label1.BackColor
        cmdGrabar1.Enabled = False
    End Sub

    ''' <summary>
    ''' Deletes only after the frmMensaje dialog returns Yes. On success the list is reloaded, so
    ''' the form shows the first remaining user.
    ''' </summary>
    Public Sub Eliminar()
        Dim cuadromensaje As New frmMensaje()
        cuadromensaje.lblMensaje.Text = "Esta seguro de eliminar al Usuario " & TextBox2.Text & "?"
        cuadromensaje.ShowDialog()
        If cuadromensaje.DialogResult = DialogResult.Yes Then
            If sentUsuario.Eliminar(TextBox1.Text, EmpCodigo) = True Then
                Limpiar()
                CargarDatos = True
                Call VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("El registro no se ha Eliminado")
            End If
        End If
        cuadromensaje.Dispose()
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Each of the four navigation methods reloads the list first if it is stale. The
    ''' CurrencyManager clamps the new position to the row range, and AsignarDataBinds rebuilds the
    ''' cascade for the new user. Resetting Label2's colour drops the red shown in modify mode.
    ''' </summary>
    Public Sub Siguiente()
        Call VerificarDatos()
        Me.BindingContext(ds, "Table").Position += 1
        Call AsignarDataBinds(ds)
        Label2.BackColor = Label1.BackColor
    End Sub

    Public Sub Anterior()
        Call VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        Call AsignarDataBinds(ds)
        Label2.BackColor = Label1.BackColor
    End Sub

    Public Sub Ultimo()
        Call VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        Call AsignarDataBinds(ds)
        Label2.BackColor = Label1.BackColor
    End Sub

    Public Sub Primero()
        Call VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        Call AsignarDataBinds(ds)
        Label2.BackColor = Label1.BackColor
    End Sub

    ''' <summary>
    ''' BuscarCodigo reads the search table and columns from the globals CodigoBus, DescripcionBus,
    ''' NumCodigoBus and NombreTablaBus, so these must be set before ShowDialog. Only an OK result
    ''' changes the form. The position in ds is not moved, so Siguiente and Anterior still step from
    ''' the previous row.
    ''' </summary>
    Public Sub Buscar()
        Dim CuadroMensaje As New BuscarCodigo
        Dim Funcion As New Funcion.Funcion
        CodigoBus = "CODUSUARIO"
        DescripcionBus = "DESUSUARIO"
        NumCodigoBus = "NIVELCUENTA"
        NombreTablaBus = "USUARIO"
        CuadroMensaje.Text = "Usuario"
        CuadroMensaje.ShowDialog()
        If CuadroMensaje.DialogResult = DialogResult.OK Then
            Dim Resultado As Parametros = CuadroMensaje.ResultadoBusqueda
            TextBox1.Text = Resultado.CodBuscar
            AsignarDataBindsBuscarCodigo(Resultado.CodBuscar)

            Call SiguienteSistemas()
            TextBox5.Focus()
        End If
        CuadroMensaje.Dispose()
    End Sub

    ''' <summary>
    ''' Rebinds description, password and level from a fresh per-user query for the code that was
    ''' found. The system and module flags are set so the following SiguienteSistemas reloads from
    ''' row 0.
    ''' </summary>
    Private Sub AsignarDataBindsBuscarCodigo(ByVal parametro_busqueda As Long)
        CargarDatosSistemas = True
        CargarDatosModulos = True
        TextBox2.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        dsMover.Dispose()
        dsMover.Clear()

        dsMover = sentUsuario.DsRecorrerUsuarioDescripcion(Val(parametro_busqueda))
        TextBox2.DataBindings.Add(New Binding("Text", dsMover, "Table.DESUSUARIO"))
        TextBox7.DataBindings.Add(New Binding("Text", dsMover, "Table.PASSUSUARIO"))
        TextBox8.DataBindings.Add(New Binding("Text", dsMover, "Table.NIVELCUENTA"))
    End Sub

    ''' <summary>
    ''' Loads every user of EmpCodigo only when flagged. The password fields are cleared so nothing
    ''' typed for the previous user carries over. Binding immediately shows row 0 with its full
    ''' cascade.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            TextBox3.Text = ""
            TextBox4.Text = ""
            ds = sentUsuario.DsRecorrerUsuario(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' TextBox1 is bound first, so it already holds the current row's CODUSUARIO when
    ''' DsRecorrerUsuarioDescripcion runs. The description, stored password (TextBox7) and level
    ''' (TextBox8) come from that second query, not from ds.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        CargarDatosSistemas = True
        CargarDatosModulos = True
        Call Limpiar()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODUSUARIO"))
        dsMover.Dispose()
        dsMover.Clear()
        dsMover = sentUsuario.DsRecorrerUsuarioDescripcion(Val(TextBox1.Text))
        TextBox2.DataBindings.Add(New Binding("Text", dsMover, "Table.DESUSUARIO"))
        TextBox7.DataBindings.Add(New Binding("Text", dsMover, "Table.PASSUSUARIO"))
        TextBox8.DataBindings.Add(New Binding("Text", dsMover, "Table.NIVELCUENTA"))
        SiguienteSistemas()
    End Sub

    ''' <summary>
    ''' Compares the confirmation in TextBox4 with TextBox3 only in edit mode. On a mismatch both
    ''' are cleared and the user types them again.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox4.Text <> TextBox3.Text Then
                Mensaje("La contraseña ingresada no es igual, vuelva a introducirla")
                TextBox3.Text = ""
                TextBox4.Text = ""
                TextBox3.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a stored level to the combo: "2" selects index 1, Supervisor. Non-numeric text is
    ''' ignored. An index outside the three items throws and is swallowed, leaving the selection
    ''' unchanged.
    ''' </summary>
    Private Sub TextBox8_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        Try
            If IsNumeric(TextBox8.Text) = True Then
                comboNivel.SelectedIndex = Val(TextBox8.Text) - 1
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Second stage of the password change. While the caption is "&amp;Grabar Mod..", the text
    ''' typed in TextBox3 must equal the stored password in TextBox7, spaces trimmed. A match sets
    ''' EstadoModificacion and empties TextBox3 for the new password. A mismatch empties both
    ''' fields.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If cmdGrabar.Text = "&Grabar Mod.." And EstadoModificacion = False Then
            If TextBox3.Text.Trim <> TextBox7.Text.Trim Then
                Mensaje("La contraseña ingresada no es correcta")
                TextBox3.Text = ""
                TextBox4.Text = ""
                TextBox3.Focus()
            Else
                EstadoModificacion = True
                Label2.Text = "Nueva Contraseña"
                Label2.BackColor = Label1.BackColor
                TextBox3.Text = ""
                Mensaje("Ingrese ahora su nueva contraseña")
                TextBox3.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' On the first focus after Modificar, the caption moves from "&amp;Grabar Mod." to
    ''' "&amp;Grabar Mod..". This arms the current-password check in TextBox3_Validated and keeps
    ''' Grabar on its modify path.
    ''' </summary>
    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        If cmdGrabar.Text = "&Grabar Mod." And EstadoModificacion = False Then
            cmdGrabar.Text = "&Grabar Mod.."
            Label2.Text = "Contraseña Actual"
            Label2.BackColor = Color.Red
            Mensaje("Ingrese su contraseña actual, para luego poder modificarla")
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Saves the nine checkboxes as the permissions of the module in Label7.Tag. It updates an
    ''' existing row or inserts a new one. The current module row is kept in Ubicacion so the next
    ''' module navigation continues near it.
    ''' </summary>
    Private Sub CmdGrabar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar1.Click
        condicion = False
        Ver_Check()
        CargarDatosModulos = True
        Ubicacion = Me.BindingContext(dsModulos, "Table").Position
        Dim existe As Boolean = sentUsuario.ExisteModuloUsuario(TextBox5.Text, TextBox1.Text, Label7.Tag, EmpCodigo)

        If existe = True Then
            If sentUsuario.ModificarModulosUsuario(Label7.Tag, TextBox1.Text, txtSelect.Text, txtInsert.Text, txtUpdate.Text, txtDelete.Text, txtImprimir.Text, txtVencidas.Text, txtLimiteCredito.Text, txtDescuentos.Text, txtAnular.Text, EmpCodigo) = True Then
                Mensaje("Modificaciones Establecidas con éxito")
            Else
                Mensaje("Ocurrió un error al establecer las modificaciones")
            End If
        Else
            If sentUsuario.InsertarModulosUsuario(Label7.Tag, TextBox1.Text, txtSelect.Text, txtInsert.Text, txtUpdate.Text, txtDelete.Text, txtImprimir.Text, txtVencidas.Text, txtLimiteCredito.Text, txtDescuentos.Text, txtAnular.Text, EmpCodigo) = True Then
                Mensaje("Regristro grabado con éxito")
            Else
                Mensaje("Ocurrió un error al insertar esta modificación")
            End If
        End If

        CargarDatos = True
        CargarDatosSistemas = True
        CargarDatosModulos = True
        ' Returns to browse mode and clears the two master toggles. Because their handlers act
        ' only on Checked = True, unchecking them does not change the nine checkboxes.
        Call HabilitarBotones()

        TextBox2.ReadOnly = False
        cmdNuevo.Focus()
        Call Desabilitar_checkboxes()
    End Sub

    Private Sub Desabilitar_checkboxes()
        FlatCheckBox1.Checked = False
        FlatCheckBox2.Checked = False
    End Sub


    ''' <summary>
    ''' Only when UsuNivel is 1. The first press unmasks TextBox3 (Chr(0) turns masking off) and
    ''' fills it with the stored password from TextBox7. The next press clears it and masks it
    ''' again.
    ''' </summary>
    Private Sub cmdContrasena_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContrasena.Click
        If UsuNivel = 1 Then
            If TextBox3.PasswordChar = "*" Then
                TextBox3.PasswordChar = Chr(0)
                TextBox3.Text = TextBox7.Text
            Else
                TextBox3.Text = ""
                TextBox3.PasswordChar = "*"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Emptying the field always restores the "*" mask, so an unmasked password does not stay
    ''' revealed once it is cleared.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        If TextBox3.Text = "" Then
            TextBox3.PasswordChar = "*"
        End If
    End Sub
    Public Sub VerificarDatosModulosUsuarios()
        If CargarDatosModulosUsuarios = True Then
            dsModulosUsuarios.Clear()
            dsModulosUsuarios = sentUsuario.DsRecorrerModulosUsuarios(TextBox5.Tag, TextBox1.Text, Label7.Tag, EmpCodigo)
            CargarDatosModulosUsuarios = False
            Poner_Check()
        End If
    End Sub

    Public Sub cargarModulosUsuarios()
        Dim rutaEnsamblado As String
        Dim oneBelowRoot As String
        Dim path As String
        Dim assem As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        rutaEnsamblado = assem.Location
        oneBelowRoot = rutaEnsamblado
        path = IO.Path.GetDirectoryName(rutaEnsamblado)
        Dim file As New FileInfo(path + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim node As Xml.XmlNode
        xmlDoc.Load(file.FullName)
        Dim cadena, valor, cod As String

        For Each node In xmlDoc("configuration")("Modulos")
            If node.Name = "add" Then
                cadena = node.Attributes.GetNamedItem("key").Value.ToString
                valor = node.Attributes.GetNamedItem("value").Value.ToString
                cod = node.Attributes.GetNamedItem("cod").Value.ToString
                If sentFuncion.ModulosExiste(cod, valor, TextBox1.Text) = False Then

                End If
            End If
        Next

    End Sub

    Private Sub Zoom2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Zoom2.Click
        Call BuscarCodigoModulos()
    End Sub
    ''' <summary>
    ''' Opens the module search limited to the current system. The chosen code goes through
    ''' DsRecorrerTabla into TextBox10.Tag, and AsignarDataBindsModulosBuscarCodigo then loads that
    ''' module and its permission row. This local dsMover hides the field of the same name.
    ''' </summary>
    Public Sub BuscarCodigoModulos()

        Dim dsMover As New DataSet

        BuscarCodigo_producto("MODULOS M,  SISTEMAS S", "M.DESMODULO", "M.CODMODULO", "M.CODMODULO", 2)
        TextBox10.DataBindings.Clear()
        dsMover.Dispose()
        dsMover.Clear()

        dsMover = sentFuncion.DsRecorrerTabla("CODMODULO", "MODULOS", "CODMODULO", campo_clave_tablas, EmpCodigo)

        TextBox10.DataBindings.Add(New Binding("Tag", dsMover, "Table.NUMCODIGO"))
        TextBox10.DataBindings.Add(New Binding("Text", dsMover, "Table.NUMCODIGO"))
        Call AsignarDataBindsModulosBuscarCodigo(TextBox10.Tag)
    End Sub

    ''' <summary>
    ''' The WHERE fragment joins MODULOS to SISTEMAS and keeps only the system in TextBox5.Tag. Val
    ''' gives 0 when the tag is empty. The chosen code is left in campo_clave_tablas, or "0" when
    ''' the dialog is not confirmed with OK.
    ''' </summary>
    Public Sub BuscarCodigo_producto(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim sql As String
        Dim CuadroMensaje As New BuscarCodigo
        Dim Funcion As New Funcion.Funcion
        campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        DescripcionBus = nombre_campo_descripcion
        NumCodigoBus = nombre_campo_numcodigo
        NombreTablaBus = nombre_tabla

        sql = " M.CODSISTEMAS = S.CODSISTEMAS AND M.CODSISTEMAS = " & Val(TextBox5.Tag) & " AND M.CODEMPRESA = "
        CuadroMensaje.Text = nombre_tabla
        CuadroMensaje.sentencia_where = sql
        CuadroMensaje.ShowDialog()
        If CuadroMensaje.DialogResult = DialogResult.OK Then
            Dim Resultado As Parametros = CuadroMensaje.ResultadoBusqueda
            campo_clave_tablas = Resultado.CodBuscar
        End If
        CuadroMensaje.Dispose()
    End Sub

    'Habilitar
    Private Sub cmdHabilitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHabilitar.Click
        ' Writes 1 into all nine carriers, then updates or inserts a permission row for every
        ' module of the current system in dsModulos. A popup is raised for each module, so only
        ' the last message stays visible.
        Call Ver_Check2()

        CargarDatosModulos = True
        Dim i As Integer
        Dim j As Long
        For i = 0 To dsModulos.Tables("Table").Rows.Count() - 1
            j = dsModulos.Tables("Table").Rows(i).Item("codmodulo")
            Dim existe As Boolean = sentUsuario.ExisteModuloUsuario(TextBox5.Text, TextBox1.Text, j, EmpCodigo)
            If existe = True Then
                If sentUsuario.ModificarModulosUsuario(j, TextBox1.Text, txtSelect.Text, txtInsert.Text, txtUpdate.Text, txtDelete.Text, txtImprimir.Text, txtVencidas.Text, txtLimiteCredito.Text, txtDescuentos.Text, txtAnular.Text, EmpCodigo) = True Then
                    Mensaje("Modificaciones Establecidas con éxito")
                    Call habilitar_checkbox()
                Else
                    Mensaje("Ocurrió un error al establecer las modificaciones")
                End If
            Else
                If sentUsuario.InsertarModulosUsuario(j, TextBox1.Text, txtSelect.Text, txtInsert.Text, txtUpdate.Text, txtDelete.Text, txtImprimir.Text, txtVencidas.Text, txtLimiteCredito.Text, txtDescuentos.Text, txtAnular.Text, EmpCodigo) = True Then
                    Mensaje("Regristro grabado con éxito")
                Else
                    Mensaje("Ocurrió un error al insertar esta modificación")
                End If
            End If
        Next
        CargarDatos = True
        CargarDatosSistemas = True
        CargarDatosModulos = True
        Call HabilitarBotones()
        TextBox2.ReadOnly = False
        cmdNuevo.Focus()

    End Sub

    'deshabilitar
    Private Sub cmdDeshabilitar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeshabilitar.Click
        ' Writes 0 into all nine carriers, but only updates modules that already have a permission
        ' row. Modules without one are left as they are. AnteriorModulos then reloads the module
        ' list because its flag has just been set.
        Call Ver_Check3()

        CargarDatosModulos = True
        Dim i As Integer
        Dim j As Long
        For i = 0 To dsModulos.Tables("Table").Rows.Count() - 1
            j = dsModulos.Tables("Table").Rows(i).Item("codmodulo")
            Dim existe As Boolean = sentUsuario.ExisteModuloUsuario(TextBox5.Text, TextBox1.Text, j, EmpCodigo)

            If existe = True Then
                If sentUsuario.ModificarModulosUsuario(j, TextBox1.Text, txtSelect.Text, txtInsert.Text, txtUpdate.Text, txtDelete.Text, txtImprimir.Text, txtVencidas.Text, txtLimiteCredito.Text, txtDescuentos.Text, txtAnular.Text, EmpCodigo) = True Then
                    Mensaje("Modificaciones Establecidas con éxito")
                    Call desabilitar_checkbox()
                Else
                    Mensaje("Ocurrió un error al establecer las modificaciones")
                End If
            End If

        Next
        Call AnteriorModulos()
        CargarDatos = True
        CargarDatosSistemas = True
        CargarDatosModulos = True
        Call HabilitarBotones()
        TextBox2.ReadOnly = False
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Unchecks the nine permission boxes and leaves FlatCheckBox2 as the only master toggle
    ''' checked. Setting FlatCheckBox2 re-enters this method through its handler, and that repeat
    ''' only sets the same values again.
    ''' </summary>
    Private Sub desabilitar_checkbox()
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox6.Checked = False
        CheckBox7.Checked = False
        CheckBox8.Checked = False
        CheckBox9.Checked = False


        FlatCheckBox1.Checked = False
        FlatCheckBox2.Checked = True


    End Sub
    ''' <summary>
    ''' The mirror of desabilitar_checkbox: all nine boxes are checked and FlatCheckBox1 is left as
    ''' the checked master toggle.
    ''' </summary>
    Private Sub habilitar_checkbox()
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = True
        CheckBox4.Checked = True
        CheckBox5.Checked = True
        CheckBox6.Checked = True
        CheckBox7.Checked = True
        CheckBox8.Checked = True
        CheckBox9.Checked = True

        FlatCheckBox1.Checked = True
        FlatCheckBox2.Checked = False


    End Sub

    ''' <summary>
    ''' Enter moves to TextBox6. The "*" character (42) opens the system search instead of being
    ''' typed, and the picked system's number and description are written straight into TextBox5 and
    ''' TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox6.Focus()
        End If
        If KeyAscii = 42 Then
            Dim dsMover As New DataSet

            Buscar_tabla("SISTEMAS", "RTRIM(DESSISTEMAS)", "CODSISTEMAS", "NUMSISTEMAS", 2)
            TextBox5.DataBindings.Clear()
            TextBox6.DataBindings.Clear()
            dsMover.Dispose()
            dsMover.Clear()

            dsMover = sentFuncion.DsRecorrerTabla("CODSISTEMAS", "SISTEMAS", "CODSISTEMAS", campo_clave_tablas, EmpCodigo)

            TextBox5.DataBindings.Add(New Binding("Tag", dsMover, "Table.NUMCODIGO"))
            ' The system code now bound to TextBox5.Tag is used to look up the system number and
            ' description. A returned "0" is shown as an empty box.
            TextBox5.Text = sentFuncion.Descripcion_Tabla("RTRIM(NUMSISTEMAS)", "SISTEMAS", "CODSISTEMAS", TextBox5.Tag, EmpCodigo)
            TextBox6.Text = sentFuncion.Descripcion_Tabla("RTRIM(DESSISTEMAS)", "SISTEMAS", "CODSISTEMAS", TextBox5.Tag, EmpCodigo)
            If TextBox5.Text = "0" Then TextBox5.Text = ""
            If TextBox6.Text = "0" Then TextBox6.Text = ""
            Call actualizar_sistemas()
            ' The system counter is hidden because a searched system is not tied to a position in
            ' dsSistemas.
            Label8.Visible = False

            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same dialog contract as BuscarCodigo_producto, without a WHERE fragment. The four search
    ''' globals must be set before ShowDialog. The result goes to campo_clave_tablas, which stays
    ''' "0" unless OK is pressed.
    ''' </summary>
    Public Sub Buscar_tabla(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim CuadroMensaje As New BuscarCodigo
        Dim Funcion As New Funcion.Funcion
        campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla

        CuadroMensaje.Text = nombre_tabla
        CuadroMensaje.ShowDialog()
        If CuadroMensaje.DialogResult = DialogResult.OK Then
            Dim Resultado As Parametros = CuadroMensaje.ResultadoBusqueda
            campo_clave_tablas = Resultado.CodBuscar

        End If
        CuadroMensaje.Dispose()
    End Sub

    ''' <summary>
    ''' Master toggle: checking it ticks all nine permission boxes. Nothing is saved until
    ''' cmdGrabar1 is pressed.
    ''' </summary>
    Private Sub FlatCheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox1.CheckedChanged
        If FlatCheckBox1.Checked = True Then
            Call habilitar_checkbox()

        End If
    End Sub

    ''' <summary>
    ''' Master toggle: checking it clears all nine permission boxes. Like FlatCheckBox1, it only
    ''' changes the screen until cmdGrabar1 saves.
    ''' </summary>
    Private Sub FlatCheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatCheckBox2.CheckedChanged
        If FlatCheckBox2.Checked = True Then
            Call desabilitar_checkbox()

        End If
    End Sub
End Class
