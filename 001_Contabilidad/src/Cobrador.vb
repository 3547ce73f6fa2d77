''' <summary>
''' Maintenance form for collectors. Data is filtered by EmpCodigo. The background is a diagonal
''' gradient between the two colour pickers, and the window state and colours are kept in
''' ElriVo.xml.
''' </summary>
Public Class Cobrador
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Edits collector records one at a time: on load the form styles its controls, restores its
    ''' layout from the XML settings file and loads the list of collector codes through
    ''' SentCobrador.Cobrador. Navigation moves the BindingContext position over ds, and
    ''' AsignarDataBinds then fetches that code's detail row into DsMover and binds the edit boxes
    ''' to it. The field estado records the mode (0 new, 1 cleared, 2 modify), and cmdGrabar's
    ''' caption decides whether Grabar inserts or updates. CargarDatos marks ds as stale, so the
    ''' next VerificarDatos call reloads it.
    ''' </summary>
    Dim max As New Funcion.Funcion
    Dim fecha As New Funcion.Funcion
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Receives the code picked in buscar_tabla's dialog, and TextBox4_KeyPress reads it
    ''' afterwards; a cancelled dialog leaves the previous value in place.
    ''' </summary>
    Dim campo_clave_tablas As String
    Dim sentenciasCobrador As New SentCobrador.Cobrador
    ''' <summary>
    ''' Mode flag: Limpiar sets 1, Nuevo then sets 0 and Modificar sets 2. Only 0 triggers the
    ''' duplicate-code checks in Grabar and TextBox2_Leave, and only 2 lets Grabar update.
    ''' </summary>
    Dim estado As Integer = 0
    Dim conectar As New Funcion.Funcion
    Dim cnn As New SqlClient.SqlConnection
    Dim sentSistema As New Funcion.Sistema

    ''' <summary>
    ''' Starts True so the first VerificarDatos call loads ds; every save, cancel and delete sets it
    ''' again to force a fresh load.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Master list whose "Table" rows supply CODCOBRADOR; its position in the form's BindingContext
    ''' is the current record.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Detail rows for the single code currently shown, rebuilt on every move or search.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' color1 and color2 receive colour names only in ColorChanged; the Closing handler writes them
    ''' back to the settings file.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient with the new colour. The colour names are stored in the form
    ''' Configuraciones reads back with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, _
           ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh comes first so the background is repainted with the colours the pickers now
        ' hold.
        Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name

    End Sub
    ''' <summary>
    ''' Replaces the default background with a gradient over the whole client rectangle, running
    ''' from TopLeftColor to BottomRightColor along the forward diagonal. When the form is minimized
    ''' the client rectangle can be empty, which makes the LinearGradientBrush constructor throw;
    ''' the empty Catch then skips painting for that pass. The brush is disposed in Finally because
    ''' it holds a GDI+ handle.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A gradient depends on the rectangle size, so a resize must repaint everything; otherwise the
    ''' old gradient would remain in the areas that are not redrawn.
    ''' </summary>
    Private Sub Cobrador_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Applies fonts and colours to the named controls: text boxes use TAMANO1 and CONCOLOR1,
    ''' labels use TAMANO2 and CONCOLOR2, and buttons use TAMANO3 and CONCOLOR3, each size raised by
    ''' 0.25. For example, a TAMANO1 of 8 gives 8.25-point boxes. Load calls this after
    ''' AsignarEventos, so these settings override the type-based styling for the controls listed
    ''' here.
    ''' </summary>
    Public Sub Config()

        'Configuracion inicial
        Dim fun As New Funcion.Funcion
        Dim tamano_letra_caja As Single = TAMANO1 + 0.25
        Dim tamano_letra_label As Single = TAMANO2 + 0.25
        Dim tamano_letra_boton As Single = TAMANO3 + 0.25
        Dim tamano_letra_check As Single = TAMANO4 + 0.25
        ' Every font is Microsoft Sans Serif in points with character set 0. The colour helpers
        ' supply the three components that Color.FromArgb combines into an opaque colour.
        TextBox1.Font = New Font("Microsoft Sans Serif", tamano_letra_caja, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        TextBox1.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR1), fun.ColorGreen(CONCOLOR1), fun.ColorBlue(CONCOLOR1))
        TextBox2.Font = New Font("Microsoft Sans Serif", tamano_letra_caja, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        TextBox2.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR1), fun.ColorGreen(CONCOLOR1), fun.ColorBlue(CONCOLOR1))
        TextBox3.Font = New Font("Microsoft Sans Serif", tamano_letra_caja, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        TextBox3.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR1), fun.ColorGreen(CONCOLOR1), fun.ColorBlue(CONCOLOR1))
        TextBox4.Font = New Font("Microsoft Sans Serif", tamano_letra_caja, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        TextBox4.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR1), fun.ColorGreen(CONCOLOR1), fun.ColorBlue(CONCOLOR1))
        Label1.Font = New Font("Microsoft Sans Serif", tamano_letra_label, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Label1.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR2), fun.ColorGreen(CONCOLOR2), fun.ColorBlue(CONCOLOR2))
        Label2.Font = New Font("Microsoft Sans Serif", tamano_letra_label, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Label2.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR2), fun.ColorGreen(CONCOLOR2), fun.ColorBlue(CONCOLOR2))
        Label3.Font = New Font("Microsoft Sans Serif", tamano_letra_label, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Label3.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR2), fun.ColorGreen(CONCOLOR2), fun.ColorBlue(CONCOLOR2))
        cmdNuevo.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdNuevo.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdModificar.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdModificar.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdGrabar.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdGrabar.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdCancelar.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdCancelar.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdEliminar.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdEliminar.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdPrimero.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdPrimero.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdAnterior.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdAnterior.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdSiguiente.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdSiguiente.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdUltimo.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdUltimo.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
        cmdbuscar.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        cmdbuscar.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))

    End Sub
    ''' <summary>
    ''' Restores window state and gradient colours from ElriVo.xml, which sits in the folder of the
    ''' running assembly. The file and its configuration/Usuario element must exist. Load throws if
    ''' the file is missing.
    ''' </summary>
    Public Sub Configuraciones()
        Dim Asm As System.Reflection.Assembly
        Asm = System.Reflection.Assembly.GetExecutingAssembly()
        ' Location is the full path of the assembly file, and GetDirectoryName strips the file
        ' name so the settings file is found beside the executable, whatever the current directory
        ' is.
        Dim cad As String = Asm.Location
        Dim carpeta As String = cad
        carpeta = System.IO.Path.GetDirectoryName(cad)
        Dim fichAdjunto As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim doc As New Xml.XmlDocument
        doc.Load(fichAdjunto.FullName)
        ' Iterates the child nodes of configuration/Usuario. If either element is missing, the
        ' indexer returns Nothing and the loop throws, which aborts the rest of Load.
        For Each nodo As Xml.XmlNode In doc("configuration")("Usuario")
            ' Only "add" elements are read, so comments or other nodes under Usuario are skipped.
            ' Every add element must carry both key and value attributes, or GetNamedItem returns
            ' Nothing and the read fails.
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "Cobrador" Then
                    ' Only the exact value "1" maximizes the window; "0" or any other text
                    ' restores the normal state.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' The checks are independent, so one pass over the nodes picks up all three keys
                ' in whatever order they appear in the file.
                If nodo.Attributes.GetNamedItem("key").Value = "CobradorColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CobradorColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it reloads the same file, rewrites the three keys for this form and
    ''' saves. Save rewrites the whole document, so every other node keeps the value it had when it
    ''' was loaded.
    ''' </summary>
    Private Sub Cobrador_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Asm As System.Reflection.Assembly
        Asm = System.Reflection.Assembly.GetExecutingAssembly
        Dim cad As String = Asm.Location
        Dim carpeta As String = cad
        carpeta = System.IO.Path.GetDirectoryName(cad)
        Dim fichAdjunto As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim doc As New Xml.XmlDocument
        doc.Load(fichAdjunto.FullName)
        For Each nodo As Xml.XmlNode In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "Cobrador" Then
                    ' Only the maximized state is remembered; a minimized or normal window is
                    ' stored as "0" and reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If


                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CobradorColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CobradorColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        ' Save throws if the file cannot be written, for example when it is read-only; the
        ' exception then escapes the Closing handler.
        doc.Save(fichAdjunto.FullName)
    End Sub
    ''' <summary>
    ''' Visits only the direct children of the given control, with no recursion. Controls inside a
    ''' GroupBox or panel therefore keep their designer fonts and never get the Esc handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        'configuraciones iniciales
        Dim fun As New Funcion.Funcion
        Dim tamano_letra_caja As Single = TAMANO1 + 0.25
        Dim tamano_letra_label As Single = TAMANO2 + 0.25
        Dim tamano_letra_boton As Single = TAMANO3 + 0.25
        Dim tamano_letra_check As Single = TAMANO4 + 0.25

        Dim hijos As Control
        For Each hijos In elControl.Controls
            'Asignar eventos solo desde aqui
            AddHandler hijos.KeyPress, AddressOf Salir
            ' Types are matched by their exact runtime name, so a subclass with a different name
            ' gets no styling unless it is added to this list, as TxtConta is.
            If hijos.GetType.Name = "TextBox" _
            Or hijos.GetType.Name = "RadioButton" _
            Or hijos.GetType.Name = "TxtConta" _
            Or hijos.GetType.Name = "ComboBox" _
            Or hijos.GetType.Name = "CheckedListBox" Then
                hijos.Font = New Font("Microsoft Sans Serif", tamano_letra_caja, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijos.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR1), fun.ColorGreen(CONCOLOR1), fun.ColorBlue(CONCOLOR1))
            End If
            If hijos.GetType.Name = "Label" _
            Or hijos.GetType.Name = "GroupBox" Then
                hijos.Font = New Font("Microsoft Sans Serif", tamano_letra_label, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijos.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR2), fun.ColorGreen(CONCOLOR2), fun.ColorBlue(CONCOLOR2))
            End If
            If hijos.GetType.Name = "CheckBox" Then
                hijos.Font = New Font("Microsoft Sans Serif", tamano_letra_check, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijos.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR4), fun.ColorGreen(CONCOLOR4), fun.ColorBlue(CONCOLOR4))
            End If
            If hijos.GetType.Name = "Button" Then
                hijos.Font = New Font("Microsoft Sans Serif", tamano_letra_boton, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijos.ForeColor = Color.FromArgb(fun.ColorRed(CONCOLOR3), fun.ColorGreen(CONCOLOR3), fun.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Character 27 is Esc. Close raises Closing, so the window state and colours are saved on this
    ''' path too.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then 'ESC para cerrar
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Browse mode. HabilitarBotones and DeshabilitarBotones set the same ten buttons to opposite
    ''' states, so exactly one of them is active after each call.
    ''' </summary>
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

    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar remain usable until a save or cancel calls
    ''' HabilitarBotones again.
    ''' </summary>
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

    ''' <summary>
    ''' Every validation and result message in the form goes through this method. It only configures
    ''' WinPopup1 with a fixed title and the given text; the popup control handles showing and
    ''' fading it.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo Stock"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' The flag makes repeated navigation calls reuse the loaded list instead of querying again. A
    ''' reload replaces ds with a new object, and the BindingContext gives it its own position
    ''' starting at row 0.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()  'para evitar que los datos no se dupliquen
            ds = sentenciasCobrador.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Also sets estado to 1. TextBox1 holds the internal collector code that Grabar, Eliminar and
    ''' AsignarDataBinds read; it stays hidden from Load onward.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""

        TextBox1.Visible = False
        estado = 1
    End Sub
    ''' <summary>
    ''' The ampersands mark Alt access keys. Grabar and cancelar compare cmdGrabar.Text with
    ''' "&amp;Grabar" and "&amp;Grabar Mod.", so those captions must stay exactly as written.
    ''' </summary>
    Public Sub texto()
        Label1.Text = "Código"
        Label2.Text = "Descripcion"
        Label3.Text = "Usuario en el Sistema"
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

    ''' <summary>
    ''' Order matters: Config must follow AsignarEventos to override its fonts, and Limpiar must run
    ''' before VerificarDatos binds the first record. If Configuraciones throws, the buttons are not
    ''' set and no data is loaded.
    ''' </summary>
    Private Sub Cobrador_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Config()
        texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub
    ''' <summary>
    ''' Each button handler only calls the public method for that action, so the same actions can be
    ''' started from other code.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdbuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        buscar()
    End Sub
    ''' <summary>
    ''' Bindings are removed first so the cleared boxes are no longer tied to the rows of ds or
    ''' DsMover. estado is set to 0 after Limpiar because Limpiar sets it to 1.
    ''' </summary>
    Public Sub Nuevo()
        Try
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TextBox4.DataBindings.Clear()
            Limpiar()
            DeshabilitarBotones()
            estado = 0
            TextBox2.Focus()    'Asigna foco al campo Código
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The current user name in TextBox4 is resolved to its code in Tag here, so Grabar has a code
    ''' even if the user never enters and leaves TextBox4. The new caption is what sends Grabar down
    ''' the update path. Bindings are left in place, so the boxes keep showing the current DsMover
    ''' row.
    ''' </summary>
    Public Sub Modificar()
        Try
            estado = 2
            If TextBox4.Text.Length = 0 Then
                TextBox4.Tag = Nothing
            Else
                TextBox4.Tag = sentFuncion.Validar_Tabla("CODUSUARIO", "USUARIO", "DESUSUARIO", TextBox4.Text.ToUpper, EmpCodigo)
            End If
            TextBox3.Focus()    'Asigna foco al campo Descripcion
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Checks run in this order: code not blank, description not blank and, in new mode, code not
    ''' already present. Validar_Tabla returns nonzero when it finds a match. CLng(TextBox4.Tag)
    ''' turns an empty Tag (Nothing) into 0, so a collector saved with no user is stored with user
    ''' code 0.
    ''' </summary>
    Private Sub Grabar()
        Dim insertado As Integer

        If TextBox2.Text.Length = 0 Then
            Me.Mensaje("El código no puede quedar en blanco!!!")
            TextBox2.Focus()
            Exit Sub

        End If
        'Validacion
        If TextBox3.Text.Length = 0 Then
            Mensaje("Debe ingresar una descripcion")
            TextBox3.Focus()
            Exit Sub

        End If
        ' The code is uppercased before the duplicate check, matching what TextBox2_Leave stores,
        ' so "ab1" and "AB1" count as the same code.
        If estado = 0 AndAlso sentFuncion.Validar_Tabla("CODCOBRADOR", "COBRADOR", "NUMCOBRADOR", TextBox2.Text.ToUpper, EmpCodigo) <> 0 Then
            Mensaje("Codigo ya existe")
            TextBox2.Focus()
            Exit Sub
        End If
        If cmdGrabar.Text = "&Grabar" Then
            insertado = sentenciasCobrador.Insertar(1, UsuCodigo, EmpCodigo, TextBox2.Text.Trim, TextBox3.Text.Trim, CLng(TextBox4.Tag))

            If insertado > 0 Then
                Me.Mensaje("Registro guardado correctamente")
            Else
                Me.Mensaje("El registro no se ha guardado")
            End If
        End If
        If cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            ' AndAlso skips the update call when TextBox1 is empty, which reports "not modified"
            ' instead of letting CInt fail on an empty string.
            If TextBox1.Text.Length > 0 AndAlso sentenciasCobrador.Modificar(CInt(TextBox1.Text), UsuCodigo, TextBox2.Text.Trim, TextBox3.Text.Trim, CLng(TextBox4.Tag)) Then
                Me.Mensaje("Registro Modificado")
            Else
                Me.Mensaje("Registro no se ha modificado")
            End If

        End If
        TextBox2.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        ' Forces the next VerificarDatos to reload, so a modification appears when the user next
        ' navigates.
        CargarDatos = True
        ' After a modification only the caption is restored. After an insert the list is reloaded,
        ' positioned on its last row and rebound; this shows the new record only if
        ' DsRecorrerCodigo returns it last.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext.Item(ds, "Table").Position = Me.BindingContext.Item(ds, "Table").Count - 1
            AsignarDataBinds(ds)
        End If
    End Sub

    ''' <summary>
    ''' Forcing the reload discards what is on screen and rebinds to row 0 of the fresh list,
    ''' because the new ds starts its own position at the first row.
    ''' </summary>
    Public Sub cancelar()
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        Limpiar()
        cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
    End Sub
    ''' <summary>
    ''' The modal confirmation is disposed explicitly, because a form shown with ShowDialog is not
    ''' disposed when it closes. On a successful delete the list reloads and returns to the first
    ''' record.
    ''' </summary>
    Public Sub Eliminar()
        Dim msgEliminar As New frmMensaje
        msgEliminar.lblMensaje.Text = "Esta seguro de eliminar?"
        msgEliminar.ShowDialog()
        If msgEliminar.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentenciasCobrador.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        msgEliminar.Dispose()
    End Sub
    ''' <summary>
    ''' Each navigation method calls VerificarDatos first, in case a save or delete marked the list
    ''' stale. AsignarDataBinds must follow the position change, because DsMover is fetched only for
    ''' the code TextBox1 shows when binding happens.
    ''' </summary>
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext.Item(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        ' The CurrencyManager clamps Position into the row range, so Anterior on the first row and
        ' Siguiente on the last row leave the record unchanged.
        Me.BindingContext.Item(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext.Item(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext.Item(ds, "Table").Position = Me.BindingContext.Item(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Fills the dialog from the COBRADOR table for EmpCodigo. On OK, TextBox1 receives the chosen
    ''' code and the detail boxes are rebound to it. The position in ds is not moved, so the next
    ''' navigation step continues from the row shown before the search.
    ''' </summary>
    Public Sub buscar()
        'inicio de la busqueda
        Dim nueva_busqueda As New Buscar
        Dim fun As New Funcion.Funcion
        nueva_busqueda.Text = "Vendedor"
        With nueva_busqueda
            .Cargar_Datos(fun.Buscar("CODCOBRADOR", "NUMCOBRADOR", "DESCOBRADOR", "COBRADOR", EmpCodigo, 1, ""))
        End With
        nueva_busqueda.ShowDialog()
        If nueva_busqueda.DialogResult = Windows.Forms.DialogResult.OK Then
            With nueva_busqueda.ResultadoBusqueda
                TextBox1.Text = .CodBuscar
                AsignarDataBindsBuscar(CLng(.CodBuscar))
            End With
        End If
        nueva_busqueda.Dispose()
    End Sub
    ''' <summary>
    ''' A generic version of buscar: instead of rebinding anything, it only stores the chosen code
    ''' in campo_clave_tablas for the caller to read.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        'inicio de la busqueda
        Dim nueva_busqueda As New Buscar
        Dim fun As New Funcion.Funcion
        nueva_busqueda.Text = nombre_tabla
        With nueva_busqueda
            .Cargar_Datos(fun.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1, ""))
        End With
        nueva_busqueda.ShowDialog()
        If nueva_busqueda.DialogResult = Windows.Forms.DialogResult.OK Then
            With nueva_busqueda.ResultadoBusqueda
                campo_clave_tablas = .CodBuscar
            End With
        End If
        nueva_busqueda.Dispose()
    End Sub
    ''' <summary>
    ''' Binding happens in two stages. TextBox1 follows the current row of ds, and its value then
    ''' selects the detail row bound to the other boxes. For example, if position 2 holds code 7,
    ''' DsRecorrerDescripcion(7, EmpCodigo) supplies NUMCOBRADOR, DESCOBRADOR and USUARIO. Val turns
    ''' empty or non-numeric text into 0.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODCOBRADOR"))
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentenciasCobrador.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCOBRADOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOBRADOR"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.USUARIO"))
        ' Trimming removes padding such as that from fixed-width character columns, so the length
        ' checks in Grabar and Modificar see only the real text.
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim

    End Sub
    ''' <summary>
    ''' Same as the second stage of AsignarDataBinds, but the code comes from the search result.
    ''' TextBox1's binding to ds is left untouched.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentenciasCobrador.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCOBRADOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOBRADOR"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.USUARIO"))
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim

    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter (13) moves focus down the chain: code, then description, then user.
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            ' From the user box, Enter goes to Grabar while a new or modified record is pending,
            ' and otherwise to Nuevo.
            If cmdGrabar.Enabled = True Then    'ya fue modificado o se va a ingresar uno nuevo
                cmdGrabar.Focus()   'pasa el foco al boton de grabar
            Else
                cmdNuevo.Focus()    'pasa el foco al boton de nuevo
            End If
        End If
        'Buscar
        If KeyAscii = 42 Then
            ' Character 42 is '*', which opens the user lookup. e.Handled stops the asterisk from
            ' being typed into the box. Tag is not set here; TextBox4_Leave converts the shown
            ' text to a user code when focus leaves the box.
            Dim dsUsuario As New DataSet
            Me.buscar_tabla("USUARIO", "DESUSUARIO", "CODUSUARIO", "DESUSUARIO")

            TextBox4.DataBindings.Clear()
            dsUsuario.Dispose()
            dsUsuario.Clear()
            ' Val followed by conversion to String normalizes the chosen code, so " 12" becomes
            ' "12" and an empty result becomes "0".
            dsUsuario = sentFuncion.DsRecorrerTabla("DESUSUARIO", "USUARIO", "CODUSUARIO", CType(Val(Me.campo_clave_tablas), String), EmpCodigo)
            TextBox4.DataBindings.Add(New Binding("Text", dsUsuario, "Table.NUMCODIGO"))
            TextBox4.Text = TextBox4.Text.Trim
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Up and Down cycle focus through the three boxes and wrap around: Up from the code goes to
    ''' the user, and Down from the user returns to the code.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Up Then
            TextBox4.Focus()
        ElseIf e.KeyCode = Windows.Forms.Keys.Down Then

            TextBox3.Focus()
        End If

    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Up Then
            TextBox2.Focus()
        ElseIf e.KeyCode = Windows.Forms.Keys.Down Then

            TextBox4.Focus()
        End If
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Up Then
            TextBox3.Focus()
        ElseIf e.KeyCode = Windows.Forms.Keys.Down Then

            TextBox2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The uppercase text is what gets saved. In new mode a duplicate code is reported at once and
    ''' focus returns to the box; Grabar repeats the check in case the user clicks Grabar without
    ''' leaving it.
    ''' </summary>
    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        Dim res1 As Long
        TextBox2.Text = TextBox2.Text.ToUpper
        If estado = 0 Then  'Se esta ingresando un nuevo codigo
            res1 = sentFuncion.Validar_Tabla("CODCOBRADOR", "COBRADOR", "NUMCOBRADOR", TextBox2.Text, EmpCodigo)
            If res1 <> 0 Then
                Mensaje("Codigo ya existe")
                TextBox2.Focus()
            End If
        End If
    End Sub
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave
        TextBox3.Text = TextBox3.Text.ToUpper
    End Sub

    ''' <summary>
    ''' An empty box clears Tag, which Grabar converts to user code 0. Otherwise the name is looked
    ''' up, and 0 means no user matched: the message appears, focus returns and Tag keeps 0 until a
    ''' valid name is entered.
    ''' </summary>
    Private Sub TextBox4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Leave
        Dim ValorCodigo As Long
        If TextBox4.Text.Length = 0 Then
            TextBox4.Tag = Nothing
        Else
            TextBox4.Text = TextBox4.Text.ToUpper
            ValorCodigo = sentFuncion.Validar_Tabla("CODUSUARIO", "USUARIO", "DESUSUARIO", TextBox4.Text, EmpCodigo)
            TextBox4.Tag = ValorCodigo
            If ValorCodigo = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox4.Focus()
            End If
        End If
    End Sub


End Class
