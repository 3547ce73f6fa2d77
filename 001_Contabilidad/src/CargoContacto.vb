' A Windows Forms maintenance screen for the contact position records (CARGOCONTACTO) of the
' company in Principal.EmpCodigo. On load it styles the child controls and sets the captions. It
' restores the window state and gradient colours from ElriVo.xml, then fills ds with a table that
' has a CODCARGO column. Navigation moves a BindingContext position over ds, then reloads DsMover
' with the NUMCARGO and DESCARGO row for the code shown in TextBox1. The estado field, the
' cmdGrabar caption and the CargarDatos flag together track browsing, adding and editing. On
' closing, the window state and colours are written back to the same file.
Imports System.Data.SqlClient
Imports System.xml
Imports System.IO
Public Class CargoContacto
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data access object whose DsRecorrerCodigo, DsRecorrerDescripcion, Insertar, Modificar and
    ''' Eliminar calls back every read and write on this form.
    ''' </summary>
    Private sentCargo As New SentCargoContacto.CargoContacto
    ''' <summary>
    ''' Mode marker: Limpiar and Grabar set 1, Nuevo sets 0 and Modificar sets 2; only 0 enables the
    ''' duplicate check in TextBox2_Validated.
    ''' </summary>
    Private estado As Integer = 0
    Private sentFuncion As New Funcion.Funcion
    Private sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next VerificarDatos call re-queries ds. It starts True so the first load
    ''' fetches. Grabar, Eliminar and Cancelar set it back so later navigation sees fresh rows.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Code list navigated through BindingContext(ds, "Table"); its current position decides which
    ''' code AsignarDataBinds shows.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' Detail rows for one code, rebuilt on each navigation or search; TextBox2 and TextBox3 bind
    ''' to it.
    ''' </summary>
    Private DsMover As New DataSet
    ''' <summary>
    ''' Colour names captured by ColorChanged and written to ElriVo.xml when the form closes.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Repaints with the new gradient and records both colour names so the closing handler can
    ''' persist them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh() ' Gradient Color Changed
        Me.Color1 = TopLeftColor.Color.Name
        Me.Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the default background. Any drawing error is swallowed, for example the brush
    ''' constructor throwing on a zero-size client rectangle.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim background As Brush = Nothing
        Try
            Try
                background = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                TopLeftColor.Color, BottomRightColor.Color, _
                Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(background, Me.ClientRectangle)
            Catch
            End Try
        Finally
            ' The brush is released in Finally whether or not drawing succeeded.
            If background IsNot Nothing Then background.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly folder, using the add nodes under configuration/Usuario.
    ''' Value "1" means maximized and any other value means normal. Colours are stored by name and
    ''' restored with ColorDesdeNombre, or from the hex ARGB value when the name is not a known colour.
    ''' </summary>
    Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim configPath As String = ensamblado.Location
        Dim carpeta As String = configPath
        carpeta = Path.GetDirectoryName(configPath)
        Dim info As New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim document As New XmlDocument
        ' With no resolver, loading does not fetch external resources such as a DTD.
        document.XmlResolver = Nothing
        document.Load(info.FullName)
        Dim nodo As XmlNode
        For Each nodo In document("configuration")("Usuario")
            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "CargoContacto" Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CargoContactoColor1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CargoContactoColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: reloads the same file and overwrites the values of the three
    ''' CargoContacto keys. The window state is stored as "1" when maximized and "0" otherwise, and
    ''' the colours by name. Keys not already present in the file are not added.
    ''' </summary>
    Private Sub CargoContacto_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim configPath As String = ensamblado.Location
        Dim carpeta As String = configPath
        carpeta = Path.GetDirectoryName(configPath)
        Dim info As New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim document As New XmlDocument
        document.XmlResolver = Nothing
        document.Load(info.FullName)
        Dim nodo As XmlNode
        For Each nodo In document("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "CargoContacto" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CargoContactoColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "CargoContactoColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next
        ' Save rewrites the whole document, so other keys keep the values they had when it was
        ' loaded.
        document.Save(info.FullName)
    End Sub
    ''' <summary>
    ''' Walks only the direct children of elControl, without recursing into containers. Each child
    ''' gets the Escape handler, and its font size and fore colour are chosen by runtime type name.
    ''' For example, a TextBox gets Principal.TAMANO1 + 0.25 points and the CONCOLOR1 colour split
    ''' into red, green and blue by sentFun.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFun As New Funcion.Funcion
        Dim tamanoFuente1 As Single = Principal.TAMANO1 + 0.25
        Dim tamanoFuente2 As Single = Principal.TAMANO2 + 0.25
        Dim tamanoFuente3 As Single = Principal.TAMANO3 + 0.25
        Dim tamanoFuente4 As Single = Principal.TAMANO4 + 0.25
        Dim ctrl As Control
        For Each ctrl In elControl.Controls
            AddHandler ctrl.KeyPress, AddressOf Salir
            ' Matching uses the simple type name, so a derived control with another name falls
            ' through every branch and keeps its own font.
            If ctrl.GetType.Name = "TextBox" Or ctrl.GetType.Name = "RadioButton" Or ctrl.GetType.Name = "TxtConta" Or ctrl.GetType.Name = "ComboBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(sentFun.ColorRed(Principal.CONCOLOR1), sentFun.ColorGreen(Principal.CONCOLOR1), sentFun.ColorBlue(Principal.CONCOLOR1))
            End If
            If ctrl.GetType.Name = "Label" Or ctrl.GetType.Name = "GroupBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(sentFun.ColorRed(Principal.CONCOLOR2), sentFun.ColorGreen(Principal.CONCOLOR2), sentFun.ColorBlue(Principal.CONCOLOR2))
            End If
            If ctrl.GetType.Name = "CheckBox" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(sentFun.ColorRed(Principal.CONCOLOR4), sentFun.ColorGreen(Principal.CONCOLOR4), sentFun.ColorBlue(Principal.CONCOLOR4))
            End If
            If ctrl.GetType.Name = "Button" Then
                ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctrl.ForeColor = Color.FromArgb(sentFun.ColorRed(Principal.CONCOLOR3), sentFun.ColorGreen(Principal.CONCOLOR3), sentFun.ColorBlue(Principal.CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Closes the form when Escape (character code 27) is typed in any control wired by
    ''' AsignarEventos.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters. Limpiar clears the boxes before the first VerificarDatos binds a record.
    ''' texto sets the "&amp;Grabar" caption that Grabar and TextBox2_Validated later compare
    ''' against.
    ''' </summary>
    Private Sub CargoContacto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub
    ''' <summary>
    ''' Shows mensaje_desplegar in the WinPopup1 control, titled "ElriVo", with auto show, auto hide
    ''' and the Gosth fade at speed 25.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        Me.WinPopup1.WinPopupTitulo = "ElriVo"
        Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True

    End Sub
    ''' <summary>
    ''' Re-queries the codes for the company only when CargarDatos is set, rebinds and clears the
    ''' flag, so repeated navigation reuses the same ds.
    ''' </summary>
    Sub VerificarDatos()
        If Me.CargarDatos = True Then
            Me.ds.Clear()
            Me.ds = sentCargo.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds(Me.ds)
            Me.CargarDatos = False
        End If
    End Sub


    ''' <summary>
    ''' Binds TextBox1 to CODCARGO at the current position of ds. That text, converted with Val (0
    ''' when empty), is the key for fetching DsMover, so TextBox1 must be bound before the detail
    ''' query.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODCARGO"))
        Me.DsMover.Dispose()
        Me.DsMover.Clear()
        Me.DsMover = Me.sentCargo.DsRecorrerDescripcion(Val(Me.TextBox1.Text), Principal.EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.NUMCARGO"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.DESCARGO"))
        Me.TextBox1.Text = Me.TextBox1.Text.Trim
        Me.TextBox2.Text = Me.TextBox2.Text.Trim
        Me.TextBox3.Text = Me.TextBox3.Text.Trim
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    ''' <summary>
    ''' The currency manager keeps Position within 0 to Count - 1, so Siguiente on the last row
    ''' stays there; AsignarDataBinds then refreshes the detail boxes.
    ''' </summary>
    Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(Me.ds, "Table").Position += 1
        AsignarDataBinds(Me.ds)
    End Sub
    Sub Anterior()
        VerificarDatos()
        Me.BindingContext(Me.ds, "Table").Position -= 1
        AsignarDataBinds(Me.ds)
    End Sub
    Sub Ultimo()
        VerificarDatos()
        ' With 5 rows, Count - 1 gives index 4, the last row.
        Me.BindingContext(Me.ds, "Table").Position = Me.BindingContext(Me.ds, "Table").Count - 1
        AsignarDataBinds(Me.ds)
    End Sub
    Sub Primero()
        VerificarDatos()
        Me.BindingContext(Me.ds, "Table").Position = 0
        AsignarDataBinds(Me.ds)
    End Sub
    ''' <summary>
    ''' Locks TextBox2 so only the description can change, sets estado to 2 and switches the save
    ''' caption, which Grabar reads to choose update over insert.
    ''' </summary>
    Sub Modificar()
        Try
            TextBox2.ReadOnly = True
            estado = 2
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
            TextBox3.Focus()
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The button caption selects the branch. "&amp;Grabar" inserts and puts the returned code into
    ''' TextBox1, treating a value greater than zero as success. "&amp;Grabar Mod." updates the
    ''' record coded in TextBox1 and restores the caption. The insert branch leaves the caption
    ''' unchanged, so one click never runs both.
    ''' </summary>
    Sub Grabar()
        If cmdGrabar.Text = "&Grabar" Then
            TextBox1.Text = sentCargo.Insertar(Principal.UsuCodigo, Principal.EmpCodigo, TextBox2.Text, TextBox3.Text)

            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If

        End If
        If cmdGrabar.Text = "&Grabar Mod." Then


            If sentCargo.Modificar(TextBox1.Text, Principal.UsuCodigo, Principal.EmpCodigo, TextBox2.Text, TextBox3.Text) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
            End If
            cmdGrabar.Text = "&Grabar"

        End If
        ' Either way the form returns to browse mode and marks ds for reload, but the reload waits
        ' for the next navigation call.
        TextBox2.ReadOnly = False
        estado = 1
        CargarDatos = True

        HabilitarBotones()

    End Sub
    ''' <summary>
    ''' Acts only when TextBox1 holds a numeric code. The confirmation result is read from
    ''' frmMensaje before disposing it. A successful delete clears the form, then reloads and
    ''' rebinds ds.
    ''' </summary>
    Sub Eliminar()
        If IsNumeric(TextBox1.Text) Then
            Dim frm2 As New frmMensaje
            frm2.lblMensaje.Text = "Esta seguro de eliminar el Cargo " & TextBox3.Text & "?"
            frm2.ShowDialog()
            Dim respuesta As DialogResult = frm2.DialogResult
            frm2.Dispose()
            If respuesta = DialogResult.Yes Then
                If sentCargo.Eliminar(TextBox1.Text) Then
                    Limpiar()
                    Me.CargarDatos = True
                    Me.VerificarDatos()
                    Mensaje("Registro Eliminado")

                Else
                    Mensaje("Registro no fue Eliminado")


                End If
            End If
        End If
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

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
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
    ''' <summary>
    ''' Restores the insert caption, unlocks TextBox2 and reloads ds, so any typed values are
    ''' replaced by stored data.
    ''' </summary>
    Sub Cancelar()
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        End If
        Me.TextBox2.ReadOnly = False
        Limpiar()
        Me.cmdNuevo.Focus()
        HabilitarBotones()
        Me.CargarDatos = True
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Bindings are cleared first so the blanked boxes are no longer tied to the current rows.
    ''' estado is set to 0 after Limpiar because Limpiar sets it to 1.
    ''' </summary>
    Sub Nuevo()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()

        DeshabilitarBotones()
        Limpiar()
        estado = 0
        TextBox2.Focus()

    End Sub


    ''' <summary>
    ''' Loads the search form from sentFuncion.Buscar over CODCARGO, NUMCARGO and DESCARGO of
    ''' CARGOCONTACTO for the company. On OK it shows the chosen code and loads its detail without
    ''' moving the position in ds.
    ''' </summary>
    Sub Buscar()

        Dim frmBuscar As New Buscar
        frmBuscar.Text = "Cargo Contacto"
        With frmBuscar
            .Cargar_Datos(sentFuncion.Buscar("CODCARGO", "NUMCARGO", "DESCARGO", "CARGOCONTACTO", Principal.EmpCodigo, 0, ""))
        End With
        frmBuscar.ShowDialog()
        If frmBuscar.DialogResult = DialogResult.OK Then
            Dim Parametro As Parametros
            Parametro = frmBuscar.ResultadoBusqueda

            Me.TextBox1.Text = Parametro.CodBuscar
            AsignarDataBindsBuscar(Parametro.CodBuscar)
        End If
        frmBuscar.Dispose()

    End Sub
    ''' <summary>
    ''' Like AsignarDataBinds, but TextBox1 stays unbound holding the code set by Buscar. The next
    ''' navigation call rebinds it from the current position in ds.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()

        Me.DsMover.Dispose()
        Me.DsMover.Clear()
        Me.DsMover = Me.sentCargo.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.NUMCARGO"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.DESCARGO"))

        Me.TextBox1.Text = Me.TextBox1.Text.Trim
        Me.TextBox2.Text = Me.TextBox2.Text.Trim
        Me.TextBox3.Text = Me.TextBox3.Text.Trim

    End Sub

    ''' <summary>
    ''' The save caption doubles as a mode flag: Grabar, Cancelar and TextBox2_Validated compare
    ''' cmdGrabar.Text with "&amp;Grabar" and "&amp;Grabar Mod.", so changing these strings changes
    ''' behaviour.
    ''' </summary>
    Sub texto()
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub

    ''' <summary>
    ''' TextBox1 is hidden but still holds the code that Modificar, Grabar and Eliminar use.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox1.Visible = False
        estado = 1
    End Sub
    ''' <summary>
    ''' Enter moves focus to TextBox3, and a null character (code 0) is marked handled so it is not
    ''' inserted.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 13 Then
            TextBox3.Focus()
        End If
        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus to the save button, so a user can type the number, press Enter, type the
    ''' description and press Enter again to reach Grabar.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim TeclaPresionada As Short = Asc(e.KeyChar)
        If TeclaPresionada = 13 Then
            cmdGrabar.Focus()
        End If
        If TeclaPresionada = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Browse-mode button set. DeshabilitarBotones is its exact opposite, leaving only Grabar and
    ''' Cancelar enabled while adding or editing.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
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
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub

    ''' <summary>
    ''' Forces a full repaint so the gradient is recomputed for the new client size.
    ''' </summary>
    Private Sub CargoContacto_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub


    ''' <summary>
    ''' Runs only while adding (caption "&amp;Grabar" and estado 0). It asks Validar_Tabla for the
    ''' CODCARGO of a row with the same NUMCARGO in the company. A non-zero result is reported as a
    ''' duplicate and focus returns to TextBox2.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If Me.cmdGrabar.Text = "&Grabar" And estado = 0 Then
            Dim codigo_obtenido As Long = Me.sentFuncion.Validar_Tabla("CODCARGO", "CARGOCONTACTO", "NUMCARGO", TextBox2.Text, Principal.EmpCodigo)
            If codigo_obtenido <> 0 Then
                Me.Mensaje("Codigo ya existe")
                Me.TextBox2.Focus()
            End If
        End If


    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
