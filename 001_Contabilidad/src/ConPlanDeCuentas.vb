' Browses, searches, adds, edits and deletes PLANES rows for the model chosen in comboModelo, and
' keeps the window state and gradient colours in ElriVo.xml between sessions. Two datasets work
' together: ds holds the rows of the selected model and is walked with the BindingContext
' position, while DsMover holds the one row on screen, fetched again by its CODPLANCUENTAMOD
' whenever the position changes. The detail controls bind to DsMover. CargarDatos marks ds as
' stale after a model change, insert, cancel or delete, so the next navigation call reloads it
' through VerificarDatos. The caption of cmdGrabar doubles as the mode flag: "&Grabar" means
' insert and "&Grabar Modificación" means update. HabilitarBotones and DeshabilitarBotones switch
' between browse mode and edit mode.
Imports System.Data.SqlClient
Imports LaMarvin.Windows.Forms
Imports System.IO
Imports System.Xml


Public Class ConPlanDeCuentas
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Every PLANES read and write in this form goes through this object: the model list, the row
    ''' list, the single row, insert, modify and delete.
    ''' </summary>
    Dim sentPlanes As New sentPlanes.Planes
    Dim conectar As New Funcion.Funcion
    Dim cnn As New SqlConnection
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' True means ds no longer matches comboModelo. It starts True so the VerificarDatos call in
    ''' Load fills ds the first time.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Rows of the selected model. Only its CODPLANCUENTAMOD column is read here, and its
    ''' BindingContext position is the browsing cursor.
    ''' </summary>
    Dim ds As DataSet = New DataSet
    ''' <summary>
    ''' The single current row. Every detail control except TextBox1 binds to it, and it is replaced
    ''' each time the cursor moves.
    ''' </summary>
    Dim DsMover As DataSet = New DataSet
    ''' <summary>
    ''' Colour names captured by ColorChanged and written back to ElriVo.xml by the Closing handler.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Only indexes 1 to 5 are used: account number, description, asentable flag, level and
    ''' sub-account of the last row shown. copiarComentario reads them back.
    ''' </summary>
    Dim UltimoComentario(5) As String
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Refresh repaints through OnPaintBackground with the new colours, and the names are kept for
    ''' saving on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    
    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of a plain background colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As System.Drawing.Brush
        Try
            br = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
            ' Tal vez una excepción cuando cambie el Size a 0 0 durante la animación
        Finally
            ' br is still Nothing when the brush constructor threw, so it is disposed only when it
            ' was actually created.
            If (Not (br Is Nothing)) Then br.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' All status and error text in this form is shown through here. The method only sets WinPopup1
    ''' properties and returns, so the caller keeps running right after it.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupTitulo = "ElriVo Contabilidad"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupGosth = True
        WinPopup1.WinPopupAutoHide = True
    End Sub

#End Region

#Region "Procedimientos"

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Me.Buscar()
    End Sub

    ''' <summary>
    ''' Passes the PLANES table and column names to BuscarCodigo through the CodigoBus,
    ''' NumCodigoBus, DescripcionBus and NombreTablaBus variables. It also passes a where clause
    ''' built from the selected CODMODELO, then shows the dialog modally.
    ''' </summary>
    Public Sub Buscar()
        Dim frmBuscar As New BuscarCodigo
        CodigoBus = "CODPLANCUENTAMOD"
        NumCodigoBus = "NUMPLANCUENTAMOD"
        DescripcionBus = "DESPLANCUENTAMOD"
        NombreTablaBus = "PLANES"
        frmBuscar.sentencia_where = "CODMODELO = " & comboModelo.SelectedValue & " --"
        frmBuscar.Text = "Buscar Modelo"
        frmBuscar.ShowDialog()
        ' Only an OK result is used. CodBuscar is the chosen code, and AsignarDataBindsBuscar
        ' loads that row and moves the ds cursor onto it.
        If (frmBuscar.DialogResult = DialogResult.OK) Then
            Dim Parametro As Parametros
            Parametro = frmBuscar.ResultadoBusqueda
            TextBox1.Text = Parametro.CodBuscar
            AsignarDataBindsBuscar(Parametro.CodBuscar)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after its result has been read.
        frmBuscar.Dispose()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    ''' <summary>
    ''' VerificarDatos runs first so a stale list is reloaded before moving. The CurrencyManager
    ''' clamps Position to the row range, so at the last row += 1 stays put and that same row is
    ''' loaded again.
    ''' </summary>
    Public Sub Siguiente()
        VerificarDatos()
        With BindingContext.Item(ds, "Table")
            .Position += 1
            AsignarDataBinds(ds)
        End With
    End Sub

    ''' <summary>
    ''' At position 0 the -= 1 is clamped back to 0, so the first row is shown again.
    ''' </summary>
    Public Sub Anterior()
        VerificarDatos()
        With BindingContext.Item(ds, "Table")
            .Position -= 1
            AsignarDataBinds(ds)
        End With
    End Sub

    ''' <summary>
    ''' Count - 1 is the last row. For example, with 12 rows the position becomes 11.
    ''' </summary>
    Public Sub Ultimo()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position = BindingContext.Item(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Primero()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' The list is reloaded only when flagged. The new DataSet is a different object, so
    ''' BindingContext creates a fresh manager for it at position 0. After a reload, Siguiente
    ''' therefore lands on row 1, not on the row after the old position.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            ds = sentPlanes.DsRecorrerCodigo(comboModelo.SelectedValue)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Adding a second binding to a property that is already bound throws, so every binding is
    ''' removed before the new ones are added.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        txtSiNo.DataBindings.Clear()
        comboModelo.DataBindings.Clear()

        ' TextBox1 follows the ds cursor. Its text is the code used in the next step to fetch the
        ' matching row into DsMover.
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODPLANCUENTAMOD"))
        ' The previous single-row DataSet is released. The controls below then bind to the new
        ' object returned by DsRecorrerDescripcion.
        DsMover.Dispose()
        DsMover.Clear()
        ' Val turns empty or non-numeric text into 0. For example, an empty list leaves TextBox1
        ' empty and row 0 is requested.
        DsMover = sentPlanes.DsRecorrerDescripcion(Val(TextBox1.Text))
        ' The combo's Text, not its SelectedValue, is bound, so it shows the row's CODMODELO while
        ' SelectedValue stays where the user left it.
        comboModelo.DataBindings.Add(New Binding("Text", DsMover, "Table.CODMODELO"))
        TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTAMOD"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTAMOD"))
        txtSiNo.DataBindings.Add(New Binding("Text", DsMover, "Table.ASENTABLEMOD"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.NIVELCUENTAMOD"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.SUBCUENTAMOD"))

        'Para que cargue en minuscula
        TxtConta1.SetText(TxtConta1.Text)

        ' The binding is dropped right after SetText has taken the value, so from here on
        ' TxtConta1 keeps its content on its own until the next rebind.
        TxtConta1.DataBindings.Clear()

        TextBox1.Text = TextBox1.Text.Trim
        comboModelo.Text = comboModelo.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        txtSiNo.Text = txtSiNo.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim
        TextBox5.Text = TextBox5.Text.Trim
        ' Snapshots the values just displayed so copiarComentario can paste them into a new entry.
        GuardarUltimoComentario()
    End Sub

    ''' <summary>
    ''' The asentable flag is taken from Si rather than from txtSiNo. Any exception is swallowed,
    ''' which leaves the earlier slots already written.
    ''' </summary>
    Private Sub GuardarUltimoComentario()
        Try
            UltimoComentario(1) = TxtConta1.Cuenta
            UltimoComentario(2) = TextBox3.Text
            If Si.Checked = True Then
                ' Stored in a String array, so the flag becomes "1" or "0".
                UltimoComentario(3) = 1
            Else
                UltimoComentario(3) = 0
            End If
            UltimoComentario(4) = TextBox4.Text
            UltimoComentario(5) = TextBox5.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Here TextBox1 is also bound to DsMover, and comboModelo is left unbound. The browsed list ds
    ''' is moved to the found record, so Siguiente and Anterior continue from it.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        txtSiNo.DataBindings.Clear()
        comboModelo.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        ' The code comes straight from the search result, not from the ds cursor as in
        ' AsignarDataBinds.
        DsMover = sentPlanes.DsRecorrerDescripcion(Val(parametro_busqueda))


        TextBox1.DataBindings.Add(New Binding("Text", DsMover, "Table.CODPLANCUENTAMOD"))
        TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTAMOD"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTAMOD"))
        txtSiNo.DataBindings.Add(New Binding("Text", DsMover, "Table.ASENTABLEMOD"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.NIVELCUENTAMOD"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.SUBCUENTAMOD"))

        'Para que cargue en minuscula
        TxtConta1.SetText(TxtConta1.Text)

        TxtConta1.DataBindings.Clear()

        TextBox1.Text = TextBox1.Text.Trim
        comboModelo.Text = comboModelo.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        txtSiNo.Text = txtSiNo.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim
        TextBox5.Text = TextBox5.Text.Trim
        ' Linear search of ds for the first row whose numeric code equals the found code. When
        ' there is no match, for example because ds holds another model, the cursor is left where
        ' it was. If CargarDatos is still True, the next navigation reloads ds and this position
        ' is lost.
        For i As Integer = 0 To ds.Tables("Table").Rows.Count - 1
            If Val(ds.Tables("Table").Rows(i)("CODPLANCUENTAMOD").ToString) = parametro_busqueda Then
                BindingContext.Item(ds, "Table").Position = i
                Exit For
            End If
        Next
        ' Keeps the copy buffer in line with the row shown after a search.
        GuardarUltimoComentario()
    End Sub

#End Region

    ''' <summary>
    ''' SelectedValue becomes CODMODELO. VerificarDatos, Buscar, Grabar and TxtConta1_Validated all
    ''' read it, so this must run before the first VerificarDatos.
    ''' </summary>
    Public Sub cargarModelo()
        comboModelo.DataSource = sentPlanes.ComBoBoxModelo.Tables("Table")
        comboModelo.DisplayMember = "DESMODELO"
        comboModelo.ValueMember = "CODMODELO"
    End Sub

    ''' <summary>
    ''' Clears only what is displayed. It does not touch ds, DsMover or Si/No, and TxtConta1 is
    ''' reset through its Reset property.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TxtConta1.Reset = True
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        comboModelo.Text = ""
    End Sub

    ''' <summary>
    ''' Sets captions and label alignment at run time. The ampersands make Alt plus the letter
    ''' trigger each button.
    ''' </summary>
    Public Sub Texto()
        Label1.Text = "Código"
        Label1.TextAlign = ContentAlignment.MiddleRight
        Label2.Text = "Modelo"
        Label2.TextAlign = ContentAlignment.MiddleRight
        Label3.Text = "Número de Cuenta"
        Label3.TextAlign = ContentAlignment.MiddleRight
        Label4.Text = "Descripción"
        Label4.TextAlign = ContentAlignment.MiddleRight
        Label5.Text = "Asentable"
        Label5.TextAlign = ContentAlignment.MiddleRight
        Label6.Text = "Nivel"
        Label6.TextAlign = ContentAlignment.MiddleRight
        Label7.Text = "Sub-Cuenta"
        Label7.TextAlign = ContentAlignment.MiddleRight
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
        cmdReporte.Text = "&Reporte"
        TxtConta1.Focus()
    End Sub

    ''' <summary>
    ''' Browse mode: everything except Grabar and Cancelar is enabled.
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
        cmdReporte.Enabled = True
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar stay enabled, so navigation and search cannot rebind the
    ''' fields while an entry is open.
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
        cmdReporte.Enabled = False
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

    ''' <summary>
    ''' TextBox1 is unbound first so the "####" placeholder does not follow the ds cursor. Grabar
    ''' replaces it with the value Insertar returns.
    ''' </summary>
    Public Sub Nuevo()
        TextBox1.DataBindings.Clear()
        Limpiar()
        TextBox1.Text = "####"
        TxtConta1.Focus()
        DeshabilitarBotones()
    End Sub

    ''' <summary>
    ''' The account number is locked during a modification and focus goes to the description. The
    ''' changed cmdGrabar caption is the flag that Grabar, Cancelar, TxtConta1_Validated and
    ''' copiarComentario check.
    ''' </summary>
    Public Sub Modificar()
        TxtConta1.Focus()
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Modificación"
        TxtConta1.Enabled = False
        TextBox3.Focus()
    End Sub

    Public Sub Grabar()
        Try
            ' Descriptions starting with "#LINEA" are refused. Text shorter than six characters,
            ' such as "Caja", makes Substring throw; the empty Catch absorbs that and saving
            ' continues.
            If TextBox3.Text.Substring(0, 6) = "#LINEA" Then
                Mensaje("#LINEA es una palabra reservada del sistema")
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        Dim Texto As New Funcion.Cadenas
        ' Stays 0 when neither Si nor No is checked.
        Dim Asentable As Integer
        Dim Modelo As Integer
        If Si.Checked = True Then
            Asentable = 1
        End If
        If No.Checked = True Then
            Asentable = 0
        End If
        ' An empty or non-numeric sub-account is sent as 0. For example, "abc" gives Val 0, so the
        ' field becomes "0".
        If Val(TextBox5.Text) = 0 Then
            TextBox5.Text = 0
        End If
        Modelo = comboModelo.SelectedValue
        ' Insert branch. The value Insertar returns is written into TextBox1, and CargarDatos
        ' makes the next navigation reload ds so the new row is included.
        If cmdGrabar.Text = "&Grabar" Then
            TextBox1.Text = sentPlanes.Insertar(Modelo, TxtConta1.Cuenta, TextBox3.Text, Asentable, TxtConta1.NivelCuenta, TextBox5.Text, UsuCodigo, "#LINEA")
            HabilitarBotones()
            Mensaje("Registro grabado correctamente")
            CargarDatos = True
        End If
        ' A separate If rather than Else. After an insert the caption is still "&Grabar", so this
        ' block does not run in the same call.
        If cmdGrabar.Text = "&Grabar Modificación" Then
            If sentPlanes.Modificar(TextBox1.Text, Modelo, TxtConta1.Cuenta, TextBox3.Text, Asentable, TxtConta1.NivelCuenta, TextBox5.Text, UsuCodigo, "#LINEA") = True Then
                Mensaje("Registro modificado correctamente")
            Else
                Mensaje("Registro no se ha modificado")
            End If
            ' Returns to browse mode and restores the insert caption and the account field. ds is
            ' not flagged for reload, since the code of the row is unchanged.
            HabilitarBotones()
            cmdGrabar.Text = "&Grabar"
            TxtConta1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaves either mode. Because Limpiar only clears the display, CargarDatos forces the next
    ''' navigation to reload and rebind.
    ''' </summary>
    Public Sub Cancelar()
        If cmdGrabar.Text = "&Grabar Modificación" Then
            cmdGrabar.Text = "&Grabar"
        End If
        HabilitarBotones()
        Limpiar()
        CargarDatos = True
        TxtConta1.Enabled = True
    End Sub
    ''' <summary>
    ''' Asks for confirmation through frmMensaje and deletes only on Yes, using the code in
    ''' TextBox1. A False result from Eliminar is reported as a refusal to protect related data.
    ''' </summary>
    Public Sub Eliminar()
        Dim msg As New frmMensaje
        msg.lblMensaje.Text = "Desea eliminar la cuenta contable " & TxtConta1.Text & "?"
        msg.ShowDialog()
        If msg.DialogResult = DialogResult.Yes Then
            msg.Dispose()
            If sentPlanes.Eliminar(TextBox1.Text.Trim) = True Then
                CargarDatos = True
                Limpiar()
                Mensaje("Registro eliminado correctamente")
            Else
                Mensaje("El registro no se ha eliminado para proteger datos relacionados")
            End If
        End If
        msg.Dispose()
    End Sub

    ''' <summary>
    ''' Rewrites ElriVo.xml in the executable's folder on every close. Only existing "add" entries
    ''' under configuration/Usuario are updated, and missing keys are never created. The window flag
    ''' is stored as "1" for maximized and "0" otherwise.
    ''' </summary>
    Private Sub ConPlanDeCuentas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim aExe As System.Reflection.Assembly
        ' The settings file is looked up in the folder of the running assembly, not in the current
        ' directory.
        aExe = Reflection.Assembly.GetExecutingAssembly
        Dim sAux As String = aExe.Location
        Dim mPath As String
        mPath = sAux
        mPath = System.IO.Path.GetDirectoryName(sAux)
        Dim ArchivoXML As New System.IO.FileInfo(mPath & "\ElriVo.xml")
        Dim XMLDoc As XmlDocument = New XmlDocument()
        ' The file must exist and contain configuration/Usuario, and every add element there must
        ' carry key and value attributes; otherwise this close handler throws.
        XMLDoc.Load(ArchivoXML.FullName)
        ' Iterates the direct children of Usuario. Child nodes that are not "add" elements, such
        ' as comments, are skipped.
        For Each xNodito As Xml.XmlNode In XMLDoc("configuration")("Usuario")
            If xNodito.Name = "add" Then
                If xNodito.Attributes.GetNamedItem("key").Value = "ConPlanModelo" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        xNodito.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNodito.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If xNodito.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor1" Then
                    xNodito.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xNodito.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor2" Then
                    xNodito.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Writes the whole document back, overwriting the file.
        XMLDoc.Save(ArchivoXML.FullName)
    End Sub

    ''' <summary>
    ''' ColorDesdeNombre reads a named colour by name and a custom colour saved as its Name (for
    ''' example "ff4682b4") as that ARGB, so both survive a restart.
    ''' </summary>
    Public Sub Configuraciones()
        Dim aExe As System.Reflection.Assembly
        aExe = Reflection.Assembly.GetExecutingAssembly
        Dim sAux As String = aExe.Location
        Dim mPath As String
        mPath = sAux
        mPath = System.IO.Path.GetDirectoryName(sAux)
        Dim ArchivoXML As New System.IO.FileInfo(mPath & "\ElriVo.xml")
        Dim XMLDoc As XmlDocument = New XmlDocument()
        XMLDoc.Load(ArchivoXML.FullName)
        ' Same node walk as the Closing handler. A key that is missing simply leaves the
        ' designer's window state and colours in place.
        For Each xNodito As Xml.XmlNode In XMLDoc("configuration")("Usuario")
            If xNodito.Name = "add" Then
                If xNodito.Attributes.GetNamedItem("key").Value = "ConPlanModelo" Then
                    If xNodito.Attributes.GetNamedItem("value").Value = "1" Then
                        ' Only the exact value "1" maximizes; any other value gives a normal
                        ' window.
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If xNodito.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNodito.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xNodito.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNodito.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

#Region "KeyPress"
    ''' <summary>
    ''' Looks only at the direct children of the control passed in; it does not recurse. Controls
    ''' nested inside a GroupBox or panel therefore keep their own font and colour and get no Escape
    ''' handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Funcion As New Funcion.Funcion
        ' Each size is a quarter point larger than the matching TAMANO value.
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        Dim Tam4 As Single = TAMANO4 + 0.25
        Dim Ctrl As Control
        For Each Ctrl In elControl.Controls
            ' Every direct child gets Salir, so Escape closes the form whichever of them has
            ' focus.
            AddHandler Ctrl.KeyPress, AddressOf Salir
            ' Matching is by exact runtime type name, so a subclass with a different name falls
            ' through every branch.
            If Ctrl.GetType.Name = "TextBox" Or Ctrl.GetType.Name = "RadioButton" Or Ctrl.GetType.Name = "TxtConta" Or Ctrl.GetType.Name = "ComboBox" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Colours are rebuilt from the red, green and blue parts of the CONCOLOR values.
                ' FromArgb with three arguments always gives full opacity.
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR1), Funcion.ColorGreen(CONCOLOR1), Funcion.ColorBlue(CONCOLOR1))
            End If
            If Ctrl.GetType.Name = "Label" Or Ctrl.GetType.Name = "GroupBox" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR2), Funcion.ColorGreen(CONCOLOR2), Funcion.ColorBlue(CONCOLOR2))

            End If
            If Ctrl.GetType.Name = "CheckBox" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR4), Funcion.ColorGreen(CONCOLOR4), Funcion.ColorBlue(CONCOLOR4))
            End If
            If Ctrl.GetType.Name = "Button" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(Funcion.ColorRed(CONCOLOR3), Funcion.ColorGreen(CONCOLOR3), Funcion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Key 27 is Escape. Closing the form also runs ConPlanDeCuentas_Closing, which saves the
    ''' settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Asc of the typed character gives its code, compared against 27.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
