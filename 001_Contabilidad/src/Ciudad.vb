' Windows Forms maintenance screen for the current company's city records: it browses, searches,
' creates, edits and deletes cities through SentCiudad.Ciudad, using lookup helpers from Funcion.
' Two datasets work together. ds holds the list of city codes and drives navigation through the
' form's BindingContext, while DsMover holds the full row for the current code and feeds the
' visible fields. The Grabar button caption and the estado field together decide whether saving
' inserts or updates, and the CargarDatos flag decides when the code list is reloaded. Window
' state and gradient colours are read from an XML file beside the assembly at load and written
' back on closing.
Imports System.Xml
Imports System.IO
Imports System.Reflection

Public Class Ciudad
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Internal department code resolved from the number typed in TextBox2. descri_tabla and
    ''' TextBox2_Leave set it, and Insertar, Modificar and the duplicate query in TextBox3_Leave
    ''' read it. It holds "0" after TextBox2 is left empty.
    ''' </summary>
    Dim codDepartamento As String
    Dim sentCiudad As New SentCiudad.Ciudad
    ''' <summary>
    ''' Edit mode marker. Nuevo sets 0; Limpiar and a new city number found in TextBox3_Leave set 1;
    ''' Modificar sets 2. Grabar only updates when it is 2, and the duplicate warning only appears
    ''' while it is 0.
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' Company code captured once when the form is created and used by the lookups. Navigation and
    ''' search read Principal.EmpCodigo again on each call.
    ''' </summary>
    Dim cod_Empresa As Long = Principal.EmpCodigo
    ''' <summary>
    ''' Key chosen in the department lookup dialog; it keeps its previous value when the dialog is
    ''' cancelled.
    ''' </summary>
    Dim campo_clave_tablas As String
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next VerificarDatos call reloads the code list. It starts True so the first
    ''' load happens, and cancel, delete and save set it back.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' List of the company's city codes; its currency position is the browsing cursor.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Full row of the city whose code is current in ds, fetched again on every move.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Colour names last chosen in the colour pickers, written to the settings file on closing.
    ''' </summary>
    Dim color1, color2 As String

    ''' <summary>
    ''' Styles the direct children of the given control and hooks Escape-to-close on each. There is
    ''' no recursion, so controls inside containers keep their own font. Each font size is the
    ''' configured size plus 0.25 points, so a setting of 8 gives 8.25.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim funcColor As New Funcion.Funcion
        Dim tam1 As Single = CDbl(Principal.TAMANO1) + 0.25
        Dim tam2 As Single = CDbl(Principal.TAMANO2) + 0.25
        Dim tam3 As Single = CDbl(Principal.TAMANO3) + 0.25
        Dim tam4 As Single = CDbl(Principal.TAMANO4) + 0.25

        Dim Ctrl As Control
        For Each Ctrl In elControl.Controls
            ' Every child gets this handler, so Escape closes the form from any control; the text
            ' boxes that have their own KeyPress handlers run both.
            AddHandler Ctrl.KeyPress, AddressOf Salir

            ' Matching uses the exact runtime type name, so a subclass with another name falls
            ' through all four tests.
            If Ctrl.GetType.Name = "TextBox" Or Ctrl.GetType.Name = "RadioButton" Or Ctrl.GetType.Name = "TxtConta" Or Ctrl.GetType.Name = "ComboBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(CByte(funcColor.ColorRed(Principal.CONCOLOR1)), CByte(funcColor.ColorGreen((Principal.CONCOLOR1))), CByte(funcColor.ColorBlue((Principal.CONCOLOR1))))
            End If

            If Ctrl.GetType.Name = "Label" Or Ctrl.GetType.Name = "GroupBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(CByte(funcColor.ColorRed(Principal.CONCOLOR2)), CByte(funcColor.ColorGreen(Principal.CONCOLOR2)), CByte(funcColor.ColorBlue(Principal.CONCOLOR2)))
            End If

            If Ctrl.GetType.Name = "CheckBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(CByte(funcColor.ColorRed(Principal.CONCOLOR4)), CByte(funcColor.ColorGreen((Principal.CONCOLOR4))), CByte(funcColor.ColorBlue((Principal.CONCOLOR4))))
            End If

            If Ctrl.GetType.Name = "Button" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(CByte(funcColor.ColorRed(Principal.CONCOLOR3)), CByte(funcColor.ColorGreen((Principal.CONCOLOR3))), CByte(funcColor.ColorBlue((Principal.CONCOLOR3))))

            End If


        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        ' Character code 27 is Escape.
        If tecla = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub Ciudad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Limpiar runs before VerificarDatos so the cleared fields are then filled by the first
        ' bound record.
        AsignarEventos(Me)
        Limpiar()
        texto()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
    End Sub

    ''' <summary>
    ''' Repaints the gradient at once and records the colour names so Ciudad_Closing can persist
    ''' them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Paints the client area as a diagonal gradient from the top-left picker colour to the
    ''' bottom-right one. The empty Catch skips painting when the brush cannot be built, for example
    ''' for a zero-size client rectangle while minimised. Finally disposes the brush in both cases.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            b = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, ClientRectangle)
        Catch
        Finally
            If Not b Is Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Configures the WinPopup1 component with title, text, auto-hide and fade settings; every
    ''' status message of the form goes through here.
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
    ''' Fetches the code list again only when CargarDatos is set, rebinds the fields to it and
    ''' clears the flag, so navigation between edits reuses the loaded list.
    ''' </summary>
    Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            ds = sentCiudad.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Binds TextBox1 to the current code in ds, reads that code back through Val to fetch the full
    ''' row into DsMover, and binds the other three boxes to it. TextBox1 must be bound first
    ''' because its text is the key for the second query. It ends by refreshing the department
    ''' description in Label4.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODCIUDAD"))
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentCiudad.DsRecorrerDescripcion(Val(TextBox1.Text), Principal.EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMDEPARTAMENTO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCIUDAD"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCIUDAD"))


        ' Strips surrounding spaces from the bound values before they are shown and used in
        ' lookups.
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim
        descri_tabla()
    End Sub

    ''' <summary>
    ''' Opens the generic search dialog over cities joined to their department and country, listing
    ''' each as city / country / department. The WHERE text stops at "C.CODEMPRESA = ", with the
    ''' company code passed to Buscar_Where alongside it. On OK the chosen code is loaded directly.
    ''' </summary>
    Sub buscar()
        ''Para Buscar Cedulas y Mostrar
        Dim strSelectRTRIM, strFromRTRIM, strWhereRTRIM As String

        strSelectRTRIM = "RTRIM(C.DESCIUDAD)+' / '+RTRIM(P.DESPAIS)+' / '+RTRIM(D.DESDEPARTAMENTO)"
        Dim frm As New Contabilidad.Buscar
        Dim sentFuncion As New Funcion.Funcion
        frm.Text = "Ciudad"
        strFromRTRIM = "DEPARTAMENTO D, PAIS P, CIUDAD C "
        strWhereRTRIM = "C.CODDEPARTAMENTO = D.CODDEPARTAMENTO AND D.CODPAIS = P.CODPAIS AND  C.CODEMPRESA = "

        frm.Cargar_Datos(sentFuncion.Buscar_Where("C.CODCIUDAD", "C.NUMCIUDAD", strSelectRTRIM, strFromRTRIM, strWhereRTRIM, Principal.EmpCodigo, 1))

        frm.ShowDialog()
        If frm.DialogResult = DialogResult.OK Then
            Dim res As Parametros = frm.ResultadoBusqueda
            TextBox1.Text = res.CodBuscar
            AsignarDataBindsBuscar(res.CodBuscar)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the record for a code chosen in the search dialog. Unlike AsignarDataBinds, it leaves
    ''' TextBox1 unbound (buscar already set its text) and leaves the ds position unchanged. As a
    ''' result, the next Anterior or Siguiente moves from the record browsed before the search.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentCiudad.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMDEPARTAMENTO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCIUDAD"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCIUDAD"))


        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim
        descri_tabla()
    End Sub

    ''' <summary>
    ''' Sets the captions, where &amp; marks each button's Alt key. Grabar, cancelar and
    ''' TextBox3_Leave compare against the exact caption "&amp;Grabar", so a change here must be
    ''' matched there.
    ''' </summary>
    Sub texto()
        Label1.Text = "Departamento"
        Label2.Text = "Ciudad"
        Label3.Text = "Descripción"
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
    ''' Empties the fields and the department label, hides the code box and sets estado to 1.
    ''' Callers that need another mode, such as Nuevo, must set estado after calling it.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Label4.Text = ""
        TextBox1.Visible = False
        estado = 1
    End Sub

    ''' <summary>
    ''' Generic lookup dialog for any table. The caller supplies the FROM text, the display
    ''' expression, the key and number columns, and a WHERE clause left open for the company code.
    ''' Its only output is campo_clave_tablas, set only when the user confirms with OK.
    ''' </summary>
    Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, ByVal sentencia_where As String)
        '--------------Buscar codigos----------------
        Dim strSelectRTRIM As String

        strSelectRTRIM = campo_para_busqueda
        Dim frm As New Contabilidad.Buscar
        Dim sentFuncion As New Funcion.Funcion
        frm.Text = nombre_tabla
        frm.Cargar_Datos(sentFuncion.Buscar_Where(nombre_campo_codigo, nombre_campo_numcodigo, strSelectRTRIM, nombre_tabla, sentencia_where, Principal.EmpCodigo, 1))

        frm.ShowDialog()
        If frm.DialogResult = DialogResult.OK Then
            Dim res As Parametros = frm.ResultadoBusqueda
            campo_clave_tablas = res.CodBuscar
        End If
        frm.Dispose()
        '---------------------------------------------
    End Sub

    ''' <summary>
    ''' Resolves the department number in TextBox2 to its internal code for saving and shows its
    ''' description in Label4. Unlike TextBox2_Leave, it shows no message when the number is
    ''' unknown.
    ''' </summary>
    Sub descri_tabla()
        Dim var As Long
        Dim desc As String

        var = sentFuncion.Validar_Tabla("CODDEPARTAMENTO", "DEPARTAMENTO", "NUMDEPARTAMENTO", TextBox2.Text, cod_Empresa)
        codDepartamento = var
        desc = sentFuncion.Descripcion_Tabla("DESDEPARTAMENTO", "DEPARTAMENTO", "NUMDEPARTAMENTO", TextBox2.Text, cod_Empresa)
        Label4.Text = desc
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
        buscar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    ''' <summary>
    ''' Moves the ds cursor one row forward and rebinds. CurrencyManager keeps the position inside
    ''' the list, so on the last of 5 rows (position 4) the new value 5 is clamped back to 4 and the
    ''' same record shows again.
    ''' </summary>
    Sub Siguiente()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            .Position = .Position + 1
        End With
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' At the first row, position 0 - 1 is clamped to 0, so the record stays put.
    ''' </summary>
    Sub Anterior()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            .Position = .Position - 1
        End With
        AsignarDataBinds(ds)
    End Sub

    Sub Ultimo()
        VerificarDatos()
        ' Count - 1 is the last index; for example, 5 rows give position 4.
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub

    Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' Leaves new or modify mode. It restores the caption Grabar tests, clears the fields,
    ''' re-enables browsing, forces a reload that rebinds from the fresh list, and unlocks the
    ''' department and city fields that Modificar locked.
    ''' </summary>
    Sub cancelar()
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        Call Limpiar()
        cmdNuevo.Focus()
        Call HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Enters update mode. Department and city number become read-only so only the description can
    ''' change, and estado 2 together with the "&amp;Grabar Mod." caption selects the update branch
    ''' in Grabar.
    ''' </summary>
    Sub Modificar()
        Try
            TextBox2.ReadOnly = True
            TextBox3.ReadOnly = True
            estado = 2
            TextBox2.Focus()
            Call DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation through frmMensaje and deletes the city coded in TextBox1 only on Yes.
    ''' On success the fields are cleared and the list reloaded; on failure the current record stays
    ''' on screen.
    ''' </summary>
    Sub Eliminar()
        Dim frm As New frmMensaje
        frm.lblMensaje.Text = "Desea eliminar la ciudad"
        frm.ShowDialog()
        If frm.DialogResult = DialogResult.Yes Then
            If sentCiudad.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Saves according to the Grabar caption. With "&amp;Grabar" it inserts, shows the returned
    ''' code in TextBox1, treats a code above zero as success and clears the fields otherwise. The
    ''' insert branch leaves the caption unchanged, so the update block cannot run in the same call.
    ''' With "&amp;Grabar Mod." and estado 2 it updates and restores the caption on either outcome.
    ''' </summary>
    Sub Grabar()
        Dim nro_codigo As String
        If cmdGrabar.Text = "&Grabar" Then
            nro_codigo = sentCiudad.Insertar(1, Principal.UsuCodigo, cod_Empresa, TextBox3.Text, TextBox4.Text, codDepartamento)
            TextBox1.Text = nro_codigo

            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If
        End If
        If Me.cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            If sentCiudad.Modificar(TextBox1.Text, Principal.UsuCodigo, TextBox3.Text, TextBox4.Text, codDepartamento) Then
                Mensaje("Registro Modificado")
                cmdGrabar.Text = "&Grabar"
            Else
                Mensaje("Registro no se ha modificado")
                cmdGrabar.Text = "&Grabar"
            End If
        End If
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        ' Only marks the list stale; the reload happens on the next navigation call, because
        ' VerificarDatos is not called here.
        CargarDatos = True
        Call HabilitarBotones()
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Prepares an empty record. It drops the bindings of TextBox1 to TextBox3 before clearing and
    ''' disables browsing. It sets estado to 0 after Limpiar, which leaves it at 1, so that
    ''' TextBox3_Leave can warn about duplicates.
    ''' </summary>
    Sub Nuevo()
        Try
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            Limpiar()
            DeshabilitarBotones()
            estado = 0
            TextBox2.Focus()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Browse mode: Grabar and Cancelar are off and everything else is on; DeshabilitarBotones is
    ''' the exact inverse for edit mode.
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
    ''' Enter (13) moves to TextBox3. An asterisk (42) opens the department lookup and binds the
    ''' chosen number into the box when the field is editable and Grabar is enabled. While the field
    ''' is editable, the asterisk itself is always swallowed.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            TextBox3.Focus()
        End If

        If tecla = 42 And TextBox2.ReadOnly = False Then

            If cmdGrabar.Enabled = True Then
                ' This local dataset hides the ds field, so the lookup leaves the browsing list
                ' untouched.
                Dim ds As New DataSet
                buscar_tabla("DEPARTAMENTO D, PAIS P", "RTRIM(D.DESDEPARTAMENTO)+' / '+ RTRIM(P.DESPAIS)", "D.CODDEPARTAMENTO", "D.NUMDEPARTAMENTO", "D.CODPAIS = P.CODPAIS AND D.CODEMPRESA =")
                TextBox2.DataBindings.Clear()
                ds.Dispose()
                ds.Clear()
                ' Uses the key from the dialog; if the dialog was cancelled, the previously chosen
                ' key is used again.
                ds = sentFuncion.DsRecorrerTabla("NUMDEPARTAMENTO", "DEPARTAMENTO", "CODDEPARTAMENTO", Val(campo_clave_tablas), cod_Empresa)
                TextBox2.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
                TextBox2.Text = TextBox2.Text.Trim
            End If
            e.Handled = True
        End If
        ' A null character is discarded.
        If tecla = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            ' Enter moves on to the description.
            TextBox4.Focus()
        End If
        If tecla = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            ' Enter moves focus to Grabar, completing the chain department → city → description →
            ' save.
            cmdGrabar.Focus()
        End If
        If tecla = 0 Then
            e.Handled = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Validates the department number when focus leaves. It upper-cases the number and resolves it
    ''' to its internal code. An unknown number, code 0, shows a message, leaves codDepartamento as
    ''' "0" and returns focus; a known one shows its description in Label4.
    ''' </summary>
    Private Sub TextBox2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        ' An empty field is not validated, and codDepartamento becomes "0" as for an unknown department.
        If TextBox2.Text.Length = 0 Then
            codDepartamento = "0"
            Exit Sub
        End If
        Dim var As Long
        Dim desc As String

        TextBox2.Text = TextBox2.Text.ToUpper
        var = sentFuncion.Validar_Tabla("CODDEPARTAMENTO", "DEPARTAMENTO", "NUMDEPARTAMENTO", TextBox2.Text, cod_Empresa)
        codDepartamento = var
        If var = 0 Then
            Mensaje("Codigo No Existe!!!")
            TextBox2.Focus()
            Exit Sub
        Else
            desc = sentFuncion.Descripcion_Tabla("DESDEPARTAMENTO", "DEPARTAMENTO", "NUMDEPARTAMENTO", TextBox2.Text, cod_Empresa)
            Label4.Text = desc
        End If
    End Sub

    ''' <summary>
    ''' Duplicate check, run only in new-record mode (Grabar enabled with the "&amp;Grabar" caption)
    ''' and only for a non-empty number. The query matches the upper-cased city number together with
    ''' codDepartamento and the company code.
    ''' </summary>
    Private Sub TextBox3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.Leave
        If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
            If (TextBox3.Text.Length = 0) Then Exit Sub
            Dim var As Boolean
            Dim clave As String
            TextBox3.Text = TextBox3.Text.ToUpper
            clave = TextBox3.Text
            ' Doubling apostrophes keeps the number inside the SQL literal, so O'B is sent as
            ' 'O''B'.
            var = sentFuncion.Validar_NumCodigo("CODCIUDAD", "CIUDAD", "NUMCIUDAD = '" & clave.Replace("'", "''") & "' AND CODDEPARTAMENTO = " & codDepartamento & " AND CODEMPRESA = ", cod_Empresa)
            ' Not found sets estado to 1 and moves on to the description; found warns only while
            ' estado is still 0, as it is right after Nuevo.
            If var = False Then
                Mensaje("Código Nuevo!!!")
                estado = 1
                TextBox4.Focus()
            Else
                If estado = 0 Then
                    Mensaje("Código ya Existe..!!!")
                    TextBox3.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml next to the executing assembly. Key "Ciudad" = "1" maximizes the form.
    ''' CiudadColor1 and CiudadColor2 hold the gradient colours, read by name.
    ''' </summary>
    Sub Configuraciones()
        ' The settings path is built from the executing assembly's folder, not the working
        ' directory.
        Dim currentAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim c As String = currentAssembly.Location
        Dim d As String = c
        d = Path.GetDirectoryName(c)


        ' Formar una ruta relativa a la base
        Dim fi As New FileInfo(d & "\ElriVo.xml")
        Dim doc = New XmlDocument
        ' With no resolver, external DTDs and entities referenced by the file are not fetched.
        doc.XmlResolver = Nothing
        doc.Load(fi.FullName)

        Dim nodo_principal As XmlNode = doc.Item("configuration").Item("Usuario")
        ' Only add elements are handled, and other children are skipped. If a key appears more
        ' than once, the later entry overrides the earlier.
        For Each nodo_secundario As XmlNode In nodo_principal
            If nodo_secundario.Name = "add" Then
                If nodo_secundario.Attributes.GetNamedItem("key").Value = "Ciudad" Then
                    If nodo_secundario.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo_secundario.Attributes.GetNamedItem("key").Value = "CiudadColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo_secundario.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo_secundario.Attributes.GetNamedItem("key").Value = "CiudadColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo_secundario.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the window state ("1" when maximised, "0" otherwise) and the colour names in color1
    ''' and color2 into the same add elements Configuraciones reads, then saves the whole file. Keys
    ''' missing from the file are not added.
    ''' </summary>
    Private Sub Ciudad_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim currentAssembly As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim c As String = currentAssembly.Location
        Dim d As String = c
        d = Path.GetDirectoryName(c)


        ' Formar una ruta relativa a la base
        Dim fi As New FileInfo(d & "\ElriVo.xml")
        Dim doc = New XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(fi.FullName)

        Dim nodo_principal As XmlNode = doc.Item("configuration").Item("Usuario")
        For Each nodo_secundario As XmlNode In nodo_principal
            If nodo_secundario.Name = "add" Then
                If nodo_secundario.Attributes.GetNamedItem("key").Value = "Ciudad" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo_secundario.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo_secundario.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo_secundario.Attributes.GetNamedItem("key").Value = "CiudadColor1" Then
                    nodo_secundario.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo_secundario.Attributes.GetNamedItem("key").Value = "CiudadColor2" Then
                    nodo_secundario.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        doc.Save(fi.FullName)
    End Sub

    ''' <summary>
    ''' Repaints so the gradient is drawn again for the new client size.
    ''' </summary>
    Private Sub Ciudad_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Hides the description label when its text is "0" and shows it otherwise, including when it
    ''' is empty.
    ''' </summary>
    Private Sub Label4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.TextChanged
        If Label4.Text.Trim = "0" Then
            Label4.Visible = False
        Else
            Label4.Visible = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
