' Runs a Windows Forms screen for browsing, adding, editing and deleting zones, each of which
' belongs to a city inside a department, scoped to the current company. On load, a list of zone
' keys is fetched into ds. The row under the shared binding position drives a second per-zone
' query, DsMover, which feeds the visible fields. The estado field selects whether Grabar inserts
' or modifies, and CargarDatos decides when VerificarDatos refetches the list. Window state and
' the two gradient colours are read from an XML file next to the assembly on load and written back
' to it on closing.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Reflection
Imports System.IO

Public Class Zona
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Helper for the city and department lookups and for the Validated checks; AsignarEventos and
    ''' Buscar declare their own local instance instead.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Dim codDepartamento As String
    Dim sentZona As New SentZona.Zona
    ''' <summary>
    ''' Edit mode: 0 after Limpiar, 1 after Nuevo, 2 after Modificar; Grabar modifies only when it
    ''' is 2 and inserts otherwise.
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' Copied from the global company code once, when the form is constructed.
    ''' </summary>
    Dim cod_Empresa As Long = EmpCodigo
    ''' <summary>
    ''' Output slot of Buscar_tabla: cleared before each lookup and left empty when the picker is
    ''' not confirmed with OK.
    ''' </summary>
    Dim campo_clave_tablas As String
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Starts True so the first VerificarDatos call loads the list; Grabar, Cancelar and Eliminar
    ''' set it back to True to force a refetch.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Holds the zone keys that the navigation buttons move through; its "Table" currency manager
    ''' carries the current position.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Detail row for the zone shown now; it is replaced on every rebind.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Colour names filled by ColorChanged and written to the XML file by Zona_Closing.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String

    ''' <summary>
    ''' Styles only the direct children of elControl, because it does not recurse into containers.
    ''' It matches controls by exact runtime type name, so a subclass with another name keeps its
    ''' own font and colour.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim sentFuncion As New Funcion.Funcion
        ' Each font size is the configured global size plus a quarter point, so a TAMANO1 of 8
        ' gives 8.25.
        Dim NewTamaño1 As Single = TAMANO1 + 0.25
        Dim NewTamaño2 As Single = TAMANO2 + 0.25
        Dim NewTamaño3 As Single = TAMANO3 + 0.25
        Dim NewTamaño4 As Single = TAMANO4 + 0.25

        Dim unControl As Control
        For Each unControl In elControl.Controls
            ' Every direct child gets Salir, so Escape pressed in any of them closes the form.
            AddHandler unControl.KeyPress, AddressOf Salir
            If unControl.GetType.Name = "TextBox" Or unControl.GetType.Name = "RadioButton" Or unControl.GetType.Name = "TxtConta" Or unControl.GetType.Name = "ComboBox" Or unControl.GetType.Name = "CheckedListBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The configured colour is split into red, green and blue parts, and each part
                ' passes through Byte, so it must lie in 0 to 255.
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR1), Byte), Integer))
            End If


            If unControl.GetType.Name = "Label" Or unControl.GetType.Name = "GroupBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR2), Byte), Integer))
            End If
            If unControl.GetType.Name = "CheckBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR4), Byte), Integer))
            End If
            If unControl.GetType.Name = "Button" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR3), Byte), Integer))
            End If
        Next unControl

    End Sub
    ''' <summary>
    ''' Closes the form when the pressed character is Escape, code 27; other keys pass through.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 27 Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' The order matters. Styling and clearing come first, then captions, which Grabar later
    ''' compares. Next come the XML settings and the browse-mode buttons, and last the first data
    ''' load, which binds the first zone.
    ''' </summary>
    Private Sub Zona_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        Me.cmdNuevo.Focus()

    End Sub


    ''' <summary>
    ''' The string "0" is treated as "nothing to say" and shows no popup, which lets the Validated
    ''' handlers pass helper results straight through.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)

        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar

            ' The popup shows itself, fades at speed 25 and hides without user action.
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If

    End Sub


    ''' <summary>
    ''' Refetches only when CargarDatos is set. Replacing ds creates a new currency manager, so the
    ''' position starts again at the first row.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()

            ds = sentZona.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub


    ''' <summary>
    ''' Rebinds every field for the row at the current position of ds. TextBox1 takes CODZONA from
    ''' ds, and its text then keys the detail query whose columns fill the other fields.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        ' Bindings are cleared before they are added again, because adding a second Text binding
        ' to the same control would fail.
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label4.DataBindings.Clear()
        Label6.DataBindings.Clear()

        ' The new binding shares the (ds, "Table") currency manager, so it shows the row that the
        ' navigation methods just positioned.
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODZONA"))


        DsMover.Dispose()
        DsMover.Clear()
        ' Val gives 0 for empty or non-numeric text, so an empty list asks for zone 0.
        DsMover = sentZona.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)

        ' The Tag bindings carry the internal city and department keys that Grabar and the lookup
        ' filters use, while Text shows their visible numbers.
        TextBox2.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCIUDAD"))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCIUDAD"))
        Label4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCIUDAD"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMZONA"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESZONA"))
        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODDEPARTAMENTO"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMDEPARTAMENTO"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESDEPARTAMENTO"))

    End Sub

    ''' <summary>
    ''' Opens the zone search and shows the picked zone without moving the navigation position in
    ''' ds.
    ''' </summary>
    Public Sub Buscar()
        Dim bus As New BuscarCodigo

        Dim sentFuncion As New Funcion.Funcion

        ' The search form's columns and tables are passed through shared variables, so they must
        ' be set before ShowDialog.
        CodigoBus = "Z.CODZONA"
        ' Each search row reads zone / country / department / city, with padding trimmed from each
        ' part.
        DescripcionBus = "(RTRIM(Z.DESZONA)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(C.DESCIUDAD))"
        NumCodigoBus = "Z.NUMZONA"
        NombreTablaBus = "ZONA Z, PAIS P, DEPARTAMENTO D, CIUDAD C"

        bus.sentencia_where = "C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND D.CODPAIS = P.CODPAIS AND Z.CODCIUDAD = C.CODCIUDAD AND Z.CODEMPRESA = "

        bus.Text = "Zona"
        bus.ShowDialog()

        If bus.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim r As Parametros = bus.ResultadoBusqueda
            Me.TextBox1.Text = r.CodBuscar
            ' AsignarDataBindsBuscarCodigo leaves TextBox1 unbound, so it keeps the picked code
            ' set on the line before.
            AsignarDataBindsBuscarCodigo(CLng(r.CodBuscar))
        End If
        bus.Dispose()
    End Sub

    ''' <summary>
    ''' Does the same as AsignarDataBinds but keys the detail query on an explicit zone code rather
    ''' than on the row under the ds position.
    ''' </summary>
    Private Sub AsignarDataBindsBuscarCodigo(ByVal parametro_busqueda As Long)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label4.DataBindings.Clear()
        Label6.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentZona.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)

        TextBox2.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCIUDAD"))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCIUDAD"))
        Label4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCIUDAD"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMZONA"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESZONA"))
        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODDEPARTAMENTO"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMDEPARTAMENTO"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESDEPARTAMENTO"))

    End Sub

    ''' <summary>
    ''' Sets the captions in code. The "&amp;" marks the Alt access letter of each button.
    ''' </summary>
    Public Sub texto()
        Label1.Text = "Ciudad"
        Label2.Text = "Zona"
        Label3.Text = "Descripcion"
        Label5.Text = "Departamento"
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub

    ''' <summary>
    ''' Clears the visible fields and hides the key box TextBox1, and it resets estado to 0. Callers
    ''' that need another mode must set estado after calling it.
    ''' </summary>
    Public Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        Label4.Text = ""
        Label6.Text = ""

        TextBox1.Visible = False
        estado = 0

    End Sub
    ''' <summary>
    ''' Enter moves to the zone number. An asterisk opens the city lookup, but only while the box is
    ''' editable.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If

        If KeyAscii = 42 And TextBox2.ReadOnly = False Then

            Dim ds As New DataSet
            campo_clave_tablas = ""
            ' The city lookup is limited to the department whose key is in TextBox5.Tag, so the
            ' department must be chosen first.
            Buscar_tabla("CIUDAD C, DEPARTAMENTO D, PAIS P", "RTRIM(C.DESCIUDAD)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)", "C.CODCIUDAD", "C.NUMCIUDAD", "D.CODPAIS = P.CODPAIS AND C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND C.CODDEPARTAMENTO = " & TextBox5.Tag & " AND D.CODEMPRESA =")

            ' Nothing changes unless the picker returned a key; cancelling keeps the current city.
            If campo_clave_tablas <> "" Then
                TextBox2.DataBindings.Clear()

                ds.Dispose()
                ds.Clear()
                ' Rebinds the box to a one-row lookup of the picked city.
                ds = sentFuncion.DsRecorrerTabla("NUMCIUDAD", "CIUDAD", "CODCIUDAD", Val(campo_clave_tablas), cod_Empresa)
                TextBox2.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
                ' The Tag holds the internal city key that Grabar saves, not the visible city
                ' number.
                TextBox2.Tag = Val(campo_clave_tablas)


                Label4.Text = sentFuncion.Descripcion_Tabla("DESCIUDAD", "CIUDAD", "CODCIUDAD", Val(campo_clave_tablas), EmpCodigo)
            End If
            TextBox2.Text = TextBox2.Text.Trim()
            ' Marking the key handled stops the asterisk from being typed into the box.
            e.Handled = True
        End If
        ' A null character is swallowed as well.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on to the description box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter from the description jumps to the save button, which ends the Enter chain department →
    ''' city → zone → description.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            Me.cmdGrabar.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the city box. An asterisk opens the department lookup, listed across
    ''' countries, and stores the chosen department's key in the Tag.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 42 And TextBox5.ReadOnly = False Then
            Dim ds As New DataSet
            campo_clave_tablas = ""
            Buscar_tabla("DEPARTAMENTO D, PAIS P", "RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)", "D.CODDEPARTAMENTO", "D.NUMDEPARTAMENTO", "D.CODPAIS = P.CODPAIS AND D.CODEMPRESA =")

            If campo_clave_tablas <> "" Then
                TextBox5.DataBindings.Clear()

                ds.Dispose()
                ds.Clear()
                ds = sentFuncion.DsRecorrerTabla("NUMDEPARTAMENTO", "DEPARTAMENTO", "CODDEPARTAMENTO", Val(campo_clave_tablas), cod_Empresa)
                TextBox5.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
                TextBox5.Tag = Val(campo_clave_tablas)
                Label6.Text = sentFuncion.Descripcion_Tabla("DESDEPARTAMENTO", "DEPARTAMENTO", "CODDEPARTAMENTO", Val(campo_clave_tablas), EmpCodigo)
            End If
            TextBox5.Text = TextBox5.Text.Trim()

            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The Up and Down arrows move through the four fields as a loop: department, city, zone
    ''' number, description, then back to department.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Shared picker for the lookups. It publishes the table, display expression, key column,
    ''' number column and filter through shared variables, and then shows the dialog modally. On OK
    ''' the picked key lands in campo_clave_tablas; otherwise the field keeps whatever the caller
    ''' put there.
    ''' </summary>
    Sub Buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, ByVal sentencia_where As String)

        Dim bus As New BuscarCodigo
        Dim sentFuncion As New Funcion.Funcion

        CodigoBus = nombre_campo_codigo
        DescripcionBus = campo_para_busqueda
        NumCodigoBus = nombre_campo_numcodigo
        NombreTablaBus = nombre_tabla
        bus.sentencia_where = sentencia_where
        ' The dialog caption is the raw table list passed in.
        bus.Text = nombre_tabla
        bus.ShowDialog()

        If bus.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim r As Parametros = bus.ResultadoBusqueda
            Me.campo_clave_tablas = r.CodBuscar

        End If
        bus.Dispose()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    ''' <summary>
    ''' Moving past the last row keeps the position on the last row, because the currency manager
    ''' limits positions to the list.
    ''' </summary>
    Public Sub Siguiente()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position += 1
        ' The rebind is needed because the detail fields are bound to DsMover, which holds only
        ' the zone that was current before.
        AsignarDataBinds(ds)
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Ultimo()
        VerificarDatos()
        ' Count minus one is the last index, so with 12 zones the position becomes 11.
        BindingContext.Item(ds, "Table").Position = BindingContext.Item(ds, "Table").Count - 1

        AsignarDataBinds(ds)
    End Sub
    Public Sub Primero()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position = 0
        AsignarDataBinds(ds)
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

    ''' <summary>
    ''' Limpiar resets estado to 0, so estado is set to 1 only after it. Focus starts at the
    ''' department, since the city lookup filters on it.
    ''' </summary>
    Public Sub Nuevo()

        DeshabilitarBotones()
        Limpiar()
        estado = 1
        TextBox5.Focus()
    End Sub

    ''' <summary>
    ''' Only the description stays editable, and the department, city and zone number are locked for
    ''' the edit.
    ''' </summary>
    Public Sub Modificar()

        TextBox5.ReadOnly = True
        TextBox2.ReadOnly = True
        TextBox3.ReadOnly = True
        estado = 2
        DeshabilitarBotones()
        TextBox4.Focus()
    End Sub

    Public Sub Grabar()

        If estado = 2 Then
            ' Modify sends the zone key from the hidden TextBox1 and the city key from
            ' TextBox2.Tag, not the visible numbers.
            Dim modificado As Boolean = sentZona.Modificar(TextBox1.Text, UsuCodigo, cod_Empresa, TextBox3.Text, TextBox4.Text, (TextBox2.Tag))
            If modificado = True Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("El registro no se ha Modificado")
                ' On failure the method exits with the fields locked and Grabar still enabled, so
                ' the user can correct and retry, or cancel.
                Exit Sub
            End If
        Else
            ' The insert returns the new zone key into TextBox1; a value of 0 or less means the
            ' row was not saved.
            TextBox1.Text = sentZona.Insertar(1, UsuCodigo, cod_Empresa, TextBox3.Text, TextBox4.Text, (TextBox2.Tag))
            ' CDbl needs a numeric text here, so the return value must convert to a number.
            If CDbl(TextBox1.Text) > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha  guardado")
                Exit Sub
            End If
        End If
        TextBox5.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        ' Set so that the next VerificarDatos refetches the list with the saved row in it.
        CargarDatos = True
        ' Because texto set the caption to "&Grabar", the else branch runs: the form clears,
        ' reloads and jumps to the last row.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            BindingContext.Item(ds, "Table").Position = BindingContext.Item(ds, "Table").Count - 1
            AsignarDataBinds(ds)

        End If
    End Sub
    ''' <summary>
    ''' Unlocks the fields, returns to browse buttons, and reloads from the first row, discarding
    ''' unsaved typing.
    ''' </summary>
    Public Sub Cancelar()

        TextBox5.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        Me.cmdNuevo.Focus()

    End Sub
    ''' <summary>
    ''' Asks through the modal frmMensaje and deletes only on a Yes answer. The zone key comes from
    ''' the hidden TextBox1 and the description from TextBox4.
    ''' </summary>
    Public Sub Eliminar()

        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar la zona  " & TextBox4.Text & "?" & """"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentZona.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                ' After a successful delete the list is refetched, and the form shows the first
                ' remaining zone.
                VerificarDatos()

                Mensaje("Registro Eliminado")

            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        ' Disposed on every path, whether the answer was Yes or not.
        frmM.Dispose()
        Me.cmdNuevo.Focus()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    ''' <summary>
    ''' Browse mode: every command except Grabar and Cancelar is enabled.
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
    ''' <summary>
    ''' Edit mode, which is the exact inverse of HabilitarBotones, so navigation cannot move away
    ''' from an unsaved record.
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
    ''' Stores the picker colours by name for Zona_Closing to save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Refresh repaints the gradient at once with the new colours.
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left picker colour to the
    ''' bottom-right one.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

        ' Utilizando el pincel resultante rellene el cliente del formulario.
        Dim Brush As System.Drawing.Brush
        Try
            ' LinearGradientBrush rejects a zero-width or zero-height rectangle, for example a
            ' minimized client area. The empty Catch then leaves the background unpainted for that
            ' pass.
            Brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Brush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is released on every path, including a failed construction, where it is
            ' still Nothing.
            If (Not Brush Is Nothing) Then Brush.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml next to the assembly. The "Zona" key set to "1" maximizes the form, and
    ''' any other value gives a normal window. Every add node needs key and value attributes, or
    ''' this throws.
    ''' </summary>
    Public Sub Configuraciones()

        Dim assem As [Assembly] = [Assembly].GetExecutingAssembly
        Dim rutaEnsamblado As String = assem.Location
        Dim dir As String = rutaEnsamblado
        dir = Path.GetDirectoryName(rutaEnsamblado)
        ' The file sits in the directory of the running assembly, not in the working directory.
        Dim file As New FileInfo(dir & "\ElriVo.xml")
        Dim doc As New XmlDocument
        'Loading the XML file into the XMLDocument.
        doc.Load(file.FullName)
        Dim nodo As XmlNode
        ' Only the add children of the Usuario element under configuration are read; other child
        ' elements are skipped.
        For Each nodo In doc("configuration")("Usuario")

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "Zona" Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "ZonaColor1" Then
                    ' Colours are stored by name and turned back into Color values by the helper.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "ZonaColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If

        Next


    End Sub


    ''' <summary>
    ''' Writes the current window state and colour names back into the same nodes that
    ''' Configuraciones read. Only keys already present are updated, and no node is added.
    ''' </summary>
    Private Sub Zona_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim assem As [Assembly] = [Assembly].GetExecutingAssembly
        Dim rutaEnsamblado As String = assem.Location
        Dim dir As String = rutaEnsamblado
        dir = Path.GetDirectoryName(rutaEnsamblado)
        Dim file As New FileInfo(dir & "\ElriVo.xml")
        Dim doc As New XmlDocument
        'Loading the XML file into the XMLDocument.
        doc.Load(file.FullName)
        Dim nodo As XmlNode
        For Each nodo In doc("configuration")("Usuario")

            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "Zona" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ' A maximized window is stored as "1" and any other state as "0", which
                        ' matches the test in Configuraciones.
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "ZonaColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "ZonaColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = color2
                End If

            End If

        Next
        ' The file is saved on every close, whether or not anything changed.
        doc.Save(file.FullName)
    End Sub
    Private Sub Zona_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Refresh repaints the gradient across the new client size.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Checks the typed city number within the department in TextBox5.Tag and fills Label4. The
    ''' helper also receives the save button, and any message it returns goes to Mensaje.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Dim msg As String = sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox2, Me.Label4, "CODCIUDAD", "CIUDAD", "DESCIUDAD", "CODDEPARTAMENTO = " & Me.TextBox5.Tag & " AND NUMCIUDAD", EmpCodigo)
        Mensaje(msg)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Checks the zone number within the city in TextBox2.Tag, with the description box and
        ' save button handed to the helper.
        Dim msg As String = sentFuncion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox3, Me.TextBox4, "CODZONA", "ZONA", "CODCIUDAD = " & Me.TextBox2.Tag & " AND NUMZONA", EmpCodigo)
        Mensaje(msg)
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' Checks the department number for the company and fills Label6.
        Dim msg As String = sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox5, Me.Label6, "CODDEPARTAMENTO", "DEPARTAMENTO", "DESDEPARTAMENTO", "NUMDEPARTAMENTO", EmpCodigo)
        Mensaje(msg)
    End Sub

End Class
