' Maintenance screen for tax-rate records in table IVA, scoped to the company in
' Principal.EmpCodigo. Each record has a code, description, percentage, coefficient, default flag
' and credit and debit ledger accounts, and the user can browse, search, create, modify or delete
' them. VerificarDatos loads the list of record keys into ds, and navigation moves the
' BindingContext position on that list. AsignarDataBinds then fetches the full row for the current
' key into DsMover, copies it into the controls and unbinds them again. cmdGrabar.Enabled acts as
' the edit-mode flag, and the caption of cmdGrabar chooses between insert and update. Window state
' and the background gradient colours are read from an XML file on load and written back on close.
Imports Funcion
Partial Public Class Iva
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data-access object for the records: the key list, the detail row, and the insert, update and
    ''' delete calls.
    ''' </summary>
    Private sentIva As New SentIva.Iva
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Edit state shared by Nuevo, Limpiar, Modificar, TextBox2_Leave and Grabar: 0 right after
    ''' Nuevo, 1 after Limpiar or when a typed code is new, 2 in Modificar. Grabar only updates when
    ''' it is 2, and TextBox2_Leave only reports an existing code when it is 0.
    ''' </summary>
    Private estado As Integer = 0
    Private conectar As New Funcion.Funcion
    Private sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next VerificarDatos rebuilds ds from the database. It starts True so the
    ''' first record shows on load, and save, delete and cancel set it again.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Key list walked by the navigation buttons through BindingContext(ds, "Table"). TextBox1
    ''' stays bound to its current row's CODIVA.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' Detail of the single record currently shown, replaced on every navigation or search.
    ''' </summary>
    Private DsMover As New DataSet
    ''' <summary>
    ''' Colour names captured in ColorChanged and written to the XML file when the form closes.
    ''' </summary>
    Private color1 As String
    Private color2 As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Styles the direct children of the given control and hooks Esc-to-close on each of them; it
    ''' does not recurse into nested containers. The match is on the exact runtime type name, so a
    ''' subclass with another name keeps its designer style. Each size is the configured value plus
    ''' 0.25 points, so a TAMANO1 of 8 gives an 8.25 point font for text boxes, radio buttons,
    ''' TxtConta, combo boxes and check boxes.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sent As New Funcion.Funcion
        Dim Tamano1 As Single = CDbl(Principal.TAMANO1) + 0.25
        Dim Tamano2 As Single = CDbl(Principal.TAMANO2) + 0.25
        Dim Tamano3 As Single = CDbl(Principal.TAMANO3) + 0.25
        Dim Tamano4 As Single = CDbl(Principal.TAMANO4) + 0.25
        Dim tempCONT As Control
        For Each tempCONT In elControl.Controls
            AddHandler tempCONT.KeyPress, AddressOf Salir
            If tempCONT.GetType.Name = "TextBox" Or tempCONT.GetType.Name = "RadioButton" Or tempCONT.GetType.Name = "TxtConta" Or tempCONT.GetType.Name = "ComboBox" Then
                tempCONT.Font = New Font("Microsoft Sans Serif", Tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                tempCONT.ForeColor = Color.FromArgb(sent.ColorRed(Principal.CONCOLOR1), sent.ColorGreen(Principal.CONCOLOR1), sent.ColorBlue(Principal.CONCOLOR1))
            End If
            If tempCONT.GetType.Name = "Label" Or tempCONT.GetType.Name = "GroupBox" Then
                tempCONT.Font = New Font("Microsoft Sans Serif", Tamano2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                tempCONT.ForeColor = Color.FromArgb(sent.ColorRed(Principal.CONCOLOR2), sent.ColorGreen(Principal.CONCOLOR2), sent.ColorBlue(Principal.CONCOLOR2))
            End If
            If tempCONT.GetType.Name = "CheckBox" Then
                tempCONT.Font = New Font("Microsoft Sans Serif", Tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                tempCONT.ForeColor = Color.FromArgb(sent.ColorRed(Principal.CONCOLOR4), sent.ColorGreen(Principal.CONCOLOR4), sent.ColorBlue(Principal.CONCOLOR4))
            End If
            If tempCONT.GetType.Name = "Button" Then
                tempCONT.Font = New Font("Microsoft Sans Serif", Tamano3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                tempCONT.ForeColor = Color.FromArgb(sent.ColorRed(Principal.CONCOLOR3), sent.ColorGreen(Principal.CONCOLOR3), sent.ColorBlue(Principal.CONCOLOR3))
            End If
        Next tempCONT
    End Sub
    ''' <summary>
    ''' Attached to every direct child by AsignarEventos, so pressing Esc (code 27) in any of them
    ''' closes the form, which also triggers the settings save in Iva_Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. Limpiar sets the decimal counts before any value is loaded, and texto
    ''' sets the "&amp;Grabar" caption that Grabar compares against. HabilitarBotones puts the form
    ''' in browse mode, and VerificarDatos then shows the first record because CargarDatos starts
    ''' True.
    ''' </summary>
    Private Sub Iva_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        Call VerificarDatos()
    End Sub

    ''' <summary>
    ''' Repaints so the new gradient shows at once, and keeps the colour names that Iva_Closing
    ''' saves.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient between the two picker colours. Any
    ''' exception from creating or using the brush is swallowed so painting never fails, for example
    ''' the brush constructor rejects an empty rectangle. The brush is always disposed.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then b.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Shows the text in the WinPopup1 popup with auto show and auto hide. Every status and
    ''' validation message on the form goes through here.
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
    ''' The "&amp;Grabar" caption set here is the insert-mode marker Grabar tests. Modificar
    ''' switches it to "&amp;Grabar Mod." and Grabar and cancelar switch it back.
    ''' </summary>
    Public Sub texto()
        Me.Label1.Text = "Código"
        Me.Label2.Text = "Descripción"
        Me.Label3.Text = "Porcentaje"
        Me.Label4.Text = "Coeficiente"
        Me.Label5.Text = "Predeterminado"
        Me.Label6.Text = "Cuenta Crédito"
        Me.Label7.Text = "Cuenta Débito"
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdbuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"
    End Sub
    ''' <summary>
    ''' Resets the form for a new entry. The percentage field takes its decimal count from
    ''' Principal, while the coefficient is fixed at 5 decimals. The internal key (TextBox1) and the
    ''' default-flag mirror (TextBox6) stay hidden. Blanking TextBox6 from a non-empty value fires
    ''' TextBox6_TextChanged, which checks No.
    ''' </summary>
    Public Sub Limpiar()
        Me.TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        Me.TxtMoneda2.TxtMonedaDecimales = 5
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TextBox6.Text = ""
        Me.TxtConta1.Text = ""
        Me.TxtConta2.Text = ""
        Me.TxtConta1.Reset = True
        Me.TxtConta2.Reset = True
        Me.TextBox1.Visible = False
        Me.TextBox6.Visible = False
        Me.Label8.Text = ""
        Me.Label9.Text = ""
        estado = 1
    End Sub
    ''' <summary>
    ''' Only characters found in Principal.StringCadena are accepted; anything else is marked
    ''' handled so it never reaches the box. Enter moves to the description only if Enter itself is
    ''' part of that string, otherwise it is swallowed like any other rejected key.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        Dim permitidos As Object
        permitidos = Principal.StringCadena
        If InStr(permitidos, Chr(ASCI)) = 0 Then
            ASCI = 0
        Else
            If ASCI = 13 Then
                TextBox3.Focus()
            End If
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Same filter as the code field; Enter moves on to the percentage.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        Dim permitidos As Object
        permitidos = Principal.StringCadena
        If InStr(permitidos, Chr(ASCI)) = 0 Then
            ASCI = 0
        Else
            If ASCI = 13 Then
                TxtMoneda1.Focus()
            End If
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        Dim permitidos As Object
        ' Allows the minus sign, both decimal separators, digits, backspace (8) and Enter (13).
        ' Enter advances to the coefficient.
        permitidos = "-.,0123456789" + Chr(8) + Chr(13)
        If InStr(permitidos, Chr(ASCI)) = 0 Then
            ASCI = 0
        Else
            If ASCI = 13 Then
                Me.TxtMoneda2.Focus()
            End If
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    Private Sub TxtMoneda2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        Dim permitidos As Object
        ' Same numeric filter as the percentage. Enter moves to the Si radio button of the default
        ' flag.
        permitidos = "-.,0123456789" + Chr(8) + Chr(13)
        If InStr(permitidos, Chr(ASCI)) = 0 Then
            ASCI = 0
        Else
            If ASCI = 13 Then
                Me.Si.Focus()
            End If
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' No filtering here. The handled check only fires for a NUL character, and Enter jumps to the
    ''' save button.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 13 Then
            Me.cmdGrabar.Focus()
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Only acts in edit mode and on a non-empty code. The code is uppercased and looked up in IVA
    ''' by NUMIVA for the current company. Zero means the code is free, so estado becomes 1 and
    ''' focus goes to the description. A found code is only reported when estado is 0, the state
    ''' Nuevo leaves. In Modificar (estado 2) the code is expected to exist and TextBox2 is
    ''' read-only.
    ''' </summary>
    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        If Me.cmdGrabar.Enabled Then
            If Me.TextBox2.Text.Length = 0 Then Exit Sub
            Me.TextBox2.Text = Me.TextBox2.Text.ToUpper
            Dim resultado As Long = sentFuncion.Validar_Tabla("CODIVA", "IVA", "NUMIVA", Me.TextBox2.Text, Principal.EmpCodigo)
            If resultado = 0 Then
                Me.Mensaje("Codigo Nuevo")
                estado = 1
                Me.TextBox3.Focus()
            Else
                If estado = 0 Then
                    Me.Mensaje("El Codigo Existe")
                    Me.TextBox2.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uppercasing happens in any mode, but the blank-description warning is shown only while
    ''' editing. Focus is pulled back without cancelling the Leave.
    ''' </summary>
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave

        Me.TextBox3.Text = Me.TextBox3.Text.ToUpper
        If Me.TextBox3.Text.Trim.Length = 0 And cmdGrabar.Enabled Then
            Me.Mensaje("Descripcion no puede quedar en blanco")
            Me.TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the search dialog loaded with IVA rows for the company, keyed by CODIVA and showing
    ''' NUMIVA and DESIVA. On OK the chosen key goes into TextBox1 and the record is loaded by key.
    ''' The ds position is left alone, so the next Siguiente or Anterior steps from the record shown
    ''' before the search.
    ''' </summary>
    Public Sub buscar()
        Dim campo_retorno As String = "DESIVA"
        Dim formBuscar As New Buscar
        Dim funcionBuscar As New Funcion.Funcion
        formBuscar.Text = "Iva"
        formBuscar.Cargar_Datos(funcionBuscar.Buscar("CODIVA", "NUMIVA", campo_retorno, "IVA", Principal.EmpCodigo, 0, ""))
        formBuscar.ShowDialog()
        If formBuscar.DialogResult = DialogResult.OK Then
            Dim parametro As Parametros = formBuscar.ResultadoBusqueda
            Me.TextBox1.Text = parametro.CodBuscar
            AsignarDataBindsBuscar(parametro.CodBuscar)
        End If
        formBuscar.Dispose()
    End Sub
    ''' <summary>
    ''' A reload creates a new DataSet object, which gets a new BindingContext entry at position 0.
    ''' So after save, delete or cancel, navigation restarts from the first record.
    ''' </summary>
    Public Sub VerificarDatos()
        If Me.CargarDatos = True Then
            ds.Clear()
            ds = sentIva.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds(ds)
            Me.CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Called after each position change. All bindings are cleared first because adding a second
    ''' binding for the same property throws. TextBox1 is bound to ds so its text is the key at the
    ''' current position, and that key (through Val, so blank gives 0) selects the detail row loaded
    ''' into DsMover. The other controls are bound only long enough to take the values, trimmed, and
    ''' then unbound. That way later typing never writes into DsMover, and only TextBox1 keeps
    ''' following ds.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()
        Me.Label8.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()

        Me.TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODIVA"))
        ' The previous detail set is released before the reference is replaced by the newly
        ' fetched one.
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentIva.DsRecorrerDescripcion(Val(Me.TextBox1.Text), Principal.EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMIVA"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESIVA"))
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.PORCENTAJEIVA"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.COHEFICIENTE"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))
        ' Each account control gets two values: the Tag holds the internal account code, which
        ' Grabar sends, and the Text holds the account number. The matching label shows the
        ' account description. HABER goes to TxtConta1 and Label8, DEBE to TxtConta2 and Label9.
        Me.TxtConta1.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCUENTAHABER"))
        Me.TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCUENTAHABER"))
        Me.Label8.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCUENTAHABER"))
        Me.TxtConta2.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCUENTADEBE"))
        Me.TxtConta2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCUENTADEBE"))
        Me.Label9.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCUENTADEBE"))
        Me.TextBox1.Text = Me.TextBox1.Text.Trim
        Me.TextBox2.Text = Me.TextBox2.Text.Trim
        Me.TextBox3.Text = Me.TextBox3.Text.Trim
        Me.TxtMoneda1.Text = Me.TxtMoneda1.Text.Trim
        Me.TxtMoneda2.Text = Me.TxtMoneda2.Text.Trim
        Me.TextBox6.Text = Me.TextBox6.Text.Trim
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()
        ' The account numbers and amounts are re-fed through SetText and TextoSQL, the same calls
        ' the account search and the percentage validation use to set these controls.
        Me.TxtConta1.SetText(Me.TxtConta1.Text)
        Me.TxtConta2.SetText(Me.TxtConta2.Text)
        Me.Label8.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()
        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
    End Sub
    ''' <summary>
    ''' Same copy-then-unbind sequence as AsignarDataBinds, but the key comes from the search dialog
    ''' instead of the ds position. TextBox1 is left unbound because buscar writes it directly.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()
        Me.Label8.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentIva.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMIVA"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESIVA"))
        Me.TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.PORCENTAJEIVA"))
        Me.TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.COHEFICIENTE"))
        Me.TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))
        Me.TxtConta1.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCUENTAHABER"))
        Me.TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCUENTAHABER"))
        Me.Label8.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCUENTAHABER"))
        Me.TxtConta2.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCUENTADEBE"))
        Me.TxtConta2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCUENTADEBE"))
        Me.Label9.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCUENTADEBE"))
        Me.TextBox1.Text = Me.TextBox1.Text.Trim
        Me.TextBox2.Text = Me.TextBox2.Text.Trim
        Me.TextBox3.Text = Me.TextBox3.Text.Trim
        Me.TxtMoneda1.Text = Me.TxtMoneda1.Text.Trim
        Me.TxtMoneda2.Text = Me.TxtMoneda2.Text.Trim
        Me.TextBox6.Text = Me.TextBox6.Text.Trim
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TxtMoneda1.DataBindings.Clear()
        Me.TxtMoneda2.DataBindings.Clear()
        Me.TextBox6.DataBindings.Clear()
        Me.TxtConta1.DataBindings.Clear()
        Me.TxtConta2.DataBindings.Clear()
        Me.TxtConta1.SetText(Me.TxtConta1.Text)
        Me.TxtConta2.SetText(Me.TxtConta2.Text)
        Me.Label8.DataBindings.Clear()
        Me.Label9.DataBindings.Clear()
        Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
        Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        ' BindingContext clamps Position to the row range, so Siguiente on the last record, or
        ' Anterior on the first, just shows the same record again. When CargarDatos is set,
        ' VerificarDatos first reloads and shows row 0, so Siguiente then lands on row 1.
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
        ' Count - 1 is the last row index. For a list of 5 keys the position becomes 4.
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Restores the insert caption so the next save inserts, returns to browse mode, and forces a
    ''' reload that shows the first record. TextBox2 is made writable again because Modificar locked
    ''' it.
    ''' </summary>
    Public Sub cancelar()
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        End If
        Limpiar()
        Me.cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        Me.TextBox2.ReadOnly = False
    End Sub
    ''' <summary>
    ''' The code field is locked because it identifies the record being updated. Grabar needs both
    ''' estado 2 and the "&amp;Grabar Mod." caption to take the update path.
    ''' </summary>
    Public Sub Modificar()
        Try
            Me.TextBox2.ReadOnly = True
            estado = 2
            Me.TextBox3.Focus()
            DeshabilitarBotones()
            Me.cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The confirmation result is read before the dialog is disposed. Deletion uses the key in
    ''' TextBox1, and on success the form is cleared and the list reloaded, which shows the first
    ''' remaining record.
    ''' </summary>
    Public Sub Eliminar()
        Dim F As New frmMensaje
        F.lblMensaje.Text = "Esta seguro de eliminar?"
        F.ShowDialog()
        Dim Respuesta As DialogResult = F.DialogResult
        F.Dispose()
        If Respuesta = DialogResult.Yes Then
            If sentIva.Eliminar(Me.TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Checks code, description, percentage and coefficient in that order. The first empty one gets
    ''' a message and focus, and nothing is saved. Only emptiness is checked here; the numeric rule
    ''' for the percentage lives in TxtMoneda1_Validating.
    ''' </summary>
    Private Sub Grabar()
        If Me.TextBox2.Text.Trim = "" Then
            Me.Mensaje("Debe cargar un Código")
            Me.TextBox2.Focus()
            Exit Sub
        End If
        If Me.TextBox3.Text.Trim = "" Then
            Me.Mensaje("Debe cargar una Descripción")
            Me.TextBox3.Focus()
            Exit Sub
        End If
        If Me.TxtMoneda1.Text.Trim = "" Then
            Me.Mensaje("Debe cargar un Porcentaje")
            Me.TxtMoneda1.Focus()
            Exit Sub
        End If
        If Me.TxtMoneda2.Text.Trim = "" Then
            Me.Mensaje("Debe cargar un Coeficiente")
            Me.TxtMoneda2.Focus()
            Exit Sub
        End If
        Dim Valor As Integer
        ' The default flag is saved as 1 when Si is checked and 0 otherwise, the same 0/1 that
        ' TextBox6_TextChanged maps back onto the radio buttons.
        If Me.Si.Checked Then
            Valor = 1
        Else
            Valor = 0
        End If
        If Me.cmdGrabar.Text = "&Grabar" Then
            ' Insertar returns the new record's key, which becomes the current key, and a positive
            ' value is taken as success. The debit account code (TxtConta2.Tag) is passed before
            ' the credit one (TxtConta1.Tag).
            Me.TextBox1.Text = sentIva.Insertar(Principal.UsuCodigo, Principal.EmpCodigo, Me.TextBox2.Text, Me.TextBox3.Text, Me.TxtMoneda1.Text, Me.TxtMoneda2.Text, Valor, Me.TxtConta2.Tag, Me.TxtConta1.Tag)
            If Me.TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro  no fue grabado")
            End If
        End If
        If Me.cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            If sentIva.Modificar(Me.TextBox1.Text, Principal.UsuCodigo, Principal.EmpCodigo, Me.TextBox2.Text, Me.TextBox3.Text, Me.TxtMoneda1.Text, Me.TxtMoneda2.Text, Valor, Me.TxtConta2.Tag, Me.TxtConta1.Tag) Then
                Mensaje("Registro Modificado")
                Me.cmdGrabar.Text = "&Grabar"
            Else
                Mensaje("Registro no se ha modificado")
                Me.cmdGrabar.Text = "&Grabar"
            End If
        End If
        ' Whatever the outcome, the list is marked for reload and the form goes back to browse
        ' mode. The entered values stay on screen until the next navigation reloads from the
        ' database.
        Me.CargarDatos = True
        HabilitarBotones()
        Me.TextBox2.ReadOnly = False
        Me.TextBox2.ReadOnly = False
        Me.CargarDatos = True
        HabilitarBotones()
        Me.cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Bindings are dropped before Limpiar blanks the fields, so the blank key cannot flow back
    ''' into the key list's current row. estado is set to 0 after Limpiar, which had set it to 1, so
    ''' that TextBox2_Leave warns about existing codes.
    ''' </summary>
    Public Sub Nuevo()
        Try
            Me.TextBox1.DataBindings.Clear()
            Me.TextBox2.DataBindings.Clear()
            Me.TextBox3.DataBindings.Clear()
            Limpiar()
            DeshabilitarBotones()
            estado = 0
            Me.TextBox2.Focus()
        Catch
        Finally
        End Try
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
        cancelar()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        buscar()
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
    ''' Browse mode. With cmdGrabar disabled, the Leave, Validating, Validated and account-search
    ''' handlers skip their checks.
    ''' </summary>
    Public Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdbuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Edit mode, the exact inverse of HabilitarBotones. Only save and cancel stay available until
    ''' one of them runs.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdbuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' The hidden field mirrors PRIORIDAD from the loaded record: 0, and also blank since Val("")
    ''' is 0, checks No, and 1 checks Si. Any other value leaves the radio buttons as they were.
    ''' </summary>
    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        If Val(Me.TextBox6.Text) = 0 Then Me.No.Checked = True
        If Val(Me.TextBox6.Text) = 1 Then Me.Si.Checked = True
    End Sub
    ''' <summary>
    ''' Enter on either radio button moves to the credit account field.
    ''' </summary>
    Private Sub Si_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 13 Then
            Me.TxtConta1.Focus()
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    Private Sub No_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles No.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 13 Then
            Me.TxtConta1.Focus()
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    Private Sub GroupBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 13 Then
            Me.cmdGrabar.Focus()
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Runs during load and only reads. It applies the saved window state (value "1" means
    ''' maximized) and the two gradient colours.
    ''' </summary>
    Public Sub Configuraciones()
        Dim filename As String
        Dim directoryname As String
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly()
        filename = ensamblado.Location
        directoryname = filename
        directoryname = System.IO.Path.GetDirectoryName(filename)

        'fileinfo puede uzarse para tomar nombre de archivo, o generar archivo y otras funciones de archivo.
        Dim finfo As New System.IO.FileInfo(directoryname & "\ElriVo.xml")
        ' ElriVo.xml must sit beside the assembly and contain configuration/Usuario.
        ' XmlDocument.Load throws if the file is missing, which stops the form from loading. Every
        ' add element needs a key attribute, because GetNamedItem returns Nothing for an absent
        ' one.
        Dim xdoc As New System.Xml.XmlDocument
        xdoc.Load(finfo.FullName)
        Dim nod As System.Xml.XmlNode

        ' Walks every child of the Usuario element. Nodes other than add, and add entries with
        ' other keys, are ignored.
        For Each nod In xdoc.Item("configuration").Item("Usuario")
            If nod.Name = "add" Then
                If nod.Attributes.GetNamedItem("key").Value = "IvaEstado" Then
                    If nod.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nod.Attributes.GetNamedItem("key").Value = "IvaColor1" Then
                    ' Colours are stored as Color.Name and read back with ColorDesdeNombre, so both
                    ' ends must use the name form.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nod.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nod.Attributes.GetNamedItem("key").Value = "IvaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nod.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rewrites the three entries that Configuraciones reads and saves the whole file. Only add
    ''' entries that already exist are updated; a key absent from the file is not created, so it is
    ''' not persisted.
    ''' </summary>
    Private Sub Iva_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim filename As String
        Dim directoryname As String
        Dim ensamblado As System.Reflection.Assembly
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly()
        filename = ensamblado.Location
        directoryname = filename
        directoryname = System.IO.Path.GetDirectoryName(filename)

        'fileinfo puede uzarse para tomar nombre de archivo, o generar archivo y otras funciones de archivo.
        Dim finfo As New System.IO.FileInfo(directoryname & "\ElriVo.xml")
        Dim xdoc As New System.Xml.XmlDocument
        xdoc.Load(finfo.FullName)
        Dim nod As System.Xml.XmlNode

        For Each nod In xdoc.Item("configuration").Item("Usuario")
            If nod.Name = "add" Then
                If nod.Attributes.GetNamedItem("key").Value = "IvaEstado" Then
                    ' Any state other than maximized, including minimized, is stored as "0", so
                    ' the form reopens in normal size.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nod.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nod.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nod.Attributes.GetNamedItem("key").Value = "IvaColor1" Then
                    nod.Attributes.GetNamedItem("value").Value = color1
                End If
                If nod.Attributes.GetNamedItem("key").Value = "IvaColor2" Then
                    nod.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        xdoc.Save(finfo.FullName)
    End Sub

    ''' <summary>
    ''' The gradient depends on the client size, so a resize forces a full repaint.
    ''' </summary>
    Private Sub Iva_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The arrow keys move focus around a ring: code, description, percentage, coefficient, Si,
    ''' credit account, debit account, and from there back to the code. Up from the code wraps to
    ''' the debit account.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtConta2.Focus()
            Case Keys.Down
                Me.TextBox3.Focus()
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
            Case Keys.Down
                Me.TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
            Case Keys.Down
                Me.TxtMoneda2.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()
            Case Keys.Down
                Me.Si.Focus()
        End Select
    End Sub
    Private Sub TxtConta1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Si.Focus()
            Case Keys.Down
                Me.TxtConta2.Focus()
        End Select
    End Sub
    Private Sub TxtConta2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtConta1.Focus()
            Case Keys.Down
                Me.TextBox2.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Only while editing. A numeric percentage sets the coefficient to (100 + percentage) / 100,
    ''' so 21 gives 121 / 100 = 1.21, written through TextoSQL. Numeric parsing and formatting
    ''' follow the current culture. A non-numeric value gets a message and focus is pulled back, but
    ''' e.Cancel is not set.
    ''' </summary>
    Private Sub TxtMoneda1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtMoneda1.Validating
        If Me.cmdGrabar.Enabled Then
            If IsNumeric(Me.TxtMoneda1.Text) Then
                Dim Cadena As String = (100 + Me.TxtMoneda1.Text) / 100
                Me.TxtMoneda2.TextoSQL(Cadena)
            Else
                Me.TxtMoneda1.Focus()
                Me.Mensaje("Debe cargar un porcentaje a su Impuesto")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Asterisk (42) opens the account search only while editing, limited to postable accounts of
    ''' the company's chart. A chosen account stores its internal code in Tag and its number through
    ''' SetText. The asterisk is swallowed in every mode, so it never appears as text.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 42 Then
            If Me.cmdGrabar.Enabled Then
                Dim BuscarCuenta As New BuscarCuenta
                Dim Funcion As New Funcion.Funcion
                BuscarCuenta.Text = "Buscar Cuenta Contable"
                BuscarCuenta.CargarConoSinAsentables("  and asentable = 1")
                With BuscarCuenta
                    .Cargar_Datos(Funcion.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
                End With
                BuscarCuenta.ShowDialog()
                If BuscarCuenta.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim Parametro As Parametros = BuscarCuenta.ResultadoBusqueda
                    Me.TxtConta1.Tag = Parametro.CodBuscarCuenta
                    Me.TxtConta1.SetText(Parametro.NumBuscarCuenta)
                End If
                BuscarCuenta.Dispose()
            End If
            e.Handled = True
        End If
        If ASCI = 13 Then
            Me.TxtConta2.Focus()
        End If
        If ASCI = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Same account search as the credit field. Enter goes to the save button while editing and to
    ''' the new-record button while browsing.
    ''' </summary>
    Private Sub TxtConta2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta2.KeyPress
        Dim ASCI As Short
        ASCI = Asc(e.KeyChar)
        If ASCI = 42 Then
            If Me.cmdGrabar.Enabled Then
                Dim BuscarCuenta As New BuscarCuenta
                Dim Funcion As New Funcion.Funcion
                BuscarCuenta.Text = "Buscar Cuenta Contable"
                BuscarCuenta.CargarConoSinAsentables("  and asentable = 1")
                With BuscarCuenta
                    .Cargar_Datos(Funcion.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
                End With
                BuscarCuenta.ShowDialog()
                If BuscarCuenta.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim Parametro As Parametros = BuscarCuenta.ResultadoBusqueda
                    Me.TxtConta2.Tag = Parametro.CodBuscarCuenta
                    Me.TxtConta2.SetText(Parametro.NumBuscarCuenta)
                End If
                BuscarCuenta.Dispose()
            End If
            e.Handled = True
        End If
        If ASCI = 13 Then
            If Me.cmdGrabar.Enabled Then
                Me.cmdGrabar.Focus()
            Else
                Me.cmdNuevo.Focus()
            End If
        End If
        If ASCI = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' The Tag is recomputed from the typed account number in every mode, and zero means the
    ''' account was not found. While editing, an unknown number resets the control and clears the
    ''' description label. A known one is re-set through SetText, and its description is read from
    ''' PLANCUENTAS by the code just found.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        Me.TxtConta1.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TxtConta1.Cuenta, Principal.EmpCodigo)
        If Me.cmdGrabar.Enabled Then
            If Me.TxtConta1.Tag = 0 Then
                Me.TxtConta1.Reset = True
                Me.Label8.Text = ""
                Me.Mensaje("Código no existe")
            Else
                Me.TxtConta1.SetText(Me.TxtConta1.Cuenta)
                Me.Label8.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Me.TxtConta1.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as the credit account, applied to the debit account and Label9.
    ''' </summary>
    Private Sub TxtConta2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta2.Validated
        Me.TxtConta2.Tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", Me.TxtConta2.Cuenta, Principal.EmpCodigo)
        If Me.cmdGrabar.Enabled Then
            If Me.TxtConta2.Tag = 0 Then
                Me.TxtConta2.Reset = True
                Me.Label9.Text = ""
                Me.Mensaje("Código no existe")
            Else
                Me.TxtConta2.SetText(Me.TxtConta2.Cuenta)
                Me.Label9.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", Me.TxtConta2.Tag, Principal.EmpCodigo)
            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
