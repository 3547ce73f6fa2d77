' A Windows Forms screen for maintaining customer-type records, each shown as a hidden code
' (TextBox1), a number (TextBox2) and a description (TextBox3), with browse, search, insert,
' update and delete done through objTipoCliente. Navigation moves the BindingContext position over
' the code list held in ds, and AsignarDataBinds then fetches that code's detail row into DsMover
' for the two visible boxes. CargarDatos tells VerificarDatos to re-query ds, and it is set again
' after every save, delete or cancel. Edit mode is carried by the button enabling, the exact
' cmdGrabar caption and estado together, so Nuevo and Modificar must run before Grabar. Window
' state and the two gradient colours are read from ElriVo.xml on load and written back on closing.
Imports Funcion.Funcion
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Public Class TipoCliente
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim objTipoCliente As New SentTipoCliente.TipoCliente
    ''' <summary>
    ''' Limpiar sets this to 1, Nuevo to 0 and Modificar to 2, and Grabar runs its update path only
    ''' when it is 2.
    ''' </summary>
    Dim estado As Integer = 0
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Starts True so the first VerificarDatos call at load fills ds; each later True value makes
    ''' the next navigation call re-query.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Holds the code list whose "Table" rows the form's BindingContext steps through.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Holds the detail row for the code currently in TextBox1 and is replaced on every rebind.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Set only in ColorChanged and written to ElriVo.xml in TipoCliente_Closing.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String

    ''' <summary>
    ''' Visits only the direct children of elControl, with no recursion, so controls nested inside a
    ''' GroupBox or panel keep their own font and get no Escape handler. Each font size is a TAMANO
    ''' value plus a quarter point, so a value of 8 gives 8.25 points.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim m_Sent As New Funcion.Funcion
        Dim m_TamañoControl1 As Single = CDbl(TAMANO1) + 0.25
        Dim m_TamañoControl2 As Single = CDbl(TAMANO2) + 0.25
        Dim m_TamañoControl3 As Single = CDbl(TAMANO3) + 0.25
        Dim m_TamañoControl4 As Single = CDbl(TAMANO4) + 0.25
        Dim c As System.Windows.Forms.Control

        For Each c In elControl.Controls
            ' Hooking Salir on every child lets Escape close the form whatever control has focus.
            AddHandler c.KeyPress, AddressOf Salir

            'Formato de tamaño, fuente y color de controles   

            If c.GetType().Name = "TextBox" Or c.GetType().Name = "RadioButton" Or c.GetType().Name = "TxtConta" Or c.GetType().Name = "ComboBox" Then
                c.Font = New Font("Microsoft Sans Serif", m_TamañoControl1, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(m_Sent.ColorRed(CONCOLOR1), m_Sent.ColorGreen(CONCOLOR1), m_Sent.ColorBlue(CONCOLOR1))
            End If
            If c.GetType().Name = "Label" Or c.GetType().Name = "GroupBox" Then
                c.Font = New Font("Microsoft Sans Serif", m_TamañoControl2, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(m_Sent.ColorRed(CONCOLOR2), m_Sent.ColorGreen(CONCOLOR2), m_Sent.ColorBlue(CONCOLOR2))
            End If
            ' Check boxes share the text-box font size but take their colour from CONCOLOR4.
            If c.GetType().Name = "CheckBox" Then
                c.Font = New Font("Microsoft Sans Serif", m_TamañoControl1, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(m_Sent.ColorRed(CONCOLOR4), m_Sent.ColorGreen(CONCOLOR4), m_Sent.ColorBlue(CONCOLOR4))
            End If
            If c.GetType().Name = "Button" Then
                c.Font = New Font("Microsoft Sans Serif", m_TamañoControl3, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(m_Sent.ColorRed(CONCOLOR3), m_Sent.ColorGreen(CONCOLOR3), m_Sent.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' KeyPress character 27 is Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters: styling and captions first, then Limpiar, then ElriVo.xml settings and
    ''' button state, and finally VerificarDatos, which loads the first record because CargarDatos
    ''' starts True.
    ''' </summary>
    Private Sub TipoCliente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Funcion para asignar eventos a los controles
        AsignarEventos(Me)
        'Muestra el texto de los controles

        texto()

        'Limpia los controles del formulario
        Limpiar()
        ' ElriVo.xml must sit next to the executing assembly. Load raises an exception when the
        ' file is absent or not well-formed XML.
        Configuraciones()
        ' Habilita botones
        HabilitarBotones()
        VerificarDatos()

    End Sub
    ''' <summary>
    ''' Every user-facing message on this form goes through here, resetting all WinPopup1 settings
    ''' on each call.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repainting makes OnPaintBackground draw with the new colours at once.
        Me.Refresh()
        ' Stored as colour names so that Configuraciones can restore them with ColorDesdeNombre.
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Replaces the normal background with a diagonal gradient over the whole client area. Painting
    ''' errors are swallowed, and the brush is disposed in Finally in every case.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As System.Drawing.Brush = Nothing
        Try
            brush = New LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Browse mode, the exact opposite of DeshabilitarBotones, where only Grabar and Cancelar are
    ''' enabled.
    ''' </summary>
    Sub HabilitarBotones()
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

    Sub DeshabilitarBotones()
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
    ''' The "&amp;" gives each button an Alt accelerator. Grabar and cancelar compare cmdGrabar.Text
    ''' with "&amp;Grabar" and "&amp;Grabar Mod." to tell an insert from an update, so these
    ''' captions must stay in step with those checks.
    ''' </summary>
    Sub texto()
        Label1.Text = "Código"
        Label2.Text = "Descripcion"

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
    ''' Hides the code box and sets estado to 1, which also makes Grabar skip the update path until
    ''' Modificar runs again.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = "" : TextBox2.Text = "" : TextBox3.Text = ""
        TextBox1.Visible = False
        estado = 1
    End Sub
    ''' <summary>
    ''' Re-queries only when CargarDatos is set, so repeated navigation reuses the loaded ds and
    ''' keeps its position.
    ''' </summary>
    Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = objTipoCliente.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' TextBox1 must be bound before its Text is read, because that Text is the code used to load
    ''' DsMover for TextBox2 and TextBox3. If no row is current, Val turns the empty text into 0,
    ''' and the detail query runs for code 0.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()


        ' "Table.CODTIPOCLIENTE" resolves to the column of the DataTable named "Table" inside ds,
        ' at the binding manager's current row.
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODTIPOCLIENTE"))


        ' The old detail set is released before the new query result replaces the field.
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = objTipoCliente.DsRecorrerDescripcion(CLng(Val(TextBox1.Text)), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMTIPOCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESTIPOCLIENTE"))

        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim

    End Sub

    Sub Siguiente()
        VerificarDatos()
        ' The binding manager keeps Position within 0 to Count - 1, so pressing Next on the last
        ' row leaves it there.
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub
    Sub Anterior()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub
    Sub Ultimo()
        VerificarDatos()
        ' For a table of 5 rows the position becomes 4.
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' Opens the search dialog filled from the TIPOCLIENTE columns for EmpCodigo. On OK it shows
    ''' the chosen code and its details, but it does not move the ds position, so later navigation
    ''' carries on from the earlier row.
    ''' </summary>
    Sub Buscar()
        Dim mostrardatos As Buscar
        mostrardatos = New Buscar
        Dim m_Funcion As New Funcion.Funcion
        mostrardatos.Text = "Tipo de Cliente"
        With mostrardatos
            .Cargar_Datos(m_Funcion.Buscar("CODTIPOCLIENTE", "NUMTIPOCLIENTE", "DESTIPOCLIENTE", "TIPOCLIENTE", EmpCodigo, 1, ""))
        End With
        mostrardatos.ShowDialog()
        ' The result is read after ShowDialog returns, and the dialog is disposed whichever button
        ' closed it.
        If mostrardatos.DialogResult = DialogResult.OK Then
            Dim resultado As Parametros = mostrardatos.ResultadoBusqueda
            TextBox1.Text = resultado.CodBuscar
            AsignarDataBindsBuscar(resultado.CodBuscar)
        End If
        mostrardatos.Dispose()
    End Sub
    ''' <summary>
    ''' Repeats the detail half of AsignarDataBinds for a given code and leaves TextBox1's binding
    ''' as it is.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox2.DataBindings.Clear() : TextBox3.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        DsMover = objTipoCliente.DsRecorrerDescripcion(CLng(Val(parametro_busqueda)), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMTIPOCLIENTE"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESTIPOCLIENTE"))

        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
    End Sub

    ''' <summary>
    ''' Resets the caption so the next save is an insert, unlocks the number box and forces a
    ''' reload. The new ds object gets a fresh binding manager, so the display starts again at the
    ''' first row.
    ''' </summary>
    Public Sub cancelar()
        If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
        Limpiar()
        TextBox2.ReadOnly = False
        cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Locks the number so only the description can change, then marks update mode through estado 2
    ''' and the "&amp;Grabar Mod." caption that Grabar checks. Any exception is swallowed.
    ''' </summary>
    Public Sub Modificar()
        Try
            estado = 2
            TextBox2.ReadOnly = True
            TextBox2.Focus()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Deletes by the hidden code in TextBox1 only when frmMensaje returns Yes. On success the form
    ''' is cleared and ds reloaded.
    ''' </summary>
    Sub Eliminar()
        Dim frmConfirmar As New frmMensaje
        frmConfirmar.lblMensaje.Text = "Esta seguro de eliminar " & TextBox3.Text & "?"
        frmConfirmar.ShowDialog()
        If frmConfirmar.DialogResult = DialogResult.Yes Then
            If objTipoCliente.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("El registro no se ha Eliminado")
            End If
        End If
        frmConfirmar.Dispose()
    End Sub

    ''' <summary>
    ''' Needs a number in TextBox2. Both blocks are checked in turn, but after an insert the caption
    ''' is still "&amp;Grabar", so the update block cannot run on the same click. In every non-blank
    ''' case buttons return to browse mode and CargarDatos is set, but ds is not reloaded until the
    ''' next navigation.
    ''' </summary>
    Private Sub Grabar()
        If TextBox2.Text.Length = 0 Then
            Mensaje("El código no puede quedar en blanco!!!")
        Else
            If cmdGrabar.Text = "&Grabar" Then
                ' The value returned by Insertar becomes the new record's code in TextBox1.
                TextBox1.Text = objTipoCliente.Insertar(UsuCodigo, EmpCodigo, TextBox2.Text, TextBox3.Text)
                ' A returned "15" counts as saved, while "0" counts as failed and clears the form.
                If CDbl(TextBox1.Text) > 0 Then
                    Mensaje("Registro guardado correctamente")
                Else
                    Mensaje("El registro no se ha guardado")
                    Limpiar()
                End If
            End If

            If cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
                ' An empty code, as left by Limpiar, is reported as a failed update without
                ' calling Modificar.
                If TextBox1.Text.Length = 0 Then
                    Mensaje("El registro no se ha modificado")
                ElseIf objTipoCliente.Modificar(CInt(TextBox1.Text), UsuCodigo, TextBox2.Text, TextBox3.Text) Then
                    Mensaje("Registro Modificado")
                    cmdGrabar.Text = "&Grabar"
                Else
                    Mensaje("El registro no se ha modificado")
                End If
            End If
            CargarDatos = True
            HabilitarBotones()
            TextBox2.ReadOnly = False
        End If
    End Sub

    Public Sub Nuevo()
        Try
            ' Bindings are removed first so the blanked boxes are detached from ds and DsMover
            ' while a new record is typed.
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            Limpiar()
            DeshabilitarBotones()
            ' Overrides the 1 that Limpiar just set.
            estado = 0
            cmdGrabar.Text = "&Grabar"
            TextBox2.Focus()
        Catch
        Finally
        End Try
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
        cancelar()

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
    Private Sub cmdbuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Call Buscar()
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter moves on to the description; a null character is swallowed.
        If KeyAscii = 13 Then TextBox3.Focus()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            ' Enter in the description moves focus to the save button.
            cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the executing assembly's folder, so a configuration/Usuario element
    ''' must exist there. Among its "add" children, key "TipoCliente" with value "1" maximizes the
    ''' window and any other value restores it. The keys "TipoClienteColor1" and "TipoClienteColor2"
    ''' set the gradient colours by name.
    ''' </summary>
    Sub Configuraciones()
        Dim assem As System.Reflection.Assembly
        Dim filePath As String
        Dim ruta As String
        assem = System.Reflection.Assembly.GetExecutingAssembly
        filePath = assem.Location
        ruta = filePath
        ruta = System.IO.Path.GetDirectoryName(filePath)
        Dim fic As New System.IO.FileInfo(ruta & "\ElriVo.xml")
        Dim dom As New System.Xml.XmlDocument
        dom.Load(fic.FullName)
        Dim node As Xml.XmlNode

        For Each node In dom("configuration")("Usuario")

            If node.Name = "add" Then

                If node.Attributes.GetNamedItem("key").Value = "TipoCliente" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "TipoClienteColor1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = "TipoClienteColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones by updating the same add entries ("1" for maximized, "0" otherwise,
    ''' plus the colour names) and saving the file. Keys that are not already present are not added.
    ''' </summary>
    Private Sub TipoCliente_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim assem As System.Reflection.Assembly
        Dim filePath As String
        Dim ruta As String
        assem = System.Reflection.Assembly.GetExecutingAssembly
        filePath = assem.Location
        ruta = filePath
        ruta = System.IO.Path.GetDirectoryName(filePath)
        Dim fic As New System.IO.FileInfo(ruta & "\ElriVo.xml")
        Dim dom As New System.Xml.XmlDocument
        dom.Load(fic.FullName)
        Dim node As Xml.XmlNode
        For Each node In dom("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "TipoCliente" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "TipoClienteColor1" Then

                    node.Attributes.GetNamedItem("value").Value = color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "TipoClienteColor2" Then

                    node.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        dom.Save(fic.FullName)

    End Sub

    Private Sub TipoCliente_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient depends on ClientRectangle, so a resize needs a full repaint.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Validated also fires while browsing, but then only the blank check applies. The duplicate
    ''' check runs only in insert mode. Validar_Tabla looks up NUMTIPOCLIENTE for EmpCodigo, and a
    ''' result of 0 counts as a new number, while any other result clears the form.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text = "" Then
            Mensaje("Debe de cargar un código")
            TextBox2.Focus()
        Else
            If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
                If TextBox2.Text.Length = 0 Then
                    Exit Sub

                End If
                Dim existe As Long = sentFuncion.Validar_Tabla("CODTIPOCLIENTE", "TIPOCLIENTE", "NUMTIPOCLIENTE", TextBox2.Text, EmpCodigo)
                If existe = 0 Then
                    Mensaje("Código Nuevo!!!")
                    TextBox3.Focus()
                Else
                    Mensaje("Código Existe..!!!")
                    Limpiar()
                    TextBox2.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A blank description is rejected only while Grabar is enabled, that is, during a new or
    ''' modify operation.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Length = 0 And cmdGrabar.Enabled Then
            Mensaje("Descripción no puede quedar en blanco")
            TextBox3.Focus()
        End If

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
