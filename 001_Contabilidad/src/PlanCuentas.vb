' Maintains the chart of accounts for Principal.EmpCodigo on a form with a gradient background. It
' browses account codes one at a time, creates, edits, deletes and searches accounts through
' SentPlanCuentas, and exports the whole chart to an encoded .gr file. Browsing reloads the code
' list into dtCodigo only when CargarDatos is set, then moves the form's binding position over
' that list. It copies the selected row's detail into the controls and drops the bindings straight
' away. The caption of cmdGrabar doubles as the edit mode, which Grabar and Cancelar read, and
' window state and colours round-trip through ElriVo.xml on load and close.
Option Strict Off
Option Explicit On
Imports System.Xml

Public Class PlanCuentas
    ''' <summary>
    ''' Data-access object behind every load, insert, modify, delete and export call on this form.
    ''' </summary>
    Private SentPlanCuentas As New SentPlanCuentas.PlanCuentas
    ''' <summary>
    ''' When True, the next VerificarDatos call refetches dtCodigo. Every save, cancel and delete
    ''' sets it so that navigation sees the change.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' List of account keys (CODPLANCUENTA) walked by the navigation buttons through
    ''' Me.BindingContext(dtCodigo). Replacing the object also replaces its binding position, which
    ''' starts again at the first row.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail of the single account on screen, refetched by key each time a record is shown.
    ''' </summary>
    Dim dtDescripcion As DataTable
    Dim Color1 As String
    Dim Color2 As String
    Dim tipo As Integer
    ''' <summary>
    ''' 1 when "Si" is checked and 0 otherwise. It is recomputed right before it is passed to
    ''' Insertar, Modificar or Eliminar.
    ''' </summary>
    Dim Asentable As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

	Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
		' Repaints at once so the gradient shows the new colour.
		Me.Refresh()
        ' Names are stored because ColorDesdeNombre reads them back in Configuraciones. A system
        ' colour keeps its name, e.g. "Control".
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
	End Sub

	''' <summary>
	''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor.
	''' The empty Catch means that a failure to build or fill the brush leaves the background
	''' unpainted instead of raising, for example with a zero-size client area. The brush is
	''' disposed either way.
	''' </summary>
	Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
		Dim brush As System.Drawing.Brush
		Try
			brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
			e.Graphics.FillRectangle(brush, Me.ClientRectangle)
		Catch
		Finally
			If Not brush Is Nothing Then
				brush.Dispose()
			End If
		End Try
	End Sub

    ''' <summary>
    ''' Without a full refresh on resize, only the newly exposed strip would repaint, and the
    ''' gradient would show seams.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml beside the executing assembly. Under configuration/Usuario, "add" entries
    ''' keyed by the form name give the window state ("1" is maximized), and entries keyed by the
    ''' form name plus "Color1" or "Color2" give the gradient colour names. If a key is absent, the
    ''' designer value stays. A missing file makes Load throw.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Dim miXMLFile As System.IO.FileInfo
        Dim objNode As XmlNode
        Dim xmlDoc As Xml.XmlDocument
        Dim directory As String = ensamblado.Location
        Dim Path As String = directory
        Path = System.IO.Path.GetDirectoryName(directory)
        miXMLFile = New System.IO.FileInfo(Path & "\ElriVo.xml")
        ' ''Cargamos el xmldocument
        xmlDoc = New Xml.XmlDocument
        xmlDoc.Load(miXMLFile.FullName)

        ' ''Recorremos la lista de etiquetas que cuelgan directamente de configuration
        For Each objNode In xmlDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If objNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(objNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes window state and colours back into the same entries of ElriVo.xml. Only existing
    ''' keys are updated, and no entry is ever added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Dim miXMLFile As System.IO.FileInfo
        Dim objNode As XmlNode
        Dim xmlDoc As Xml.XmlDocument
        Dim directory As String = ensamblado.Location
        Dim Path As String = directory
        Path = System.IO.Path.GetDirectoryName(directory)
        miXMLFile = New System.IO.FileInfo(Path & "\ElriVo.xml")

        ' ''Cargamos el xmldocument
        xmlDoc = New Xml.XmlDocument
        ' The file must already exist, because Load throws otherwise and the form's closing is
        ' then interrupted by the exception.
        xmlDoc.Load(miXMLFile.FullName)

        ' ''Recorremos la lista de etiquetas que cuelgan directamente de configuration
        For Each objNode In xmlDoc("configuration")("Usuario")
            If objNode.Name = "add" Then
                'Validamos el tipo de nodo que queremos editar
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name Then
                    'Actualizamos el valor que guarda
                    If WindowState = FormWindowState.Maximized Then
                        objNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        objNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                'Validamos el tipo de nodo que queremos editar
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    'Actualizamos el valor que guarda
                    objNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    'Actualizamos el valor que guarda
                    objNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The file is rewritten on every close, even when no value changed.
        xmlDoc.Save(miXMLFile.FullName)
    End Sub

    ''' <summary>
    ''' Esc (code 27) closes the form. This handler is attached to the form's KeyPress in Texto.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then
            Me.Close()
        End If
    End Sub

	''' <summary>
	''' Browse mode: navigation and record actions are on, and Grabar/Cancelar are off.
	''' DeshabilitarBotones sets exactly the opposite state.
	''' </summary>
	Private Sub HabilitarBotones()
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
		cmdArchivo.Enabled = True

	End Sub

	''' <summary>
	''' Edit mode: only Grabar and Cancelar stay usable, so the user cannot navigate away in the
	''' middle of an edit.
	''' </summary>
	Private Sub DeshabilitarBotones()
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
		cmdArchivo.Enabled = False
	End Sub

    ''' <summary>
    ''' Needs dtCodigo to exist already, which Texto guarantees during load. Otherwise Rows.Clear
    ''' fails on Nothing.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            dtCodigo.Rows.Clear()
            dtCodigo = SentPlanCuentas.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

	''' <summary>
	''' Puts the form in the "no record" state used by Nuevo and after saving or deleting.
	''' </summary>
	Private Sub Limpiar()
		TxtConta1.Reset = True
		' A Tag of 0 means no stored account is on screen. Eliminar refuses to act in that state,
		' and Modificar's save uses Tag as the key.
		TxtConta1.Tag = 0
		TextBox2.Text = ""
		TextBox3.Text = ""
		RadioButton1.Checked = True
		RadioButton1.Enabled = True
	End Sub

	''' <summary>
	''' Besides setting captions, this creates the two empty tables that VerificarDatos and
	''' AsignarDataBinds clear before replacing them. It must therefore run before the first
	''' VerificarDatos.
	''' </summary>
	Private Sub Texto()
		dtCodigo = New DataTable("CODIGO")
		dtDescripcion = New DataTable("DESCRIPCION")
		Label1.Text = "Código"
		Label2.Text = "Descripcion"
		Label3.Text = "Nivel"
		GroupBox1.Text = "Asentable"
		RadioButton1.Text = "Si"
		RadioButton2.Text = "No"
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
		Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
		Tool1.SetToolTip(cmdModificar, "Modifica un registro")
		Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
		Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
		Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
		Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
		Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
		Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
		Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
		Tool1.SetToolTip(cmdBuscar, "Busca registros")
		' Salir is attached here rather than with Handles, so it runs once per form because Texto
		' is called only from _Load.
		AddHandler Me.KeyPress, AddressOf Salir
	End Sub

    ''' <summary>
    ''' The order matters: Texto creates the tables, Configuraciones applies the stored state and
    ''' colours, and only then does VerificarDatos load the codes and show the first account.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        Principal.AsignarEventos(Me)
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
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    Private Sub cmdArchivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdArchivo.Click
        GenerarArchivo()
    End Sub

    ''' <summary>
    ''' Starts a new account. Cleared fields with the caption still "&amp;Grabar" make Grabar
    ''' insert.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TxtConta1.Focus()
    End Sub

    ''' <summary>
    ''' Locks the code so that the account key cannot change during an edit. The new caption is what
    ''' tells Grabar to call Modificar and tells Cancelar to keep the shown values.
    ''' </summary>
    Private Sub Modificar()
        TxtConta1.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Validates code, description and level in that order and stops at the first empty one. It
    ''' then refuses a child of a postable parent, and inserts or modifies depending on the
    ''' cmdGrabar caption. Any failure exits while still in edit mode, so the user can correct and
    ''' retry.
    ''' </summary>
    Private Sub Grabar()
        Dim cad As String
        Dim cadena As String
        Dim cod As Long
        Dim cad2 As Long
        If TxtConta1.Cuenta = 0 Then
            Principal.Mensaje("Ingrese un código", Nothing)
            TxtConta1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Principal.Mensaje("Ingrese una descripción", Nothing)
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox3.Text.Trim = "" Then
            Principal.Mensaje("Ingrese el nivel", Nothing)
            TextBox3.Focus()
            Exit Sub
        End If
        If RadioButton1.Checked Then
            Asentable = 1
        Else
            Asentable = 0
        End If
        cad = Len(TxtConta1.Cuenta)
        ' Parent code is the account code minus its last two characters, e.g. "10101" gives "101".
        ' A one-character code has no parent.
        cadena = TxtConta1.Cuenta.Substring(0, Math.Max(cad - 2, 0))
        ' Looks up the parent's key by its number. A result of 0 means no such parent and skips
        ' the check, as for a one-character code, whose parent string is empty.
        cod = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", cadena, Principal.EmpCodigo)
        If cod <> 0 Then
            ' A result of 1 means the parent is marked postable. For example, creating "10101"
            ' under a postable "101" is refused.
            cad2 = Principal.funcion.Validar_CuentaAsentable(cod, Principal.EmpCodigo)
            If cad2 = 1 Then
                MsgBox("La cuenta no se puede crear debido a que la cuenta madre esta marcada como Imputable", , "Atencion")
                TxtConta1.Focus()
                Exit Sub
            End If
        End If
        If cmdGrabar.Text = "&Grabar" Then
            If SentPlanCuentas.Insertar(TxtConta1.Cuenta, TextBox2.Text, TextBox3.Text.Trim, Asentable, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) Then
                Principal.Mensaje("Registro guardado correctamente", Nothing)
            Else
                Principal.Mensaje("El registro no se ha guardado", Nothing)
                Exit Sub
            End If
        Else
            If SentPlanCuentas.Modificar(Val(TxtConta1.Tag), TxtConta1.Cuenta, TextBox2.Text, TextBox3.Text.Trim, Asentable, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo) Then
                Principal.Mensaje("Registro Modificado", Nothing)
            Else
                Principal.Mensaje("Registro No se Modifico", Nothing)
                Exit Sub
            End If
        End If
        ' The save succeeded, so the form returns to browse mode and the code list is marked
        ' stale.
        TxtConta1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        ' After a modification the edited values stay on screen. After an insert, the form clears,
        ' reloads the codes and jumps to the last row.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count() - 1
            AsignarDataBinds()
        End If

    End Sub
    ''' <summary>
    ''' Leaves edit mode without saving. A cancelled modification keeps whatever was typed on screen
    ''' until the user navigates. A cancelled new record reloads and shows the first account.
    ''' </summary>
    Private Sub Cancelar()
        TxtConta1.ReadOnly = False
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

    Private Sub Eliminar()
        If RadioButton1.Checked = True Then
            Asentable = 1
        Else
            Asentable = 0
        End If
        ' Acts only when a stored account is on screen (nonzero Tag). Deletion also needs a Yes in
        ' the confirmation dialog, which is disposed either way.
        If Val(TxtConta1.Tag) <> 0 Then
            Dim f As New frmMensaje
            f.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            f.ShowDialog()
            If f.DialogResult = DialogResult.Yes Then
                If SentPlanCuentas.Eliminar(Val(TxtConta1.Tag), TxtConta1.Cuenta, TextBox2.Text, TextBox3.Text.Trim, Asentable, Principal.UsuCodigo, Principal.UsuCodigo, Principal.EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    ' CargarDatos was just set, so this refetches the list without the deleted
                    ' account and shows the first row.
                    VerificarDatos()
                    Principal.Mensaje("Registro Eliminado", Nothing)
                Else
                    Principal.Mensaje("Registro no fue Eliminado", Nothing)
                End If
            End If
            f.Dispose()
        End If
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Each navigation step refreshes the code list first if it is stale, moves the binding
    ''' position and then redisplays the row. The binding manager keeps the position within the
    ''' rows, so Anterior on the first row or Siguiente on the last one stays put.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position() = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position() -= 1
        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position() += 1
        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position() = Me.BindingContext(dtCodigo).Count() - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' Opens the generic search over PLANCUENTAS, showing number, level and a Si/No postable
    ''' column. A nonzero Campo_clave_tablas afterwards is the chosen account's key.
    ''' </summary>
    Private Sub Buscar()
		MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "RTRIM(NUMPLANCUENTA)", "Buscar Cuenta Contable", _
	   "", "", "", "RTRIM(NIVELCUENTA)", "Nivel", "CASE WHEN ASENTABLE = 1 THEN 'Si' " & _
		   "ELSE 'No' END ", "Asentable", "", "", "", "", "")
		If MdBuscador.Campo_clave_tablas <> 0 Then
			' Storing the key in Tag makes the found account the target of Modificar and Eliminar,
			' and makes AsignarDataBindsBuscar take its SetText branch.
			TxtConta1.Tag = MdBuscador.Campo_clave_tablas
			AsignarDataBindsBuscar(MdBuscador.Campo_clave_tablas)
		End If
	End Sub

    ''' <summary>
    ''' Clears the form's own bindings and those of each bound control, so that the next Add calls
    ''' do not fail on a property that is already bound.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        GroupBox1.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' Shows the account at the current dtCodigo position. The key is bound into TxtConta1.Tag, the
    ''' detail row for that key is fetched, and number, description, level and postable flag are
    ''' bound. The displayed values are then normalised, and the bindings are dropped so that later
    ''' typing does not write back into the tables.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        TxtConta1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPLANCUENTA"))
        dtDescripcion.Rows.Clear()
        ' The key is read through the binding that was just added, so it already holds the current
        ' row's CODPLANCUENTA.
        dtDescripcion = SentPlanCuentas.DsRecorrerDescripcion(Val(TxtConta1.Tag))
        TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NIVELCUENTA"))
        GroupBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "ASENTABLE"))
        ' With no key the code box is reset. Otherwise SetText reapplies the bound text through
        ' the control's own formatting.
        If TxtConta1.Tag = 0 Then
            TxtConta1.Reset = True
        Else
            TxtConta1.SetText(TxtConta1.Text)
        End If
        ' ASENTABLE 0 selects "No" and any other value selects "Si".
        If GroupBox1.Tag = 0 Then
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
        End If
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Same display as AsignarDataBinds, but for a key from the search instead of the navigation
    ''' position. TxtConta1.Tag was already set by Buscar.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentPlanCuentas.DsRecorrerDescripcion(parametro)
        TxtConta1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCUENTA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCUENTA"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NIVELCUENTA"))
        GroupBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "ASENTABLE"))
        If TxtConta1.Tag = 0 Then
            TxtConta1.Reset = True
        Else
            TxtConta1.SetText(TxtConta1.Text)
        End If
        If GroupBox1.Tag = 0 Then
            RadioButton2.Checked = True
        Else
            RadioButton1.Checked = True
        End If
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Only characters found in Principal.StringCadena are accepted, and others are swallowed.
    ''' Enter moves to the description only if character 13 is itself in that string, because
    ''' otherwise it is swallowed too.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            If Tecla = 13 Then
                TextBox2.Focus()
            End If
        End If
        If Tecla = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Same filter as the code box. Enter moves on to the level field.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            If Tecla = 13 Then
                TextBox3.Focus()
            End If
        End If
        If Tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter. Enter moves to Grabar so that the next Enter saves.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim Tecla As Short
        Tecla = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            If Tecla = 13 Then
                cmdGrabar.Focus()
            End If
        End If
        If Tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down cycle focus through code, description and level in a loop: Down goes code,
    ''' description, level, then back to code, and Up goes the other way.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
		Select Case e.KeyCode
			Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Checks for a duplicate code only while a new account is being entered, that is, with the
    ''' "&amp;Grabar" caption and Grabar enabled. Browsing and modifying skip the check.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        Dim Codigo As Long
        If TxtConta1.Cuenta <> "0" And cmdGrabar.Text = "&Grabar" And cmdGrabar.Enabled Then
            Codigo = Principal.funcion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, Principal.EmpCodigo)
            If Codigo <> 0 Then
                Principal.Mensaje("La cuenta contable ya existe...", Nothing)
                ' A duplicate is wiped from the control, and focus returns to it so that another
                ' code can be typed.
                TxtConta1.Cuenta = "0"
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            End If
            ' The level is derived from the code. Levels up to 3 are forced to not postable with
            ' "Si" disabled, and deeper levels default to postable. For example, level 2 gives
            ' "No", and level 4 gives "Si".
            TextBox3.Text = TxtConta1.NivelCuenta
            If TxtConta1.NivelCuenta <= 3 Then
                RadioButton2.Checked = True
                RadioButton1.Enabled = False
            Else
                RadioButton2.Checked = False
                RadioButton1.Enabled = True
                RadioButton1.Checked = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' While editing, entering the level field overwrites it with the level derived from the code,
    ''' so a typed level does not survive a visit to the field. A value above 3 selects "Si", and
    ''' anything else selects "No".
    ''' </summary>
    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        If cmdGrabar.Enabled Then
            TextBox3.Text = TxtConta1.NivelCuenta
            If Val(TextBox3.Text) > 3 Then
                RadioButton1.Checked = True
            Else
                RadioButton2.Checked = True
            End If
        End If
    End Sub

    Private Sub GenerarArchivo()
        SaveMyFile()
    End Sub

    ''' <summary>
    ''' The export text is built into RichTextBox1 before the dialog opens, so it is refreshed even
    ''' if the user cancels.
    ''' </summary>
    Public Sub SaveMyFile()

        CreateMyFile()

        Me.SaveFileDialog1.AddExtension = True
        Me.SaveFileDialog1.Title = "ElriVo guardar el plan de cuentas a archivo GR"
        Me.SaveFileDialog1.Filter = "Archivos de Trust-Py (*.gr)|*.gr"
        If Me.SaveFileDialog1.ShowDialog() = DialogResult.OK AndAlso SaveFileDialog1.FileName <> "" Then
            Dim contrasen As String
            contrasen = "93"
            If contrasen = "" Then
                Exit Sub
            End If
            Dim Key As Long
            ' The fixed string is converted to the numeric key used for every character.
            Key = CShort(contrasen)

            Dim largo As Long
            Dim Temp As Char
            Dim i As Long
            largo = RichTextBox1.Text.Length
            FileOpen(1, Me.SaveFileDialog1.FileName, OpenMode.Output)
            ' Each character's code is XORed with the key and written as a number with Print to
            ' file number 1. Reading the file back means applying the same XOR to each number.
            For i = 0 To largo - 1
                Temp = RichTextBox1.Text.Substring(i, 1)
                Print(1, Asc(Temp) Xor Key)
            Next
            FileClose(1)
        End If

    End Sub

    Sub CreateMyFile()
        'Var declarations
        Dim linec As String
        Dim Datos As DataTable = New DataTable


        Datos = SentPlanCuentas.DatosPlanCuentas(Principal.EmpCodigo)

        ' linec starts as Nothing, and concatenation treats it as an empty string, so the header
        ' is the first line.
        linec = linec & "#@PLANDECUENTAS#@" & vbCrLf

        For i As Integer = 0 To Datos.Rows.Count - 1
            linec = linec & Datos.Rows(i).Item("NUMPLANCUENTA") & "@k@" & Datos.Rows(i).Item("DESPLANCUENTA") & "@k@" & Datos.Rows(i).Item("TIPOCUENTA") & "@k@" & Datos.Rows(i).Item("ASENTABLE") & "@k@" & Datos.Rows(i).Item("NIVELCUENTA") & "@k@" & vbCrLf
        Next

        RichTextBox1.Text = linec

    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

    End Sub
End Class
