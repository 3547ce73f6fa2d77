' Windows Forms screen for keeping NOMBRECONTACTO2 records, each tied to a cargo and a client,
' with new, modify, save, delete, search and first, previous, next and last browsing.
' VerificarDatos loads the list of record codes into ds whenever CargarDatos is set. Navigation
' moves the ds row position, and AsignarDataBinds then fetches that one record into DsMover and
' copies its fields into the text boxes and labels. The caption of cmdGrabar doubles as the edit
' mode: "&Grabar" means insert, "&Grabar Mod." means update, and Grabar branches on it. Window
' state and the two gradient colours are read from ElriVo.xml on load and written back on closing.
Imports System.IO
Public Class NombreContacto2
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Read by TextBox2_Validated, where the duplicate-number check runs only while estado is 0.
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' Receives the code chosen in buscar_tabla, and keeps its previous value when that dialog is
    ''' not confirmed with OK.
    ''' </summary>
    Dim campo_clave_tablas As Long
    Dim sentSistema As New Funcion.Sistema
    Dim retentor As Integer
    Private sentContacto As New SentContactoC.ContactoC
    ''' <summary>
    ''' When True, the next VerificarDatos call reloads ds and rebinds. It starts True so the first
    ''' load happens, and Grabar, Cancelar and Eliminar set it back to True after the data may have
    ''' changed.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Holds the code list from DsRecorrerCodigo; its "Table" position in the form's BindingContext
    ''' is the current record for browsing.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' Holds the single record, with its cargo and client descriptions, that DsRecorrerDescripcion
    ''' returns for one code; it is replaced on every move or search.
    ''' </summary>
    Private DsMover As New DataSet
    ''' <summary>
    ''' Filled by descri_tabla with the Long code from Validar_Tabla, converted to text.
    ''' </summary>
    Private codcargo As String
    Private codcliente As String
    ''' <summary>
    ''' Colour names kept by ColorChanged and written to ElriVo.xml on closing; they hold only what
    ''' ColorChanged last stored.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Private Sub ColorChanged(ByVal sender As Object, _
        ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Refresh repaints the form so OnPaintBackground draws the gradient with the new colours.
        ' Color.Name gives the known colour name, or hex ARGB text for a colour without a name.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor at the top left to BottomRightColor at the
    ''' bottom right in place of the plain back colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
        ByVal e As System.Windows.Forms.PaintEventArgs)

        ' Create a brush using the current color picker values
        ' Fill the form's client rectangle with the brush.

        Dim backBrush As Brush
        Try
            ' LinearGradientBrush throws ArgumentException for an empty rectangle, as when the
            ' form is minimised. The empty Catch swallows it, and the background is left unpainted
            ' for that pass.
            backBrush = New _
                System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, _
                TopLeftColor.Color, _
                BottomRightColor.Color, _
                Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(backBrush, Me.ClientRectangle)

        Catch
        Finally
            ' backBrush is still Nothing when the constructor failed, so the check keeps Finally
            ' from throwing.
            If Not (backBrush Is Nothing) Then _
                backBrush.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml next to the executing assembly. The file must exist and have
    ''' configuration/Usuario, or Load throws. Only "add" nodes whose key matches this form are
    ''' used.
    ''' </summary>
    Sub Configuraciones()


        Dim objAssembly As System.Reflection.Assembly
        objAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim vlocalassembly As String
        vlocalassembly = objAssembly.Location
        Dim directorio As String
        directorio = vlocalassembly
        ' Only the directory of the assembly is kept, so the settings file is looked up beside the
        ' executable rather than in the working directory.
        directorio = IO.Path.GetDirectoryName(vlocalassembly)

        Dim objFile As New System.IO.FileInfo(directorio & "\ElriVo.xml")

        Dim objXmlDoc As New System.Xml.XmlDocument
        objXmlDoc.Load(objFile.FullName)

        Dim CurrentNode As Xml.XmlNode

        ' Every child of Usuario is visited. An add node without a key or value attribute makes
        ' GetNamedItem return Nothing; the Value access then throws and the remaining settings are
        ' not applied.
        For Each CurrentNode In objXmlDoc.Item("configuration").Item("Usuario")
            If CurrentNode.Name = "add" Then
                If CurrentNode.Attributes.GetNamedItem("key").Value = "NombreContacto2" Then
                    ' Any value other than "1", including an empty one, gives a normal window.
                    If CurrentNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If CurrentNode.Attributes.GetNamedItem("key").Value = "NombreContacto2Color1" Then
                    ' The value is a colour name, read back with ColorDesdeNombre, the same form
                    ' ColorChanged stores.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(CurrentNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If CurrentNode.Attributes.GetNamedItem("key").Value = "NombreContacto2Color2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(CurrentNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reopens the same ElriVo.xml that Configuraciones reads and updates only this form's three
    ''' keys, leaving the other nodes untouched. Keys missing from the file are not added, so those
    ''' settings are not saved.
    ''' </summary>
    Private Sub NombreContacto2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


        Dim objAssembly As System.Reflection.Assembly
        objAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim vlocalassembly As String
        vlocalassembly = objAssembly.Location
        Dim directorio As String
        directorio = vlocalassembly
        directorio = IO.Path.GetDirectoryName(vlocalassembly)

        Dim objFile As New System.IO.FileInfo(directorio & "\ElriVo.xml")

        Dim objXmlDoc As New System.Xml.XmlDocument
        objXmlDoc.Load(objFile.FullName)

        Dim CurrentNode As Xml.XmlNode

        For Each CurrentNode In objXmlDoc.Item("configuration").Item("Usuario")
            If CurrentNode.Name = "add" Then
                If CurrentNode.Attributes.GetNamedItem("key").Value = "NombreContacto2" Then
                    ' A minimised form is stored as "0", so it reopens in normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        CurrentNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        CurrentNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If CurrentNode.Attributes.GetNamedItem("key").Value = "NombreContacto2Color1" Then
                    CurrentNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If CurrentNode.Attributes.GetNamedItem("key").Value = "NombreContacto2Color2" Then
                    CurrentNode.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next

        ' Save rewrites the whole file; if the file cannot be written, the exception leaves the
        ' Closing handler.
        objXmlDoc.Save(objFile.FullName)
    End Sub
    ''' <summary>
    ''' Empties the fields and detaches every binding so the controls no longer follow ds or
    ''' DsMover, and hides TextBox1, which holds the internal code. The Tag values of TextBox4 and
    ''' TextBox5 are not reset here.
    ''' </summary>
    Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        Label6.Text = ""
        Label7.Text = ""


        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label6.DataBindings.Clear()
        Label7.DataBindings.Clear()
        TextBox1.Visible = False
    End Sub

    Public Sub Texto()
        Label1.Text = "Código"
        Label2.Text = "Nombre"
        Label3.Text = "Cargo"
        Label4.Text = "Cliente"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        ' This caption is also the insert mode that Grabar and TextBox2_Validated test.
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub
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
    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar stay active, so the user cannot browse away from the
    ''' record until it is saved or cancelled.
    ''' </summary>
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
    ''' Starts an insert. TextBox2 becomes editable for the new number, the fields are cleared, and
    ''' the cmdGrabar caption is set to insert mode.
    ''' </summary>
    Public Sub Nuevo()

        Try
            TextBox2.ReadOnly = False
            Limpiar()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar"
            TextBox2.Focus()

        Catch
        Finally

        End Try


    End Sub
    ''' <summary>
    ''' Starts an update of the record on screen. TextBox2 is locked, and the caption "&amp;Grabar
    ''' Mod." makes Grabar call Modificar with the code in TextBox1 instead of inserting.
    ''' </summary>
    Public Sub Modificar()
        Try
            TextBox2.ReadOnly = True
            TextBox2.Focus()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."

        Catch
        Finally

        End Try


    End Sub
    Public Sub Cancelar()

        ' Leaves update mode by returning the caption to the insert value.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If


        TextBox2.ReadOnly = False
        Limpiar()


        cmdNuevo.Focus()
        HabilitarBotones()

        ' Forcing a reload refills ds and rebinds the current row, so the controls show stored
        ' values again instead of the cleared fields.
        CargarDatos = True
        VerificarDatos()

    End Sub
    Public Sub Eliminar()


        ' TextBox1 is empty after Limpiar or Nuevo, so nothing is deleted until a record has been
        ' loaded or found by search.
        If IsNumeric(TextBox1.Text) Then

            Dim DlgMensaje As New frmMensaje
            DlgMensaje.lblMensaje.Text = "Desea eliminar el Nombre " + TextBox3.Text + "?"
            DlgMensaje.ShowDialog()

            If DlgMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
                ' The data class gets the code text and reports success with True; the list is
                ' then reloaded so browsing no longer lands on the deleted code.
                If sentContacto.Eliminar(TextBox1.Text) = True Then
                    Limpiar()

                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If

        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    ''' <summary>
    ''' Both lookups must be set, with Tag holding the internal code from the asterisk search or
    ''' from AsignarDataBinds. Under late binding an unset Tag, Nothing, also compares equal to 0
    ''' and is rejected.
    ''' </summary>
    Public Sub Grabar()

        If TextBox4.Tag = 0 Then
            Mensaje("Debe ingresar un cargo a su contacto")
            TextBox4.Focus()
            Exit Sub
        End If

        If TextBox5.Tag = 0 Then
            Mensaje("Debe ingresar un cliente a su contacto")
            TextBox5.Focus()
            Exit Sub
        End If

        ' The caption selects the operation: "&Grabar Mod." updates the record whose code is in
        ' TextBox1 and "&Grabar" inserts; any other caption does neither.
        If cmdGrabar.Text = "&Grabar Mod." Then
            If sentContacto.Modificar(TextBox1.Text.Trim, TextBox2.Text.Trim, TextBox3.Text.Trim, _
                        UsuCodigo, EmpCodigo, TextBox4.Tag, TextBox5.Tag) = True Then

                Mensaje("Registro modificado")
            Else
                Mensaje("El registro no se ha modificado")
            End If
            cmdGrabar.Text = "&Grabar"

        ElseIf cmdGrabar.Text = "&Grabar" Then
            ' Insertar returns the new code, which is shown in TextBox1, and a value of 0 or less
            ' counts as failure. For example, a return of 57 shows "57" with the success message,
            ' while 0 clears the form.
            TextBox1.Text = sentContacto.Insertar(TextBox2.Text.Trim, TextBox3.Text.Trim, _
                               UsuCodigo, EmpCodigo, TextBox4.Tag, TextBox5.Tag)
            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")

            Else
                Mensaje("Registro no se ha guardado")
                Limpiar()
            End If

        End If
        ' This only marks the list stale. The reload happens at the next VerificarDatos, through
        ' navigation or Cancelar, so a new record is not in ds until then.
        CargarDatos = True

        HabilitarBotones()
        TextBox2.ReadOnly = False

    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    ''' <summary>
    ''' Styles each control by its type name and attaches the Escape handler. Only the direct
    ''' children of elControl are visited, so controls inside a GroupBox keep their designer font
    ''' and colour and get no Escape handler. A subclass is styled only if its own type name is
    ''' listed.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)

        Dim oFunc As New Funcion.Funcion
        ' Each size is the configured value plus a quarter point, so 8 becomes 8.25.
        Dim tamanoFuente1 As Single = TAMANO1 + 0.25
        Dim tamanoFuente2 As Single = TAMANO2 + 0.25
        Dim tamanoFuente3 As Single = TAMANO3 + 0.25
        Dim tamanoFuente4 As Single = TAMANO4 + 0.25
        For Each c As Windows.Forms.Control In elControl.Controls

            'Agrega el nuevo manejador de eventos al control c para que detecte si presionaron la tecla Escape para salir
            AddHandler c.KeyPress, AddressOf Salir

            ' CONCOLOR1 colours the input controls, CONCOLOR2 labels and group boxes, CONCOLOR4
            ' check boxes and CONCOLOR3 buttons, each split into red, green and blue by the
            ' Funcion helpers.
            If c.GetType.Name = "TextBox" Or c.GetType.Name = "RadioButton" Or c.GetType.Name = "TxtConta" Or c.GetType.Name = "ComboBox" Or c.GetType.Name = "CheckedListBox" Then
                c.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, 0)
                c.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(CONCOLOR1)), CByte(oFunc.ColorGreen(CONCOLOR1)), CByte(oFunc.ColorBlue(CONCOLOR1)))
            End If

            If c.GetType.Name = "Label" Or c.GetType.Name = "GroupBox" Then
                c.Font = New Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, 0)
                c.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(CONCOLOR2)), CByte(oFunc.ColorGreen(CONCOLOR2)), CByte(oFunc.ColorBlue(CONCOLOR2)))
            End If

            If c.GetType.Name = "CheckBox" Then
                c.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, 0)
                c.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(CONCOLOR4)), CByte(oFunc.ColorGreen(CONCOLOR4)), CByte(oFunc.ColorBlue(CONCOLOR4)))
            End If

            If c.GetType.Name = "Button" Then
                c.Font = New Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, 0)
                c.ForeColor = Color.FromArgb(CByte(oFunc.ColorRed(CONCOLOR3)), CByte(oFunc.ColorGreen(CONCOLOR3)), CByte(oFunc.ColorBlue(CONCOLOR3)))
            End If

        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        ' Keys.Escape has the value 27, the same as the Escape character code, so the key
        ' character can be compared with the Keys value.
        If iKeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: styling and captions come first, then Limpiar and browse mode, then the saved
    ''' window state and colours. VerificarDatos runs last, and with CargarDatos still True it loads
    ''' the list and shows the first record.
    ''' </summary>
    Private Sub NombreContacto2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
    End Sub

    Private Sub Textbox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        ' Keys.Enter is 13, the carriage return code, so Enter moves focus to the next field; a
        ' NUL character is swallowed.
        If iKeyAscii = System.Windows.Forms.Keys.Enter Then TextBox3.Focus()
        If iKeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub Textbox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = System.Windows.Forms.Keys.Enter Then TextBox4.Focus()
        If iKeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim iKeyascii As Short = Asc(e.KeyChar)
        If iKeyascii = System.Windows.Forms.Keys.Enter Then TextBox5.Focus()

        ' Character code 42 is the asterisk; typing it opens the cargo search instead of entering
        ' the character.
        If iKeyascii = 42 Then
            Dim dlgbuscar As New Buscar
            Dim sentconta As New Funcion.Funcion
            dlgbuscar.Text = "Cargos"

            dlgbuscar.Cargar_Datos(sentconta.Buscar("CODCARGO", "NUMCARGO", "DESCARGO", "CARGOCONTACTO", CStr(EmpCodigo), 1, ""))
            dlgbuscar.ShowDialog()
            If dlgbuscar.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Dim Resultado As Parametros
                Resultado = dlgbuscar.ResultadoBusqueda

                ' Tag keeps the internal code that Grabar saves, while Text and Label6 show the
                ' number and description looked up from it; the cleared bindings leave these
                ' values detached from DsMover.
                TextBox4.Tag = Resultado.CodBuscar
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMCARGO", "CARGOCONTACTO", "CODCARGO", TextBox4.Tag, EmpCodigo)
                Label6.Text = sentFuncion.Descripcion_Tabla("DESCARGO", "CARGOCONTACTO", "CODCARGO", TextBox4.Tag, EmpCodigo)
                TextBox4.DataBindings.Clear()
                Label6.DataBindings.Clear()
            End If
            dlgbuscar.Dispose()
            ' Handled keeps the asterisk out of the box.
            e.Handled = True

        End If
        If iKeyascii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim iKeyascii As Short = Asc(e.KeyChar)
        ' Enter on the last field moves focus to the save button.
        If iKeyascii = System.Windows.Forms.Keys.Enter Then cmdGrabar.Focus()


        If iKeyascii = 42 Then
            Dim dlgbuscar As New Buscar
            Dim sentconta As New Funcion.Funcion
            dlgbuscar.Text = "Clientes"

            ' Same lookup as the cargo search, against CLIENTES, with the chosen code stored in
            ' TextBox5.Tag.
            dlgbuscar.Cargar_Datos(sentconta.Buscar("CODCLIENTE", "NUMCLIENTE", "NOMBRE", "CLIENTES", CStr(EmpCodigo), 1, ""))
            dlgbuscar.ShowDialog()
            If dlgbuscar.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Dim Resultado As Parametros
                Resultado = dlgbuscar.ResultadoBusqueda

                TextBox5.Tag = Resultado.CodBuscar
                TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMCLIENTE", "CLIENTES", "CODCLIENTE", TextBox5.Tag, EmpCodigo)
                Label7.Text = sentFuncion.Descripcion_Tabla("NOMBRE", "CLIENTES", "CODCLIENTE", TextBox5.Tag, EmpCodigo)
                TextBox5.DataBindings.Clear()
                Label7.DataBindings.Clear()
            End If
            dlgbuscar.Dispose()
            e.Handled = True

        End If

        If iKeyascii = 0 Then e.Handled = True
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    ''' <summary>
    ''' VerificarDatos runs first so any pending reload happens before the position is set. Position
    ''' 0 then selects the first code, and AsignarDataBinds shows its record.
    ''' </summary>
    Sub Primero()

        VerificarDatos()
        BindingContext.Item(ds, "Table").Position() = 0
        AsignarDataBinds(ds)
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' After a confirmed search, TextBox1 shows the chosen code and the record is fetched by that
    ''' code. The ds position is not moved, so the next navigation continues from the earlier ds
    ''' row, not from the found record.
    ''' </summary>
    Sub Buscar()

        Dim dlgbuscar As New Buscar
        dlgbuscar.Text = "Contacto de Clientes"
        dlgbuscar.Cargar_Datos(sentFuncion.Buscar("CODNOMBRECONTACTO2", "NUMCONTACTO", "DESNOMBRECONTACTO2", "NOMBRECONTACTO2", CStr(EmpCodigo), 0, ""))
        dlgbuscar.ShowDialog()
        If dlgbuscar.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim Resultado As Parametros
            Resultado = dlgbuscar.ResultadoBusqueda

            TextBox1.Text = Resultado.CodBuscar
            AsignarDataBindsBuscar(Resultado.CodBuscar)
        End If
        dlgbuscar.Dispose()
    End Sub

    ''' <summary>
    ''' Only TextBox1 stays bound to ds, so it follows the current ds row and supplies the code to
    ''' fetch. Each later binding fills its control from the DsMover row when added; clearing them
    ''' right away keeps the values on screen but stops edits from flowing back into DsMover.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()

        ' Estable relaciones a datos 
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODNOMBRECONTACTO2"))

        DsMover.Dispose()
        DsMover.Clear()

        ' Val turns the bound code text into a number; empty text gives 0.
        DsMover = sentContacto.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCONTACTO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESNOMBRECONTACTO2"))

        TextBox4.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCARGO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCARGO"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCARGO"))

        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCLIENTE"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCLIENTE"))
        Label7.DataBindings.Add(New Binding("Text", DsMover, "Table.NOMBRE"))

        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label6.DataBindings.Clear()
        Label7.DataBindings.Clear()

    End Sub
    ''' <summary>
    ''' Works like AsignarDataBinds, but the record is chosen by the searched code rather than by
    ''' the ds row. TextBox1 is left unbound and keeps the text Buscar put there.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        ' Estable relaciones a datos 

        DsMover.Dispose()
        DsMover.Clear()

        DsMover = sentContacto.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCONTACTO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESNOMBRECONTACTO2"))

        TextBox4.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCARGO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCARGO"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCARGO"))

        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCLIENTE"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCLIENTE"))
        Label7.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCLIENTE"))

        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label6.DataBindings.Clear()
        Label7.DataBindings.Clear()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()

    End Sub
    Sub Anterior()
        VerificarDatos()
        ' BindingContext indica la fila actual
        Me.BindingContext.Item(ds, "Table").Position() -= 1
        AsignarDataBinds(ds)

    End Sub
    Sub Siguiente()
        VerificarDatos()
        ' CurrencyManager keeps Position between 0 and the last row, so Siguiente on the last row
        ' stays there and Anterior on the first stays at 0.
        Me.BindingContext.Item(ds, "Table").Position() += 1
        AsignarDataBinds(ds)

    End Sub
    Sub Ultimo()
        ' VerificarDatos comes first so Count reflects a fresh list; with 10 codes, the position
        ' then becomes 9.
        VerificarDatos()
        ' Va al último
        Me.BindingContext.Item(ds, "Table").Position() = (Me.BindingContext.Item(ds, "Table").Count - 1)
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' A reload replaces ds with a new DataSet, whose BindingContext entry starts at position 0. So
    ''' after saving, Siguiente reloads and moves from row 0 to row 1, not from the row shown
    ''' before.
    ''' </summary>
    Public Sub VerificarDatos()

        ' Checa si hay que cargar o recargar el dataset
        If CargarDatos = True Then

            ' Borrar Dataset
            ds.Clear()
            ds = sentContacto.DsRecorrerCodigo(EmpCodigo)

            ' Indica que ya no se debe cargar nuevamente.
            AsignarDataBinds(ds)
            CargarDatos = False
        End If


    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    ''' <summary>
    ''' Sets WinPopup1 to a fixed title and the given text, with its auto show, auto hide and Gosth
    ''' options turned on.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)

        WinPopup1.WinPopupTitulo = "JaltaVik"

        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True


    End Sub
    ''' <summary>
    ''' General lookup in which the caller names the table and columns; the chosen code is left in
    ''' campo_clave_tablas instead of being returned.
    ''' </summary>
    Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim tablabusqueda2 As String
        tablabusqueda2 = campo_para_busqueda
        Dim dlgbuscar As New Buscar
        Dim sentconta As New Funcion.Funcion
        dlgbuscar.Text = nombre_tabla

        dlgbuscar.Cargar_Datos(sentconta.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, tablabusqueda2, nombre_tabla, CStr(EmpCodigo), 0, ""))
        dlgbuscar.ShowDialog()
        If dlgbuscar.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim Resultado As Parametros
            Resultado = dlgbuscar.ResultadoBusqueda
            campo_clave_tablas = Resultado.CodBuscar
        End If
        dlgbuscar.Dispose()
    End Sub
    ''' <summary>
    ''' Resolves the numbers typed in TextBox4 and TextBox5 into codes and descriptions directly
    ''' from the tables, without DsMover. The client text is built in SQL from trimmed APELLIDO, a
    ''' space and trimmed NOMBRE, so "PEREZ  " and "ANA " give "PEREZ ANA".
    ''' </summary>
    Sub descri_tabla()

        Dim Codigo As Long
        Dim Descripcion As String
        Codigo = sentFuncion.Validar_Tabla("CODCARGO", "CARGOCONTACTO", "NUMCARGO", TextBox4.Text, EmpCodigo)
        codcargo = Codigo
        Codigo = sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox5.Text, EmpCodigo)
        codcliente = Codigo
        Descripcion = sentFuncion.Descripcion_Tabla("DESCARGO", "CARGOCONTACTO", "NUMCARGO", TextBox4.Text, EmpCodigo)
        Label6.Text = Descripcion
        Descripcion = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CLIENTES", "NUMCLIENTE", TextBox5.Text, EmpCodigo)
        Label7.Text = Descripcion
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Runs only in insert mode. Validar_Tabla returns the code of a contact with that number,
        ' and any non-zero code means the number is already used.
        If cmdGrabar.Text = "&Grabar" And estado = 0 Then
            Dim Codigo As Long

            Codigo = sentFuncion.Validar_Tabla("CODNOMBRECONTACTO2", "NOMBRECONTACTO2", "NUMCONTACTO", TextBox2.Text, EmpCodigo)
            If Codigo <> 0 Then
                Mensaje("El Código ya existe")
                TextBox2.Focus()
            End If
        End If

    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

        ' An empty field is accepted here; Grabar catches a missing client through its Tag check.
        If TextBox5.Text.Length = 0 Then Exit Sub


        ' Only Label7 is updated here. TextBox5.Tag, the value Grabar saves, is set by the
        ' asterisk search and the record bindings, not by this handler.
        Label7.DataBindings.Clear()
        Label7.Text = ""
        If sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox5.Text, EmpCodigo) = 0 Then
            Mensaje("El Código no existe")
            TextBox5.Focus()

        Else
            Label7.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)", "CLIENTES", "NUMCLIENTE", TextBox5.Text, EmpCodigo)
        End If

    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        ' Same check as TextBox5_Validated, against CARGOCONTACTO; TextBox4.Tag is likewise left
        ' as it was.
        If TextBox4.Text.Length = 0 Then Exit Sub

        Label6.Text = ""

        If sentFuncion.Validar_Tabla("CODCARGO", "CARGOCONTACTO", "NUMCARGO", TextBox4.Text, EmpCodigo) = 0 Then
            Mensaje("El Codigo no existe")

            TextBox4.Focus()
        Else
            Label6.Text = sentFuncion.Descripcion_Tabla("DESCARGO", "CARGOCONTACTO", "NUMCARGO", TextBox4.Text, EmpCodigo)
        End If
    End Sub


    ''' <summary>
    ''' These handlers only make a label visible once it gets text; clearing the text does not hide
    ''' it again.
    ''' </summary>
    Private Sub Label7_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.TextChanged
        If Not Label7.Text = "" Then
            Label7.Visible = True
        End If
    End Sub

    Private Sub Label6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.TextChanged
        If Not Label6.Text = "" Then
            Label6.Visible = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
