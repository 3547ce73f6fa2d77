' Shows, adds, changes and deletes a yearly balance for a fixed asset: a revaluation amount, an
' accumulated depreciation and a depreciation quota, in the default currency. The list of asset
' codes in ds is navigated with the form's BindingContext. Each move passes the current CODACTIVO
' to DsRecorrerRevaluoDescripcion and copies the returned detail row into the controls. The
' CargarDatos flag makes the next navigation reload ds after a save, cancel, delete or search. The
' caption of cmdGrabar acts as the mode flag: "&Grabar" inserts a new balance and "&Grabar Mod."
' deletes the stored one and inserts it again. Window state and gradient colours are read from and
' written to ElriVo.xml beside the assembly.
Partial Public Class frmSaldoActivo
    ''' <summary>
    ''' Helper objects created once per form; this form calls sentFuncion and sentRevaluo for
    ''' lookups, periods, inserts and deletes.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Dim sentAFijo As New SentActivoFijo.ActivoFijo
    Dim sentRevaluo As New SentRevaluo.Revaluo
    Dim SentCoeficiente As New SentCoeficiente.Coeficiente
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next call to VerificarDatos reloads ds from the database; it starts True so
    ''' the first load fills the list.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' List of asset codes the navigation buttons move through, always used through its table named
    ''' "Table".
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Detail row for the asset currently shown, replaced on each move or search.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Colour names taken from the two colour pickers; they are written to the XML file when the
    ''' form closes.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Built as "01/01/" and "31/12/" plus a year, so year Y gives the first and last day of Y in
    ''' day/month/year text.
    ''' </summary>
    Dim Fecha_Inicio As String
    Dim Fecha_Fin As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Refresh repaints the form so OnPaintBackground picks up the new colours at once.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name

    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from the top-left picker colour to the
    ''' bottom-right one. Any error while painting is swallowed, and the brush is disposed in
    ''' Finally whether or not it was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pincel As Brush = Nothing
        Try
            ' Initializes the LinearGradientBrush object with a 
            ' rectangle, colors and a linear gradient mode.    
            pincel = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            ' Fills the drawing output with the linear gradent brush.
            e.Graphics.FillRectangle(pincel, Me.ClientRectangle)

        Catch
            'It's here also to avoid an error when the Form is starting.
        Finally
            If Not pincel Is Nothing Then
                pincel.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows a popup that appears on its own, fades at speed 25 and hides itself; every user
    ''' message on this form goes through here.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupTitulo = "ElriVo Contabilidad"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupGosth = True
        WinPopup1.WinPopupAutoHide = True
    End Sub

    ''' <summary>
    ''' Empties the input fields and resets the decimals of the amount boxes. The depreciation quota
    ''' keeps 4 decimals while the two amounts use CANDECIMALESIMPORTE.
    ''' </summary>
    Public Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label2.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = 4

    End Sub

    ''' <summary>
    ''' Hides TextBox1, which holds the internal asset code, and TextBox4/TextBox5, which hold the
    ''' default currency. The ampersands give each button an Alt shortcut.
    ''' </summary>
    Public Sub Texto()

        TextBox1.Visible = False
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
        TextBox4.Visible = False
        TextBox5.Visible = False
    End Sub

    ''' <summary>
    ''' Browse mode: everything except Grabar and Cancelar is enabled. DeshabilitarBotones below is
    ''' the exact opposite, and the two are switched as a pair.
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
    ''' Edit mode: only Grabar and Cancelar are enabled, so the user cannot navigate away from a
    ''' record while it is being entered or changed.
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
    ''' Rewrites the "add" entries under configuration/Usuario in ElriVo.xml next to the executing
    ''' assembly. SaldoActivo gets "1" if the form is maximized and "0" otherwise, and the two
    ''' colour keys get Color1 and Color2. Keys that are not already in the file are not added.
    ''' </summary>
    Private Sub frmSaldoActivo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Guardar el Estado del Formulario en XML
        Dim CurrentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Location As String = CurrentAssembly.Location
        Dim Assemblypath As String = Location
        Assemblypath = System.IO.Path.GetDirectoryName(Location)
        Dim ArchivoXML As System.IO.FileInfo = New System.IO.FileInfo(Assemblypath + "\ElriVo.xml")
        Dim d As New System.Xml.XmlDocument
        d.Load(ArchivoXML.FullName)
        Dim NODO As System.Xml.XmlNode
        For Each NODO In d("configuration")("Usuario")
            If NODO.Name = "add" Then
                If NODO.Attributes.GetNamedItem("key").Value = "SaldoActivo" Then

                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        NODO.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        NODO.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If NODO.Attributes.GetNamedItem("key").Value = "SaldoActivoColor1" Then
                    NODO.Attributes.GetNamedItem("value").Value = Color1
                End If
                If NODO.Attributes.GetNamedItem("key").Value = "SaldoActivoColor2" Then
                    NODO.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        d.Save(ArchivoXML.FullName)
        'Guardar el Estado del Formulario en XML fin
    End Sub

    ''' <summary>
    ''' Reads the same three keys that the Closing handler writes. Only the value "1" maximizes the
    ''' form, and any other value gives a normal window. Colour names are turned back into colours
    ''' by ColorDesdeNombre.
    ''' </summary>
    Public Sub Configuraciones()

        'Cargar Configuraciones de XML
        Dim CurrentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Location As String = CurrentAssembly.Location
        Dim Assemblypath As String = Location
        Assemblypath = System.IO.Path.GetDirectoryName(Location)
        Dim ArchivoXML As System.IO.FileInfo = New System.IO.FileInfo(Assemblypath + "\ElriVo.xml")
        Dim d As New System.Xml.XmlDocument
        d.Load(ArchivoXML.FullName)
        Dim NODO As System.Xml.XmlNode
        For Each NODO In d("configuration")("Usuario")
            If NODO.Name = "add" Then
                If NODO.Attributes.GetNamedItem("key").Value = "SaldoActivo" Then
                    If NODO.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If NODO.Attributes.GetNamedItem("key").Value = "SaldoActivoColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(NODO.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If NODO.Attributes.GetNamedItem("key").Value = "SaldoActivoColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(NODO.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
        'Cargar Configuraciones de XML Fin
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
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

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, not nested containers. It attaches Salir to
    ''' every child so that Escape closes the form. Fonts and colours are chosen by exact runtime
    ''' type name, so a control of a derived type with another name keeps its own style. Each size
    ''' is the matching global TAMANO value plus 0.25 points.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim sentFuncion1 As New Funcion.Funcion
        Dim TamanoLetra1 As System.Single = TAMANO1 + 0.25
        Dim TamanoLetra2 As System.Single = TAMANO2 + 0.25
        Dim TamanoLetra3 As System.Single = TAMANO3 + 0.25
        Dim TamanoLetra4 As System.Single = TAMANO4 + 0.25
        Dim Ctrl As Windows.Forms.Control

        For Each Ctrl In elControl.Controls
            AddHandler Ctrl.KeyPress, AddressOf Salir
            If Ctrl.GetType().Name = "TextBox" Or Ctrl.GetType().Name = "RadioButton" Or Ctrl.GetType().Name = "TxtConta" Or Ctrl.GetType().Name = "ComboBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(sentFuncion1.ColorRed(CONCOLOR1), sentFuncion1.ColorGreen(CONCOLOR1), sentFuncion1.ColorBlue(CONCOLOR1))
            End If
            If Ctrl.GetType().Name = "Label" Or Ctrl.GetType().Name = "GroupBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", TamanoLetra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(sentFuncion1.ColorRed(CONCOLOR2), sentFuncion1.ColorGreen(CONCOLOR2), sentFuncion1.ColorBlue(CONCOLOR2))
            End If
            If Ctrl.GetType().Name = "CheckBox" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", TamanoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(sentFuncion1.ColorRed(CONCOLOR4), sentFuncion1.ColorGreen(CONCOLOR4), sentFuncion1.ColorBlue(CONCOLOR4))
            End If
            If Ctrl.GetType().Name = "Button" Then
                Ctrl.Font = New Font("Microsoft Sans Serif", TamanoLetra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = Color.FromArgb(sentFuncion1.ColorRed(CONCOLOR3), sentFuncion1.ColorGreen(CONCOLOR3), sentFuncion1.ColorBlue(CONCOLOR3))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Character code 27 is Escape.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim b As Short
        b = Asc(e.KeyChar)

        If b = 27 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Event wiring and styling run first. VerificarDatos then loads ds and shows its first record
    ''' before the saved window state and colours are applied. TextBox4 and TextBox5 are emptied
    ''' before MonedaPredeterminada binds them, so an empty TextBox4 afterwards means no default
    ''' currency was found.
    ''' </summary>
    Private Sub frmSaldoActivo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        HabilitarBotones()
        VerificarDatos()
        Configuraciones()
        TextBox4.Text = ""
        TextBox5.Text = ""
        PonerPeriodo()
        MonedaPredeterminada()
        Refresh()
    End Sub

    ''' <summary>
    ''' Removes the bindings so that typing no longer changes ds or DsMover, then enters edit mode.
    ''' cmdGrabar keeps its "&amp;Grabar" caption, which sends Grabar down the insert branch. Any
    ''' exception is ignored.
    ''' </summary>
    Public Sub Nuevo()

        Try
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            Label2.DataBindings.Clear()
            TextBox2.Focus()
            DeshabilitarBotones()
        Catch

        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Locks the asset number so the record being changed keeps its identity. The "&amp;Grabar
    ''' Mod." caption sends Grabar down the modify branch, and Grabar or Cancelar restores the
    ''' caption.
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

    ''' <summary>
    ''' CDate throws if the company's period start is not a readable date. Fecha_Inicio and
    ''' Fecha_Fin are set to the previous calendar year, and Grabar later replaces them with the
    ''' year typed in TextBox3.
    ''' </summary>
    Public Sub PonerPeriodo()

        Dim ConsultaPeriodo As String
        ConsultaPeriodo = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
        Dim ConsultaPeriodoF As String
        ConsultaPeriodoF = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
        Dim ConsultaPeriodoAnio As Long

        ConsultaPeriodoAnio = CDate(ConsultaPeriodo).Year

        Fecha_Inicio = "01/01/" & Now.Year - 1
        Fecha_Fin = "31/12/" & Now.Year - 1
    End Sub

    ''' <summary>
    ''' Predeterminado returns a DataSet whose table "Table" holds the default currency for the
    ''' company. TextBox5 shows its description, and TextBox4 shows its number and carries its code
    ''' in Tag. That code is what Grabar passes to the insert.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim DsMonedaPredeterminada As New DataSet

        Try
            DsMonedaPredeterminada = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            TextBox4.DataBindings.Clear()
            TextBox4.DataBindings.Clear()
            TextBox5.DataBindings.Add(New Binding("Text", DsMonedaPredeterminada, "Table.DESMONEDA"))
            TextBox4.DataBindings.Add(New Binding("Text", DsMonedaPredeterminada, "Table.NUMMONEDA"))
            TextBox4.DataBindings.Add(New Binding("Tag", DsMonedaPredeterminada, "Table.CODMONEDA"))
        Catch

        Finally
            ' Runs whether or not the query failed: an empty TextBox4 is treated as having no
            ' default currency.
            If TextBox4.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    Public Sub Grabar()

        ' The balance always covers a full calendar year taken from TextBox3; for example a year Y
        ' is stored as "01/01/Y" to "31/12/Y".
        Fecha_Inicio = "01/01/" & TextBox3.Text
        Fecha_Fin = "31/12/" & TextBox3.Text


        ' A save is refused when there is no default currency, because its code in TextBox4.Tag is
        ' sent to the insert for both currency arguments.
        If TextBox4.Text = "" Then
            Mensaje("No existe una moneda predeterminada, por favor ingrese una")
        Else

            ' Insert branch: the caption is still "&Grabar", as set by Nuevo or restored by
            ' Cancelar and the modify branch.
            If cmdGrabar.Text = "&Grabar" Then

                ' The success message needs the insert to return True. An empty or zero code (no
                ' asset found for the number) is reported as not saved without calling the insert.
                If Val(TextBox1.Text) <> 0 AndAlso sentRevaluo.InsertarSaldoActivo(UsuCodigo, EmpCodigo, SucCodigo, Fecha_Inicio, Fecha_Fin, TextBox4.Tag, TextBox4.Tag, True, CLng(TextBox1.Text), TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda3.TxtMonedaBase) = True Then
                    Mensaje("Registro grabado correctamente")
                Else
                    Mensaje("El registro no se ha grabado")
                    Limpiar()
                End If
            End If

            ' A change is stored as a delete followed by a new insert. The code, currency and
            ' amounts are copied first, so the insert uses what the user sees after the bindings
            ' are cleared.
            If cmdGrabar.Text = "&Grabar Mod." Then
                Dim CodigoMonedaAnterior As String = TextBox4.Tag
                Dim CodigoAnterior As String = TextBox1.Text
                Dim RevalAnterior As String = TxtMoneda1.TxtMonedaBase
                Dim DepredAnterior As String = TxtMoneda2.TxtMonedaBase
                Dim CuotaDepreAnterior As String = TxtMoneda3.TxtMonedaBase

                ' If the old balance cannot be deleted, nothing is inserted and the stored balance
                ' stays as it was.
                If sentRevaluo.Eliminar(TextBox1.Text.Trim, EmpCodigo) = True Then
                    TxtMoneda1.DataBindings.Clear()
                    TxtMoneda2.DataBindings.Clear()
                    TxtMoneda3.DataBindings.Clear()

                    ' The insert result is compared with CBool of the code, using the values
                    ' copied above.
                    If CBool(TextBox1.Text) = sentRevaluo.InsertarSaldoActivo(UsuCodigo, EmpCodigo, SucCodigo, Fecha_Inicio, Fecha_Fin, CodigoMonedaAnterior, CodigoMonedaAnterior, True, CLng(CodigoAnterior), RevalAnterior, DepredAnterior, CuotaDepreAnterior) Then
                        Mensaje("Registro modificado correctamente")
                    Else
                        Mensaje("Registro no se ha modificado")
                    End If
                Else
                    Mensaje("Registro no se ha modificado")
                End If
                ' Returns to insert mode whether or not the change succeeded.
                cmdGrabar.Text = "&Grabar"
            End If
            ' Forces the next navigation to reload ds so it includes the saved or changed balance.
            CargarDatos = True
            HabilitarBotones()
            TextBox2.ReadOnly = False
        End If


    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving, unlocks the asset number, restores the insert caption and
    ''' clears the fields. CargarDatos is set so the next move reloads the list.
    ''' </summary>
    Public Sub Cancelar()

        TextBox2.ReadOnly = False


        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        HabilitarBotones()
        Limpiar()
        CargarDatos = True
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation in a frmMensaje dialog. Only a Yes answer deletes the balance for the
    ''' current internal code in TextBox1. The dialog is disposed in either case.
    ''' </summary>
    Public Sub Eliminar()
        Dim EliminarReg As New frmMensaje

        EliminarReg.lblMensaje.Text = "Desea eliminar el saldo del Activo Fijo " & TextBox2.Text & ""

        EliminarReg.ShowDialog()

        If EliminarReg.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentRevaluo.Eliminar(TextBox1.Text.Trim, EmpCodigo) = True Then
                CargarDatos = True
                Limpiar()
                Mensaje("Registro eliminado correctamente")
            Else
                Mensaje("El registro no se ha eliminado para proteger datos relacionados")
            End If
        End If

        EliminarReg.Dispose()
    End Sub

    ''' <summary>
    ''' VerificarDatos first reloads ds if a save, delete, cancel or search flagged it. The
    ''' CurrencyManager keeps Position within the rows, so pressing Next on the last record stays
    ''' there. AsignarDataBinds then loads the details for the new code.
    ''' </summary>
    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)

    End Sub


    ''' <summary>
    ''' Same as Siguiente but one row back; moving before the first row leaves the position at 0.
    ''' </summary>
    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' Count - 1 is the index of the last asset in ds.
    ''' </summary>
    Public Sub Ultimo()

        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)

    End Sub


    ''' <summary>
    ''' Moves to the first asset in ds and loads its details.
    ''' </summary>
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' A reload replaces ds with a new DataSet object. BindingContext then creates a new position
    ''' for it starting at row 0. For example, after a save, pressing Siguiente reloads and then
    ''' shows the second row, counted from the start.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos = True Then
            ds.Clear()
            ds = sentRevaluo.DsRecorrerRevaluo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        Else
        End If
    End Sub

    ''' <summary>
    ''' TextBox1 is the only control left bound to ds, so it always holds the CODACTIVO at the
    ''' current position. That code drives the detail query. Each detail field is bound to DsMover
    ''' and then unbound, which leaves the fetched values as plain text, so later edits do not write
    ''' back into DsMover.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODACTIVO"))
        DsMover.Dispose()
        DsMover.Clear()

        ' The amount boxes are reset to zero and empty before the new row is loaded, so no value
        ' from the previous asset is left behind.
        TxtMoneda1.TextoSQL(0)
        TxtMoneda2.TextoSQL(0)
        TxtMoneda3.TextoSQL(0)

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""

        ' Val of an empty or non-numeric code gives 0, which is used as the asset code for the
        ' detail query.
        DsMover = sentRevaluo.DsRecorrerRevaluoDescripcion(Val(TextBox1.Text.Trim), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMACTIVO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.ANO"))
        Label2.DataBindings.Add(New Binding("Text", DsMover, "Table.DESACTIVO"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.REVALUOANTERIOR"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.DEPRECIAACUMULADA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "Table.CUOTADEPRE"))

        ' The text just loaded from DsMover is handed to each amount box's TextoSQL while the
        ' bindings still exist.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        TextBox2.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        Label2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()


    End Sub

    ''' <summary>
    ''' Works like AsignarDataBinds, but the details come from the code picked in a search rather
    ''' than from the current row of ds. TextBox1 is bound to ds again here, which can overwrite the
    ''' searched code. For this reason Buscar sets TextBox1.Text again after calling this method.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODACTIVO"))
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentRevaluo.DsRecorrerRevaluoDescripcion(Val(parametro_busqueda), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMACTIVO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.ANO"))
        Label2.DataBindings.Add(New Binding("Text", DsMover, "Table.DESACTIVO"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", DsMover, "Table.REVALUOANTERIOR"))
        TxtMoneda2.DataBindings.Add(New Binding("Text", DsMover, "Table.DEPRECIAACUMULADA"))
        TxtMoneda3.DataBindings.Add(New Binding("Text", DsMover, "Table.CUOTADEPRE"))

        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        Label2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()

        ' Unlike AsignarDataBinds, TextoSQL receives the loaded text after the bindings have been
        ' removed; the control text keeps the loaded values.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda3.TextoSQL(TxtMoneda3.Text)

        ' The next navigation reloads ds, because the record on screen may not be the current row
        ' of ds.
        CargarDatos = True
    End Sub

    ''' <summary>
    ''' The global search fields tell BuscarCodigo which asset table and columns to list. The where
    ''' clause keeps assets that either have a revaluo row with accion = 1 or have no revaluo row at
    ''' all, filtered by company.
    ''' </summary>
    Public Sub Buscar()
        Dim buscarActivo As New BuscarCodigo
        Dim con As New Funcion.Funcion
        CodigoBus = "CODACTIVO"
        DescripcionBus = "DESACTIVO"
        NumCodigoBus = "NUMACTIVO"
        NombreTablaBus = "ACTIVOFIJO"

        buscarActivo.sentencia_where = " (codactivo in (select r.codactivo from revaluo r where r.accion = 1 and r.codactivo = codactivo) or  codactivo not in (select r.codactivo from revaluo r)) AND CODEMPRESA = "
        buscarActivo.Text = "Activo Fijo"
        buscarActivo.ShowDialog()
        If buscarActivo.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim Busca As Parametros
            Busca = buscarActivo.ResultadoBusqueda
            ' Set before and after the detail load, because AsignarDataBindsBuscar binds TextBox1
            ' to ds again in between.
            TextBox1.Text = Busca.CodBuscar
            AsignarDataBindsBuscar(Busca.CodBuscar)
            TextBox1.Text = Busca.CodBuscar
        End If
        buscarActivo.Dispose()
    End Sub

    ''' <summary>
    ''' Puts the year of the company's period start into TextBox3; CDate throws if that start is not
    ''' a readable date.
    ''' </summary>
    Public Sub PonerFecha()
        Dim ConsultaPeriodo As String
        ConsultaPeriodo = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
        Dim ConsultaPeriodoAnio As Long
        ConsultaPeriodoAnio = CDate(ConsultaPeriodo).Year
        TextBox3.Text = ConsultaPeriodoAnio
    End Sub

    ''' <summary>
    ''' Upper-cases the asset number and checks it only while adding, that is, in edit mode with the
    ''' "&amp;Grabar" caption. Validar_Tabla turns the number into its internal code, and a value
    ''' above 0 means the asset exists. An asset that already has a REVALUO row is rejected and the
    ''' form is cleared, so each asset gets at most one balance through this path. The blank check
    ''' runs after the lookup.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        TextBox2.Text = TextBox2.Text.ToUpper
        If cmdGrabar.Enabled = True And cmdGrabar.Text = "&Grabar" Then

            TextBox1.Text = sentFuncion.Validar_Tabla("CODACTIVO", "ACTIVOFIJO", "NUMACTIVO", TextBox2.Text, EmpCodigo)
            If CDbl(TextBox1.Text) > 0 Then
                Dim consultarevaluo As Long
                consultarevaluo = sentFuncion.Validar_Tabla("CODREVALUO", "REVALUO", "CODACTIVO", TextBox1.Text.Trim, EmpCodigo)

                If consultarevaluo > 0 Then
                    Mensaje("El activo ya tiene cargado un valor de revaluo")
                    Limpiar()
                    TextBox2.Focus()
                    Exit Sub
                Else
                    TextBox3.Focus()
                End If
            Else
                Mensaje("El Código no existe")
                TextBox2.Focus()
            End If

            If TextBox2.Text.Length = 0 Then
                Mensaje("El Código no puede quedar en blanco")
                TextBox2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Accepts digits, '/', Backspace, Enter and '*'; any other key sets b to 0, which swallows the
    ''' key at the end. '*' (42) is always swallowed. In edit mode it opens a search of ActivoFijo,
    ''' and a chosen asset fills TextBox1 and the detail fields. Enter moves on to the year box.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim b As Short
        b = Asc(e.KeyChar)

        Dim s As Object = StringCadena
        s = "0123456789/" & Chr(8) & Chr(13) & "*"
        If InStr(s, Chr(b)) = 0 Then
            b = 0
        Else
            If b = 42 Then

                If cmdGrabar.Enabled = True Then
                    Dim consulta As String = "desactivo"
                    Dim Frm_Buscar As New Buscar
                    Dim Fun_Buscar As New Funcion.Funcion
                    Frm_Buscar.Text = "ActivoFijo"
                    Frm_Buscar.Cargar_Datos(Fun_Buscar.Buscar("codactivo", "numactivo", consulta, "ActivoFijo", EmpCodigo, 1, ""))
                    Frm_Buscar.ShowDialog()
                    If Frm_Buscar.DialogResult = Windows.Forms.DialogResult.OK Then
                        Dim Busca As Parametros
                        Busca = Frm_Buscar.ResultadoBusqueda
                        TextBox1.Text = Busca.CodBuscar
                        AsignarDataBindsBuscar(Busca.CodBuscar)
                    End If

                    Frm_Buscar.Dispose()
                End If

                e.Handled = True
            End If

            If b = 13 Then
                TextBox3.Focus()
            End If
        End If
        If b = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts digits, Backspace, Enter and '*'. '*' fills in the previous calendar year instead of
    ''' being typed, and Enter moves to the first amount box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim b As Short
        b = Asc(e.KeyChar)
        Dim s As Object
        s = "0123456789" & Chr(8) & Chr(13) & "*"
        If InStr(s, Chr(b)) = 0 Then
            b = 0
        Else
            If b = 13 Then
                TxtMoneda1.Focus()
            End If
            If b = 42 Then
                TextBox3.Text = Now.Year - 1
                Mensaje("Fecha del Período Cargada")
                e.Handled = True
            End If
        End If
        If b = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only warns when the year is outside 1900 to 2099 while adding; the focus is not held and the
    ''' value is not changed, so Grabar can still use it.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If cmdGrabar.Text = "&Grabar" And cmdGrabar.Enabled = True Then
            If Val(TextBox3.Text) < 1900 Or Val(TextBox3.Text) > 2099 Then
                Mensaje("El año ingresado no es un año válido")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Allowed keys are the characters in StringCadena plus Backspace, Enter and '*'. Enter moves
    ''' the focus along the chain TxtMoneda1, TxtMoneda2, TxtMoneda3, Grabar.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim b As Short
        b = Asc(e.KeyChar)
        Dim s As Object
        s = StringCadena & Chr(8) & Chr(13) & "*"
        If InStr(s, Chr(b)) = 0 Then
            b = 0
        Else
            If b = 13 Then

                TxtMoneda2.Focus()
            End If
        End If
        If b = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same key filter as TxtMoneda1; Enter moves to the depreciation quota box.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim b As Short
        b = Asc(e.KeyChar)
        Dim s As Object
        s = StringCadena & Chr(8) & Chr(13) & "*"
        If InStr(s, Chr(b)) = 0 Then
            b = 0
        Else
            If b = 13 Then

                TxtMoneda3.Focus()
            End If
        End If
        If b = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same key filter; Enter from the last amount box moves to the save button.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim b As Short
        b = Asc(e.KeyChar)
        Dim s As Object
        s = StringCadena & Chr(8) & Chr(13) & "*"
        If InStr(s, Chr(b)) = 0 Then
            b = 0
        Else
            If b = 13 Then

                cmdGrabar.Focus()
            End If
        End If
        If b = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Down arrow moves through TextBox2, TextBox3, TxtMoneda1, TxtMoneda2, TxtMoneda3 and wraps
    ''' back to TextBox2; Up arrow goes the reverse way. Each KeyDown handler below holds one link
    ''' of that ring.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox3.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda3.Focus()
        End If
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Down Then
            TxtMoneda3.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda1.Focus()
        End If
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        If e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            TxtMoneda2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' In edit mode, an empty or zero year is replaced by the previous calendar year when the box
    ''' gets focus, since Val("") returns 0.
    ''' </summary>
    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        If cmdGrabar.Enabled = True And (TextBox3.Text = "" Or Val(TextBox3.Text) = 0) Then
            TextBox3.Text = Now.Year - 1
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub
End Class
