''' <summary>
''' Maintains expense-type records for the current company, plus their detail lines, each linked to
''' an accounting account. Load reads window state and gradient colors from ElriVo.xml, loads the
''' header list into ds through VerificarDatos, and shows the first record. Navigation moves ds's
''' binding position. AsignarDataBinds then binds the text boxes to a single-record DsMover and
''' refills the detail grid through CargarColumnas. The shared CargarDatos flag makes the next
''' navigation reload ds. Detail saves all go through the txtFocus GotFocus handler, steered by
''' EstadoDetalle and the 1-based Linea.
''' </summary>
Public Class TipoGasto
    ''' <summary>
    ''' Lookup helper used for the existence checks (Validar_Tabla), account descriptions and
    ''' setting the default detail line (EstablerPrioridad).
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Data access for both levels: header insert, modify and delete, the header and single-record
    ''' datasets, and detail read, insert, modify and delete.
    ''' </summary>
    Dim sentTipoGasto As New sentTipoGasto.TipoGasto
    Dim estado As Integer = 0
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next VerificarDatos call reloads ds from the database. It starts True so the
    ''' first load happens. Save, cancel, delete and search set it back to True so the following
    ''' navigation sees the changes.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Header codes for the company, in a table named "Table". The navigation buttons only move the
    ''' BindingContext position over this dataset.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Full data of the single header currently shown. TextBox2, TextBox3 and TextBox4 are bound to
    ''' it, and it is replaced on every record change.
    ''' </summary>
    Dim DsMover As New DataSet

    ''' <summary>
    ''' Names of the two gradient colors, captured in ColorChanged and written back to the settings
    ''' file when the form closes.
    ''' </summary>
    Dim color1, color2 As String

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The column-selection list is created here so ColSelections is never Nothing once the form
    ''' exists.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me._colSelections = New ArrayList

    End Sub