#End Region


#Region "Load"
    ''' <summary>
    ''' Order matters. cargarModelo must fill comboModelo before VerificarDatos reads SelectedValue,
    ''' and Configuraciones runs last so the saved window state and colours override the designer
    ''' values. TextBox1 is hidden, so the code is kept only for internal use.
    ''' </summary>
    Private Sub ConPlanDeCuentas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Label1.Visible = False
        TextBox1.Visible = False
        Texto()
        Limpiar()
        HabilitarBotones()
        cargarModelo()
        VerificarDatos()
        Configuraciones()
        ' With no model, DeshabilitarBotones followed by disabling Grabar and Cancelar leaves all
        ' eleven command buttons off.
        If comboModelo.Items.Count = 0 Then
            Mensaje("Antes de cargar cuentas contables debe de crear un modelo de cuentas")
            DeshabilitarBotones()
            cmdGrabar.Enabled = False
            cmdCancelar.Enabled = False
        End If
    End Sub
#End Region

#Region "GotFocus"
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.Text = TextBox1.Text.Trim
    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        TxtConta1.Text = TxtConta1.Text.Trim
    End Sub
    ''' <summary>
    ''' The code is upper-cased whenever the field is left.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        TextBox1.Text = TextBox1.Text.ToUpper
    End Sub
    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        TxtConta1.Text = TxtConta1.Text.ToUpper
    End Sub
    ''' <summary>
    ''' Only marks ds as stale; the shown row stays until the next navigation reloads the list for
    ''' the new model.
    ''' </summary>
    Private Sub comboModelo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboModelo.SelectedIndexChanged
        CargarDatos = True
        TxtConta1.Focus()
    End Sub
    Private Sub comboModelo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboModelo.GotFocus
        comboModelo.Text = comboModelo.Text.Trim
    End Sub
#End Region

    ''' <summary>
    ''' Enter moves focus along the entry chain: TextBox1, comboModelo, TxtConta1, TextBox3, Si or
    ''' No, TextBox4, TextBox5, then cmdGrabar or cmdNuevo.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            comboModelo.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub comboModelo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboModelo.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtConta1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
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
            ' Level 4 or 5 sends focus to Si and any other level to No. For example, level "3"
            ' goes to No.
            If TextBox4.Text = 4 Or TextBox4.Text = 5 Then
                Si.Focus()
            Else
                No.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub No_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles No.KeyPress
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
            If TextBox5.Text = "" Then
                ' An empty sub-account is filled with 0 before focus moves into it.
                TextBox5.Text = 0
            End If
            TextBox5.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only digits, Backspace (8) and Enter (13) pass. Any other key sets KeyAscii to 0, and the
    ''' Handled step below discards it; for example, "a" gives InStr 0 and is suppressed.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Permitidos As Object
        Permitidos = "0123456789" & Chr(8) & Chr(13)
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' The target depends on mode: Grabar while editing, Nuevo while browsing.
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

    Private Sub comboTipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        No.Focus()
    End Sub

    Private Sub TxtConta1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TxtConta1_KeyPress1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub

    ''' <summary>
    ''' txtSiNo mirrors the bound ASENTABLEMOD column into the Si/No pair. Empty text gives Val 0
    ''' and checks No; values other than 0 and 1 leave both unchanged.
    ''' </summary>
    Private Sub txtSiNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSiNo.TextChanged
        If Val(txtSiNo.Text) = 0 Then
            No.Checked = True
        End If
        If Val(txtSiNo.Text) = 1 Then
            Si.Checked = True
        End If
    End Sub

    Private Sub Si_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The gradient is scaled to the client rectangle, so the form is repainted in full on every
    ''' resize.
    ''' </summary>
    Private Sub ConPlanDeCuentas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' This is the handler actually attached to TxtConta1: Enter moves to the description.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The level field is refilled from TxtConta1.NivelCuenta each time the account field loses
    ''' focus, so it follows whatever account was typed.
    ''' </summary>
    Private Sub TxtConta2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.LostFocus
        TextBox4.Text = TxtConta1.NivelCuenta
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        ' Runs only in insert mode. In browse mode the caption is also "&Grabar", but cmdGrabar is
        ' then disabled; in modify mode the caption differs. An account of "0" is skipped.
        If TxtConta1.Cuenta <> "0" And cmdGrabar.Text = "&Grabar" And cmdGrabar.Enabled = True Then
            ' A SelectedValue of 0 means no model is chosen, so focus is sent back to the combo
            ' before any duplicate check.
            If comboModelo.SelectedValue = 0 Then
                Mensaje("Tiene que elegir un modelo al cual desea agregar la cuenta contable")
                comboModelo.Focus()
                Exit Sub
            End If
            ' Any non-zero return is treated as an existing account with that number in the
            ' selected model.
            Dim Valida As Long = sentFuncion.Validar_Tabla_Sin_Empresa("CODPLANCUENTAMOD", "PLANES", "CODMODELO = " & comboModelo.SelectedValue & " AND NUMPLANCUENTAMOD ", TxtConta1.Cuenta)
            If Valida <> 0 Then
                Mensaje("La cuenta contable ya existe, ingrese otra")
                ' On a duplicate the account is reset and focus returns to it, so the user cannot
                ' move on with that number.
                TxtConta1.Cuenta = "0"
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys mirror the Enter chain, and Up from the account field wraps around to TextBox5.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox3.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Down goes to whichever of No and Si is checked, so focus lands on the current choice.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            If No.Checked = True Then
                No.Focus()
            Else
                Si.Focus()
            End If
        End If
        If e.KeyCode = Keys.Up Then
            TxtConta1.Focus()
        End If
    End Sub

    Private Sub No_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles No.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub

    Private Sub Si_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Si.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up returns to whichever of No and Si is checked, matching TextBox3's Down.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            If No.Checked = True Then
                No.Focus()
            Else
                Si.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' As with Enter in TextBox5, Down leaves to Grabar while editing and to Nuevo while browsing.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then
            If cmdGrabar.Enabled = True Then
                cmdGrabar.Focus()
            Else
                cmdNuevo.Focus()
            End If
        End If
        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        End If
    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        InformePlanModelo()
    End Sub

    ''' <summary>
    ''' Hover effect: Copiar2 replaces Copiar1 while the pointer is over it and swaps back on leave.
    ''' Only Copiar2 handles the click.
    ''' </summary>
    Private Sub Copiar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Copiar1.MouseMove
        Copiar1.Visible = False
        Copiar2.Visible = True
    End Sub

    Private Sub Copiar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Copiar2.MouseLeave
        Copiar1.Visible = True
        Copiar2.Visible = False
    End Sub

    Private Sub Copiar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Copiar2.Click
        copiarComentario()
    End Sub

    ''' <summary>
    ''' Refills the entry fields with the last row shown so a similar account can be typed quickly.
    ''' It is ignored in modify mode.
    ''' </summary>
    Private Sub copiarComentario()
        Try
            If cmdGrabar.Text <> "&Grabar Modificación" Then
                ' Before any row has been shown the slot is Nothing, which VB compares as equal to
                ' "", so the message branch runs.
                If UltimoComentario(1) <> "" Then
                    TxtConta1.SetText(UltimoComentario(1))
                    TextBox3.Text = UltimoComentario(2)
                    Dim Linea As String = UltimoComentario(3)
                    ' The stored "1" or "0" is compared numerically, so only "1" checks Si.
                    If Linea = 1 Then
                        Si.Checked = True
                    Else
                        No.Checked = True
                    End If
                    TextBox4.Text = UltimoComentario(4)
                    TextBox5.Text = UltimoComentario(5)
                    TxtConta1.Focus()
                Else
                    Mensaje("No existe ultima Descripción")
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same rule as in Grabar: leaving the sub-account empty or non-numeric stores "0"; for
    ''' example, "" becomes "0".
    ''' </summary>
    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        If Val(TextBox5.Text) = 0 Then
            TextBox5.Text = 0
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub
End Class
