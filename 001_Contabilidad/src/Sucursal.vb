''' <summary>
''' Windows form for browsing and editing a company's branch records (SUCURSAL). It loads the list
''' of branch codes into ds. For the current code it fetches a detail row into DsMover and copies
''' its columns into the text boxes, using bindings that are added and then cleared.
''' HabilitarBotones and DeshabilitarBotones switch between browse and edit mode; other handlers
''' read cmdGrabar.Enabled to tell the modes apart, and Grabar reads cmdGrabar.Text to choose
''' between insert and update. CargarDatos marks ds as stale after a save, cancel or delete, so the
''' next VerificarDatos reloads it. Window state and the two background gradient colours are read
''' from ElriVo.xml on load and written back on close.
''' </summary>
Public Class Sucursal
    Dim sentFuncion As New Funcion.Funcion
    Dim codZona As String
    Dim sentSucursal As New SentSucursal.Sucursal
    Dim cnn As New SqlClient.SqlConnection
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Starts True so the first VerificarDatos, run from Sucursal_Load, fills ds; Grabar, Cancelar
    ''' and Eliminar set it back to True to force a reload.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' ds holds the list of branch codes that the navigation buttons move through; DsMover holds
    ''' the detail row of the branch being shown.
    ''' </summary>
    Dim ds, DsMover As New DataSet
    ''' <summary>
    ''' Only ColorChanged fills color1 and color2; Sucursal_Closing writes them to ElriVo.xml.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String

    ''' <summary>
    ''' Keeps the colour names for Sucursal_Closing to write back. They are read again with
    ''' ColorDesdeNombre in Configuraciones.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' The background gradient is drawn from these two colours, so the form is repainted at
        ' once.
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of a plain background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As Drawing.Brush = Nothing
        Try
            ' A zero-size client area, as when the form is minimised, makes the
            ' LinearGradientBrush constructor throw; the empty Catch then skips painting that
            ' frame.
            myBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                    TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally so it is released even when the fill fails.
            If Not myBrush Is Nothing Then myBrush.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is stretched to ClientRectangle, so every resize needs a full repaint, not just
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub Sucursal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml next to the running assembly. From the add nodes under
    ''' configuration/Usuario it uses key "Sucursal" ("1" means maximised, anything else normal) and
    ''' the keys "SucursalColor1" and "SucursalColor2".
    ''' </summary>
    Public Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        ' The settings file is looked up in the folder of the running assembly, not in the current
        ' working directory.
        Dim str As String = ensamblado.Location
        Dim strDirectorio As String = str
        strDirectorio = System.IO.Path.GetDirectoryName(str)
        Dim file As New System.IO.FileInfo(strDirectorio & "\" & "ElriVo.xml")

        Dim documentoXml As New System.Xml.XmlDocument
        documentoXml.Load(file.FullName)
        ' Each add node is expected to carry both key and value attributes; GetNamedItem returns
        ' Nothing for a missing one, and reading .Value from it then throws.
        For Each lanode As System.Xml.XmlNode In documentoXml.Item("configuration").Item("Usuario")
            If lanode.Name = "add" Then
                If lanode.Attributes.GetNamedItem("key").Value = "Sucursal" Then
                    If lanode.Attributes.GetNamedItem("value").Value = "1" Then
                        ' The saved state overrides whatever WindowState the designer set, because
                        ' Sucursal_Load calls this before the form is shown.
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If lanode.Attributes.GetNamedItem("key").Value = "SucursalColor1" Then
                    ' Assigning the colour here can raise ColorChanged, and that handler is what
                    ' stores the names in color1 and color2 for saving.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(lanode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If lanode.Attributes.GetNamedItem("key").Value = "SucursalColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(lanode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes the window state and colour names back to the same keys in ElriVo.xml. Only existing
    ''' add nodes are updated; a missing key is never created.
    ''' </summary>
    Private Sub Sucursal_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim str As String = ensamblado.Location
        Dim strDirectorio As String = str
        strDirectorio = System.IO.Path.GetDirectoryName(str)
        Dim file As New System.IO.FileInfo(strDirectorio & "\" & "ElriVo.xml")

        Dim documentoXml As New System.Xml.XmlDocument
        ' The file is read again at close so that keys belonging to other forms survive when the
        ' whole document is saved at the end.
        documentoXml.Load(file.FullName)
        For Each lanode As System.Xml.XmlNode In documentoXml.Item("configuration").Item("Usuario")
            If lanode.Name = "add" Then
                If lanode.Attributes.GetNamedItem("key").Value = "Sucursal" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        lanode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        lanode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If lanode.Attributes.GetNamedItem("key").Value = "SucursalColor1" Then
                    lanode.Attributes.GetNamedItem("value").Value = color1
                End If
                If lanode.Attributes.GetNamedItem("key").Value = "SucursalColor2" Then
                    lanode.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        ' The whole document is saved even when none of the three keys was found.
        documentoXml.Save(file.FullName)
    End Sub
    ''' <summary>
    ''' Styles the direct children of elControl only, without recursing, so a control nested inside
    ''' a GroupBox or panel keeps its designer font. Each child also gets Salir on KeyPress. The
    ''' match is by exact runtime type name, so a subclass with a different name is skipped.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Funcion As New Funcion.Funcion
        ' Font sizes are the global TAMANO values plus a quarter point; for example, a TAMANO1 of
        ' 8 gives 8.25 pt text in text boxes, radio buttons and combo boxes.
        Dim TamanoTexto1 As Single = TAMANO1 + 0.25
        Dim TamanoTexto2 As Single = TAMANO2 + 0.25
        Dim TamanoTexto3 As Single = TAMANO3 + 0.25
        Dim TamanoTexto4 As Single = TAMANO4 + 0.25

        For Each hijo As Control In elControl.Controls
            AddHandler hijo.KeyPress, AddressOf Me.Salir
            If hijo.GetType.Name = "TextBox" Or _
                hijo.GetType.Name = "RadioButton" Or hijo.GetType.Name = "TxtConta" Or hijo.GetType.Name = "ComboBox" Then
                hijo.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoTexto1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' ForeColor is rebuilt from the red, green and blue parts that Funcion extracts
                ' from the global CONCOLOR value.
                hijo.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR1), Funcion.ColorGreen(CONCOLOR1), Funcion.ColorBlue(CONCOLOR1))
            End If
            If hijo.GetType.Name = "Label" Or hijo.GetType.Name = "GroupBox" Then
                hijo.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoTexto2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR2), Funcion.ColorGreen(CONCOLOR2), Funcion.ColorBlue(CONCOLOR2))
            End If
            If hijo.GetType.Name = "CheckBox" Then
                hijo.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoTexto1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR4), Funcion.ColorGreen(CONCOLOR4), Funcion.ColorBlue(CONCOLOR4))
            End If
            If hijo.GetType.Name = "Button" Then
                hijo.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoTexto3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                hijo.ForeColor = Color.FromArgb(Funcion.ColorRed(CONCOLOR3), Funcion.ColorGreen(CONCOLOR3), Funcion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Wired to every child control's KeyPress, so pressing Esc (ASCII 27) in any of them closes
    ''' the form, which also triggers Sucursal_Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub
    Sub Texto()
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Dirección"
        Label4.Text = "Zona"
        Label5.Text = "Teléfono"

        ' The ampersand makes the following letter an Alt access key, so Alt+N presses Nuevo.
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        ' Grabar compares cmdGrabar.Text with "&Grabar" and "&Grabar Mod." to choose between
        ' insert and update, so changing this caption changes that logic.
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
    ''' Resets the form to an empty record. TextBox5.Tag = 0 is the "no zone chosen" marker that
    ''' Grabar rejects. An empty TextBox1 gives Val 0, which Eliminar treats as "nothing loaded".
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox5.Tag = 0
        TextBox6.Text = ""
        Label6.Text = ""
        TextBox1.Visible = False
    End Sub
    ''' <summary>
    ''' Browse mode: Grabar is disabled. The KeyPress, Validated and Enter handlers read
    ''' cmdGrabar.Enabled to know they are not editing.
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
        cmdReporte.Enabled = True
    End Sub
    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar work, so navigation cannot move away from a record that
    ''' is being typed.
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
        cmdReporte.Enabled = False
    End Sub
    ''' <summary>
    ''' Only sets WinPopup1's title, text and display properties; the popup control itself decides
    ''' how the message is shown and hidden.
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
    ''' Lazy reload of the branch list for EmpCodigo. Because ds is replaced by a new DataSet
    ''' object, BindingContext creates a new currency manager for it, so after a reload the position
    ''' starts at row 0 and AsignarDataBinds shows the first branch.
    ''' </summary>
    Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = sentSucursal.ComBoSucursal(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Order matters: controls are styled before captions and data are filled, and VerificarDatos
    ''' runs last so the first branch is shown in browse mode.
    ''' </summary>
    Private Sub Sucursal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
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
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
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

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' "&amp;Grabar" in the caption marks insert mode for Grabar. Errors in this sequence are
    ''' swallowed by the empty Catch.
    ''' </summary>
    Public Sub Nuevo()
        Try
            Limpiar()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar"
            TextBox2.Focus()
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' "&amp;Grabar Mod." marks update mode. TextBox2, the branch number, is made read-only so that
    ''' only description, address, zone and phone can change, while TextBox1 keeps the internal code
    ''' to update.
    ''' </summary>
    Public Sub Modificar()
        Try
            cmdGrabar.Text = "&Grabar Mod."
            TextBox2.ReadOnly = True
            TextBox3.Focus()
            DeshabilitarBotones()
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Validates first, in this order: the description must be non-blank, then a zone code must be
    ''' resolved in TextBox5.Tag (0 means none). Either failure shows a message, focuses the field
    ''' and leaves edit mode on.
    ''' </summary>
    Private Sub Grabar()
        If TextBox3.Text.Trim = "" Then
            Mensaje("Debe asignar una descripción a la Sucursal")
            TextBox3.Focus()
            Exit Sub
        End If
        If TextBox5.Tag = 0 Then
            Mensaje("No ha asignado una Zona a la Sucursal " + TextBox3.Text.Trim + " ")
            TextBox5.Focus()
            Exit Sub
        End If
        If cmdGrabar.Text = "&Grabar" Then
            ' Insert passes the branch number, description, zone code, address, phone, current
            ' user and company; the boolean result only selects which message is shown.
            If sentSucursal.Insertar(TextBox2.Text, TextBox3.Text, TextBox5.Tag, TextBox4.Text, TextBox6.Text, UsuCodigo, EmpCodigo) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha grabado")
            End If
        End If

        If cmdGrabar.Text = "&Grabar Mod." Then
            ' Update passes the same fields as insert, led by the internal code held in TextBox1.
            If sentSucursal.Modificar(TextBox1.Text, TextBox2.Text, TextBox3.Text, TextBox5.Tag, TextBox4.Text, TextBox6.Text, UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro no se ha modificado")
            End If
        End If

        TextBox2.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        ' Marks ds stale so the next navigation or VerificarDatos reloads it with the saved
        ' changes.
        CargarDatos = True
        ' After an update the edited values stay on screen and only the caption returns to insert
        ' mode.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            ' After an insert the list is reloaded and the view jumps to its last row; the row
            ' order comes from ComBoSucursal.
            Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
            AsignarDataBinds(ds)
        End If

    End Sub
    ''' <summary>
    ''' Leaves edit mode without saving. In update mode the unsaved edits stay visible until the
    ''' next navigation reloads from the data source. In insert mode the form is cleared and the
    ''' first branch is shown.
    ''' </summary>
    Public Sub Cancelar()
        TextBox2.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub
    Public Sub Eliminar()

        ' Val of an empty or non-numeric code is 0, so with no record loaded nothing is asked or
        ' deleted.
        If Val(TextBox1.Text) = 0 Then Exit Sub

        Dim frmM = New frmMensaje
        frmM.lblMensaje.Text = "Esta seguro de eliminar la sucursal " + TextBox3.Text + "?"
        frmM.ShowDialog()
        ' The branch is deleted only when frmMensaje closes with Yes; any other result just
        ' disposes the dialog.
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentSucursal.Eliminar(Val(TextBox1.Text)) Then
                Limpiar()
                CargarDatos = True
                ' After a deletion the list is reloaded and the first remaining branch is shown.
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("El registro no se ha Eliminado")
            End If
        End If
        frmM.Dispose()

    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        ' The currency manager clamps Position to the range 0 to Count-1. At the last of 5 rows,
        ' position 4 plus 1 stays 4, and Anterior at row 0 stays at 0, so no bounds check is
        ' needed.
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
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

    Public Sub Buscar()
        Dim frmB = New Buscar
        Dim Funcion As New Funcion.Funcion
        frmB.Text = "SUCURSAL"
        ' Fills the search form with CODSUCURSAL as code, NUMSUCURSAL as number and DESSUCURSAL as
        ' description from table SUCURSAL for the current company.
        frmB.Cargar_Datos(Funcion.Buscar("CODSUCURSAL", "NUMSUCURSAL", "DESSUCURSAL", "SUCURSAL", EmpCodigo, 1, ""))
        frmB.ShowDialog()
        If frmB.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim S = frmB.ResultadoBusqueda
            ' The chosen internal code is put into TextBox1 directly, and the detail row is
            ' fetched for it instead of moving the position in ds.
            TextBox1.Text = S.CodBuscar
            AsignarDataBindsBuscar(S.CodBuscar)
        End If
        frmB.Dispose()
    End Sub
    ''' <summary>
    ''' Generic variant of Buscar: the caller supplies table, description field, code field and
    ''' number field, passed to Funcion.Buscar in the same order Buscar uses.
    ''' </summary>
    Public Sub Buscar_Tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim str1 As String = campo_para_busqueda
        Dim frmB = New Buscar
        Dim Funcion As New Funcion.Funcion
        frmB.Text = nombre_tabla
        frmB.Cargar_Datos(Funcion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, str1, nombre_tabla, EmpCodigo, 1, ""))
        frmB.ShowDialog()
        If frmB.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim S = frmB.ResultadoBusqueda
        End If
        frmB.Dispose()

    End Sub

    ''' <summary>
    ''' Copies one branch onto the form. TextBox1 is bound to the current row of ds to obtain its
    ''' CODSUCURSAL, then DsMover is fetched for that code and each column is bound to its control.
    ''' Adding a binding pushes the current value into the control; the bindings are then cleared,
    ''' so the values stay as plain editable text that no longer follows the data sources.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label6.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODSUCURSAL"))

        DsMover.Dispose()
        DsMover.Clear()
        ' This depends on TextBox1 already holding the code from the binding above; Val turns an
        ' empty text into 0.
        DsMover = sentSucursal.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMSUCURSAL"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESSUCURSAL"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DIRECCION"))
        ' The zone is split in two: CODZONA goes to Tag for saving, NUMZONA goes to Text for
        ' display, and DESZONA goes to Label6.
        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODZONA"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMZONA"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESZONA"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.TELEFONO"))

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label6.DataBindings.Clear()
    End Sub
    ''' <summary>
    ''' Same as AsignarDataBinds, but the code comes from the search result rather than from the
    ''' position in ds. TextBox1 already holds that code, so it is not rebound.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label6.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentSucursal.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMSUCURSAL"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESSUCURSAL"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DIRECCION"))
        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODZONA"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMZONA"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESZONA"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.TELEFONO"))

        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        Label6.DataBindings.Clear()
    End Sub
    ''' <summary>
    ''' Key filter for the branch number. Any character not in strValidos is swallowed by setting
    ''' Handled; space is not in the list here, unlike the other fields. Enter moves on to the
    ''' description.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim codigo_ascii As Short
        codigo_ascii = CShort(Asc(e.KeyChar))
        Dim strValidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr
        ' For example, typing "-" is not in the set, so InStr returns 0, codigo_ascii becomes 0
        ' and the key is discarded; Backspace and Enter are in the set so they still work.
        If InStr(strValidos, Chr(codigo_ascii)) = 0 Then
            codigo_ascii = 0
        Else
            If codigo_ascii = 13 Then TextBox3.Focus()
        End If
        If codigo_ascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim codigo_ascii As Short
        codigo_ascii = CShort(Asc(e.KeyChar))
        Dim strValidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "
        If InStr(strValidos, Chr(codigo_ascii)) = 0 Then
            codigo_ascii = 0
        Else
            If codigo_ascii = 13 Then TextBox4.Focus()
        End If
        If codigo_ascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim codigo_ascii As Short
        codigo_ascii = CShort(Asc(e.KeyChar))
        Dim strValidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "
        If InStr(strValidos, Chr(codigo_ascii)) = 0 Then
            codigo_ascii = 0
        Else
            If codigo_ascii = 13 Then TextBox5.Focus()
        End If
        If codigo_ascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Zone field: accepts a typed zone number, or "*" (ASCII 42), which opens a zone search
    ''' instead of typing the character.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim codigo_ascii As Short
        codigo_ascii = CShort(Asc(e.KeyChar))
        Dim strValidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & "*"
        If InStr(strValidos, Chr(codigo_ascii)) = 0 Then
            codigo_ascii = 0
        Else
            If codigo_ascii = 13 Then TextBox6.Focus()
            If codigo_ascii = 42 Then
                ' The search shows each zone as "zone / country / department / city", joining
                ' ZONA, PAIS, DEPARTAMENTO and CIUDAD; the condition text ends with "CODEMPRESA =
                ' " so Buscar_Where can complete it with EmpCodigo.
                Dim Campos As String = "RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD)"
                Dim Condicion As String = "C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND D.CODPAIS = P.CODPAIS AND Z.CODCIUDAD = C.CODCIUDAD AND Z.CODEMPRESA = "
                Dim frmB = New Buscar
                Dim Funcion As New Funcion.Funcion
                frmB.Text = "Zona"
                frmB.Cargar_Datos(Funcion.Buscar_Where("Z.CODZONA", "Z.NUMZONA", Campos, "ZONA Z, PAIS P, DEPARTAMENTO D, CIUDAD C", Condicion, EmpCodigo, 1))
                frmB.ShowDialog()
                If frmB.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim S = frmB.ResultadoBusqueda
                    ' The chosen CODZONA goes to Tag, which is what Grabar saves; the visible
                    ' number and the description label are looked up again from ZONA by that code.
                    TextBox5.Tag = S.CodBuscar
                    TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMZONA", "ZONA", "CODZONA", TextBox5.Tag, EmpCodigo)
                    Label6.Text = sentFuncion.Descripcion_Tabla("DESZONA", "ZONA", "CODZONA", TextBox5.Tag, EmpCodigo)
                End If
                frmB.Dispose()
                ' Handled keeps the "*" out of the text box whether or not a zone was chosen.
                e.Handled = True
            End If
        End If

        If codigo_ascii = 0 Then e.Handled = True


    End Sub
    ''' <summary>
    ''' Enter here ends the record: it goes to Grabar while editing, otherwise back to Nuevo.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim codigo_ascii As Short
        codigo_ascii = CShort(Asc(e.KeyChar))
        Dim strValidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & vbBack & vbCr & " "
        If InStr(strValidos, Chr(codigo_ascii)) = 0 Then
            codigo_ascii = 0
        Else
            If codigo_ascii = 13 Then
                If cmdGrabar.Enabled Then
                    cmdGrabar.Focus()
                Else
                    cmdNuevo.Focus()
                End If
            End If
        End If
        If codigo_ascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Only while editing: checks whether the typed branch number already exists in SUCURSAL for
    ''' the company; a result of 0 is read as a new, unused number.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If cmdGrabar.Enabled Then
            If TextBox2.Text.Trim <> "" Then
                If sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, CStr(EmpCodigo)) = 0 Then
                    Mensaje("Codigo Nuevo!!!")
                    TextBox3.Focus()
                Else
                    Mensaje("Codigo Existe..!!!")
                    TextBox2.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the zone description label whenever it is emptied, for example by Limpiar or by a
    ''' failed zone lookup.
    ''' </summary>
    Private Sub Label6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.TextChanged
        If Label6.Text = "" Then
            Label6.Visible = False
        Else
            Label6.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Up and Down move through TextBox2 to TextBox6 as a ring: Up from the first field goes to
    ''' TextBox6, and Down from TextBox6 wraps back to TextBox2.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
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
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox6.Focus()
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' While editing, turns the typed zone number into its CODZONA in Tag. A result of 0 means not
    ''' found, so Grabar will refuse to save. An empty field exits early and leaves the previous Tag
    ''' in place.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox5.Text.Length = 0 Then Exit Sub
            ' The label is cleared first so a stale description never stays beside a number that
            ' failed lookup.
            Label6.Text = ""
            TextBox5.Tag = sentFuncion.Validar_Tabla("CODZONA", "ZONA", "NUMZONA", TextBox5.Text, EmpCodigo)
            If TextBox5.Tag = 0 Then
                Mensaje("El codigo no existe...Verifique!!!")
                TextBox5.Focus()
            Else
                Label6.Text = sentFuncion.Descripcion_Tabla("DESZONA", "ZONA", "NUMZONA", TextBox5.Text, EmpCodigo)
            End If
        End If
    End Sub
    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        InformeSucursal()
    End Sub
End Class