#End Region

    ''' <summary>
    ''' Repaints so OnPaintBackground uses the new colors, then keeps their names for
    ''' TipoGasto_Closing to save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor over the whole client area. Any exception while painting is swallowed.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Relleno As System.Drawing.Brush
        Try
            Relleno = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Relleno, Me.ClientRectangle)
        Catch

            'Ignore this exception that occures at design time

        Finally
            ' Relleno stays Nothing if the brush constructor threw, so Dispose is only called on a
            ' brush that was actually created.
            If Not (Relleno Is Nothing) Then
                Relleno.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so the form must repaint whenever its size
    ''' changes.
    ''' </summary>
    Private Sub TipoGasto_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Every status message on this form goes through this method. It shows an auto-hiding popup
    ''' instead of a blocking dialog, so the code keeps running right after the call.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"     ' Define el Titulo
        WinPopup1.WinPopupMensaje = mensaje_desplegar ' Define el mensaje a desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25    ' Velocidad mientras se muestra (más chico es más rápido)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Styles the form by the exact runtime type name of each control. Subclasses with other names
    ''' are not restyled, except TxtConta, which is listed by name. Each size is the matching
    ''' Principal.TAMANO value plus 0.25 points, and each color is split into red, green and blue by
    ''' the Funcion helpers.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim fnc As New Funcion.Funcion

        Dim TamanoLetra1 As Single
        Dim TamanoLetra2 As Single

        Dim TamanoLetra3 As Single
        Dim TamanoLetra4 As Single

        ' Example: if Principal.TAMANO1 is 8, text boxes, radio buttons, TxtConta controls, combo
        ' boxes and check boxes get 8.25 pt.
        TamanoLetra1 = Principal.TAMANO1 + 0.25
        TamanoLetra2 = Principal.TAMANO2 + 0.25
        TamanoLetra3 = Principal.TAMANO3 + 0.25
        TamanoLetra4 = Principal.TAMANO4 + 0.25

        Dim cont As Control
        ' Only the direct children of elControl are visited. Controls nested inside a GroupBox or
        ' other container keep their designer font and color and get no Escape handler.
        For Each cont In elControl.Controls
            ' Each direct child gets Salir, so pressing Escape in any of them closes the form.
            AddHandler cont.KeyPress, AddressOf Salir
            If (cont.GetType.Name = "TextBox" Or cont.GetType.Name = "RadioButton" Or cont.GetType.Name = "TxtConta" Or cont.GetType.Name = "ComboBox") Then
                cont.Font = New Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                cont.ForeColor = System.Drawing.Color.FromArgb(fnc.ColorRed(Principal.CONCOLOR1), fnc.ColorGreen(Principal.CONCOLOR1), fnc.ColorBlue(Principal.CONCOLOR1))
            End If
            If (cont.GetType.Name = "Label" Or cont.GetType.Name = "GroupBox") Then
                cont.Font = New Font("Microsoft Sans Serif", TamanoLetra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                cont.ForeColor = System.Drawing.Color.FromArgb(fnc.ColorRed(Principal.CONCOLOR2), fnc.ColorGreen(Principal.CONCOLOR2), fnc.ColorBlue(Principal.CONCOLOR2))
            End If
            If (cont.GetType.Name = "CheckBox") Then
                cont.Font = New Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                cont.ForeColor = System.Drawing.Color.FromArgb(fnc.ColorRed(Principal.CONCOLOR4), fnc.ColorGreen(Principal.CONCOLOR4), fnc.ColorBlue(Principal.CONCOLOR4))
            End If
            If (cont.GetType.Name = "Button") Then
                cont.Font = New Font("Microsoft Sans Serif", TamanoLetra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                cont.ForeColor = System.Drawing.Color.FromArgb(fnc.ColorRed(Principal.CONCOLOR3), fnc.ColorGreen(Principal.CONCOLOR3), fnc.ColorBlue(Principal.CONCOLOR3))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Key 27 is Escape. Closing the form raises TipoGasto_Closing, which saves the window
    ''' settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim letra As Short
        letra = Asc(e.KeyChar)

        Select Case letra
            Case 27
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The file must exist and contain
    ''' configuration/Usuario, because XmlD.Load and the Item lookups are not guarded and any
    ''' failure propagates into the Load handler.
    ''' </summary>
    Sub Configuraciones()
        Dim EnsamblyExe As System.Reflection.Assembly
        EnsamblyExe = System.Reflection.Assembly.GetExecutingAssembly()
        Dim PathAssembly As String
        PathAssembly = EnsamblyExe.Location
        Dim Path As String
        Path = PathAssembly
        ' GetDirectoryName drops the file name from the assembly location, leaving only the folder
        ' where ElriVo.xml is expected.
        Path = System.IO.Path.GetDirectoryName(PathAssembly)
        Dim FI As New System.IO.FileInfo(Path & "\ElriVo.xml")
        Dim XmlD As New System.Xml.XmlDocument()
        XmlD.Load(FI.FullName)
        'Los nodos
        For Each xNodo As Xml.XmlNode In XmlD.Item("configuration").Item("Usuario")
            ' Only add elements are processed. Any other node under Usuario, such as a comment, is
            ' skipped.
            Select Case xNodo.Name
                Case "add"
                    '<?xml version="1.0" encoding="utf-8"?>
                    '-<configuration>
                    '-<Usuario>
                    '  <add key="BuscarUsuario" value="1" />
                    '  <add key="BuscarUsuarioColor1" value="SteelBlue" />
                    '  <add key="BuscarUsuarioColor2" value="Cyan" />
                    '  </Usuario>
                    '  </configuration>
                    Select Case xNodo.Attributes.GetNamedItem("key").Value
                        Case "TipoGasto"
                            ' Example: value "1" opens the form maximized; "0" or any other value
                            ' opens it normal.
                            If xNodo.Attributes.GetNamedItem("value").Value = "1" Then
                                Me.WindowState = FormWindowState.Maximized
                            Else
                                Me.WindowState = FormWindowState.Normal
                            End If
                        Case "TipoGastoColor1"
                            TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNodo.Attributes.GetNamedItem("value").Value.ToString())
                        Case "TipoGastoColor2"
                            BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNodo.Attributes.GetNamedItem("value").Value.ToString())
                        Case Else

                    End Select

            End Select
        Next
        Return

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: finds the same three keys and overwrites their values, so the
    ''' layout persists to the next run. Keys that are missing from the file are not created.
    ''' </summary>
    Private Sub TipoGasto_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim EnsamblyExe As System.Reflection.Assembly
        EnsamblyExe = System.Reflection.Assembly.GetExecutingAssembly()
        Dim PathAssembly As String
        PathAssembly = EnsamblyExe.Location
        Dim Path As String
        Path = PathAssembly
        Path = System.IO.Path.GetDirectoryName(PathAssembly)
        Dim FI As New System.IO.FileInfo(Path & "\ElriVo.xml")
        Dim XmlD As New System.Xml.XmlDocument()
        XmlD.Load(FI.FullName)
        'Los nodos
        For Each xNodo As Xml.XmlNode In XmlD.Item("configuration").Item("Usuario")
            Select Case xNodo.Name
                Case "add"
                    '<?xml version="1.0" encoding="utf-8"?>
                    '-<configuration>
                    '-<Usuario>
                    '  <add key="BuscarUsuario" value="1" />
                    '  <add key="BuscarUsuarioColor1" value="SteelBlue" />
                    '  <add key="BuscarUsuarioColor2" value="Cyan" />
                    '  </Usuario>
                    '  </configuration>
                    Select Case xNodo.Attributes.GetNamedItem("key").Value
                        Case "TipoGasto"
                            If Me.WindowState = FormWindowState.Maximized Then
                                xNodo.Attributes.GetNamedItem("value").Value = "1"
                            Else
                                xNodo.Attributes.GetNamedItem("value").Value = "0"
                            End If
                        Case "TipoGastoColor1"

                            ' color1 and color2 only receive values in ColorChanged, so what is
                            ' written here is the last color change seen during this session.
                            xNodo.Attributes.GetNamedItem("value").Value = Me.color1
                        Case "TipoGastoColor2"
                            xNodo.Attributes.GetNamedItem("value").Value = Me.color2

                        Case Else

                    End Select

            End Select
        Next
        ' Writes the modified document back over the same file it was read from.
        XmlD.Save(FI.FullName)
        Return
    End Sub
    ''' <summary>
    ''' Browse mode: navigation, new, modify, delete and search are enabled, save and cancel are
    ''' disabled. DeshabilitarBotones sets the exact opposite for edit mode.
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
    ''' The toolbar handlers only delegate, so the same actions can be called from code without a
    ''' click.
    ''' </summary>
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

    ''' <summary>
    ''' The &amp; marks the Alt-key accelerator. The exact caption "&amp;Grabar" is compared in
    ''' Grabar, Cancelar and TextBox2_Validated to tell new mode from modify mode, so changing this
    ''' text changes that logic.
    ''' </summary>
    Sub Texto()
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Predeterminado"
        Label5.Text = "Código"
        Label6.Text = "Descripción"
        Label4.Text = "Cuenta"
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
    ''' Clears the header and detail fields. TextBox1 (the internal code) and TextBox4 (the
    ''' PRIORIDAD value driving the Si/No radios) stay hidden. The Reset and Mask reassignment on
    ''' TxtConta1 is the same pair TxtConta1_Validated uses to clear a rejected account.
    ''' </summary>
    Sub Limpiar()
        TxtConta1.Reset = True
        TxtConta1.Mask = TxtConta1.Mask

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""

        TextBox1.Visible = False
        TextBox4.Visible = False

        TxtConta1.Reset = True
    End Sub

    ''' <summary>
    ''' Draws a frame of six line controls around the control passed in; a is late-bound, so it can
    ''' be any control. Example: for a at (100,50), 80 wide and 20 high, Linea1 is at (98,25), 3 by
    ''' 45, and Linea2 is at (98,69), 84 by 3.
    ''' </summary>
    Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)
        Linea1.BringToFront()
        Linea2.BringToFront()
        Linea3.BringToFront()
        Linea4.BringToFront()
        Linea5.BringToFront()
        Linea6.BringToFront()

        Linea1.Visible = Mostrar
        Linea2.Visible = Mostrar
        Linea3.Visible = Mostrar
        Linea4.Visible = Mostrar
        Linea5.Visible = Mostrar
        Linea6.Visible = Mostrar

        Linea1.SetBounds((a.Location.X - 2), a.Location.Y - 25, 3, 45)
        Linea2.SetBounds(a.Location.X - 2, a.Location.Y + 19, a.Width + 4, 3)
        Linea3.SetBounds((a.Location.X + a.Width) - 1, a.Location.Y - 2, 3, a.Height + 2)
        Linea4.SetBounds((a.Location.X + a.Width) - 16, a.Location.Y - 2, 15, 3)
        Linea5.SetBounds((a.Location.X + a.Width) - 18, (a.Location.Y - 25), 3, 25)
        Linea6.SetBounds(a.Location.X - 2, a.Location.Y - 25, (a.Width) - 16, 3)
    End Sub

    ''' <summary>
    ''' On Load the sender is the form, so the frame is only placed and hidden. VerificarDatos loads
    ''' ds because CargarDatos starts True. Primero calls VerificarDatos again, but the flag is
    ''' already False by then, so no second query runs.
    ''' </summary>
    Private Sub TipoGasto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MoverLinea(sender, False)
        Limpiar()
        Texto()
        AsignarEventos(Me)
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        Primero()
    End Sub

    ''' <summary>
    ''' The bindings are cleared first so typing a new record does not overwrite the bound row. The
    ''' new, empty myDataSet has no "TipoGasto" table, so the grid's DataSource becomes Nothing and
    ''' the grid appears empty. CargarColumnas or MakeDataSet attach a table again later. Any
    ''' exception is ignored.
    ''' </summary>
    Sub Nuevo()
        Try
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TextBox4.DataBindings.Clear()

            Limpiar()
            ' "0" marks an unsaved header. TextBox2_Validated overwrites it with the lookup
            ' result, and the detail save in txtFocus_GotFocus refuses to run while
            ' Val(TextBox1.Text) is 0.
            TextBox1.Text = "0"

            TextBox2.Focus()
            DeshabilitarBotones()

            MakeTable()
            MakeDataStyle()

            myDataSet = New DataSet("TipoGasto")
            DataGrid1.DataSource = myDataSet.tables("TipoGasto")
        Catch

            'Ignore this exception

        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The code box becomes read-only because the update identifies the record by TextBox2. The
    ''' changed caption is what makes Grabar choose the update path.
    ''' </summary>
    Sub Modificar()
        Try
            TextBox2.ReadOnly = True
            TextBox2.Focus()
            DeshabilitarBotones()

            cmdGrabar.Text = "&Grabar Mod."

        Catch

            'Ignore this exception

        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The mode is decided by the caption of cmdGrabar. The Si radio gives Determinante 1, and
    ''' anything else gives 0.
    ''' </summary>
    Sub Grabar()
        Dim Determinante As Integer

        If Si.Checked Then
            Determinante = 1
        Else
            Determinante = 0
        End If

        If cmdGrabar.Text = "&Grabar" Then
            ' Insertar returns the new code, which becomes the current code in TextBox1. A result
            ' greater than 0 means success.
            TextBox1.Text = sentTipoGasto.Insertar(TextBox2.Text.Trim, TextBox3.Text.Trim, Determinante, Principal.UsuCodigo, Principal.EmpCodigo)

            If TextBox1.Text > 0 Then
                Mensaje("Registro grabado correctamente")
            Else
                Mensaje("El registro no se ha grabado")
                Limpiar()
            End If
        End If

        ' This check runs after the insert branch. The insert path never changes the caption, and
        ' the update path resets it only after its own check, so each save runs exactly one
        ' branch.
        If cmdGrabar.Text = "&Grabar Mod." Then
            If sentTipoGasto.Modificar(TextBox2.Text.Trim, TextBox3.Text.Trim, Determinante, Principal.UsuCodigo, Principal.EmpCodigo) Then
                Mensaje("Registro modificado correctamente")
            Else
                Mensaje("Registro no se ha modificado")
            End If

            cmdGrabar.Text = "&Grabar"
        End If

        ' Forcing a reload lets the next navigation include the new or changed record.
        ' VerificarDatos then positions ds on the code now in TextBox1.
        CargarDatos = True
        HabilitarBotones()
        TextBox2.ReadOnly = False
        cmdNuevo.Focus()

    End Sub
    ''' <summary>
    ''' In modify mode the caption is restored and the displayed values are kept. In new mode the
    ''' fields are cleared. The bindings removed by Nuevo are only restored by the next navigation.
    ''' </summary>
    Sub Cancelar()
        TextBox2.ReadOnly = False
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
        End If

        HabilitarBotones()
        CargarDatos = True
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation in a modal dialog, then deletes by the code in TextBox1. A False
    ''' result is reported as blocked by related data. The dialog is disposed whatever the answer.
    ''' </summary>
    Sub Eliminar()
        Dim frmM As New frmMensaje

        frmM.lblMensaje.Text = "Desea eliminar el Tipo de Gasto  " & TextBox3.Text & ""

        frmM.ShowDialog()

        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentTipoGasto.Eliminar(TextBox1.Text.Trim) Then
                CargarDatos = True
                Limpiar()
                Mensaje("Registro eliminado correctamente")
            Else
                Mensaje("El registro no se ha eliminado para proteger datos relacionados")
            End If

        End If
        frmM.Dispose()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        Buscar()
    End Sub

    ''' <summary>
    ''' Opens the search form filled with code, number and description from TIPOGASTO for the
    ''' current company. On OK, the chosen code goes into TextBox1 before rebinding, because
    ''' AsignarDataBindsBuscar reads TextBox1 to load the detail grid.
    ''' </summary>
    Sub Buscar()
        Dim frmBus As New Buscar
        Dim fnc As New Funcion.Funcion

        frmBus.Text = "Empresa"
        frmBus.Cargar_Datos(fnc.Buscar("CODTIPOGASTO", "NUMTIPOGASTO", "DESTIPOGASTO", "TIPOGASTO", Principal.EmpCodigo, 1, ""))

        frmBus.ShowDialog()

        If frmBus.DialogResult = System.Windows.Forms.DialogResult.OK Then
            Dim BusResult As Parametros
            BusResult = frmBus.ResultadoBusqueda
            TextBox1.Text = BusResult.CodBuscar
            AsignarDataBindsBuscar(BusResult.CodBuscar)
        End If

        frmBus.Dispose()
    End Sub

    Sub Siguiente()
        VerificarDatos()
        ' The binding manager clamps the position to the valid range, so Next on the last record
        ' stays there and Previous on the first stays at 0.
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
        ' With an empty table, Count - 1 is -1, which the binding manager clamps to 0.
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Reloads ds only when flagged, trying to keep the same record on screen. The code currently
    ''' in TextBox1 is searched for in the fresh rows. If it is 0 or no longer present, the previous
    ''' index is reused instead.
    ''' </summary>
    Sub VerificarDatos()
        If CargarDatos Then
            Dim CodActual As Double = Val(TextBox1.Text)
            Dim PosActual As Integer = 0
            ' Before the first load, ds has no "Table", so the starting index is 0.
            If ds.Tables.Contains("Table") Then
                PosActual = Me.BindingContext(ds, "Table").Position
            End If
            ' ds is replaced by a new object, which gets its own binding manager starting at row
            ' 0. That is why the position is set explicitly at the end.
            ds.Clear()
            ds = sentTipoGasto.DsRecorrerCodigo(Principal.EmpCodigo)
            CargarDatos = False
            ' Example: if code 7 was at index 2 and an insert placed a row before it, the loop
            ' finds 7 at index 3 and the form stays on code 7. Appending "" turns a DBNull code
            ' into an empty string, which Val reads as 0.
            If CodActual <> 0 Then
                Dim i As Integer
                For i = 0 To ds.Tables("Table").Rows.Count - 1
                    If Val(ds.Tables("Table").Rows(i)("CODTIPOGASTO") & "") = CodActual Then
                        PosActual = i
                        Exit For
                    End If
                Next
            End If
            Me.BindingContext(ds, "Table").Position = PosActual
        End If
    End Sub

    ''' <summary>
    ''' TextBox1 is bound to ds so it follows the navigation position. Its code then selects the
    ''' record loaded into DsMover and the detail lines loaded into the grid. The parameter ds hides
    ''' the field of the same name.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox4.Text = ""

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        'ACA BINDEAR LOS CONTROLES CON EL DATASET.
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODTIPOGASTO"))
        DsMover.Dispose()
        DsMover.Clear()

        ' TextBox1 was bound just above, so its Text already holds the code of the current ds row
        ' when it is read here and in CargarColumnas.
        DsMover = sentTipoGasto.DsRecorrerDescripcion(Val(TextBox1.Text.Trim), Principal.EmpCodigo)

        CargarColumnas(Val(TextBox1.Text.Trim))

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMTIPOGASTO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESTIPOGASTO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))


        ' Removes surrounding spaces from the values just displayed by the bindings.
        TextBox1.Text = TextBox1.Text.Trim()
        TextBox2.Text = TextBox2.Text.Trim()
        TextBox3.Text = TextBox3.Text.Trim()
        TextBox4.Text = TextBox4.Text.Trim()

    End Sub

    ''' <summary>
    ''' Same as AsignarDataBinds, but TextBox1 is not bound to ds, because the record comes from the
    ''' search rather than the navigation position. Setting CargarDatos makes the next navigation
    ''' reload ds and place it on this code through VerificarDatos.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox4.Text = ""

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()

        DsMover = sentTipoGasto.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)
        CargarColumnas(Val(TextBox1.Text.Trim))

        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMTIPOGASTO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESTIPOGASTO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))

        TextBox1.Text = TextBox1.Text.Trim()
        TextBox2.Text = TextBox2.Text.Trim()
        TextBox4.Text = TextBox4.Text.Trim()
        TextBox3.Text = TextBox3.Text.Trim()

        CargarDatos = True
    End Sub

    ''' <summary>
    ''' TextBox4 holds PRIORIDAD. A value of 0, including an empty box, selects No, and 1 selects
    ''' Si. Any other value leaves the radios unchanged.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If Val(TextBox4.Text) = 0 Then
            No.Checked = True
        End If
        If Val(TextBox4.Text) = 1 Then
            Si.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in either radio button jumps to the save button.
    ''' </summary>
    Private Sub Si_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress, No.KeyPress
        Dim letra As Short
        letra = Asc(e.KeyChar)
        Select Case letra
            Case 13 'enter
                cmdGrabar.Focus()
        End Select
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        ' textboxs tipo MAYUSCULA Y NÚMEROS
        Dim letra As Short = Asc(e.KeyChar)
        ' A key whose character is not in Principal.StringCadena is swallowed through e.Handled.
        ' Enter is tested only after this filter, so it moves focus only if Chr(13) is part of
        ' StringCadena; the same holds for Backspace.
        If InStr(Principal.StringCadena, Chr(letra)) = 0 Then
            letra = 0
        Else
            Select Case letra
                Case 13
                    TextBox3.Focus()
            End Select
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        ' textboxs tipo MAYUSCULA 
        Dim letra As Short = Asc(e.KeyChar)
        ' The same filter as TextBox2. An accepted Enter moves to the No radio.
        If InStr(Principal.StringCadena, Chr(letra)) = 0 Then
            letra = 0
        Else
            Select Case letra
                Case 13
                    No.Focus()
            End Select
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' An empty code is rejected and refocused. The duplicate lookup runs only in new mode, which
    ''' means save is enabled and the caption is "&amp;Grabar".
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text = "" Then
            Mensaje("Debe de cargar un código")
            TextBox2.Focus()
        Else
            If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
                If TextBox2.Text.Length = 0 Then Exit Sub
                ' Validar_Tabla returns the CODTIPOGASTO of an existing NUMTIPOGASTO, or 0. The
                ' result goes straight into TextBox1, so a new code leaves it at 0, and an
                ' existing one triggers Limpiar and clears the entry.
                TextBox1.Text = sentFuncion.Validar_Tabla("CODTIPOGASTO", "TIPOGASTO", "NUMTIPOGASTO", TextBox2.Text, Principal.EmpCodigo)

                If TextBox1.Text = 0 Then
                    Mensaje("Código Nuevo!!!")
                    TextBox4.Focus()
                Else
                    Mensaje("Código Existe..!!!")
                    Limpiar()
                    TextBox2.Focus()
                End If
            Else

            End If
        End If


    End Sub

    ''' <summary>
    ''' Up and Down cycle focus through TextBox2, TextBox3 and the No radio.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox3.Focus()
        Else
            If e.KeyCode = Keys.Up Then
                No.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            No.Focus()
        Else
            If e.KeyCode = Keys.Up Then
                TextBox2.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves the focus frame onto whichever detail field receives focus.
    ''' </summary>
    Private Sub TextBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        MoverLinea(sender, True)
    End Sub
    ''' <summary>
    ''' The same character filter for the detail code. An accepted Enter moves on to the description
    ''' and then to the account.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        'textboxs tipo MAYUSCULA Y NÚMEROS
        Dim letra As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(letra)) = 0 Then
            letra = 0
        Else
            Select Case letra
                Case 13
                    TextBox6.Focus()
            End Select
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        'textboxs tipo MAYUSCULA Y NÚMEROS
        Dim letra As Short = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(letra)) = 0 Then
            letra = 0
        Else
            Select Case letra
                Case 13
                    TxtConta1.Focus()
            End Select
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub

#Region "Clases privadas"

    ''' <summary>
    ''' Replaces tableGasto with a new, detached, empty table. The four column names must match the
    ''' MappingName values in MakeDataStyle and the names used in MakeDataSet, Check and
    ''' CargarColumnas.
    ''' </summary>
    Private Sub MakeTable()
        tableGasto = New DataTable("TipoGasto")

        Dim Col_Cod_Det As New DataColumn("Codigo", GetType(String))
        Dim Col_Des_Det As New DataColumn("Descripcion", GetType(String))
        Dim Col_PlaCta_Det As New DataColumn("Plan de Cuentas", GetType(String))
        Dim Col_Pred_Det As New DataColumn("Predeterminado", GetType(Boolean))

        tableGasto.Columns.Add(Col_Cod_Det)
        tableGasto.Columns.Add(Col_Des_Det)
        tableGasto.Columns.Add(Col_PlaCta_Det)
        tableGasto.Columns.Add(Col_Pred_Det)
    End Sub

    ''' <summary>
    ''' Local copy of the detail lines shown in the grid. Grid row Linea - 1 is table row Linea - 1.
    ''' </summary>
    Private tableGasto As DataTable = New DataTable("TipoGasto")
    ''' <summary>
    ''' Declared as Object, so calls on it such as Tables and tables are resolved late.
    ''' </summary>
    Dim myDataSet As Object = New DataSet("myDataSet")
    ''' <summary>
    ''' The 1-based grid row last clicked, or -1 when no row is chosen. DataGrid1_MouseUp sets it;
    ''' saving, deleting and CmdNuevo1 reset it.
    ''' </summary>
    Dim Linea As Decimal = -1

    Private FilaElegida As Integer
    ''' <summary>
    ''' 0 means the detail editors hold a new line. 2 means they hold grid row Linea for editing.
    ''' </summary>
    Private EstadoDetalle As Integer

    ''' <summary>
    ''' Updates the local grid after a detail has been saved. In edit mode it overwrites row Linea -
    ''' 1 and returns to insert state. Otherwise it appends a row. Either way Predeterminado is
    ''' written as False.
    ''' </summary>
    Private Sub MakeDataSet()
        If myDataSet.Tables.Contains("TipoGasto") = False Then

            myDataSet.Tables.Add(tableGasto)

        End If

        If EstadoDetalle = 2 Then
            ' Example: Linea 3 updates table row index 2.
            tableGasto.Rows(Convert.ToInt32((Linea - 1)))("Codigo") = TextBox5.Text.Trim()
            tableGasto.Rows(Convert.ToInt32((Linea - 1)))("Descripcion") = TextBox6.Text.Trim()
            tableGasto.Rows(Convert.ToInt32((Linea - 1)))("Plan de Cuentas") = TxtConta1.Cuenta
            tableGasto.Rows(Convert.ToInt32((Linea - 1)))("Predeterminado") = False

            Linea = -1
            EstadoDetalle = 0
            Exit Sub
        End If


        Dim NumeroFila As Integer
        ' Example: with 4 rows, NumeroFila is 5, and the row just added is at index 4 (NumeroFila
        ' - 1).
        NumeroFila = tableGasto.Rows.Count + 1
        Dim newRow As DataRow
        newRow = tableGasto.NewRow()

        tableGasto.Rows.Add(newRow)

        tableGasto.Rows(NumeroFila - 1)("Codigo") = TextBox5.Text.Trim()
        tableGasto.Rows(NumeroFila - 1)("Descripcion") = TextBox6.Text.Trim()
        tableGasto.Rows(NumeroFila - 1)("Plan de Cuentas") = TxtConta1.Cuenta
        tableGasto.Rows(NumeroFila - 1)("Predeterminado") = False

    End Sub

    ''' <summary>
    ''' Builds the grid layout. Column widths are 60, 190, 125 and 45, and only the Pre. check box
    ''' column is editable. MappingName "TipoGasto" ties the style to tableGasto's name.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim GridTableStyle As DataGridTableStyle = New DataGridTableStyle()
        GridTableStyle.MappingName = "TipoGasto"
        GridTableStyle.AlternatingBackColor = Color.LightGray

        Dim Col_Cod_Det As New DataGridTextBoxColumn()
        Col_Cod_Det.MappingName = "Codigo"
        Col_Cod_Det.HeaderText = "Código"
        Col_Cod_Det.Width = 60
        Col_Cod_Det.ReadOnly = True
        GridTableStyle.GridColumnStyles.Add(Col_Cod_Det)


        Dim Col_Des_Det As New DataGridTextBoxColumn()
        Col_Des_Det.MappingName = "Descripcion"
        Col_Des_Det.HeaderText = "Descripción"
        Col_Des_Det.Width = 190
        Col_Des_Det.ReadOnly = True
        GridTableStyle.GridColumnStyles.Add(Col_Des_Det)

        Dim Col_cCta_Det As New DataGridTextBoxColumn()
        Col_cCta_Det.MappingName = "Plan de Cuentas"
        Col_cCta_Det.HeaderText = "Plan de Cuentas"
        Col_cCta_Det.Width = 125
        Col_cCta_Det.ReadOnly = True
        GridTableStyle.GridColumnStyles.Add(Col_cCta_Det)

        Dim Col_Pred_Det As New DataGridBoolColumn()
        Col_Pred_Det.MappingName = "Predeterminado"
        Col_Pred_Det.HeaderText = "Pre."
        Col_Pred_Det.Width = 45
        Col_Pred_Det.ReadOnly = False
        GridTableStyle.GridColumnStyles.Add(Col_Pred_Det)


        GridTableStyle.SelectionBackColor = Color.PaleTurquoise
        GridTableStyle.RowHeadersVisible = False
        GridTableStyle.AllowSorting = False
        DataGrid1.AllowSorting = False

        ' This method runs repeatedly. The collection would not accept a second style with the
        ' same mapping name, so the old style is cleared first.
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(GridTableStyle)
        DataGrid1.AllowSorting = False
    End Sub

    ''' <summary>
    ''' Widens the last grid column to fill the free width. If the grid's source is not a DataTable
    ''' with columns, the count is 0 and the final resize falls into the empty Catch.
    ''' Suma_Ancho_Clientes is never assigned, so it adds 0.
    ''' </summary>
    Private Sub EstirarColumna()
        Dim CantidadDeColumnas As Integer

        Dim dt As DataTable = DirectCast(DataGrid1.DataSource, DataTable)
        Try
            CantidadDeColumnas = dt.Columns.Count
        Catch e As System.Exception
            CantidadDeColumnas = 0
        End Try

        Dim Suma_Ancho_Clientes As Integer

        Dim Ancho_DataGrid As Integer


        ' Example: a client width of 400 with 5 rows gives a target of 431. With 7 or more rows
        ' the target is 414.
        If tableGasto.Rows.Count < 7 Then
            Ancho_DataGrid = DataGrid1.ClientSize.Width - Suma_Ancho_Clientes - 4 + 35
        Else
            Ancho_DataGrid = DataGrid1.ClientSize.Width - Suma_Ancho_Clientes - 4 + 18

        End If
        ' Sums the row header width and every column but the last. If that sum plus the last
        ' column's current width already exceeds the target, the width is left alone.
        Dim Largo_Columnas As Integer = DataGrid1.TableStyles("TipoGasto").RowHeaderWidth
        Dim x As Integer
        For x = 0 To CantidadDeColumnas - 2
            Largo_Columnas = Largo_Columnas + DataGrid1.TableStyles("TipoGasto").GridColumnStyles(x).Width
        Next

        Try
            If Largo_Columnas < Ancho_DataGrid Then
                DataGrid1.TableStyles("TipoGasto").GridColumnStyles(CantidadDeColumnas - 1).Width = Ancho_DataGrid - Largo_Columnas
            End If
        Catch e As System.Exception
        End Try
    End Sub

