' Edits records keyed by account and year that hold two quote fields and twelve monthly amounts
' (the labels show the month names), on a Windows form that browses, searches, inserts, modifies
' and deletes them through the SentPresupuesto.Presupuesto data object. The form-level DataSet ds
' holds the list that the navigation buttons move through, and each move rebinds the screen from a
' second DataSet, DsMover, fetched by the current row's code and year. The editing mode lives in
' cmdGrabar: disabled means browsing, enabled with caption "&Grabar" means a new record, and
' "&Grabar Mod." means modifying; Grabar, Eliminar, MonedaCotizacion and the key and radio
' handlers all branch on that pair. CargarDatos marks ds as stale so the next navigation reloads
' it. Load runs its setup in a fixed order, and PeriodoFiscal and Limpiar fill Label21 and the
' hidden TextBox1, which Nuevo and MonedaCotizacion read later.
Imports SentPresupuesto, Funcion
Public Class Presupuesto
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data object used for every list, detail, insert, modify and delete call in the form.
    ''' </summary>
    Private SentPresupuesto As New SentPresupuesto.Presupuesto
    ''' <summary>
    ''' Code of the last currency picked in the '*' search on TextBox3; it persists between searches
    ''' and is reused when a later search is cancelled.
    ''' </summary>
    Private campo_clave_tablas As Long
    Private sentFuncion As New Funcion.Funcion
    Private sentFuncion2 As New Funcion.Cadenas
    Private sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' True means ds must be reloaded before the next navigation; it starts True so the first
    ''' VerificarDatos loads the list.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' List of records the navigation buttons walk through; its current row is tracked by
    ''' Me.BindingContext(ds, "Table").
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Detail of the current record (account, currency, quotes and months), refetched on every move
    ''' or search.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' color1 and color2 hold the colour names that Closing writes back to ElriVo.xml; codmoneda
    ''' gets the default currency code in MonedaPredeterminada.
    ''' </summary>
    Dim codplancuenta As String, codmoneda As String, color1 As String, color2 As String
    ''' <summary>
    ''' Set by the account searches and by TxtConta1_Validated.
    ''' </summary>
    Dim codigo_contable As String, temp_Cuenta As String

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Order matters: texto ends by calling PeriodoFiscal, which fills Label21 before Nuevo reads
    ''' its year; Configuraciones sets the gradient colours before the first paint; VerificarDatos
    ''' runs last to load ds and show its first row.
    ''' </summary>
    Private Sub Presupuesto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()

    End Sub
    ''' <summary>
    ''' Walks only the direct children of the control passed in, so controls nested inside a
    ''' GroupBox or panel get neither the Escape handler nor the font and colour styling.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim mFuncion As New Funcion.Funcion
        ' Each font size is the configured size plus a quarter point; for example a TAMANO1 of 8
        ' gives 8.25.
        Dim Tam1 As Single = CType(TAMANO1, Double) + 0.25
        Dim Tam2 As Single = CType(TAMANO2, Double) + 0.25
        Dim Tam3 As Single = CType(TAMANO3, Double) + 0.25
        Dim Tam4 As Single = CType(TAMANO4, Double) + 0.25
        Dim oControl As Control

        For Each oControl In elControl.Controls
            AddHandler oControl.KeyPress, AddressOf Salir

            ' Matches the exact runtime class name, so a control of a derived class with another
            ' name is left unstyled; TxtConta and TxtMoneda are picked up here by their own class
            ' names.
            If oControl.GetType.Name = "TextBox" Or
                oControl.GetType.Name = "RadioButton" Or
                oControl.GetType.Name = "TxtConta" Or
                oControl.GetType.Name = "TxtMoneda" Or
                oControl.GetType.Name = "ComboBox" Then

                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1,
                    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' The colour setting is split into red, green and blue by the Funcion helpers
                ' before Color.FromArgb rebuilds it.
                oControl.ForeColor =
                Drawing.Color.FromArgb(mFuncion.ColorRed(CONCOLOR1), mFuncion.ColorGreen(CONCOLOR1),
                                       mFuncion.ColorBlue(CONCOLOR1))
            End If
            If oControl.GetType.Name = "Label" Or
             oControl.GetType.Name = "GroupBox" Then

                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2,
                   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor =
                Drawing.Color.FromArgb(mFuncion.ColorRed(CONCOLOR2), mFuncion.ColorGreen(CONCOLOR2),
                                       mFuncion.ColorBlue(CONCOLOR2))
            End If

            If oControl.GetType.Name = "CheckBox" Then
                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1,
                    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor =
                Drawing.Color.FromArgb(mFuncion.ColorRed(CONCOLOR4), mFuncion.ColorGreen(CONCOLOR4),
                                       mFuncion.ColorBlue(CONCOLOR4))
            End If
            If oControl.GetType.Name = "Button" Then


                oControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3,
                    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                oControl.ForeColor =
                Drawing.Color.FromArgb(mFuncion.ColorRed(CONCOLOR3), mFuncion.ColorGreen(CONCOLOR3),
                                       mFuncion.ColorBlue(CONCOLOR3))
            End If

        Next

    End Sub

    ''' <summary>
    ''' Key code 27 is Escape; since AsignarEventos attaches this to every direct child, Escape in
    ''' any of them closes the form, which runs Presupuesto_Closing and saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from beside the executing assembly and expects configuration/Usuario with
    ''' add key/value entries. A value of "1" for the key Presupuesto maximises the window; any
    ''' other value gives a normal window. Colours are read as names through ColorDesdeNombre. Nothing
    ''' here catches a missing file, node or attribute, so those errors propagate out of Load.
    ''' </summary>
    Sub Configuraciones()

        Dim asm As Reflection.Assembly
        asm = Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String
        ruta = asm.Location()
        Dim rutaapp As String = ruta
        rutaapp = System.IO.Path.GetDirectoryName(ruta)
        Dim ficheroXML As New System.IO.FileInfo(rutaapp & "\ElriVo.xml")
        Dim xmldoc As New Xml.XmlDocument()
        xmldoc.Load(ficheroXML.FullName)
        ' Every child of Usuario is visited and each "add" entry is tested against all three keys
        ' separately; nodes with another name, such as XML comments, fail the Name check and are
        ' skipped.
        For Each code As Xml.XmlNode In xmldoc("configuration")("Usuario")
            If code.Name = "add" Then
                If code.Attributes.GetNamedItem("key").Value = "Presupuesto" Then
                    If code.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' The two colours read here feed OnPaintBackground and are also what ColorChanged
                ' later copies into color1 and color2.
                If code.Attributes.GetNamedItem("key").Value = "PresupuestoColor1" Then          'Saber el color del titulo azul
                    TopLeftColor.Color =
                        Global.Funcion.Funcion.ColorDesdeNombre(code.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If code.Attributes.GetNamedItem("key").Value = "PresupuestoColor2" Then          'Saber el color de fondo
                    BottomRightColor.Color =
                        Global.Funcion.Funcion.ColorDesdeNombre(code.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the window state and colours back to ElriVo.xml. Only keys already present are
    ''' updated; missing keys are not created.
    ''' </summary>
    Private Sub Presupuesto_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim asm As Reflection.Assembly
        asm = Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String
        ruta = asm.Location()
        Dim rutaapp As String = ruta
        rutaapp = System.IO.Path.GetDirectoryName(ruta)

        Dim ficheroXML As New System.IO.FileInfo(rutaapp & "\ElriVo.xml")
        Dim xmldoc As New Xml.XmlDocument()
        xmldoc.Load(ficheroXML.FullName)
        For Each code As Xml.XmlNode In xmldoc("configuration")("Usuario")
            If code.Name = "add" Then

                If code.Attributes.GetNamedItem("key").Value = "Presupuesto" Then
                    ' Any state other than Maximized, including Minimized, is stored as "0", so
                    ' the next Load opens the form in a normal window.
                    If Me.WindowState = FormWindowState.Maximized Then
                        code.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        code.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If code.Attributes.GetNamedItem("key").Value = "PresupuestoColor1" Then
                    ' color1 and color2 hold Color.Name strings, the same form ColorDesdeNombre
                    ' turns back into colours on the next Load.
                    code.Attributes.GetNamedItem("value").Value = color1
                End If
                If code.Attributes.GetNamedItem("key").Value = "PresupuestoColor2" Then
                    code.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        ' Rewrites the whole file at the path it was loaded from; a failure to save propagates out
        ' of the Closing handler.
        xmldoc.Save(ficheroXML.FullName)

    End Sub

    ''' <summary>
    ''' Invalidates the whole client area so the diagonal gradient is redrawn to the new size rather
    ''' than only over the newly exposed strip.
    ''' </summary>
    Private Sub Presupuesto_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Every validation and result message in the form goes through this popup, always titled
    ''' ElriVo.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)

        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    ''' <summary>
    ''' Reloads ds only when CargarDatos is set and clears the flag. A reload creates a new DataSet
    ''' object, which gets a new position manager starting at row 0; so after Grabar, pressing
    ''' Siguiente reloads first and then the += 1 lands on row 1 of the fresh list.
    ''' </summary>
    Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            ds = SentPresupuesto.DsRecorrerCodigo(EmpCodigo) 'Carga el DataSet
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the screen for the current row of ds. It binds the code and year from ds, uses them
    ''' to fetch DsMover, binds the detail fields to DsMover, then unbinds TxtConta1 and the
    ''' fourteen amount fields so they keep their values as plain text. TextBox2, TextBox3, Label18
    ''' and Label19 stay bound until the next call clears them.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        Try
            'Borrar Dtabind de controles usados por navegacion y visualizacion
            TxtConta1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TxtMoneda13.DataBindings.Clear()
            TxtMoneda14.DataBindings.Clear()
            Label18.DataBindings.Clear()
            Label19.DataBindings.Clear()
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda3.DataBindings.Clear()
            TxtMoneda4.DataBindings.Clear()
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda7.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()
            TxtMoneda9.DataBindings.Clear()
            TxtMoneda10.DataBindings.Clear()
            TxtMoneda11.DataBindings.Clear()
            TxtMoneda12.DataBindings.Clear()
            'Visualiza los datos en pantalla, usando DataBind
            TxtConta1.DataBindings.Add(New Binding("tag", ds, "Table.CODPRESUPUESTO"))
            TextBox2.DataBindings.Add(New Binding("Text", ds, "Table.CODANHO"))
            DsMover.Dispose()
            DsMover.Clear()

            ' Val of an empty or non-numeric Tag gives 0, so an empty list asks for code 0.
            DsMover = SentPresupuesto.DsRecorrerDescripcion(Val(TxtConta1.Tag), TextBox2.Text, EmpCodigo) 'Carga el DataSet
            TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTA"))
            Label18.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTA"))
            TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODMONEDA"))
            Label19.DataBindings.Add(New Binding("Text", DsMover, "Table.DESMONEDA"))

            TxtMoneda13.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
            TxtMoneda14.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))
            TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.MES1"))
            TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.MES2"))
            TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "Table.MES3"))
            TxtMoneda4.DataBindings.Add(New Binding("Text", DsMover, "Table.MES4"))

            TxtMoneda5.DataBindings.Add(New Binding("Text", DsMover, "Table.MES5"))
            TxtMoneda6.DataBindings.Add(New Binding("Text", DsMover, "Table.MES6"))
            TxtMoneda7.DataBindings.Add(New Binding("Text", DsMover, "Table.MES7"))
            TxtMoneda8.DataBindings.Add(New Binding("Text", DsMover, "Table.MES8"))
            TxtMoneda9.DataBindings.Add(New Binding("Text", DsMover, "Table.MES9"))
            TxtMoneda10.DataBindings.Add(New Binding("Text", DsMover, "Table.MES10"))
            TxtMoneda11.DataBindings.Add(New Binding("Text", DsMover, "Table.MES11"))
            TxtMoneda12.DataBindings.Add(New Binding("Text", DsMover, "Table.MES12"))
            ' Removes both TxtConta1 bindings: the Tag from ds and the Text from DsMover. The
            ' control keeps the values already pushed into it.
            TxtConta1.DataBindings.Clear()
            ' A Cuenta of 0 means no account came back for this row, so the control is reset;
            ' otherwise SetText reapplies the bound text through the control's own method.
            If TxtConta1.Cuenta = 0 Then
                TxtConta1.Reset = True
            Else
                TxtConta1.SetText(TxtConta1.Text)
            End If
            ' Once unbound, each amount field is passed its own text through TextoSQL, so what the
            ' user edits no longer follows DsMover.
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            TxtMoneda3.DataBindings.Clear()
            TxtMoneda4.DataBindings.Clear()
            TxtMoneda5.DataBindings.Clear()
            TxtMoneda6.DataBindings.Clear()
            TxtMoneda7.DataBindings.Clear()
            TxtMoneda8.DataBindings.Clear()
            TxtMoneda9.DataBindings.Clear()
            TxtMoneda10.DataBindings.Clear()
            TxtMoneda11.DataBindings.Clear()
            TxtMoneda12.DataBindings.Clear()
            TxtMoneda13.DataBindings.Clear()
            TxtMoneda14.DataBindings.Clear()
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            TxtMoneda3.TextoSQL(TxtMoneda3.Text)
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            TxtMoneda5.TextoSQL(TxtMoneda5.Text)
            TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            TxtMoneda7.TextoSQL(TxtMoneda7.Text)
            TxtMoneda8.TextoSQL(TxtMoneda8.Text)
            TxtMoneda9.TextoSQL(TxtMoneda9.Text)
            TxtMoneda10.TextoSQL(TxtMoneda10.Text)
            TxtMoneda11.TextoSQL(TxtMoneda11.Text)
            TxtMoneda12.TextoSQL(TxtMoneda12.Text)
            TxtMoneda13.TextoSQL(TxtMoneda13.Text)
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click

        Primero()

    End Sub

    ''' <summary>
    ''' Siguiente, Anterior, Ultimo and Primero share one shape: reload ds if it is stale, move the
    ''' position, then rebind the detail. Positions past either end are clamped by the
    ''' CurrencyManager, so Siguiente on the last row stays there.
    ''' </summary>
    Sub Siguiente()

        VerificarDatos()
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
        ' Count - 1 is the last row; with an empty list this is -1, which leaves no current row.
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)

    End Sub

    Sub Primero()

        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)

    End Sub

    ''' <summary>
    ''' Enters modify mode on the record on screen. TxtConta1 is disabled so the account, which is
    ''' part of the key sent to Modificar, cannot change. The new caption is what Grabar and
    ''' MonedaCotizacion test for.
    ''' </summary>
    Sub Modificar()

        Try
            DeshabilitarBotones()
            DeshabilitarText()
            cmdGrabar.Text = "&Grabar Mod."
            TextBox3.Focus()

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Validates the key fields, turns blank amounts into 0, then inserts or modifies depending on
    ''' the caption of cmdGrabar. Either way it then marks ds stale and returns to browse mode. A
    ''' failed save still leaves edit mode, so the typed values stay on screen but the buttons are
    ''' back in browse state.
    ''' </summary>
    Sub Grabar()

        ' Each failed check shows its message, focuses the field and leaves edit mode untouched,
        ' so the user can correct the field and press Grabar again.
        If TxtConta1.Cuenta = 0 Then
            Mensaje("Debe cargar una cuenta contable")
            TxtConta1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Length = 0 Then
            Mensaje("Debe cargar el año presupuestado")
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox3.Text.Length = 0 Then
            Mensaje("Debe ingresar la moneda correspondiente")
            TextBox3.Focus()
            Exit Sub
        End If


        ' Val gives 0 for "" or for text that does not start with a number, so "" or "abc" becomes
        ' "0"; "12abc" is left as it is because Val reads 12 from it.
        If Val(TxtMoneda1.Text) = 0.0 Then
            TxtMoneda1.Text = 0
        End If
        If Val(TxtMoneda2.Text) = 0.0 Then
            TxtMoneda2.Text = 0
        End If
        If Val(TxtMoneda3.Text) = 0.0 Then
            TxtMoneda3.Text = 0
        End If
        If Val(TxtMoneda4.Text) = 0.0 Then
            TxtMoneda4.Text = 0
        End If
        If Val(TxtMoneda5.Text) = 0.0 Then
            TxtMoneda5.Text = 0
        End If
        If Val(TxtMoneda6.Text) = 0.0 Then
            TxtMoneda6.Text = 0
        End If
        If Val(TxtMoneda7.Text) = 0.0 Then
            TxtMoneda7.Text = 0
        End If
        If Val(TxtMoneda8.Text) = 0.0 Then
            TxtMoneda8.Text = 0
        End If
        If Val(TxtMoneda9.Text) = 0.0 Then
            TxtMoneda9.Text = 0
        End If
        If Val(TxtMoneda10.Text) = 0.0 Then
            TxtMoneda10.Text = 0
        End If
        If Val(TxtMoneda11.Text) = 0.0 Then
            TxtMoneda11.Text = 0
        End If
        If Val(TxtMoneda12.Text) = 0.0 Then
            TxtMoneda12.Text = 0
        End If
        If Val(TxtMoneda13.Text) = 0.0 Then
            TxtMoneda13.Text = 0
        End If
        If Val(TxtMoneda14.Text) = 0.0 Then
            TxtMoneda14.Text = 0
        End If

        ' New-record mode: Insertar's result must be greater than 0 to count as saved.
        If cmdGrabar.Text = "&Grabar" Then

            ' TxtConta1.Tag is the account code set in TxtConta1_Validated or by the bindings, and
            ' TextBox3.Tag is the currency code set in textbox3_Validated or MonedaPredeterminada.
            If SentPresupuesto.Insertar(
                UsuCodigo, EmpCodigo, SucCodigo, TxtConta1.Tag, TextBox2.Text, CInt(TextBox3.Tag), TxtMoneda13.TxtMonedaBase, TxtMoneda14.TxtMonedaBase,
                TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase,
                TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, TxtMoneda8.TxtMonedaBase,
                    TxtMoneda9.TxtMonedaBase, TxtMoneda10.TxtMonedaBase, TxtMoneda11.TxtMonedaBase, TxtMoneda12.TxtMonedaBase) > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
            End If
        End If
        ' This block must stay after the insert block. It resets the caption to "&Grabar", so if
        ' the two blocks were swapped a modification would then also run an insert.
        If cmdGrabar.Text = "&Grabar Mod." Then
            If SentPresupuesto.Modificar(
                UsuCodigo, EmpCodigo, SucCodigo, TxtConta1.Tag, TextBox2.Text, CInt(TextBox3.Tag), TxtMoneda13.TxtMonedaBase, TxtMoneda14.TxtMonedaBase,
                TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase,
                TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda6.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, TxtMoneda8.TxtMonedaBase,
                    TxtMoneda9.TxtMonedaBase, TxtMoneda10.TxtMonedaBase, TxtMoneda11.TxtMonedaBase, TxtMoneda12.TxtMonedaBase) Then
                Mensaje("Registro modificado correctamente")
            Else
                Mensaje("El registro no se ha modificado")
            End If
            cmdGrabar.Text = "&Grabar"
        End If
        ' Forces the next navigation to reload ds so the saved row appears in the list.
        CargarDatos = True
        HabilitarBotones()
        HabilitarText()
        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Deletion is allowed only in browse mode (cmdGrabar disabled) with a loaded account code and
    ''' a non-blank year, so a record that is being created or edited cannot be deleted.
    ''' </summary>
    Sub Eliminar()
        If TxtConta1.Tag <> 0 And TextBox2.Text.Trim <> "" And Not cmdGrabar.Enabled Then
            Dim deleMess As New frmMensaje
            deleMess.lblMensaje.Text = "Esta seguro de eliminar " & Label18.Text & " del año " & TextBox2.Text & "?"
            deleMess.ShowDialog()
            If deleMess.DialogResult = Windows.Forms.DialogResult.Yes Then

                ' Deletes by code, trimmed year and company. On success the form is cleared and ds
                ' is reloaded and rebound, so the screen shows the first row of the refreshed
                ' list.
                If SentPresupuesto.Eliminar(CStr(TxtConta1.Tag), TextBox2.Text.Trim, EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("El registro no se ha eliminado")
                End If
            End If
            ' The confirmation dialog is disposed whatever the answer was.
            deleMess.Dispose()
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
    ''' Leaves either edit mode. The caption is reset first, then the form is cleared, ds is
    ''' reloaded and rebound, so the screen returns to the first record of a fresh list rather than
    ''' to the one being edited.
    ''' </summary>
    Private Sub Cancelar()
        Try
            If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
            Limpiar()
            HabilitarBotones()
            cmdNuevo.Focus()
            CargarDatos = True
            VerificarDatos()
            HabilitarText()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' DeshabilitarBotones must come before MonedaPredeterminada. Enabling cmdGrabar is what lets
    ''' MonedaCotizacion take its new-record branch and fill the quote fields; in the other order
    ''' that branch would be skipped.
    ''' </summary>
    Sub Nuevo()
        Try
            DeshabilitarBotones()
            Limpiar()
            TxtConta1.Reset = True
            TxtConta1.Tag = 0
            MonedaPredeterminada()
            ' The default year comes from the fiscal period end date in Label21; if that label
            ' does not hold a date, CDate throws and the empty Catch leaves the year blank.
            TextBox2.Text = Year(CDate(Label21.Text))
            TxtConta1.Focus()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Fills Label21 with the period end and Label23 with the period start. Each value is passed
    ''' through CDate and back, so the labels show it as a date in the current culture; a value that
    ''' is not a date throws out of texto and Load.
    ''' </summary>
    Sub PeriodoFiscal()

        Label21.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
        Label21.Text = CDate(Label21.Text)
        Label23.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
        Label23.Text = CDate(Label23.Text)

    End Sub

    ''' <summary>
    ''' Opens the BuscarPresupuesto dialog and, when it returns OK with a positive account code,
    ''' loads that record through AsignarDataBindsBuscar.
    ''' </summary>
    Sub Buscar()
        Dim BuscarPresupuesto As New BuscarPresupuesto

        BuscarPresupuesto.Text = "Buscar cuenta contable presupuestada"

        BuscarPresupuesto.ShowDialog()

        If BuscarPresupuesto.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim res As Parametros = BuscarPresupuesto.ResultadoBusqueda

            temp_Cuenta = Val(res.CodBuscarCuenta)
            codigo_contable = res.NumBuscarCuenta

            ' Val of an empty code gives 0, so nothing is loaded when the dialog closes with OK
            ' but without an account.
            If temp_Cuenta > 0 Then
                TxtConta1.SetText(res.NumBuscarCuenta)
                AsignarDataBindsBuscar(res.CodBuscarCuenta, res.CodBuscar)
            End If

        End If

        BuscarPresupuesto.Dispose()

    End Sub
    ''' <summary>
    ''' Works like AsignarDataBinds but is driven by a search result instead of the ds position.
    ''' TxtConta1 and TextBox2 stay bound to DsMover here. The position in ds is not moved, so the
    ''' next navigation continues from the row browsed before the search. There is no Try, so
    ''' failures reach Buscar.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long, ByVal parametro_busqueda2 As String)

        TxtConta1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label18.DataBindings.Clear()
        Label19.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        ' The search returns the account code and the second key value that DsRecorrerDescripcion
        ' takes in place of the year.
        DsMover = SentPresupuesto.DsRecorrerDescripcion(Val(parametro_busqueda), parametro_busqueda2, EmpCodigo) 'Carga el DataSet

        TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTA"))
        TxtConta1.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPRESUPUESTO"))
        Label18.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTA"))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.CODANHO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        TextBox3.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODMONEDA"))
        Label19.DataBindings.Add(New Binding("Text", DsMover, "Table.DESMONEDA"))


        TxtMoneda13.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION1"))
        TxtMoneda14.DataBindings.Add(New Binding("Text", DsMover, "Table.COTIZACION2"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.MES1"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.MES2"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "Table.MES3"))
        TxtMoneda4.DataBindings.Add(New Binding("Text", DsMover, "Table.MES4"))

        TxtMoneda5.DataBindings.Add(New Binding("Text", DsMover, "Table.MES5"))
        TxtMoneda6.DataBindings.Add(New Binding("Text", DsMover, "Table.MES6"))
        TxtMoneda7.DataBindings.Add(New Binding("Text", DsMover, "Table.MES7"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", DsMover, "Table.MES8"))
        TxtMoneda9.DataBindings.Add(New Binding("Text", DsMover, "Table.MES9"))
        TxtMoneda10.DataBindings.Add(New Binding("Text", DsMover, "Table.MES10"))
        TxtMoneda11.DataBindings.Add(New Binding("Text", DsMover, "Table.MES11"))
        TxtMoneda12.DataBindings.Add(New Binding("Text", DsMover, "Table.MES12"))

        ' Same reset-or-reapply step as in AsignarDataBinds, so an account that is not found
        ' leaves TxtConta1 empty.
        If TxtConta1.Cuenta = 0 Then
            TxtConta1.Reset = True
        Else
            TxtConta1.SetText(TxtConta1.Text)
        End If


        ' Only the amount fields are unbound, and they keep their loaded values as plain text
        ' through TextoSQL.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda5.TextoSQL(TxtMoneda5.Text)
        TxtMoneda6.TextoSQL(TxtMoneda6.Text)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)
        TxtMoneda11.TextoSQL(TxtMoneda11.Text)
        TxtMoneda12.TextoSQL(TxtMoneda12.Text)
        TxtMoneda13.TextoSQL(TxtMoneda13.Text)
        TxtMoneda14.TextoSQL(TxtMoneda14.Text)


    End Sub
    ''' <summary>
    ''' The caption "&amp;Grabar" set here is the exact string that Grabar, Cancelar,
    ''' MonedaCotizacion and TxtConta1_Validated compare against. Changing it, ampersand included,
    ''' changes which mode the form believes it is in.
    ''' </summary>
    Sub texto()

        Label1.Text = "Cuenta Contable"
        Label2.Text = "Año"
        Label3.Text = "Moneda"
        Label4.Text = "Cotización1"
        Label5.Text = "Cotización2"
        Label6.Text = "Enero"
        Label7.Text = "Febrero"
        Label8.Text = "Marzo"
        Label9.Text = "Abril"
        Label10.Text = "Mayo"
        Label11.Text = "Junio"
        Label12.Text = "Julio"
        Label13.Text = "Agosto"
        Label14.Text = "Setiembre"
        Label15.Text = "Octubre"
        Label16.Text = "Noviembre"
        Label17.Text = "Diciembre"
        Label20.Text = "Periodo Fiscal"
        Label22.Text = "Hasta"
        Label24.Text = "Desde"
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

        ' The tab order follows the same chain as the Up and Down arrow handlers: account, year,
        ' currency, the two quotes, then the twelve months.
        TxtConta1.TabIndex = 1
        TextBox2.TabIndex = 2
        TextBox3.TabIndex = 3
        TxtMoneda13.TabIndex = 4
        TxtMoneda14.TabIndex = 5
        TxtMoneda1.TabIndex = 6
        TxtMoneda2.TabIndex = 7
        TxtMoneda3.TabIndex = 8
        TxtMoneda4.TabIndex = 9
        TxtMoneda5.TabIndex = 10
        TxtMoneda6.TabIndex = 11
        TxtMoneda7.TabIndex = 12
        TxtMoneda8.TabIndex = 13
        TxtMoneda9.TabIndex = 14
        TxtMoneda10.TabIndex = 15
        TxtMoneda11.TabIndex = 16
        TxtMoneda12.TabIndex = 17
        cmdNuevo.TabIndex = 18

        cmdModificar.TabIndex = 19
        cmdGrabar.TabIndex = 20
        cmdCancelar.TabIndex = 21
        cmdEliminar.TabIndex = 22
        cmdPrimero.TabIndex = 23
        cmdAnterior.TabIndex = 24
        cmdSiguiente.TabIndex = 25
        cmdUltimo.TabIndex = 26
        cmdBuscar.TabIndex = 27

        Tool.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool.SetToolTip(cmdModificar, "Modifica un registro")
        Tool.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool.SetToolTip(cmdBuscar, "Busca registros")

        ' Called last so Label21 and Label23 are filled before Load goes on.
        PeriodoFiscal()
    End Sub
    ''' <summary>
    ''' Empties every input. It also zeroes TxtConta1.Tag, which Eliminar tests, and resets the
    ''' decimal setting on all fourteen amount fields.
    ''' </summary>
    Sub Limpiar()

        TxtConta1.Tag = 0
        ' TextBox1 keeps the current date and time as text while hidden; MonedaCotizacion uses it
        ' as the quote date and in its missing-quote message, so quotes are looked up for the
        ' moment Limpiar last ran.
        TextBox1.Text = Now
        TextBox2.Text = ""
        TextBox3.Text = "" 'moneda
        TxtMoneda13.Text = "" 'cotizacion1
        TxtMoneda14.Text = "" 'cotizacion2
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        Label18.Text = ""
        Label19.Text = ""
        TextBox1.Visible = False

        ' Unbinds the amount fields so the blank values above are not overwritten by a later
        ' change in DsMover.
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda11.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()
        TxtMoneda14.DataBindings.Clear()
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda9.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda10.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda11.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda14.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtConta1.Reset = True

    End Sub

    ''' <summary>
    ''' Browse mode. A disabled cmdGrabar is the signal that Eliminar, the '*' searches and the
    ''' quote radio handlers test.
    ''' </summary>
    Sub HabilitarBotones()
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
    ''' Edit mode, the reverse of HabilitarBotones. Only Grabar and Cancelar are available, so
    ''' navigation cannot move ds while a record is being entered.
    ''' </summary>
    Sub DeshabilitarBotones()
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
    ''' Only the account field is toggled; the other inputs stay enabled in both modes.
    ''' </summary>
    Sub HabilitarText()
        TxtConta1.Enabled = True
    End Sub

    Sub DeshabilitarText()
        TxtConta1.Enabled = False

    End Sub

    ''' <summary>
    ''' Also handles the form's Resize, so color1 and color2 are filled whenever the form resizes,
    ''' not only when a colour changes; Closing writes whatever they hold.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged, MyBase.Resize
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Paints a diagonal gradient from TopLeftColor to BottomRightColor over the client area. The
    ''' brush constructor throws when the client rectangle is empty, for example while minimised;
    ''' the Catch then skips painting, and the brush is disposed only if it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lgBrush As Drawing.Brush
        Try
            lgBrush =
            New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color,
                                              System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not lgBrush Is Nothing Then lgBrush.Dispose()
        End Try

    End Sub


    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

    End Sub


    ''' <summary>
    ''' Arrow keys move focus around a closed loop: TxtConta1, TextBox2, TextBox3, TxtMoneda13,
    ''' TxtMoneda14, TxtMoneda1 to TxtMoneda12, then back to TxtConta1. Up from the first field goes
    ''' to the last, and Down from the last goes to the first.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtConta1.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Enter (13) moves forward one field; a character with code 0 is marked handled so it is not
    ''' inserted.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox3.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' A blank currency is left alone. Otherwise the code is upper-cased and looked up: a result of
    ''' 0 is treated as not found and keeps the focus here, and any other result becomes the
    ''' currency Tag, fills its description and refreshes the quotes.
    ''' </summary>
    Private Sub textbox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        If TextBox3.Text.Length = 0 Then Exit Sub
        TextBox3.Text = TextBox3.Text.ToUpper
        Label19.Text = ""
        ' The CODMONEDA for the typed NUMMONEDA becomes the Tag that Grabar sends with CInt.
        TextBox3.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox3.Text, EmpCodigo)

        If TextBox3.Tag = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            TextBox3.Focus()
        Else
            Label19.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox3.Text, EmpCodigo)
            MonedaCotizacion()
        End If

    End Sub

    ''' <summary>
    ''' Enter moves on to the first quote field; '*' opens a currency search in edit mode only.
    ''' </summary>
    Private Sub textbox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda13.Focus()
        End If

        ' 42 is the '*' character.
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            ' This local ds hides the form-level ds, so the navigation list is not touched by the
            ' search.
            Dim ds As New DataSet
            Dim buscador As New Buscar
            Dim mFuncion As New Funcion.Funcion
            buscador.Text = "MONEDA"
            buscador.Cargar_Datos(mFuncion.Buscar("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, 0, ""))
            buscador.ShowDialog()
            If buscador.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim res1 As Parametros = buscador.ResultadoBusqueda
                campo_clave_tablas = Val(res1.CodBuscar)


            End If
            buscador.Dispose()

            ' Runs even when the dialog is cancelled: TextBox3 is rebound to the code in
            ' campo_clave_tablas, so a cancel restores the last currency picked earlier, or code 0
            ' before any pick.
            TextBox3.DataBindings.Clear()
            ds.Dispose()
            ds.Clear()
            ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
            TextBox3.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
            TextBox3.Text = TextBox3.Text.Trim
            ' Marking the key handled keeps the '*' out of the text box.
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()

            Case Keys.Down

                TxtMoneda13.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Enter moves on to the year field. '*' opens an account search in edit mode only, limited by
    ''' the "asentable = 1" filter, and the chosen account number is written with SetText.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        If KeyAscii = 42 And cmdGrabar.Enabled = True Then
            Dim buscador As New BuscarCuenta
            Dim func As New Funcion.Funcion
            buscador.Text = "Buscar cuenta contable"
            buscador.CargarConoSinAsentables("  and asentable = 1")
            buscador.Cargar_Datos(func.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA",
                "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))

            buscador.ShowDialog()
            If buscador.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim res As Parametros = buscador.ResultadoBusqueda

                temp_Cuenta = Val(res.CodBuscarCuenta)
                codigo_contable = res.NumBuscarCuenta

                TxtConta1.SetText(res.NumBuscarCuenta)

            End If
            buscador.Dispose()
            ' Keeps the '*' from being typed into the account field.
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up wraps around to the last monthly field, TxtMoneda12.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda12.Focus()
            Case Keys.Down
                TextBox2.Focus()

        End Select
    End Sub
    ''' <summary>
    ''' Checks the typed account against PLANCUENTAS and loads its description and code. In
    ''' new-record mode it also warns when the account already has a record for the year in
    ''' TextBox2. A Cuenta of "0" means nothing was typed, and then only the description is cleared.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        Label18.Text = ""
        Dim codigo As Long
        If Not TxtConta1.Cuenta = "0" Then
            codigo = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta,
                EmpCodigo & " and asentable = 1")
            If codigo = 0 Then
                Mensaje("La cuenta contable no existe, Verifique!!!")
                ' An unknown account clears both Cuenta and the text, reassigns the control's own
                ' Mask, and keeps the focus here.
                TxtConta1.Cuenta = "0"
                TxtConta1.Text = ""
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Focus()
            Else
                temp_Cuenta = TxtConta1.Cuenta

                Label18.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA",
                    codigo.ToString, EmpCodigo)
                ' The Tag gets the plan account code; Grabar and Eliminar send this Tag as the
                ' record's code.
                TxtConta1.Tag = codigo

                If cmdGrabar.Text = "&Grabar" And cmdGrabar.Enabled = True Then

                    ' Only warns and refocuses; Grabar does not repeat this check, so the insert
                    ' can still be attempted.
                    If sentFuncion.Validar_Tabla("CODPRESUPUESTO", "PRESUPUESTO", "CODPRESUPUESTO",
                        TxtConta1.Tag, EmpCodigo & " and codanho = " & Val(TextBox2.Text) & " ") > 0 Then
                        Mensaje("Esta cuenta ya está presupuestada para este período..!!!")
                        TxtConta1.Focus()
                    End If


                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Binds TextBox3 and Label19 to the company's default currency, selects the first radio button
    ''' of each quote pair, then calls MonedaCotizacion. The Finally shows a message whenever
    ''' TextBox3 ends up empty, including after an exception.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim DsRecorrido As New DataSet
            DsRecorrido = sentFuncion.Moneda_Predeterminada(EmpCodigo)
            TextBox3.DataBindings.Clear()
            TextBox3.DataBindings.Add(New Binding("Text", DsRecorrido, "Table.NUMMONEDA"))
            TextBox3.DataBindings.Add(New Binding("Tag", DsRecorrido, "Table.CODMONEDA"))

            Label19.DataBindings.Clear()
            Label19.DataBindings.Add(New Binding("Text", DsRecorrido, "Table.DESMONEDA"))
            ' Read right after binding, so it holds the default currency's code as pushed by the
            ' Tag binding.
            codmoneda = TextBox3.Tag
            ' The tooltip shows the currency's SIMBOLO column and is set only when a row came
            ' back.
            If DsRecorrido.Tables("Table").Rows.Count > 0 Then Tool.SetToolTip(TextBox3, DsRecorrido.Tables("Table").Rows(0)("SIMBOLO").ToString)
            rbcotizacion1compra.Checked = True
            rbcotizacion2compra.Checked = True

            MonedaCotizacion()
        Catch
        Finally
            If TextBox3.Text = "" Then Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        End Try

    End Sub
    ''' <summary>
    ''' Fetches the quotes for the currency in TextBox3.Tag at the date in TextBox1, stores them in
    ''' the Tags of the four quote radio buttons, and copies the selected ones into TxtMoneda13 and
    ''' TxtMoneda14. Nothing is copied in browse mode.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try
            Dim DsRecorrido As New DataSet
            ' CLng of a blank Tag throws, which skips straight to the Finally check.
            DsRecorrido = sentFuncion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox3.Tag), TextBox1.Text)
            TxtMoneda13.DataBindings.Clear()
            TxtMoneda14.DataBindings.Clear()
            rbcotizacion1compra.DataBindings.Clear()
            rbcotizacion1venta.DataBindings.Clear()
            rbcotizacion2compra.DataBindings.Clear()
            rbcotizacion2venta.DataBindings.Clear()


            rbcotizacion1compra.DataBindings.Add(New Binding("Tag", DsRecorrido, "Table.Cotizacion1Compra"))
            rbcotizacion1venta.DataBindings.Add(New Binding("Tag", DsRecorrido, "Table.Cotizacion1Venta"))
            rbcotizacion2compra.DataBindings.Add(New Binding("Tag", DsRecorrido, "Table.Cotizacion2Compra"))
            rbcotizacion2venta.DataBindings.Add(New Binding("Tag", DsRecorrido, "Table.Cotizacion2Venta"))

            ' New-record mode always takes the values of rbcotizacion1compra and
            ' rbcotizacion2compra and checks those buttons.
            If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
                rbcotizacion1compra.Checked = True
                TxtMoneda13.Text = rbcotizacion1compra.Tag
                rbcotizacion2compra.Checked = True
                TxtMoneda14.Text = rbcotizacion2compra.Tag

            End If
            ' Modify mode keeps the user's choice, reading whichever button of each pair is
            ' checked.
            If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar Mod." Then
                If rbcotizacion1compra.Checked Then TxtMoneda13.Text = rbcotizacion1compra.Tag Else TxtMoneda13.Text = rbcotizacion1venta.Tag
                If rbcotizacion2compra.Checked Then TxtMoneda14.Text = rbcotizacion2compra.Tag Else TxtMoneda14.Text = rbcotizacion2venta.Tag

            End If

            TxtMoneda13.TextoSQL(TxtMoneda13.Text)
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        Catch
        Finally

            ' In new-record mode any missing quote zeroes both fields and shows a message. An
            ' unbound Tag is Nothing, which VB's late-bound comparison treats as equal to 0, so an
            ' exception above also leads here.
            If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then
                If rbcotizacion1compra.Tag = 0 Or rbcotizacion2compra.Tag = 0 Or rbcotizacion1venta.Tag = 0 Or
                    rbcotizacion2venta.Tag = 0 Then
                    Mensaje("No existe una cotización cargada para la fecha " & TextBox1.Text &
                            " , por favor ingrese una")
                    TxtMoneda13.Text = "0"
                    TxtMoneda14.Text = "0"
                    TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                    TxtMoneda14.TextoSQL(TxtMoneda14.Text)

                End If

            End If

        End Try
    End Sub

    ''' <summary>
    ''' The four radio handlers copy their quote into the matching field only in edit mode and only
    ''' when the quote is nonzero; a Tag of Nothing fails the &lt;&gt; 0 test and is skipped.
    ''' </summary>
    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbcotizacion1compra.CheckedChanged
        If cmdGrabar.Enabled = True And rbcotizacion1compra.Tag <> 0 Then
            TxtMoneda13.Text = rbcotizacion1compra.Tag
            TxtMoneda13.TextoSQL(TxtMoneda13.Text)
        End If

    End Sub


    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbcotizacion1venta.CheckedChanged

        If cmdGrabar.Enabled = True And rbcotizacion1venta.Tag <> 0 Then
            TxtMoneda13.Text = rbcotizacion1venta.Tag
            TxtMoneda13.TextoSQL(TxtMoneda13.Text)
        End If

    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbcotizacion2compra.CheckedChanged
        If cmdGrabar.Enabled = True And rbcotizacion2compra.Tag <> 0 Then
            TxtMoneda14.Text = rbcotizacion2compra.Tag
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        End If

    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbcotizacion2venta.CheckedChanged

        If cmdGrabar.Enabled = True And rbcotizacion2venta.Tag <> 0 Then
            TxtMoneda14.Text = rbcotizacion2venta.Tag
            TxtMoneda14.TextoSQL(TxtMoneda14.Text)
        End If

    End Sub

    ''' <summary>
    ''' The quote fields come before the months in the focus loop, so Up from January goes back to
    ''' TxtMoneda14.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda14.Focus()

            Case Keys.Down

                TxtMoneda2.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' Enter moves to the next month; the other month handlers below follow the same pattern, each
    ''' pointing to its neighbour.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda2.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda2.TextChanged

    End Sub


    Private Sub TxtMoneda2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()

            Case Keys.Down

                TxtMoneda3.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda3.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda2.Focus()

            Case Keys.Down

                TxtMoneda4.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda4.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()

            Case Keys.Down

                TxtMoneda5.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda5.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()

            Case Keys.Down

                TxtMoneda6.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda6.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    Private Sub TxtMoneda6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus()

            Case Keys.Down

                TxtMoneda7.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda7.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda7_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda6.Focus()

            Case Keys.Down

                TxtMoneda8.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda7.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda8.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda8_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda7.Focus()

            Case Keys.Down

                TxtMoneda9.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda8.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda9.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda9_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda8.Focus()

            Case Keys.Down

                TxtMoneda10.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda9.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda10.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    Private Sub TxtMoneda10_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda9.Focus()

            Case Keys.Down

                TxtMoneda11.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda11.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    Private Sub TxtMoneda11_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda10.Focus()

            Case Keys.Down

                TxtMoneda12.Focus()

        End Select
    End Sub

    Private Sub TxtMoneda11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda12.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    Private Sub TxtMoneda12_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda11.Focus()

            Case Keys.Down

                TxtConta1.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Enter on the last month leaves the loop: it goes to cmdGrabar in edit mode, otherwise to
    ''' cmdNuevo.
    ''' </summary>
    Private Sub TxtMoneda12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda12.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If cmdGrabar.Enabled Then cmdGrabar.Focus() Else cmdNuevo.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Up goes back to the currency field and Down to the second quote field, matching the focus
    ''' loop.
    ''' </summary>
    Private Sub txtmoneda13_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()

            Case Keys.Down

                TxtMoneda14.Focus()

        End Select
    End Sub

    Private Sub txtmoneda13_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda13.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda14.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub

    ''' <summary>
    ''' Down leaves the quote pair and enters the first monthly field.
    ''' </summary>
    Private Sub txtmoneda14_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda13.Focus()

            Case Keys.Down

                TxtMoneda1.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Enter follows the same order as Down, from the second quote to the first month.
    ''' </summary>
    Private Sub txtmoneda14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda14.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda1.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If


    End Sub


    Private Sub TxtConta1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TxtMoneda13_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda13.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda11.TextChanged

    End Sub

    Private Sub TxtMoneda12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda12.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub Label18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click

    End Sub

    Private Sub WinPopup1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WinPopup1.Load

    End Sub
End Class
