' Implements a WinForms maintenance screen for salesperson records of the current company, with
' create, edit, delete, first/previous/next/last browsing and a lookup dialog. Browsing binds
' TextBox1 to the CODVENDEDOR column of the current row of the list in ds, then reloads that
' record's details into DsMover for TextBox2 to TextBox4. The state shared across handlers is the
' estado value, the CargarDatos reload flag and the caption of cmdGrabar, which tells Grabar
' whether to insert or update. Window state and the two gradient colours are restored from
' ElriVo.xml on Load and written back on Closing.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports Funcion.Funcion
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class Vendedor
    Dim max As New Funcion.Funcion
    Dim fecha As New Funcion.Funcion
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Receives the key picked in the user lookup opened by buscar_tabla; TextBox4_KeyPress reads
    ''' it right after the dialog closes, and it keeps its earlier value when the dialog is
    ''' cancelled.
    ''' </summary>
    Dim campo_clave_tablas As String
    Dim sentVendedor As New SentVendedor.Vendedor
    ''' <summary>
    ''' Edit mode: Nuevo sets 0 (new record), Modificar sets 2 (update) and Limpiar sets 1; only 0
    ''' makes TextBox2_Leave check for duplicate codes, and Grabar updates only when it sees 2.
    ''' </summary>
    Dim estado As Integer = 0
    Dim conectar As New Funcion.Funcion
    Dim cnn As New SqlConnection
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next VerificarDatos discards ds and reloads the list from the database; it
    ''' starts True so that Load fills the form, and saving, cancelling or deleting set it again.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Holds the salesperson list that the navigation buttons move through via BindingContext(ds,
    ''' "Table").
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Holds the detail row of the current salesperson; it is rebuilt on each move and bound to
    ''' TextBox2, TextBox3 and TextBox4.
    ''' </summary>
    Dim DsMover As New DataSet
    'Definimos dos variables para el color
    Dim color1 As String
    Dim color2 As String
    ''' <summary>
    ''' Colour names are kept so that Closing can write them and Configuraciones can restore them
    ''' with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        'El color de ambos controles a cambiado asi que forzamos a la forma a redibujarse
        Refresh()
        'Asignamos los colore RGB
        color1 = TopLeftColor.Color.Name
        ' color2 is written back into the VendedorColor2 key of ElriVo.xml when the form closes.
        color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient that runs from TopLeftColor to
    ''' BottomRightColor, replacing the usual solid background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Definimos un linear gradient Brush object como nuestro background

        Dim myBrush As System.Drawing.Brush
        ' A client area with zero width or height, as happens when the form is minimized, makes
        ' the brush constructor throw; the empty catch then skips painting for that pass.
        Try
            myBrush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, ClientRectangle)
        Catch
            'Nada
        Finally
            If Not myBrush Is Nothing Then
                myBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so it must be repainted whenever the size changes,
    ''' or the old gradient would stay stretched or cut off.
    ''' </summary>
    Private Sub Vendedor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' This reads ElriVo.xml in the folder of the executing assembly, not the working directory.
    ''' The file needs a configuration/Usuario element whose "add" children all carry a key
    ''' attribute; otherwise a NullReferenceException reaches Load.
    ''' </summary>
    Public Sub Configuraciones()
        Dim exeAssembly As System.Reflection.Assembly
        Dim exeTitle As String
        Dim strStartUpPath As String

        exeAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        exeTitle = exeAssembly.Location
        strStartUpPath = exeTitle
        strStartUpPath = System.IO.Path.GetDirectoryName(exeTitle)
        Dim fileXML As New IO.FileInfo(strStartUpPath & "\ElriVo.xml")
        Dim Doc As New XmlDocument()

        Doc.Load(fileXML.FullName)
        Dim nodo As XmlNode

        ' Walks every child of configuration/Usuario; only "add" elements are read, and the keys
        ' are matched exactly, so other keys are ignored.
        For Each nodo In Doc("configuration")("Usuario")
            ' Aqui comparamos el valor que tiene el nombre del nodo xml

            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "Vendedor" Then
                    ' "1" means the form was last closed maximized; any other value opens it in
                    ' normal state.
                    If (nodo.Attributes.GetNamedItem("value").Value = "1") Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VendedorColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VendedorColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it loads the same ElriVo.xml, rewrites the three Vendedor keys
    ''' under configuration/Usuario in place and saves the file over itself.
    ''' </summary>
    Private Sub Vendedor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim exeAssembly As System.Reflection.Assembly
        Dim exeTitle As String
        Dim strStartUpPath As String

        exeAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        exeTitle = exeAssembly.Location
        strStartUpPath = exeTitle
        strStartUpPath = System.IO.Path.GetDirectoryName(exeTitle)
        Dim xmlFile As New IO.FileInfo(strStartUpPath & "\ElriVo.xml")
        Dim Doc As New XmlDocument()
        Doc.Load(xmlFile.FullName)
        Dim nodo As XmlNode

        For Each nodo In Doc("configuration")("Usuario")
            ' Aqui comparamos el valor que tiene el nombre del nodo xml

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "Vendedor" Then
                    ' Writes "1" or "0" in the same form that Configuraciones reads back on the
                    ' next Load.
                    If (WindowState = FormWindowState.Maximized) Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VendedorColor1" Then
                    ' color1 and color2 are set only by ColorChanged, so they hold what the user
                    ' chose during this session.
                    nodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VendedorColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        Doc.Save(xmlFile.FullName)
    End Sub

    ''' <summary>
    ''' Styles each direct child of the given control and hooks Salir to its KeyPress so that Esc
    ''' closes the form; there is no recursion, so controls nested inside a GroupBox or panel get
    ''' neither the style nor the Esc handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim oFunc As New Funcion.Funcion
        Dim TAMANO1 As Single
        Dim TAMANO2 As Single
        Dim TAMANO3 As Single
        Dim TAMANO4 As Single
        ' Each size is the shared setting from Principal plus a quarter point, for example 8
        ' becomes 8.25.
        TAMANO1 = Principal.TAMANO1 + 0.25
        TAMANO2 = Principal.TAMANO2 + 0.25
        TAMANO3 = Principal.TAMANO3 + 0.25
        TAMANO4 = Principal.TAMANO4 + 0.25
        Dim ctrl As System.Windows.Forms.Control
        For Each ctrl In elControl.Controls
            AddHandler ctrl.KeyPress, AddressOf Salir
            ' Type names are compared exactly by their short name, so a derived control class with
            ' another name gets no styling unless it is listed here, as TxtConta is.
            If ctrl.GetType.Name = "TextBox" Or ctrl.GetType.Name = "RadioButton" Or ctrl.GetType.Name = "TxtConta" Or ctrl.GetType.Name = "ComboBox" Or ctrl.GetType.Name = "CheckedListBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", TAMANO1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The text colour is built from the red, green and blue parts that Funcion gives
                ' for the shared Principal colour setting, each converted to a byte.
                ctrl.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(Principal.CONCOLOR1)), CByte(oFunc.ColorGreen(Principal.CONCOLOR1)), CByte(oFunc.ColorBlue(Principal.CONCOLOR1)))
            End If
            If ctrl.GetType.Name = "Label" Or ctrl.GetType.Name = "GroupBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", TAMANO2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(Principal.CONCOLOR2)), CByte(oFunc.ColorGreen(Principal.CONCOLOR2)), CByte(oFunc.ColorBlue(Principal.CONCOLOR2)))
            End If
            If ctrl.GetType.Name = "CheckBox" Then
                ctrl.Font = New Font("Microsoft Sans Serif", TAMANO1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(Principal.CONCOLOR4)), CByte(oFunc.ColorGreen(Principal.CONCOLOR4)), CByte(oFunc.ColorBlue(Principal.CONCOLOR4)))
            End If
            If ctrl.GetType.Name = "Button" Then
                ctrl.Font = New Font("Microsoft Sans Serif", TAMANO3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(Principal.CONCOLOR3)), CByte(oFunc.ColorGreen(Principal.CONCOLOR3)), CByte(oFunc.ColorBlue(Principal.CONCOLOR3)))
            End If
        Next
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is the Esc character code.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Browse mode: record and navigation commands are on while Grabar and Cancelar are off;
    ''' DeshabilitarBotones sets the exact opposite while a record is being edited.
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
    ''' Shows a self-hiding popup with the given text; it is the only way this form reports
    ''' validation and database results.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    ''' <summary>
    ''' Reloads the list only when CargarDatos is set, then binds the first position; navigation
    ''' calls it before each move so that a reload requested by a save or delete happens lazily.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            ds = sentVendedor.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Hides TextBox1 because it holds the internal record key, not something the user types;
    ''' setting estado to 1 leaves the form in neither new nor update mode.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox1.Visible = False
        estado = 1
    End Sub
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
    ''' The order matters: controls are styled and captioned first, Limpiar clears the fields and
    ''' resets estado, the saved window state and colours are applied, and then the first record is
    ''' loaded and bound.
    ''' </summary>
    Private Sub Vendedor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub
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
    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        buscar()
    End Sub
    ''' <summary>
    ''' Removes the bindings before clearing so that the empty text is not pushed back into the
    ''' current row, then enters new mode; estado is set to 0 after Limpiar, which would otherwise
    ''' leave it at 1.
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
            TextBox2.Focus()
        Catch
        Finally
            'Habilitar control de lanzamiento de exepciones.
        End Try

    End Sub
    ''' <summary>
    ''' Keeps the current bindings and values and only switches to update mode; the caption change
    ''' to "&amp;Grabar Mod." is what makes Grabar run an update instead of an insert.
    ''' </summary>
    Public Sub Modificar()
        Try
            estado = 2
            TextBox3.Focus()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
            'Habilitar control de lanzamiento de exepciones.
        End Try
    End Sub
    ''' <summary>
    ''' Requires a code and a description, then inserts or updates depending on cmdGrabar's caption;
    ''' the user key passed is TextBox4.Tag, which TextBox4_Leave sets from the typed user name.
    ''' </summary>
    Private Sub Grabar()
        Dim resultado As Integer
        If TextBox2.Text.Length = 0 Then
            Mensaje("El código no puede quedar en blanco!!!")
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox3.Text.Length = 0 Then
            Mensaje("Debe ingresar una descripcion")
            TextBox3.Focus()
            Exit Sub
        End If
        'Grabacion
        If cmdGrabar.Text = "&Grabar" Then
            ' A non-zero result from Validar_Tabla means the trimmed code already exists for this
            ' company, so the insert is refused and the user stays in new mode.
            If sentFuncion.Validar_Tabla("CODVENDEDOR", "VENDEDOR", "NUMVENDEDOR", TextBox2.Text.Trim, Principal.EmpCodigo) <> 0 Then
                Mensaje("Codigo ya existe verifique")
                TextBox2.Focus()
                Exit Sub
            Else
                resultado = sentVendedor.Insertar(1, Principal.UsuCodigo, Principal.EmpCodigo, TextBox2.Text, TextBox3.Text, TextBox4.Tag)
                ' A positive result from Insertar counts as saved; zero or a negative result is
                ' reported as not saved.
                If resultado > 0 Then
                    Mensaje("Registro guardado correctamente")
                Else
                    Mensaje("El registro no se ha guardado")
                End If
            End If
        End If
        'Modificacion
        If cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            ' TextBox1 holds CODVENDEDOR of the bound record; it is empty when no record was
            ' loaded, and then no update is tried.
            If TextBox1.Text.Length = 0 Then
                Mensaje("Registro no se ha modificado")
            ElseIf sentVendedor.Modificar(CInt(TextBox1.Text), Principal.UsuCodigo, TextBox2.Text, TextBox3.Text, TextBox4.Tag) = True Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro no se ha modificado")
            End If
        End If
        TextBox2.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        ' Marks the list as stale so that the next VerificarDatos reloads it.
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            ' After an insert the list is reloaded and the view jumps to the last row; after an
            ' update only the caption is reset and the reload waits for the next navigation.
            Limpiar()
            VerificarDatos()
            BindingContext(ds, "Table").Position = BindingContext(ds, "Table").Count - 1
            AsignarDataBinds(ds)
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving and reloads the list from the database, which discards
    ''' whatever was typed and shows the first record again.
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
    ''' Asks for confirmation with frmMensaje and deletes the record whose key is in TextBox1; on
    ''' success it reloads the list and shows the first record.
    ''' </summary>
    Public Sub Eliminar()
        Dim msg As New frmMensaje
        msg.lblMensaje.Text = "Esta seguro de eliminar?"
        msg.ShowDialog()
        If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentVendedor.Eliminar(TextBox1.Text) = True Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        msg.Dispose()
    End Sub
    Public Sub Primero()
        VerificarDatos()
        ' The binding manager keeps the position inside the row range, so Anterior on the first
        ' row and Siguiente on the last row leave the position unchanged.
        BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Siguiente()
        VerificarDatos()
        BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        ' With 5 rows, Count - 1 gives position 4, which is the last row.
        BindingContext(ds, "Table").Position = BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Opens the lookup on the company's salespeople, listed by DESVENDEDOR; on OK the chosen key
    ''' goes into TextBox1 and only the detail fields are rebound, so the list position in ds does
    ''' not move.
    ''' </summary>
    Public Sub buscar()
        Dim titulo_a_buscar As String
        titulo_a_buscar = "DESVENDEDOR"
        Dim Busqueda As New Buscar
        Dim motor_sentFuncion As New Funcion.Funcion
        Busqueda.Text = "Vendedor"
        Busqueda.Cargar_Datos(motor_sentFuncion.Buscar("CODVENDEDOR", "NUMVENDEDOR", titulo_a_buscar, "VENDEDOR", Principal.EmpCodigo, 1, ""))
        Busqueda.ShowDialog()
        If Busqueda.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim ResultadoBusqueda As Parametros
            ResultadoBusqueda = Busqueda.ResultadoBusqueda
            TextBox1.Text = ResultadoBusqueda.CodBuscar
            AsignarDataBindsBuscar(ResultadoBusqueda.CodBuscar)
        End If
        Busqueda.Dispose()
    End Sub
    ''' <summary>
    ''' Runs the same lookup dialog on any table and stores the chosen key in campo_clave_tablas
    ''' instead of loading a record.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim titulo_a_buscar As String
        titulo_a_buscar = campo_para_busqueda
        Dim Busqueda As New Buscar
        Dim motor_sentFuncion As New Funcion.Funcion
        Busqueda.Text = nombre_tabla
        Busqueda.Cargar_Datos(motor_sentFuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, titulo_a_buscar, nombre_tabla, Principal.EmpCodigo, 1, ""))
        Busqueda.ShowDialog()
        If Busqueda.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim ResultadoBusqueda As Parametros
            ResultadoBusqueda = Busqueda.ResultadoBusqueda
            campo_clave_tablas = ResultadoBusqueda.CodBuscar
        End If
        Busqueda.Dispose()
    End Sub
    ''' <summary>
    ''' The ds parameter hides the field of the same name; callers pass the field. TextBox1 is bound
    ''' first because its current value is the key used to load DsMover.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODVENDEDOR"))
        DsMover.Dispose()
        DsMover.Clear()
        ' Val gives 0 for empty or non-numeric text, so no list row gives a lookup with key 0.
        DsMover = sentVendedor.DsRecorrerDescripcion(Val(TextBox1.Text), Principal.EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMVENDEDOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESVENDEDOR"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.USUARIO"))
        ' Trimming removes surrounding spaces from the values the bindings just displayed.
        TextBox1.Text = (TextBox1.Text).Trim
        TextBox2.Text = (TextBox2.Text).Trim
        TextBox3.Text = (TextBox3.Text).Trim
    End Sub
    ''' <summary>
    ''' Works like AsignarDataBinds but takes the key from the lookup and leaves TextBox1's binding
    ''' alone.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentVendedor.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMVENDEDOR"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESVENDEDOR"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.USUARIO"))
        TextBox1.Text = (TextBox1.Text).Trim
        TextBox2.Text = (TextBox2.Text).Trim
        TextBox3.Text = (TextBox3.Text).Trim
        TextBox4.Text = (TextBox4.Text).Trim
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter (13) moves on to the next field, so the fields can be filled without the mouse.
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        ' A null character (0) is consumed so that it never reaches the text box.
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

    ''' <summary>
    ''' Enter goes to Grabar while editing or to Nuevo while browsing; the "*" key (42) opens the
    ''' user lookup instead of typing the character.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            If cmdGrabar.Enabled Then
                cmdGrabar.Focus()
            Else
                cmdNuevo.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Dim dsdenom As New DataSet
            ' The lookup leaves the chosen user key in campo_clave_tablas, which is then used to
            ' load that user's row and bind TextBox4 to its NUMCODIGO column.
            buscar_tabla("USUARIO", "DESUSUARIO", "CODUSUARIO", "DESUSUARIO")
            TextBox4.DataBindings.Clear()
            dsdenom.Dispose()
            dsdenom.Clear()
            dsdenom = sentFuncion.DsRecorrerTabla("DESUSUARIO", "USUARIO", "CODUSUARIO", Val(campo_clave_tablas), Principal.EmpCodigo)
            TextBox4.DataBindings.Add(New Binding("Text", dsdenom, "Table.NUMCODIGO"))
            TextBox4.Text = (TextBox4.Text).Trim
            ' Marks the "*" as handled so that it does not appear in the user field.
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up and Down move focus around TextBox2, TextBox3 and TextBox4 in a loop, so Down from
    ''' TextBox4 returns to TextBox2 and Up from TextBox2 goes to TextBox4.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox3.Focus()
        End If
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox2.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        ElseIf e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Stores codes in upper case and warns about a duplicate as soon as the field is left, but
    ''' only in new mode; Grabar repeats the check before inserting.
    ''' </summary>
    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        TextBox2.Text = TextBox2.Text.ToUpper()
        If estado = 0 Then
            If sentFuncion.Validar_Tabla("CODVENDEDOR", "VENDEDOR", "NUMVENDEDOR", TextBox2.Text, Principal.EmpCodigo) <> 0 Then
                Mensaje("Codigo ya existe")
                TextBox2.Focus()
            End If
        End If
    End Sub
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave
        TextBox3.Text = TextBox3.Text.ToUpper()
    End Sub

    ''' <summary>
    ''' Resolves the typed user name to its key in TextBox4.Tag, which Grabar passes to the
    ''' database; an empty field clears the Tag and an unknown name leaves 0 there and returns focus
    ''' to the field.
    ''' </summary>
    Private Sub TextBox4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Leave
        Dim resultado As Long
        If TextBox4.Text.Length = 0 Then
            TextBox4.Tag = Nothing
        Else
            TextBox4.Text = TextBox4.Text.ToUpper()
            resultado = sentFuncion.Validar_Tabla("CODUSUARIO", "USUARIO", "DESUSUARIO", TextBox4.Text, Principal.EmpCodigo)
            TextBox4.Tag = resultado
            If resultado = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox4.Focus()
            End If
        End If
    End Sub
End Class