#End Region

    Private Sub DataGrid1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseMove
        ' Set the Cursor to use to set the size of a column if 
        ' the location of the cursor satisfies the condition
        ' being resized.
        Dim hti As DataGrid.HitTestInfo
        Dim dg4 As DataGrid
        dg4 = CType(sender, DataGrid)

        hti = dg4.HitTest(e.X, e.Y)

        If hti.Type = DataGrid.HitTestType.ColumnResize Then
        End If
    End Sub

    ''' <summary>
    ''' Records the clicked row in Linea. A click on the Pre. column also stores the default line in
    ''' the database. The clicked line is then loaded into the detail editors for editing. Any
    ''' exception is swallowed. For example, a click below the rows gives Row -1, so Linea becomes
    ''' 0, which EliminarColumna treats as no selection.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        Try
            Dim hti As DataGrid.HitTestInfo
            Dim dg4 As DataGrid
            dg4 = CType(sender, DataGrid)
            '----------------------------------------------------
            hti = dg4.HitTest(e.X, e.Y)
            Linea = hti.Row + 1
            '----------------------------------------------------
            If hti.Column = 3 Then
                ' The first call writes PREDETERMINADO 0 for the user and company. Only if it
                ' succeeds does the second call write 1 for the clicked line.
                If sentFuncion.EstablerPrioridad("TIPOGASTODET", Principal.UsuCodigo, Principal.EmpCodigo, "CODUSUARIO", "FECGRA", "codempresa", _
                                                 "PREDETERMINADO", 0) Then
                    ' The clicked detail code is placed in single quotes, with any quote inside it
                    ' doubled, and followed by an extra CODEMPRESA clause. All of this is passed
                    ' as one value matched against NUMTIPOGASTODET.
                    sentFuncion.EstablerPrioridad("TIPOGASTODET", Principal.UsuCodigo, _
                          "'" & Replace(DataGrid1.Item(hti.Row, 0) & "", "'", "''") & "' AND CODEMPRESA = " & _
                          Principal.EmpCodigo & "" _
                          , "CODUSUARIO", "FECGRA", "NUMTIPOGASTODET", "PREDETERMINADO", 1)


                    Mensaje("Se estableció el predeterminado")
                Else
                    Mensaje("Ocurrió un error al establecer el predeterminado")
                End If
                ' Check without an argument marks only row Linea - 1 in the local table, so the
                ' grid matches the stored default without a reload.
                Check()

            End If
            '----------------------------------------------------

            EstadoDetalle = 2

            ' Loads columns 0 to 2 of the clicked row into the editors. With EstadoDetalle at 2,
            ' the next commit updates this line instead of inserting one.
            TextBox5.Text = DataGrid1.Item(hti.Row, 0)
            TextBox6.Text = DataGrid1.Item(hti.Row, 1)
            TxtConta1.Text = DataGrid1.Item(hti.Row, 2)
            TxtConta1.SetText(TxtConta1.Text)

            DataGrid1.Select(hti.Row)
            TextBox6.Focus()

        Catch
        Finally

        End Try
    End Sub

    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)


        ' Get the location of the cursor.
        ' Capture the location of the mouse.
        Dim P As System.Drawing.Point = New System.Drawing.Point(e.X, e.Y)

        ' Call HitTest on the location of the cursor on a mouse button click.
        Dim hti As DataGrid.HitTestInfo

        ' If the SHIFT key is pressed (and SHIFT is pressed down), indicating that
        ' a range selection is being requested.
        Dim Shift As Boolean = (Control.ModifierKeys And Keys.Shift) = Keys.Shift
        Dim Ctrl As Boolean = (Control.ModifierKeys And Keys.Control) = Keys.Control
        hti = DataGrid1.HitTest(P)
        ' If a row header was selected (and the user is not making an additional selection 
        ' or a range selection), clear the selected columns.
        If ((hti.Type = DataGrid.HitTestType.RowHeader) AndAlso (Shift = False) AndAlso (Ctrl = False)) Then
            ColSelections.Clear()
            Invalidate()
            ' if a column header is selected, add or remove from selections (without the CTRL-key down)
        ElseIf (hti.Type = DataGrid.HitTestType.ColumnHeader) Then
            ' If the cell clicked is not the current cell and if there are 
            ' any already selected columns, select a range of columns.
            If (Shift AndAlso ColSelections.Count > 0) Then
                Dim LastColumnSelected As Integer = CInt(ColSelections(ColSelections.Count - 1))
                If hti.Column > LastColumnSelected Then
                    Dim i As Integer = LastColumnSelected + 1
                    While i <= hti.Column
                        If Not ColSelections.Contains(i) Then
                            ColSelections.Add(i)
                        End If
                        i += 1
                    End While
                ElseIf hti.Column < LastColumnSelected Then
                    Dim i As Integer = LastColumnSelected - 1
                    While i >= hti.Column
                        If Not ColSelections.Contains(i) Then
                            ColSelections.Add(i)
                        End If
                        i -= 1
                    End While
                End If
                ' Otherwise, add/remove the selected cell to the
                ' collection of selected grid columns.
            Else
                If Ctrl Then
                    If ColSelections.Contains(hti.Column) Then
                        ColSelections.Remove(hti.Column)
                    Else
                        ColSelections.Add(hti.Column)
                    End If
                Else
                    ' Clear all current selections
                    ColSelections.Clear()
                    ClearRowSelections(DataGrid1)
                    ColSelections.Add(hti.Column)
                End If
            End If
            ' Redraw the datagrid.
            Invalidate()
            Return
        Else
            ' Clicked somewhere other than header, so if a column 
            ' was selected make it unselected.
            If ColSelections.Count > 0 And Shift = False And Ctrl = False Then
                ColSelections.Clear()
                Invalidate()
            End If
        End If
        MyBase.OnMouseDown(e)
        ' If a column was selected and we then clicked on a cell or a 
        ' row in the grid, make the columns unselected.
        If (Shift = False) And (Ctrl = False) And Me.DataGrid1.IsSelected(DataGrid1.CurrentRowIndex) Then
            If ColSelections.Count > 0 Then
                ColSelections.Clear()
                Invalidate()
            End If
        End If
        ' Disable the extra downarrow when tabbing to the first column
        ' in the DataGrid.
        DataGrid1.AllowNavigation = False
        ' Disable the sorting feature of the DataGrid. Otherwise, when an
        ' attempt to select the whole table by clicking the table 
        ' header is made, the table will be sorted instead.
        DataGrid1.AllowSorting = False
        DataGrid1.AllowDrop = False
    End Sub
    ''' <summary>
    ''' Walks the rows of the grid's DataTable source and unselects any selected row. The source
    ''' must be a DataTable, or the DirectCast fails.
    ''' </summary>
    Private Sub ClearRowSelections(ByVal datag As DataGrid)
        Dim R As Integer = 0
        Dim dt As DataTable = DirectCast(datag.DataSource, DataTable)
        While R < dt.Rows.Count
            If (datag.IsSelected(R)) Then
                datag.UnSelect(R)
            End If
            R += 1
        End While
    End Sub

    Dim _colSelections As ArrayList

    ''' <summary>
    ''' Indexes of the grid columns held as selected.
    ''' </summary>
    Public ReadOnly Property ColSelections() As ArrayList
        Get
            Return _colSelections
        End Get
    End Property

    ''' <summary>
    ''' With a nonzero argument, only that row index is marked as default, so index 0 can only be
    ''' chosen through Linea. Without one, only row Linea - 1 is marked, and every other row is
    ''' cleared.
    ''' </summary>
    Private Sub Check(Optional ByVal Valor_A_Cambiar As Integer = 0)
        If Valor_A_Cambiar <> 0 Then
            Dim ik As Integer
            For ik = 0 To tableGasto.Rows.Count - 1
                tableGasto.Rows(ik)("Predeterminado") = False
            Next
            tableGasto.Rows(Valor_A_Cambiar)("Predeterminado") = True
        Else

            Dim VerificarSiHay As Boolean
            VerificarSiHay = False
            Dim ik As Integer
            For ik = 0 To tableGasto.Rows.Count - 1
                If ik = Linea - 1 Then
                    tableGasto.Rows(ik)("Predeterminado") = True
                    VerificarSiHay = True
                Else
                    tableGasto.Rows(ik)("Predeterminado") = False
                End If
            Next
            ' If Linea points at no row (for example -1), the first row becomes the default
            ' instead. On an empty table the error is swallowed.
            If VerificarSiHay = False Then
                Try
                    tableGasto.Rows(0)("Predeterminado") = True
                Catch e As System.Exception
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid with the detail lines of header Cabecera. The rows are read one by one from
    ''' a data reader into tableGasto. Whatever happens, the Finally block rebuilds the style and
    ''' rebinds the grid.
    ''' </summary>
    Public Sub CargarColumnas(ByVal Cabecera As Integer)
        Try

            Dim iCuantos As Long = 0

            If myDataSet.Tables.Contains("TipoGasto") = False Then
                MakeTable()
                myDataSet.Tables.Add(tableGasto)
            End If

            ' Clearing keeps the table object itself, so the existing grid binding and style
            ' remain valid.
            tableGasto.Rows.Clear()
            Try

                ' A failure while reading shows a message and leaves whatever rows were copied
                ' before the error.
                Dim dataReaderDeTipoGasto As SqlClient.SqlDataReader = sentTipoGasto.DescripcionDet(Cabecera)

                Do While dataReaderDeTipoGasto.Read = True
                    Dim NumeroFila As Integer
                    NumeroFila = tableGasto.Rows.Count + 1
                    Dim newRow As DataRow
                    newRow = tableGasto.NewRow()
                    tableGasto.Rows.Add(newRow)

                    tableGasto.Rows(NumeroFila - 1)("Codigo") = dataReaderDeTipoGasto.Item("NUMTIPOGASTODET")
                    tableGasto.Rows(NumeroFila - 1)("Descripcion") = dataReaderDeTipoGasto.Item("DESTIPOGASTODET")
                    tableGasto.Rows(NumeroFila - 1)("Plan de Cuentas") = dataReaderDeTipoGasto.Item("PLANCUENTAS")
                    tableGasto.Rows(NumeroFila - 1)("Predeterminado") = dataReaderDeTipoGasto.Item("PREDETERMINADO")


                Loop
                dataReaderDeTipoGasto.Close()
            Catch e As System.Exception
                Mensaje("Ocurrió un error al cargar el detalle")
            End Try

        Catch

            'Ignore this exception


        Finally
            ' Runs even after an error, so the grid always ends up bound to myDataSet's
            ' "TipoGasto" table. That table is tableGasto once the check above has attached it.
            MakeDataStyle()
            DataGrid1.DataSource = myDataSet.tables("TipoGasto")
        End Try

    End Sub



    ''' <summary>
    ''' Reloads the detail grid for the header code currently in TextBox1.
    ''' </summary>
    Private Sub CmdCargar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCargar1.Click
        CargarColumnas(Val(TextBox1.Text))
    End Sub

    ''' <summary>
    ''' This hidden box is the commit point for a detail line. GrabarColumnas and Enter in TxtConta1
    ''' set its Text to "linea" and give it focus. Both fields must be filled, and the header must
    ''' already have a code. The account code comes from TxtConta1.Tag, which account validation or
    ''' the account search sets.
    ''' </summary>
    Private Sub txtFocus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFocus.GotFocus
        If TextBox5.Text = "" Then
            Mensaje("Debe cargar un código as su descripción")
            TextBox5.Focus()
        ElseIf TextBox6.Text = "" Then
            Mensaje("Debe cargar una descripción")
            TextBox6.Focus()
        Else
            ' A header that is not yet saved has code 0, so its detail lines cannot be stored.
            If Val(TextBox1.Text) <> 0 Then
                Dim Grabado As Boolean = False
                ' EstadoDetalle picks insert (0) or update (2). With any other value nothing is
                ' saved and Grabado stays False.
                If EstadoDetalle = 0 Then
                    If sentTipoGasto.InsertarDet(Val(TextBox1.Text), TextBox5.Text, TextBox6.Text, Principal.UsuCodigo, Principal.EmpCodigo, TxtConta1.Tag) > 0 Then
                        Grabado = True
                        Mensaje("Registro guardado correctamente")
                    Else
                        Mensaje("No se ha guardado el registro")
                    End If
                End If

                If EstadoDetalle = 2 Then
                    If sentTipoGasto.ModificarDet(Val(TextBox1.Text), TextBox5.Text, TextBox6.Text, Principal.UsuCodigo, Principal.EmpCodigo, TxtConta1.Tag) Then
                        Grabado = True
                        Mensaje("Registro modificado correctamente")
                    Else
                        Mensaje("El registro no se ha modificado")
                    End If
                End If

                ' The local grid is updated only after the database save succeeded. agregarDetalle
                ' still needs EstadoDetalle and Linea to choose between update and append, and
                ' MakeDataSet resets them afterwards.
                If txtFocus.Text = "linea" Then
                    If Not Grabado Then
                        TextBox5.Focus()
                        Exit Sub
                    End If
                    agregarDetalle()
                    ' The Text acts as a state marker. The If below sees the new value within this
                    ' same call and clears the editors for the next line.
                    txtFocus.Text = "agregarNuevoDetalle()"
                    txtFocus.Focus()
                End If

                ' If the box gains focus while already holding this marker, the line is saved
                ' again and the editors are cleared, without touching the grid.
                If txtFocus.Text = "agregarNuevoDetalle()" Then
                    agregarNuevoDetalle()
                    If FilaElegida <> 0 Then

                    End If

                End If
            Else

                Mensaje("No ha seleccionado ningún Tipo de Gasto")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the saved line into the local table, then rebuilds the style and stretches the last
    ''' column.
    ''' </summary>
    Sub agregarDetalle()
        MakeDataSet()
        MakeDataStyle()
        EstirarColumna()
    End Sub

    ''' <summary>
    ''' Clears the detail editors and returns focus to the detail code. EstadoDetalle and Linea are
    ''' not touched here.
    ''' </summary>
    Sub agregarNuevoDetalle()
        TextBox5.Text = ""
        TextBox6.Text = ""
        TxtConta1.Text = ""

        TextBox5.Focus()
    End Sub

    ''' <summary>
    ''' Up and Down cycle focus among the detail code, the description and the account.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtConta1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox6.Focus()
        End If

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtConta1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Switches the detail editors back to inserting a new line. The grid selection is dropped, so
    ''' a later save cannot overwrite a row.
    ''' </summary>
    Private Sub CmdNuevo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        TextBox5.Text = ""
        TextBox6.Text = ""
        TxtConta1.Text = ""

        Linea = -1
        EstadoDetalle = 0
        TextBox5.Focus()
    End Sub

    Private Sub CmdGrabar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGrabar1.Click
        GrabarColumnas()
    End Sub


    ''' <summary>
    ''' Triggers the commit in txtFocus_GotFocus by setting the "linea" marker and moving focus
    ''' there.
    ''' </summary>
    Sub GrabarColumnas()
        txtFocus.Text = "linea"
        txtFocus.Focus()

    End Sub


    Private Sub CmdBorrar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        EliminarColumna()
    End Sub


    ''' <summary>
    ''' Requires a clicked row (Linea &gt; 0). After confirmation, it deletes by header code and
    ''' detail code, and only on success removes the matching local row. Example: Linea 2 removes
    ''' table row index 1.
    ''' </summary>
    Private Sub EliminarColumna()
        If Linea <= 0 Then
            Mensaje("No ha selecionado ningún detalle para eliminar")
            Exit Sub
        End If

        Dim frmM As New frmMensaje

        frmM.lblMensaje.Text = "Desea eliminar la descripción " & TextBox6.Text.Trim & "?"

        frmM.ShowDialog()

        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentTipoGasto.EliminarDet(TextBox1.Text, TextBox5.Text, Principal.EmpCodigo) Then
                ' Removing the row from the bound table updates the grid without a reload.
                tableGasto.Rows.RemoveAt(Convert.ToInt32((Linea - 1)))
                Linea = -1
                Mensaje("Registro eliminado correctamente")

                TextBox5.Text = ""
                TextBox6.Text = ""
                EstadoDetalle = 0
                TextBox5.Focus()

            Else
                Mensaje("El registro no se ha eliminado")

            End If

        End If
        frmM.Dispose()
    End Sub

    ''' <summary>
    ''' Looks up the detail code in TIPOGASTODET for the company. A code already in use clears both
    ''' detail fields and refocuses the code box. An empty box skips the check.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If TextBox5.Text <> "" Then
            If TextBox5.Text.Length = 0 Then Exit Sub
            If sentFuncion.Validar_Tabla("CODTIPOGASTODET", "TIPOGASTODET", "NUMTIPOGASTODET", TextBox5.Text, Principal.EmpCodigo) = 0 Then
                Mensaje("Código Nuevo!!!")
                TextBox6.Focus()
            Else
                Mensaje("Código Existe..!!!")
                TextBox5.Text = ""
                TextBox6.Text = ""
                TextBox5.Focus()
            End If
        Else

        End If

    End Sub

    ''' <summary>
    ''' Description of the last account that passed validation.
    ''' </summary>
    Dim DesPlanCuentas As String = ""
    Dim sentencia_where As String

    ''' <summary>
    ''' sender is used late-bound as the TxtConta control. A Cuenta of "0" means no account, so Tag
    ''' becomes 0. Otherwise Tag receives the account code that InsertarDet and ModificarDet later
    ''' send.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated
        If sender.cuenta <> "0" Then
            ' The company value carries an extra "and asentable = 1" clause, so only postable
            ' accounts give a nonzero code here.
            sender.tag = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", sender.Cuenta, Principal.EmpCodigo & "  and asentable = 1")
            If sender.tag = 0 Then
                Mensaje("La cuenta contable no existe, ingrese otra")
                sender.Reset = True
                sender.Mask = sender.Mask
                sender.Focus()
            Else
                ' A second check reads ASENTABLE for the code found. A 0 there keeps focus on the
                ' account.
                If (Val(sentFuncion.Validar_Tabla("ASENTABLE", "PLANCUENTAS", "CODPLANCUENTA", sender.Tag, Principal.EmpCodigo)) = 0) Then
                    Mensaje("La cuenta no es imputable, ingrese otra")
                    sender.focus()
                Else
                    DesPlanCuentas = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", sender.tag, Principal.EmpCodigo)

                End If
            End If
        Else
            DesPlanCuentas = ""
            sender.tag = 0

        End If
    End Sub

    ''' <summary>
    ''' Opens the account search limited to postable accounts. On OK, it sets Tag to the account
    ''' code and puts the account number into Cuenta and into the visible text.
    ''' </summary>
    Sub Buscar_cuenta()
        Dim frmBusCta As New BuscarCuenta
        Dim fnc As New Funcion.Funcion
        frmBusCta.Text = "Buscar Cuenta Contable"
        frmBusCta.CargarConoSinAsentables("  and asentable = 1")

        frmBusCta.Cargar_Datos(fnc.BuscarCuenta(Principal.EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))

        frmBusCta.ShowDialog()
        Dim BusResult As Parametros
        If frmBusCta.DialogResult = System.Windows.Forms.DialogResult.OK Then

            BusResult = frmBusCta.ResultadoBusqueda

            TxtConta1.Tag = Val(BusResult.CodBuscarCuenta)
            TxtConta1.Cuenta = BusResult.NumBuscarCuenta
            TxtConta1.SetText(BusResult.NumBuscarCuenta)


        End If

        frmBusCta.Dispose()
    End Sub

    ''' <summary>
    ''' Up goes to the description and Down goes to the detail code, closing the focus cycle of the
    ''' detail editors.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown
        If e.KeyCode = Keys.Up Then
            TextBox6.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.Down Then
            TextBox5.Focus()
            Exit Sub
        End If

    End Sub


    Private Sub TxtConta1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConta1.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TxtConta1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim letra As Short = Asc(e.KeyChar)
        ' Enter commits the detail line through the txtFocus marker, the same as the save button.
        If letra = 13 Then
            txtFocus.Text = "linea"
            txtFocus.Focus()
        End If
        ' Key 42 is the asterisk, which opens the account search.
        If letra = 42 Then
            Dim DsMover As New DataSet()
            Buscar_cuenta()
        End If
        If letra = 0 Then
            e.Handled = True
        End If
    End Sub


    Private Sub cmdReporte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


End Class
