' A Windows form that links an account from the company's chart of accounts (PLANCUENTAS, shown in
' TextBox2, TxtConta1 and TextBox3 to TextBox5) to an account of a model plan (PLANES, shown in
' TextBox1, TxtConta2, TextBox6 and comboModelo2), and saves, updates or deletes that link through
' sentPlanes. Each navigation step reloads the account list into ds when CargarDatos is set and
' moves the binding position. AsignarDataBinds then fetches the chosen account's detail into
' DsMover2, and AsignarDataBindsPlanNuevo fetches its linked model rows into DsMover.
' AsignarDataBindsPlanNuevo sets CargarDatos back to True, so every navigation step re-queries the
' database. Whether a save inserts or updates depends on the caption of cmdGrabar, which
' Modificar, Grabar and Cancelar switch. Window state and the two gradient colours are read from
' an XML file beside the assembly on load and written back on closing.
Imports Funcion
Public Class EnlacePlanDeCuentas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Used only by TxtConta1_Validated, to check whether an account number already exists.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Handles the model-plan link rows in PLANES: the model list, detail lookups, the model combo
    ''' source, and insert, update and delete.
    ''' </summary>
    Private sentPlanes As New sentPlanes.Planes
    ''' <summary>
    ''' Reads the company's accounts in PLANCUENTAS: the full list used for navigation, and the
    ''' detail of one account by its code.
    ''' </summary>
    Private sentPlanCuentas As New SentPlanesCuenta.PlanesCuenta

    Dim conectar As New Funcion.Funcion
    Dim cnn As New SqlClient.SqlConnection
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Reload flag read by VerificarDatos; while it is True the next navigation step re-queries
    ''' both lists. Saving, cancelling, deleting, searching, changing either model combo and
    ''' AsignarDataBindsPlanNuevo all set it back to True.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' The company's account list that the navigation buttons move through with BindingContext(ds,
    ''' "Table"). Only TextBox2 is bound to it; the other left-hand fields come from DsMover2.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Model rows for comboModelo2's selected value, replaced in VerificarDatos. Only TextBox1 is
    ''' bound to it.
    ''' </summary>
    Dim ds2 As New DataSet
    ''' <summary>
    ''' Model-side detail rows, replaced by AsignarDataBindsPlanes or AsignarDataBindsPlanNuevo,
    ''' whichever ran last.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Detail row of the account shown on the left, replaced by AsignarDataBinds and
    ''' AsignarDataBindsBuscar.
    ''' </summary>
    Dim DsMover2 As New DataSet
    Dim drr As SqlClient.SqlDataReader
    ''' <summary>
    ''' Colour names filled in by ColorChanged and written to the config file on closing. They stay
    ''' Nothing until ColorChanged runs.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String



    ''' <summary>
    ''' Repaints the form so that OnPaintBackground redraws the gradient with the new colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' Color.Name is stored for the config file. A named colour round-trips (SteelBlue gives
        ' "SteelBlue"). A custom colour's Name is its ARGB hex text, which ColorDesdeNombre maps
        ' back.
        Me.Color1 = TopLeftColor.Color.Name
        Me.Color2 = BottomRightColor.Color.Name


    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor,
    ''' instead of the plain default background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
      ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim LinearBrush As System.Drawing.Brush
        ' A client rectangle with zero width or height, as when the form is minimised, makes the
        ' LinearGradientBrush constructor throw. The empty Catch then skips painting for that
        ' pass.
        Try
            LinearBrush = New _
              System.Drawing.Drawing2D.LinearGradientBrush( _
              Me.ClientRectangle, Me.TopLeftColor.Color, _
              Me.BottomRightColor.Color, _
              System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(LinearBrush, Me.ClientRectangle)
        Catch
        Finally
            ' LinearBrush is still Nothing when the constructor threw, so this check keeps the
            ' Finally block from failing.
            If Not LinearBrush Is Nothing Then
                LinearBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every status and error message of the form goes through here: the popup gets a fixed title
    ''' and the given text, with its auto-show and auto-hide flags turned on.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupTitulo = "ElriVo Contabilidad"
        Me.WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupGosth = True
        Me.WinPopup1.WinPopupAutoHide = True
    End Sub


#Region " PLANILLA DE DATOS"



    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click


        Me.Buscar()

    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click


        Me.Siguiente()

    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click

        Me.Anterior()

    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click


        Me.Ultimo()

    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click


        Me.Primero()

    End Sub

#End Region


#Region " METODOS"
    Public Sub Buscar()

        ' After the search closes, a non-zero Campo_clave_tablas is the key of the chosen account.
        ' A zero key leaves the form unchanged.
        MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "RTRIM(NUMPLANCUENTA)", "Buscar Cuenta Actual", "", "", "", _
        "", "", "", "", "", "", "", "", "")

        If (MdBuscador.Campo_clave_tablas <> 0) Then

            Me.TxtConta1.Tag = MdBuscador.Campo_clave_tablas
            Me.TextBox2.Text = MdBuscador.Campo_clave_tablas
            Me.AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
            ' The same key then selects the model rows linked to that account, so both sides show
            ' the searched account and its link.
            Me.AsignarDataBindsPlanNuevo(MdBuscador.Campo_clave_tablas)

        End If

    End Sub
    Public Sub Siguiente()

        ' A reload inside VerificarDatos replaces ds. BindingContext then returns a manager for
        ' the new DataSet, so the position is read before and the step is taken from it.
        Dim posicion As Integer = Me.BindingContext(Me.ds, "Table").Position
        Me.VerificarDatos()
        Dim administrador As BindingManagerBase = Me.BindingContext(Me.ds, "Table")
        ' Example: if the old position was 3, the reloaded manager starts at 0 and is set to 4. A
        ' target below 0 or past the last row is clamped by the currency manager, so Anterior at
        ' the first row and Siguiente at the last row stay where they are.
        administrador.Position = posicion + 1
        ' Rebinding the left controls to the new row also re-queries that row's detail into
        ' DsMover2.
        Me.AsignarDataBinds(Me.ds)
        ' TextBox1 holds the model code bound by VerificarDatos. When it is empty, TextBox2 is
        ' blanked, so the lookup below runs with Val("") = 0 instead of the account code.
        If Me.TextBox1.Text = "" Then
            Me.TextBox2.Text = ""
            Me.TextBox6.Text = ""
        End If
        Me.AsignarDataBindsPlanNuevo(Me.TextBox2.Text)
    End Sub
    Public Sub Anterior()

        ' Moves one row back with the same steps as Siguiente; the position is captured before the
        ' reload for the same reason.
        Dim posicion As Integer = Me.BindingContext(Me.ds, "Table").Position
        Me.VerificarDatos()
        Dim administrador As BindingManagerBase = Me.BindingContext(Me.ds, "Table")
        administrador.Position = posicion - 1
        Me.AsignarDataBinds(Me.ds)


        If Me.TextBox1.Text = "" Then
            Me.TextBox2.Text = ""
            Me.TextBox6.Text = ""
        End If
        Me.AsignarDataBindsPlanNuevo(Me.TextBox2.Text)
    End Sub
    Public Sub Ultimo()

        Me.VerificarDatos()
        ' Count - 1 is the last row; the position is set on the manager that belongs to the
        ' freshly reloaded ds.
        Me.BindingContext(Me.ds, "Table").Position = Me.BindingContext(Me.ds, "Table").Count - 1
        Me.AsignarDataBinds(Me.ds)
        ' Unlike Siguiente and Anterior, Ultimo and Primero always blank the model side before the
        ' lookup. The lookup then runs with the code of the row now bound in TextBox2.
        Me.TextBox1.Text = ""
        Me.TxtConta2.Reset = True
        Me.TextBox6.Text = ""
        Me.AsignarDataBindsPlanNuevo(Me.TextBox2.Text)
    End Sub
    Public Sub Primero()

        Me.VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        Me.AsignarDataBinds(ds)
        Me.TextBox1.Text = ""
        Me.TxtConta2.Reset = True
        Me.TextBox6.Text = ""
        Me.AsignarDataBindsPlanNuevo(TextBox2.Text)
    End Sub

    ''' <summary>
    ''' Re-queries only while CargarDatos is True, then clears the flag. The account list is keyed
    ''' by the company code and the model list by comboModelo2's selected value, so cargarModelo
    ''' must fill that combo before the first call.
    ''' </summary>
    Public Sub VerificarDatos()

        If Me.CargarDatos = True Then

            ' The old DataSets are emptied before their references are replaced by the ones the
            ' queries return.
            Me.ds.Clear()
            Me.ds2.Clear()


            Me.ds = sentPlanCuentas.DsRecorrerCodigo(Principal.EmpCodigo)

            Me.AsignarDataBinds(Me.ds)

            Me.ds2 = sentPlanes.DsRecorrerCodigo(comboModelo2.SelectedValue)

            Me.AsignarDataBindsPlanes(Me.ds2)

            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' The parameter hides the ds field. Reading TextBox2.Text right after its binding is added
    ''' gives the code of the current row. That code fetches the account detail into DsMover2, and
    ''' the other left-hand controls are bound to DsMover2.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        Me.TextBox2.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.txtSiNo.DataBindings.Clear()


        Me.TextBox2.DataBindings.Add(New Binding("Text", ds, "Table.CODPLANCUENTA"))


        ' The controls were unbound above, so none of them still points at the DataSet discarded
        ' here.
        Me.DsMover2.Dispose()
        Me.DsMover2.Clear()


        Me.DsMover2 = sentPlanCuentas.DsRecorrerDescripcion(Val(Me.TextBox2.Text), Principal.EmpCodigo)

        Me.TxtConta1.DataBindings.Add(New Binding("Text", DsMover2, "Table.NUMPLANCUENTA"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover2, "Table.DESPLANCUENTA"))
        Me.txtSiNo.DataBindings.Add(New Binding("Text", DsMover2, "Table.ASENTABLE"))
        Me.TextBox4.DataBindings.Add(New Binding("Text", DsMover2, "Table.NIVELCUENTA"))
        Me.TextBox5.DataBindings.Add(New Binding("Text", DsMover2, "Table.SUBCUENTA"))


        Dim buscar As String

        ' TxtConta1 receives its bound text through SetText and then loses its binding. It keeps
        ' showing the number but is no longer tied to DsMover2.
        buscar = Me.TxtConta1.Text

        Me.TxtConta1.SetText(buscar)

        Me.TxtConta1.DataBindings.Clear()

        ' Trims the displayed values, which can carry trailing padding from the database; the
        ' searches also use RTRIM on the number column.
        Me.TextBox2.Text = Me.TextBox2.Text.Trim

        Me.TextBox3.Text = Me.TextBox3.Text.Trim
        Me.txtSiNo.Text = Me.txtSiNo.Text.Trim

        Me.TextBox4.Text = Me.TextBox4.Text.Trim
        Me.TextBox5.Text = Me.TextBox5.Text.Trim

        ' Remembers each account shown, so copiarComentario can refill the fields from it.
        Me.GuardarUltimoComentario()

    End Sub
    ''' <summary>
    ''' Does for the model side what AsignarDataBinds does for the account side. TextBox1 is bound
    ''' to ds2, its code fetches the detail into DsMover, and the model combo text, TxtConta2 and
    ''' TextBox6 are bound to that detail.
    ''' </summary>
    Private Sub AsignarDataBindsPlanes(ByVal ds2 As DataSet)

        Me.TextBox1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.comboModelo2.DataBindings.Clear()

        Me.TextBox1.DataBindings.Add(New Binding("Text", ds2, "Table.CODPLANCUENTAMOD"))


        Me.DsMover.Dispose()
        Me.DsMover.Clear()

        Me.DsMover = sentPlanes.DsRecorrerDescripcion(Val(Me.TextBox1.Text))

        Me.comboModelo2.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.CODMODELO"))

        Me.TxtConta2.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.NUMPLANCUENTAMOD"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", Me.DsMover, "Table.DESPLANCUENTAMOD"))


        Dim buscar As String

        buscar = Me.TxtConta2.Text

        Me.TxtConta2.SetText(buscar)

        Me.TxtConta2.DataBindings.Clear()

        Me.TextBox1.Text = Me.TextBox1.Text.Trim
        Me.TextBox6.Text = Me.TextBox6.Text.Trim
        Me.comboModelo2.Text = Me.comboModelo2.Text.Trim

    End Sub
    ''' <summary>
    ''' Slots 1 to 5 hold the account number, the description, the Asentable flag as "1" or "0", the
    ''' level and the sub-account. Slot 0 is never written.
    ''' </summary>
    Dim UltimoComentario() As String = New String(5) {}
    Private Sub GuardarUltimoComentario()
        ' An exception while reading the controls is swallowed, and the slots not yet reached keep
        ' their earlier values.
        Try

            Me.UltimoComentario(1) = Me.TxtConta1.Cuenta
            Me.UltimoComentario(2) = Me.TextBox3.Text

            If Me.Si.Checked Then
                ' The Integer is stored as its text, "1" or "0".
                Me.UltimoComentario(3) = 1
            Else
                Me.UltimoComentario(3) = 0
            End If
            Me.UltimoComentario(4) = Me.TextBox4.Text
            Me.UltimoComentario(5) = Me.TextBox5.Text

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the model rows linked to the given account code into DsMover and binds TextBox1,
    ''' TxtConta2 and TextBox6 to them. Val turns "" or "####" into 0. Unlike
    ''' AsignarDataBindsPlanes, this leaves comboModelo2 unbound.
    ''' </summary>
    Private Sub AsignarDataBindsPlanNuevo(ByVal parametro_busqueda As String)
        Me.TxtConta2.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TextBox1.DataBindings.Clear()
        Me.comboModelo2.DataBindings.Clear()


        Me.DsMover.Dispose()
        Me.DsMover.Clear()


        Me.DsMover = sentPlanes.DsRecorrerPlanes(Val(parametro_busqueda))


        Me.TextBox1.DataBindings.Add(New Binding("Text", DsMover, "Table.CODPLANCUENTAMOD"))
        Me.TxtConta2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTAMOD"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTAMOD"))


        Dim buscar As String


        buscar = Me.TxtConta2.Text

        Me.TxtConta2.SetText(buscar)

        Me.TxtConta2.DataBindings.Clear()

        Me.TextBox1.Text = Me.TextBox1.Text.Trim
        Me.comboModelo2.Text = Me.comboModelo2.Text.Trim
        Me.TextBox6.Text = Me.TextBox6.Text.Trim

        ' Left True after every call, so the next VerificarDatos always re-queries.
        Me.CargarDatos = True

    End Sub
    ''' <summary>
    ''' Works like AsignarDataBinds but for an account chosen by key in a search. All left-hand
    ''' fields, TextBox2 included, are bound to DsMover2 rather than to ds, so the navigation
    ''' position in ds does not change.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)

        Me.TextBox2.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        Me.txtSiNo.DataBindings.Clear()
        Me.comboModelo.DataBindings.Clear()


        Me.DsMover2.Dispose()
        Me.DsMover2.Clear()


        Me.DsMover2 = sentPlanCuentas.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)

        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover2, "Table.CODPLANCUENTA"))
        Me.TxtConta1.DataBindings.Add(New Binding("Text", DsMover2, "Table.NUMPLANCUENTA"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover2, "Table.DESPLANCUENTA"))
        Me.txtSiNo.DataBindings.Add(New Binding("Text", DsMover2, "Table.ASENTABLE"))
        Me.TextBox4.DataBindings.Add(New Binding("Text", DsMover2, "Table.NIVELCUENTA"))
        Me.TextBox5.DataBindings.Add(New Binding("Text", DsMover2, "Table.SUBCUENTA"))


        Dim buscar As String

        buscar = Me.TxtConta1.Text

        Me.TxtConta1.SetText(buscar)

        Me.TxtConta1.DataBindings.Clear()

        Me.TextBox2.Text = Me.TextBox2.Text.Trim
        Me.comboModelo.Text = Me.comboModelo.Text.Trim
        Me.TextBox3.Text = Me.TextBox3.Text.Trim
        Me.txtSiNo.Text = Me.txtSiNo.Text.Trim

        Me.TextBox4.Text = Me.TextBox4.Text.Trim
        Me.TextBox5.Text = Me.TextBox5.Text.Trim

        Me.CargarDatos = True


        Me.GuardarUltimoComentario()


    End Sub
    ''' <summary>
    ''' Both combos take the same table from ComBoBoxModelo, show DESMODELO and return CODMODELO as
    ''' SelectedValue. Assigning DataSource can raise SelectedIndexChanged, whose handlers set
    ''' CargarDatos and move the focus.
    ''' </summary>
    Public Sub cargarModelo()

        Me.comboModelo.DataSource = Me.sentPlanes.ComBoBoxModelo.Tables("Table")
        Me.comboModelo.DisplayMember = "DESMODELO"
        Me.comboModelo.ValueMember = "CODMODELO"


        Me.comboModelo2.DataSource = Me.sentPlanes.ComBoBoxModelo.Tables("Table")
        Me.comboModelo2.DisplayMember = "DESMODELO"
        Me.comboModelo2.ValueMember = "CODMODELO"

    End Sub
    ''' <summary>
    ''' Blanks both sides. The two account-number controls are cleared through their Reset property
    ''' rather than Text.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TxtConta1.Reset = True
        Me.TxtConta2.Reset = True
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.comboModelo.Text = ""
    End Sub
    Public Sub Texto()
        ' The "&" in the button captions gives each button an Alt access key.
        Me.Label1.Text = "Código"
        Me.Label1.TextAlign = ContentAlignment.MiddleRight
        Me.Label2.Text = "Modelo"
        Me.Label2.TextAlign = ContentAlignment.MiddleRight
        Me.Label3.Text = "Número de Cuenta"
        Me.Label3.TextAlign = ContentAlignment.MiddleRight
        Me.Label4.Text = "Descripción"
        Me.Label4.TextAlign = ContentAlignment.MiddleRight
        Me.Label5.Text = "Asentable"
        Me.Label5.TextAlign = ContentAlignment.MiddleRight
        Me.Label6.Text = "Nivel"
        Me.Label6.TextAlign = ContentAlignment.MiddleRight
        Me.Label7.Text = "Sub-Cuenta"
        Me.Label7.TextAlign = ContentAlignment.MiddleRight

        Me.Label8.Text = "Nueva Cuenta"
        Me.Label8.TextAlign = ContentAlignment.MiddleRight
        Me.Label9.Text = "Nuevo Modelo"
        Me.Label9.TextAlign = ContentAlignment.MiddleRight
        Me.Label11.Text = "Descripción"
        Me.Label11.TextAlign = ContentAlignment.MiddleRight

        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"

        Me.cmdReporte.Text = "&Reporte"
        Me.cmdReporte.Visible = False

        Me.TxtConta1.Focus()

    End Sub
    ''' <summary>
    ''' Browse state: navigation, new, modify, delete and search are on; save and cancel are off.
    ''' DeshabilitarBotones is the exact opposite, and other handlers test cmdGrabar.Enabled to tell
    ''' the edit state from the browse state.
    ''' </summary>
    Public Sub HabilitarBotones()

        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
        Me.cmdReporte.Enabled = True

        Me.cmdNuevo.Focus()

    End Sub
    Public Sub DeshabilitarBotones()

        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
        Me.cmdReporte.Enabled = False

    End Sub
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click

        Me.Nuevo()

    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click


        Me.Modificar()

    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click


        Me.Grabar()

    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click

        Me.Cancelar()

    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click

        Me.Eliminar()

    End Sub
    ''' <summary>
    ''' The bindings on TextBox1 and TextBox2 are cleared first so the "####" placeholders are not
    ''' tied to a DataSet. In this state TextBox2 gets a real account code only when an account is
    ''' picked with '*' in TxtConta1.
    ''' </summary>
    Public Sub Nuevo()

        Me.TextBox1.DataBindings.Clear()

        Me.TextBox2.DataBindings.Clear()


        Me.Limpiar()

        Me.TextBox1.Text = "####"
        Me.TextBox2.Text = "####"

        Me.TxtConta1.Focus()

        Me.DeshabilitarBotones()
    End Sub

    ''' <summary>
    ''' The new caption of cmdGrabar is the mode flag that Grabar reads to choose an update over an
    ''' insert.
    ''' </summary>
    Public Sub Modificar()

        Me.TxtConta2.Focus()

        Me.DeshabilitarBotones()

        Me.cmdGrabar.Text = "&Grabar Modificación"

        Me.TxtConta1.Enabled = True

    End Sub
    Public Sub Grabar()

        Dim comprobar As Funcion.Cadenas
        Dim Activo As Integer

        Dim idmodelo As Integer


        ' Descriptions beginning with "#LINEA" are refused. A description shorter than six
        ' characters makes Substring throw, and the empty Catch lets the save continue.
        Try

            If Me.TextBox3.Text.Substring(0, 6) = "#LINEA" Then
                Mensaje("#LINEA es una palabra reservada del sistema")
                Exit Sub


            End If
        Catch ex As Exception

        End Try

        comprobar = New Funcion.Cadenas


        ' If neither radio button is checked, Activo keeps its default of 0.
        If Me.Si.Checked Then
            Activo = 1
        End If
        If Me.No.Checked Then
            Activo = 0
        End If

        ' Val returns 0 for empty or non-numeric text such as "" or "x". The box then gets "0", so
        ' the conversion to Long below succeeds.
        If Val(Me.TextBox5.Text) = 0 Then

            Me.TextBox5.Text = 0

        End If

        idmodelo = comboModelo2.SelectedValue

        ' The insert sends the model, the model account number, its level and description, the
        ' flag, the sub-account, the user, the linked account code from TextBox2 and the account
        ' number from TxtConta1. The returned value is shown in TextBox1.
        If Me.cmdGrabar.Text = "&Grabar" Then

            Me.TextBox1.Text = CType(Me.sentPlanes.Insertar( _
            idmodelo, Me.TxtConta2.Cuenta, Me.TextBox6.Text, Activo, CInt(Me.TxtConta2.NivelCuenta), _
            CType(Me.TextBox5.Text, Long), Principal.UsuCodigo, Me.TextBox2.Text, Me.TxtConta1.Cuenta, "#LINEA"), String)

            Me.HabilitarBotones()
            Me.Mensaje("Registro grabado correctamente")
            Me.CargarDatos = True

        End If

        ' This check follows the insert block, and the caption goes back to "&Grabar" only at its
        ' end, so an update never also runs the insert. If the two blocks were swapped, every
        ' update would be followed by an insert.
        If Me.cmdGrabar.Text = "&Grabar Modificación" Then

            If Me.sentPlanes.Modificar(CLng(Me.TextBox1.Text), idmodelo, Me.TxtConta2.Cuenta, Me.TextBox6.Text, _
                                       Activo, CInt(Me.TxtConta2.NivelCuenta), CLng(Me.TextBox5.Text), CInt(Principal.UsuCodigo), Me.TextBox2.Text, Me.TxtConta1.Cuenta, "#LINEA") Then
                Me.Mensaje("Registro modificado correctamente")

            Else
                Me.Mensaje("Registro no se ha modificado")
            End If
            Me.HabilitarBotones()
            Me.cmdGrabar.Text = "&Grabar"
            Me.CargarDatos = True

            Me.TxtConta1.Enabled = True

        End If

    End Sub
    ''' <summary>
    ''' Restores the insert caption, returns to the browse state, blanks the fields and flags a
    ''' reload, so the next navigation step shows fresh data.
    ''' </summary>
    Public Sub Cancelar()

        If Me.cmdGrabar.Text = "&Grabar Modificación" Then
            Me.cmdGrabar.Text = "&Grabar"
        End If

        Me.HabilitarBotones()
        Me.Limpiar()
        Me.CargarDatos = True

        Me.TxtConta1.Enabled = True
    End Sub
    Public Sub Eliminar()

        Dim objMensaje As New frmMensaje
        ' The dialog names the account from TxtConta1, but the row deleted is the model link whose
        ' code is in TextBox1.
        objMensaje.lblMensaje.Text = "Desea eliminar la cuenta contable " & Me.TxtConta1.Text & "?"
        objMensaje.ShowDialog()
        If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

            objMensaje.Dispose()
            ' A False result keeps the fields as they are and shows the related-data message. The
            ' dialog is disposed on both paths.
            If Me.sentPlanes.Eliminar(Me.TextBox1.Text.Trim) Then
                Me.CargarDatos = True
                Me.Limpiar()
                Me.Mensaje("Registro eliminado correctamente")
            Else
                Me.Mensaje("El registro no se ha eliminado para proteger datos relacionados")
            End If
        Else
            objMensaje.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Every "add" element under configuration/Usuario must carry both a key and a value attribute.
    ''' GetNamedItem returns Nothing for a missing attribute, and reading .Value from it throws.
    ''' </summary>
    Private Sub EnlacePlanDeCuentas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'CARGA CONFIG


        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rutacompletaapp As String = ensamblado.Location
        Dim directorio As String = rutacompletaapp
        directorio = System.IO.Path.GetDirectoryName(rutacompletaapp)
        Dim fileXML As New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim docxml As New Xml.XmlDocument
        docxml.Load(fileXML.FullName)
        Dim key As String
        Dim childnode As System.Xml.XmlNode
        For Each childnode In docxml("configuration")("Usuario")

            If childnode.Name = "add" Then

                If childnode.Attributes.GetNamedItem("key").Value = "ConPlanModelo" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ' "1" is stored only for a maximised window; a normal or minimised window
                        ' stores "0".
                        childnode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        childnode.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If

                If childnode.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor1" Then
                    childnode.Attributes.GetNamedItem("value").Value = Me.Color1
                End If

                If childnode.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor2" Then
                    childnode.Attributes.GetNamedItem("value").Value = Me.Color2
                End If

            End If

        Next
        ' Writes the whole document back to ElriVo.xml beside the executing assembly.
        docxml.Save(fileXML.FullName)

    End Sub

    ''' <summary>
    ''' Reads the same three keys that the Closing handler writes. "1" maximises the form and any
    ''' other value restores the normal state. The colour values go through ColorDesdeNombre.
    ''' </summary>
    Public Sub Configuraciones()

        'CARGA CONFIG
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim rutacompletaapp As String = ensamblado.Location
        Dim directorio As String = rutacompletaapp
        directorio = System.IO.Path.GetDirectoryName(rutacompletaapp)
        Dim fileXML As New System.IO.FileInfo(directorio & "\ElriVo.xml")
        Dim docxml As New Xml.XmlDocument
        docxml.Load(fileXML.FullName)
        Dim key As String
        Dim childnode As System.Xml.XmlNode
        For Each childnode In docxml("configuration")("Usuario")

            If childnode.Name = "add" Then

                If childnode.Attributes.GetNamedItem("key").Value = "ConPlanModelo" Then
                    ' A missing configuration or Usuario element makes the loop fail, because the
                    ' indexer returns Nothing.
                    If childnode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If

                If childnode.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor1" Then

                    ' A hex ARGB name is read back as that colour. Any other name FromName does not
                    ' know yields a colour with ARGB 0.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(childnode.Attributes.GetNamedItem("value").Value.ToString)

                End If
                If childnode.Attributes.GetNamedItem("key").Value = "ConPlanModeloColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(childnode.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Closing the form with ESC raises the Closing handler, which saves the window state and
    ''' colours.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim ascii As Short = Asc(e.KeyChar)

        'Si se pulsa la tecla ESC
        If ascii = 27 Then
            Me.Close()
        End If


    End Sub
#End Region


#Region "EVENTOS"

    ''' <summary>
    ''' The order matters here. cargarModelo fills comboModelo2 before VerificarDatos reads it, and
    ''' VerificarDatos binds TextBox2 before its text selects the linked model rows.
    ''' </summary>
    Private Sub EnlacePlanDeCuentas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Principal.AsignarEventos(Me)

        Me.Texto()
        Me.Limpiar()
        Me.HabilitarBotones()
        Me.cargarModelo()

        Me.VerificarDatos()
        Me.AsignarDataBindsPlanNuevo(TextBox2.Text)
        Me.Configuraciones()

        ' With no model at all, the edit state is set and then its save and cancel buttons are
        ' switched off too, so all eleven buttons end up disabled.
        If comboModelo.Items.Count = 0 Then
            Me.Mensaje("Antes de cargar cuentas contables debe de crear un modelo de cuentas")
            Me.DeshabilitarBotones()

            Me.cmdGrabar.Enabled = False
            Me.cmdCancelar.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Trims the text on entry; the LostFocus handler below upper-cases it on exit.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        Me.TextBox1.Text = Me.TextBox1.Text.Trim
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.TxtConta1.Text = Me.TxtConta1.Text.Trim
    End Sub



    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Me.TextBox1.Text = Me.TextBox1.Text.ToUpper
    End Sub


    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.TxtConta1.Text = Me.TxtConta1.Text.ToUpper
    End Sub

    ''' <summary>
    ''' Flags a reload so the next navigation step re-queries, then moves the focus to the account
    ''' number.
    ''' </summary>
    Private Sub comboModelo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboModelo.SelectedIndexChanged

        Me.CargarDatos = True


        Me.TxtConta1.Focus()


    End Sub

    Private Sub comboModelo_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboModelo.GotFocus
        Me.comboModelo.Text = Me.comboModelo.Text.Trim
    End Sub

    ''' <summary>
    ''' Enter moves the focus to the model combo. A character set to Chr(0) is marked handled, so
    ''' the control never receives it; the other KeyPress handlers follow the same pattern.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then

            Me.comboModelo.Focus()

        End If


        If ascii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub comboModelo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboModelo.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then

            Me.TxtConta1.Focus()

        End If


        If ascii = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub TxtConta1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then
            Me.TextBox3.Focus()
        End If


        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then

            ' The level text is compared as a number: "4" or "5" sends Enter to Si, and any other
            ' level sends it to No.
            If Me.TextBox4.Text = 4 Or Me.TextBox4.Text = 5 Then
                Me.Si.Focus()
            Else
                Me.No.Focus()
            End If
        End If

        If ascii = 0 Then
            e.Handled = True
        End If


    End Sub
    Private Sub No_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles No.KeyPress
        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then
            Me.TextBox4.Focus()
        End If


        If ascii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Enter fills an empty sub-account with 0 before moving to it.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then
            If Me.TextBox5.Text = "" Then
                Me.TextBox5.Text = 0
            End If

            Me.TextBox5.Focus()

        End If

        If ascii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Only digits, backspace (8) and Enter (13) pass. For example, "7" is accepted, while "a" gets
    ''' InStr = 0, is set to 0 and is suppressed.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)


        'ASIGNAMOS LOS CARACTERES PERMITIDOS A UNA VARIABLE

        Dim caracteres_permitidos As Object = "0123456789" & Chr(8) & Chr(13)


        'Si el caracter pulsado no se encuentra dentro de los

        'caracteres permitidos se pone el valor de Ascii a

        'cero

        If InStr(caracteres_permitidos, Chr(ascii), CompareMethod.Binary) = 0 Then
            ascii = 0

        Else
            If ascii = 13 Then

                Me.TxtConta2.Focus()

            End If

        End If


        If ascii = 0 Then
            e.Handled = True

        End If

    End Sub
    Private Sub comboTipo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.No.Focus()

    End Sub


    Private Sub TxtConta1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
#End Region

    Private Sub TxtConta1_KeyPress1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub
    ''' <summary>
    ''' Maps the bound Asentable value to the radio buttons: Val 0, including empty text, checks No,
    ''' and 1 checks Si. Any other value leaves them unchanged.
    ''' </summary>
    Private Sub txtSiNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSiNo.TextChanged
        If Val(Me.txtSiNo.Text) = 0 Then
            Me.No.Checked = True
        End If
        If Val(Me.txtSiNo.Text) = 1 Then
            Me.Si.Checked = True
        End If
    End Sub

    Private Sub Si_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then
            Me.TextBox4.Focus()
        End If

        If ascii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub EnlacePlanDeCuentas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient depends on the client size, so the whole form is repainted on every resize.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Despite its name, this handles TxtConta1.KeyPress. Enter moves to the description, and '*'
    ''' opens the PLANCUENTAS search.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then
            Me.TextBox3.Focus()
        End If


        If ascii = 0 Then
            e.Handled = True
        End If


        If ascii = 42 Then

            MdBuscador.Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "RTRIM(NUMPLANCUENTA)", "Buscar Cuenta Actual", "", "", "", _
           "", "", "", "", "", "", "", "", "")

            If (MdBuscador.Campo_clave_tablas <> 0) Then
                Me.TxtConta1.Tag = MdBuscador.Campo_clave_tablas

                ' A chosen key loads that account on the left through DsMover2; the model side is
                ' not touched.
                Me.AsignarDataBindsBuscar(CLng(MdBuscador.Campo_clave_tablas))
            End If


        End If

    End Sub

    ''' <summary>
    ''' Handles TxtConta1's LostFocus and copies the level that TxtConta1 derives from the typed
    ''' number into TextBox4.
    ''' </summary>
    Private Sub TxtConta2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.LostFocus
        Me.TextBox4.Text = Me.TxtConta1.NivelCuenta
    End Sub

    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated

        ' Runs only in insert mode, meaning the caption is "&Grabar" and the save button is
        ' enabled after Nuevo, and only for a number other than "0".
        If Me.TxtConta1.Cuenta <> "0" And Me.cmdGrabar.Text = "&Grabar" And Me.cmdGrabar.Enabled = True Then

            If Me.comboModelo.SelectedValue = 0 Then
                Me.Mensaje("Tiene que elegir un modelo al cual desea agregar la cuenta contable")
                Me.comboModelo.Focus()
                Exit Sub
            End If

            Dim Dato As Long


            ' A non-zero result is the code of an existing account with that number; the entry is
            ' then rejected and reset.
            Dato = Me.sentFuncion.Validar_Tabla_Sin_Empresa("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA ", Me.TxtConta1.Cuenta)

            If (Dato <> 0L) Then
                Me.Mensaje("La cuenta contable ya existe, ingrese otra")
                Me.TxtConta1.Cuenta = "0"
                Me.TxtConta1.Reset = True
                Me.TxtConta1.Mask = Me.TxtConta1.Mask
                Me.TxtConta1.Focus()

            End If
        End If

    End Sub


    ''' <summary>
    ''' The arrow keys cycle through the fields: TxtConta1, description, Si or No, level,
    ''' sub-account. Down from the sub-account leaves the cycle for the save or new button, and Up
    ''' from TxtConta1 wraps to the sub-account.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        If e.KeyCode = Keys.Down Then

            Me.TextBox3.Focus()

        End If

        If e.KeyCode = Keys.Up Then

            Me.TextBox5.Focus()

        End If

    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then

            ' Moves to whichever radio button is checked, so the focus lands on the current
            ' Asentable choice.
            If Me.No.Checked = True Then
                Me.No.Focus()
            Else
                Me.Si.Focus()
            End If

        End If

        If e.KeyCode = Keys.Up Then

            Me.TxtConta1.Focus()

        End If
    End Sub

    Private Sub No_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles No.KeyDown
        If e.KeyCode = Keys.Down Then

            Me.TextBox4.Focus()

        End If

        If e.KeyCode = Keys.Up Then

            Me.TextBox3.Focus()

        End If
    End Sub
    Private Sub Si_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Si.KeyDown
        If e.KeyCode = Keys.Down Then

            Me.TextBox4.Focus()

        End If

        If e.KeyCode = Keys.Up Then

            Me.TextBox3.Focus()

        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Down Then

            Me.TextBox5.Focus()

        End If

        If e.KeyCode = Keys.Up Then

            If Me.No.Checked = True Then
                Me.No.Focus()
            Else
                Me.Si.Focus()
            End If

        End If
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        If e.KeyCode = Keys.Down Then

            ' cmdGrabar.Enabled marks the edit state; in browse state the focus goes to the new
            ' button instead.
            If Me.cmdGrabar.Enabled = True Then
                Me.cmdGrabar.Focus()
            Else
                Me.cmdNuevo.Focus()
            End If

        End If

        If e.KeyCode = Keys.Up Then

            Me.TextBox4.Focus()

        End If

    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        Me.InformePlanModelo()
    End Sub

    ''' <summary>
    ''' Builds the model-plan report for comboModelo's model and shows it maximised. A SelectedValue
    ''' of 0 stops it with a message.
    ''' </summary>
    Public Sub InformePlanModelo()

        If Me.comboModelo.SelectedValue = 0 Then
            Me.Mensaje("Debe seleccionar un Modelo de Plan de Cuentas para el Informe")
            Me.comboModelo.Focus()
            Exit Sub
        End If


        Dim ss As New Funcion.Sistema
        ' This local ds hides the form's ds field for the rest of the method.
        Dim ds As New Informes

        Dim xx As New VerInformes
        Dim rutaEXE As String = Nothing
        rutaEXE = ss.AppPath()
        Try
            Dim ultimo As String = rutaEXE.Substring(rutaEXE.Length - 3, 3)
            ' If the application path ends in "bin", the last four characters ("\bin") are
            ' removed, so a path ending "...\Proyecto\bin" becomes "...\Proyecto" before the
            ' schema file name is appended.
            If ultimo = "bin" Then
                rutaEXE = rutaEXE.Substring(0, rutaEXE.Length - 4)
            End If
        Finally
        End Try
        rutaEXE = rutaEXE + "\DsInfPlanDeCuentas.xsd"
        Dim frm As New VerInformes
        Dim reporte As New InfPlanDeCuentas
        frm.CrystalReportViewer1.DisplayGroupTree = frm.CrystalReportViewer1.DisplayGroupTree
        Dim resultado As String = Me.comboModelo.Text
        Dim resultado2 As String = resultado.Substring(0, 1)
        Dim resto As String = ""
        ' Title-cases the model name: "MODELO BASE" becomes "M" + "odelo base", giving the title
        ' "Modelo = Modelo base".
        For i As Integer = 1 To Len(resultado) - 1
            resto += resultado.Substring(i, 1)
        Next
        Dim resultadonorma As String = resultado2.ToUpper + resto.ToLower
        Dim tituloModelo As String = "Modelo = " + resultadonorma

        ' The report's data comes from InfPlanDeCuentasModelo, given the schema path, the company
        ' and branch, the model value and the title built above.
        reporte.SetDataSource(ds.InfPlanDeCuentasModelo(rutaEXE, Principal.EmpCodigo, Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, Me.comboModelo.SelectedValue, tituloModelo, Principal.TAMANO4))
        frm.CrystalReportViewer1.ReportSource = reporte
        frm.WindowState = FormWindowState.Maximized
        frm.Show()

    End Sub


    Private Sub Copiar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub Copiar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Copiar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        copiarComentario()
    End Sub

    ''' <summary>
    ''' Refills the account fields from the slots saved by GuardarUltimoComentario. An empty slot 1
    ''' shows a message instead, and any exception is swallowed.
    ''' </summary>
    Private Sub copiarComentario()
        Try
            Dim resultado As String
            If Me.cmdGrabar.Text <> "&Grabar Mod." Then
                If UltimoComentario(1) <> "" Then

                    Me.TxtConta1.SetText(UltimoComentario(1))
                    Me.TextBox3.Text = UltimoComentario(2)

                    resultado = UltimoComentario(3)

                    ' The stored "1" or "0" is compared numerically with 1.
                    If resultado = 1 Then
                        Me.Si.Checked = True
                    Else
                        Me.No.Checked = True
                    End If
                    Me.TextBox4.Text = UltimoComentario(4)
                    Me.TextBox5.Text = UltimoComentario(5)
                    Me.TxtConta1.Focus()
                Else
                    Me.Mensaje("No existe ultima Descripción")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empty or non-numeric text becomes "0" when the sub-account loses focus, the same rule Grabar
    ''' applies.
    ''' </summary>
    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        If Val(Me.TextBox5.Text) = 0 Then
            Me.TextBox5.Text = 0
        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    ''' <summary>
    ''' In the edit state, '*' opens a PLANES search limited to comboModelo2's model. A chosen key
    ''' fills the model code, the number and the description.
    ''' </summary>
    Private Sub TxtConta2_KeyPress1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress

        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 42 Then
            If Me.cmdGrabar.Enabled = True Then

                MdBuscador.Buscar_Tabla("PLANES", "DESPLANCUENTAMOD", "CODPLANCUENTAMOD", "CONVERT(VARCHAR(25),NUMPLANCUENTAMOD )", "Buscar Cuenta", "CODMODELO = " & Me.comboModelo2.SelectedValue & " ", "", "", "", "", "", "", "", "", "", "", "")
                If (MdBuscador.Campo_clave_tablas <> 0) Then
                    Me.TxtConta2.Tag = MdBuscador.Campo_clave_tablas
                    Me.TxtConta2.Text = MdBuscador.Campo_numero_tablas
                    Me.TxtConta2.SetText(MdBuscador.Campo_numero_tablas)
                    Me.TextBox1.Text = MdBuscador.Campo_clave_tablas
                    Me.TextBox6.Text = MdBuscador.Campo_descripcion_tablas

                End If

                ascii = 0
            End If
            ' Outside the edit state, '*' is swallowed here as well, so it is never typed into
            ' TxtConta2.
            e.Handled = True
        End If

        ' Enter moves to the save button in the edit state and to the new button otherwise.
        If ascii = 13 Then
            If Me.cmdGrabar.Enabled = True Then
                Me.cmdGrabar.Focus()
            Else
                Me.cmdNuevo.Focus()
            End If
        End If
        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta2.Leave

    End Sub

    Private Sub TxtConta2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta2.TextChanged

    End Sub

    Private Sub comboModelo2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles comboModelo2.KeyPress
        Dim ascii As Short = Asc(e.KeyChar)

        If ascii = 13 Then

            Me.TxtConta2.Focus()

        End If


        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub comboModelo2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboModelo2.SelectedIndexChanged
        ' Flags a reload so that VerificarDatos, which reads this combo, re-queries the model list
        ' with the new model on the next navigation step.
        Me.CargarDatos = True


        Me.TxtConta2.Focus()
    End Sub
End Class
