' Sets up and styles an adjustment-detail entry form: it paints a diagonal gradient background,
' applies fonts and colours to child controls, and lets Escape close the window. Load resolves two
' currencies, binds the currency code and today's exchange rate, and fills the branch, cost-centre
' and adjustment combos. It then restores the window state and colours from the XML file beside
' the assembly, and either fills the fiscal-period dates or disables the form when no period start
' exists. Focus and arrow-key handlers move a six-line highlight frame and cycle focus between
' fields. Closing writes Color1, Color2 and the window state back to the same file entries that
' Configuraciones reads.
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports SentVendedor.Vendedor
Imports CrystalDecisions.Shared
Imports System.Math
Imports System.Configuration

Partial Public Class ABMDetAdecuacion
    Inherits System.Windows.Forms.Form

#Region "COLOR"

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, _
                                                                                    BottomRightColor.ColorChanged

        ' Forces an immediate repaint so OnPaintBackground redraws the gradient with the new
        ' picker colour.
        Me.Refresh()

        ' Color.Name is what the Closing handler writes to ElriVo.xml, and Configuraciones turns
        ' it back into a colour with ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name

    End Sub

    ''' <summary>
    ''' Replaces the default background with a forward-diagonal gradient from TopLeftColor to
    ''' BottomRightColor over the whole client area. LinearGradientBrush throws when the rectangle
    ''' has zero width or height, as when the form is minimised, and the empty Catch turns that into
    ''' an unpainted background instead of a crash.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)


        Dim brush As Brush = Nothing

        Try

            brush = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(brush, Me.ClientRectangle)

        Catch

        Finally
            ' The brush is disposed even when construction or filling failed, so no GDI handle
            ' leaks on any path.
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try

    End Sub

#End Region

    Private Sub ABMDetAdecuacion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Moving focus to TextBox2 and back makes TextBox1 raise GotFocus again even if it already
        ' had focus, so MoverLinea redraws the frame around it for the new layout.
        TextBox1.Focus()

        TextBox2.Focus()

        TextBox1.Focus()

        txtFocus2.SendToBack()

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Each call overwrites WinPopup1's title, text and display settings, so only the latest
    ''' message is shown; the title is fixed for every message.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)

        WinPopup1.WinPopupAutoShow = True

        WinPopup1.WinPopupTitulo = "ElriVo"

        WinPopup1.WinPopupMensaje = mensaje_a_desplegar

        WinPopup1.WinPopupGosthSpeed = 25

        WinPopup1.WinPopupGosth = True

        WinPopup1.WinPopupAutoHide = True

    End Sub

    ''' <summary>
    ''' Resets the entry fields and raises the button controls above anything overlapping them, so
    ''' they stay clickable after other controls are brought forward.
    ''' </summary>
    Public Sub Limpiar()

        TextBox1.Text = ""
        TextBox2.Text = ""

        TxtConta1.Reset = True

        TextBox3.Text = ""
        TextBox4.Text = ""

        Nuevo1.BringToFront()
        Volcar1.BringToFront()
        Zoom1.BringToFront()
        Copiar1.BringToFront()
        Borrar1.BringToFront()
        Arriba1.BringToFront()
        Abajo1.BringToFront()

        Volcar3.BringToFront()
        Zoom3.BringToFront()
        Copiar3.BringToFront()
        Borrar3.BringToFront()
        Arriba3.BringToFront()
        Abajo3.BringToFront()

        cmdPlan1.BringToFront()

        ' The amount box takes its decimal count from CANDECIMALESIMPORTE each time the form is
        ' cleared, not only at load.
        txtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE

    End Sub

    Public Sub Texto()

        Label1.Text = "Nombre de la Cuenta / Descripción"
        Label2.Text = "Símbolo"
        Label3.Text = "Informes"
        Label4.Text = "Cuenta"
        Label5.Text = "Descripción de la Cuenta"
        Label6.Text = "Saldo"
        Label7.Text = "Símbolo"

    End Sub

    ''' <summary>
    ''' Writes the window state and colours to ElriVo.xml next to the executing assembly. Only
    ''' existing "add" entries with these keys are updated, and no entry is created. A missing file
    ''' or a missing configuration/Usuario node raises an exception.
    ''' </summary>
    Private Sub ABMDetAdecuacion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim miAssembly As Assembly = Assembly.GetExecutingAssembly()

        Dim pRuta As String = miAssembly.Location

        Dim sRuta As String = pRuta

        sRuta = Path.GetDirectoryName(pRuta)

        ' The path is built by plain concatenation, so it depends on GetDirectoryName returning a
        ' directory without a trailing separator.
        Dim fileXML As New FileInfo(sRuta + "\ElriVo.xml")

        Dim Doc As New XmlDocument

        Doc.Load(fileXML.FullName)

        Dim elemento As XmlNode

        For Each elemento In Doc.Item("configuration").Item("Usuario")

            If elemento.Name = "add" Then

                ' Every "add" element must carry a key attribute; without one GetNamedItem returns
                ' Nothing and reading Value throws.
                If elemento.Attributes.GetNamedItem("key").Value = "ABMDetAdecuacion" Then

                    ' Only Maximized is stored as "1"; both Normal and Minimized are stored as
                    ' "0", so a minimised window reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then

                        elemento.Attributes.GetNamedItem("value").Value = "1"

                    Else

                        elemento.Attributes.GetNamedItem("value").Value = "0"

                    End If

                End If

                If elemento.Attributes.GetNamedItem("key").Value = "ABMDetAdecuacionColor1" Then

                    elemento.Attributes.GetNamedItem("value").Value = Color1

                End If

                If elemento.Attributes.GetNamedItem("key").Value = "ABMDetAdecuacionColor2" Then

                    elemento.Attributes.GetNamedItem("value").Value = Color2

                End If

            End If

        Next

        ' Save rewrites the whole file, keeping any entries this loop did not touch unchanged.
        Doc.Save(fileXML.FullName)

    End Sub

    ''' <summary>
    ''' Reads the same three entries the Closing handler writes. A value of "1" maximises the form
    ''' and any other value gives Normal; keys that are absent leave the current state and colours
    ''' as they are. A missing file or node throws, as in Closing.
    ''' </summary>
    Public Sub Configuraciones()

        Dim miAssembly As Assembly = Assembly.GetExecutingAssembly()

        Dim pRuta As String = miAssembly.Location

        Dim sRuta As String = pRuta

        sRuta = Path.GetDirectoryName(pRuta)

        Dim fileXML As New FileInfo(sRuta + "\ElriVo.xml")

        Dim Doc As New XmlDocument

        Doc.Load(fileXML.FullName)

        Dim elemento As XmlNode

        For Each elemento In Doc.Item("configuration").Item("Usuario")

            If elemento.Name = "add" Then

                If elemento.Attributes.GetNamedItem("key").Value = "ABMDetAdecuacion" Then

                    If elemento.Attributes.GetNamedItem("value").Value = "1" Then

                        Me.WindowState = FormWindowState.Maximized

                    Else

                        Me.WindowState = FormWindowState.Normal

                    End If

                End If

                If elemento.Attributes.GetNamedItem("key").Value = "ABMDetAdecuacionColor1" Then

                    ' The stored text is the Color.Name written by ColorChanged and is turned back
                    ' into a colour with ColorDesdeNombre.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(elemento.Attributes.GetNamedItem("value").Value.ToString)

                End If

                If elemento.Attributes.GetNamedItem("key").Value = "ABMDetAdecuacionColor2" Then

                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(elemento.Attributes.GetNamedItem("value").Value.ToString)

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Styles only the direct children of elControl and does not recurse into containers, so
    ''' controls inside a GroupBox keep their own fonts. Types are matched by exact runtime type
    ''' name, so a subclass with a different name gets no style. Every child, styled or not, gets
    ''' the Escape handler; calling this twice on the same parent attaches Salir twice.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim Funcion1 As New Funcion.Funcion

        ' Each size gets a quarter point added, so a TAMANO1 of 8 gives an 8.25 pt font.
        Dim Fuente1 As Single = TAMANO1 + 0.25

        Dim Fuente2 As Single = TAMANO2 + 0.25

        Dim Fuente3 As Single = TAMANO3 + 0.25

        Dim Fuente4 As Single = TAMANO4 + 0.25

        Dim elControles As Control

        For Each elControles In elControl.Controls

            AddHandler elControles.KeyPress, AddressOf Salir

            If elControles.GetType.Name = "TextBox" Or _
                elControles.GetType.Name = "RadioButton" Or _
                elControles.GetType.Name = "TxtConta" _
                Or elControles.GetType.Name = "ComboBox" Then

                elControles.Font = New Font("Microsoft Sans Serif", Fuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                ' The CONCOLOR value is split into red, green and blue components by Funcion1 to
                ' build an opaque colour.
                elControles.ForeColor = Color.FromArgb(Funcion1.ColorRed(CONCOLOR1), _
                                                       Funcion1.ColorGreen(CONCOLOR1), _
                                                       Funcion1.ColorBlue(CONCOLOR1))

            End If

            If elControles.GetType.Name = "Label" Or elControles.GetType.Name = "GroupBox" Then

                elControles.Font = New Font("Microsoft Sans Serif", Fuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                elControles.ForeColor = Color.FromArgb(Funcion1.ColorRed(CONCOLOR2), _
                                                       Funcion1.ColorGreen(CONCOLOR2), _
                                                       Funcion1.ColorBlue(CONCOLOR2))

            End If

            ' Check boxes use the input-field size from Fuente1 but their own colour, CONCOLOR4.
            If elControles.GetType.Name = "CheckBox" Then

                elControles.Font = New Font("Microsoft Sans Serif", Fuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                elControles.ForeColor = Color.FromArgb(Funcion1.ColorRed(CONCOLOR4), _
                                                       Funcion1.ColorGreen(CONCOLOR4), _
                                                       Funcion1.ColorBlue(CONCOLOR4))

            End If

            If elControles.GetType.Name = "Button" Then

                elControles.Font = New Font("Microsoft Sans Serif", Fuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                elControles.ForeColor = Color.FromArgb(Funcion1.ColorRed(CONCOLOR3), _
                                                       Funcion1.ColorGreen(CONCOLOR3), _
                                                       Funcion1.ColorBlue(CONCOLOR3))

            End If

        Next

    End Sub

    ''' <summary>
    ''' Key character 27 is Escape. Closing the form here runs the Closing handler, so settings are
    ''' saved on this path too.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim keyAscii As Short = CShort(Asc(e.KeyChar))

        If keyAscii = 27 Then

            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Draws a tab-shaped outline around control a from six line controls. They are brought to
    ''' front first so they draw above the control they frame. The argument is late-bound, so any
    ''' object passed must expose Location, Width and Height. For example, a 200x20 control at
    ''' (100,50) gives Linea1 at (98,25) sized 3x45, Linea2 at (98,69) sized 204x3, Linea3 at
    ''' (299,48) sized 3x22, Linea4 at (284,48) sized 15x3, Linea5 at (282,25) sized 3x25 and Linea6
    ''' at (98,25) sized 184x3.
    ''' </summary>
    Public Sub MoverLinea(ByVal a As Object, ByVal Mostrar As Boolean)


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

        Linea1.SetBounds(CInt(a.Location.X - 2), _
                         CInt(a.Location.Y - 25), _
                         3, 45)

        Linea2.SetBounds(CInt(a.Location.X - 2), _
                         CInt(a.Location.Y + 19), _
                         CInt(a.Width + 4), 3)

        Linea3.SetBounds(CInt(a.Location.X + a.Width - 1), _
                         CInt(a.Location.Y - 2), _
                         3, CInt(a.Height + 2))

        Linea4.SetBounds(CInt(a.Location.X + a.Width - 16), _
                         CInt(a.Location.Y - 2), _
                         15, 3)

        Linea5.SetBounds(CInt(a.Location.X + a.Width - 18), _
                         CInt(a.Location.Y - 25), _
                         3, 25)

        Linea6.SetBounds(CInt(a.Location.X - 2), _
                         CInt(a.Location.Y - 25), _
                         CInt(a.Width - 16), 3)

    End Sub

    Public Sub CargarAdecuacion()

        ' ComboBox3 is bound to the COLADECUACION column and then hidden, so it supplies values
        ' from the same rows as ComboBox1 without being shown.
        ComboBox3.DataSource = Me.sentAdecuacion.ComBoBoxAdecuacion(EmpCodigo).Tables("Table")

        ComboBox3.DisplayMember = "DesAdecuacion"

        ComboBox3.ValueMember = "COLADECUACION"

        ' ComboBox1 gets its display and value members before its data source, so binding applies
        ' them at once.
        ComboBox1.DisplayMember = "DesAdecuacion"

        ComboBox1.ValueMember = "CodAdecuacion"

        ComboBox1.DataSource = Me.sentAdecuacion.ComBoBoxAdecuacion(EmpCodigo).Tables("Table")

        ComboBox3.Visible = False

        NumericUpDown1.Minimum = 1

    End Sub

    Public Sub SubCargarCentroDeCostos()

        Dim CentroCostos1 As New SentCentroCostos.CentroCostos

        Dim DsCentroCostos As DataSet

        DsCentroCostos = CentroCostos1.ComBoCentroDeCostos(EmpCodigo)

        Dim NuevaFila As DataRow

        Dim cantidadel As Integer

        ' The count is taken before the add, so the new row's index is cantidadel - 1; with 5
        ' rows, cantidadel is 6 and the new row sits at index 5.
        cantidadel = (DsCentroCostos.Tables("Table").Rows.Count) + 1

        NuevaFila = DsCentroCostos.Tables("Table").NewRow

        DsCentroCostos.Tables("Table").Rows.Add(NuevaFila)

        DsCentroCostos.Tables("Table").Rows((cantidadel) - 1).Item("DESCENTRO") = "-- TODOS --"

        DsCentroCostos.Tables("Table").Rows((cantidadel) - 1).Item("CODCENTRO") = "0"

        ComboDCC.DataSource = DsCentroCostos.Tables("Table")

        ComboDCC.DisplayMember = "DESCENTRO"

        ComboDCC.ValueMember = "CODCENTRO"

        ComboDCC.SelectedIndex = (ComboDCC.Items.Count) - 1

        ' The second combo binds to a copy, because two combos bound to the same DataTable share
        ' one CurrencyManager and would move their selections together.
        Dim DsCentroCostos1 As DataSet = DsCentroCostos.Copy

        ComboHCC.DataSource = DsCentroCostos1.Tables("Table")

        ComboHCC.DisplayMember = "DESCENTRO"

        ComboHCC.ValueMember = "CODCENTRO"

        ComboHCC.SelectedIndex = (ComboHCC.Items.Count) - 1

    End Sub

    Public Sub SubCargarSucursal()

        Dim Sentsucursales As New SentSucursal.Sucursal

        Dim Dssucursales As DataSet

        Dssucursales = Sentsucursales.ComBoSucursal(EmpCodigo)

        Dim NuevaFila As DataRow

        Dim cantidadel As Integer

        cantidadel = (Dssucursales.Tables("Table").Rows.Count) + 1

        NuevaFila = Dssucursales.Tables("Table").NewRow

        Dssucursales.Tables("Table").Rows.Add(NuevaFila)

        Dssucursales.Tables("Table").Rows((cantidadel) - 1).Item("DESSUCURSAL") = "-- TODOS --"

        Dssucursales.Tables("Table").Rows((cantidadel) - 1).Item("CODSUCURSAL") = "0"

        ComboDS.DataSource = Dssucursales.Tables("Table")

        ComboDS.DisplayMember = "DESSUCURSAL"

        ComboDS.ValueMember = "CODSUCURSAL"

        ComboDS.SelectedIndex = (ComboDS.Items.Count) - 1

        Dim Dssucursales1 As DataSet = Dssucursales.Copy

        ComboHS.DataSource = Dssucursales1.Tables("Table")

        ComboHS.DisplayMember = "DESSUCURSAL"

        ComboHS.ValueMember = "CODSUCURSAL"

        ComboHS.SelectedIndex = (ComboHS.Items.Count) - 1

    End Sub

    Private Sub cargamoneda()

        Dim Ds As New DataSet

        Ds.Dispose()

        Ds.Clear()

        ' Looks up the currency row whose CODMONEDA is Mon1; the resulting dataset is the binding
        ' source for txtMone.
        Ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Mon1, EmpCodigo)

        ' The Tag keeps the currency code, which MonedaCotizacion reads to look up the exchange
        ' rate, so this must run before it.
        txtMone.Tag = Mon1

        ' The binding shows NUMCODIGO from the current row, the first row of the table. The Trim
        ' and ToUpper that follow change only the displayed text.
        txtMone.DataBindings.Add(New Binding("Text", Ds, "Table.NUMCODIGO"))

        txtMone.Text = txtMone.Text.Trim

        txtMone.Text = txtMone.Text.ToUpper

        lblMone.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Mon1, EmpCodigo)

    End Sub

    ''' <summary>
    ''' Binds txtFC to today's Cotizacion1Compra for the currency in txtMone.Tag. Old bindings are
    ''' cleared first because adding a second binding to the same Text property throws. Any lookup
    ''' or binding error is swallowed, and the Finally check then treats the rate as missing.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try

            Dim Dscotizacion As New DataSet

            Dscotizacion = sentFuncion.Moneda_Cotizacion(EmpCodigo, txtMone.Tag, Date.Today)

            txtFC.DataBindings.Clear()

            txtFC.DataBindings.Add(New Binding("Text", Dscotizacion, "Table.Cotizacion1Compra"))

            txtFC.TextoSQL(txtFC.Text)

        Catch

        Finally

            ' An empty or zero rate means no quote is loaded for today, so the user is asked to enter one.
            Dim cotizacion As Double
            If Not Double.TryParse(txtFC.Text, cotizacion) OrElse cotizacion = 0 Then

                Me.Mensaje("No existe una cotización cargada para la fecha  , por favor ingrese una")


            End If

        End Try

    End Sub

    ''' <summary>
    ''' The order matters. Mon1 must be resolved before cargamoneda uses it, and cargamoneda sets
    ''' txtMone.Tag before MonedaCotizacion reads it. Configuraciones runs after the controls are
    ''' filled and styled, so the saved window state and colours are applied last.
    ''' </summary>
    Private Sub ABMDetAdecuacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Periodo_Inicio As String

        txtMone.Text = ""

        txtFC.Text = ""

        ' Mon1 and Mon2 map the configured MONEDA1 and MONEDA2 numbers to their CODMONEDA codes.
        Mon1 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo)

        Mon2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA2, EmpCodigo)

        Call cargamoneda()

        Call MonedaCotizacion()

        Call SubCargarSucursal()

        Call SubCargarCentroDeCostos()

        txtFocus2.SendToBack()

        MakeTableDetalle()

        Call CargarAdecuacion()

        Call AsignarEventos(Me)

        Call Limpiar()

        Call Texto()

        Call Configuraciones()

        Me.Refresh()

        Periodo_Inicio = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)

        ' A period start of "0" means no fiscal period could be found. The form is disabled so
        ' nothing can be entered, and Timer2 is started instead of filling the dates.
        If Periodo_Inicio = "0" Then
            Me.Mensaje("Debe establecer correctamente su periodo fiscal")
            Me.Enabled = False
            Timer2.Enabled = True
        Else

            Call PonerFecha()

            ' These helper controls are moved outside the visible client area rather than hidden,
            ' so they still exist in the layout but cannot be seen.
            txtFocus.Location = New System.Drawing.Point(-150, -150)

            txtFocus2.Location = New System.Drawing.Point(-150, -150)

            txtMoneda1.Location = New System.Drawing.Point(-150, -150)

        End If

    End Sub

    ''' <summary>
    ''' Shows the current fiscal period and builds the two previous calendar years from the period's
    ''' start year Y: 01/01 to 31/12 of Y-1, then of Y-2.
    ''' </summary>
    Public Sub PonerFecha()

        Dim AuxPeriodoDesde, AuxPeriodoHasta As String

        AuxPeriodoDesde = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)

        AuxPeriodoHasta = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)

        txtDesde1.Text = AuxPeriodoDesde
        TxtHasta1.Text = AuxPeriodoHasta

        Dim FechaAuxiliar As Date
        Dim AñoAuxiliar As Long

        ' The period string is converted to a Date implicitly, using the current culture, so its
        ' format must parse under that culture or the assignment throws.
        FechaAuxiliar = AuxPeriodoDesde

        AñoAuxiliar = FechaAuxiliar.Year

        TxtDesde2.Text = "01/01/" + (AñoAuxiliar - 1).ToString
        TxtHasta2.Text = "31/12/" + (AñoAuxiliar - 1).ToString

        TxtDesde3.Text = "01/01/" + (AñoAuxiliar - 2).ToString
        TxtHasta3.Text = "31/12/" + (AñoAuxiliar - 2).ToString

    End Sub

#Region "DETECTAR SELECCION"

    ''' <summary>
    ''' Each field below redraws the highlight frame around itself when it receives focus.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles _
                                               TextBox1.GotFocus

        MoverLinea(sender, True)

    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles _
                                               TextBox2.GotFocus

        MoverLinea(sender, True)

    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles _
                                               TextBox3.GotFocus

        MoverLinea(sender, True)

    End Sub

    Private Sub TextBox4_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles _
                                               TextBox4.GotFocus

        MoverLinea(sender, True)

    End Sub

    Private Sub TxtConta1_GotFocus(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles _
                                                TxtConta1.GotFocus

        MoverLinea(sender, True)

    End Sub

    Private Sub Combobox2_GotFocus(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles _
                                               ComboBox2.GotFocus

        MoverLinea(sender, True)

    End Sub

#End Region

#Region "CONTROLAR FLECHAS"

    ''' <summary>
    ''' Up and Down both move to the other field, so focus toggles between TextBox1 and TextBox2.
    ''' </summary>
    Private Sub Textbox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select

    End Sub

    Private Sub Textbox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' TxtConta1, TextBox3, ComboBox2 and TextBox4 form a ring. Down moves forward through that
    ''' order and Up moves backward, with both directions wrapping at the ends.
    ''' </summary>
    Private Sub TxtConta1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox4.Focus()
            Case Keys.Down
                TextBox3.Focus()
        End Select

    End Sub

    Private Sub Textbox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TxtConta1.Focus()
            Case Keys.Down
                ComboBox2.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' The arrow keys move focus here instead of only changing the combo's selection; e.Handled is
    ''' not set.
    ''' </summary>
    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox4.Focus()
        End Select

    End Sub

    Private Sub Textbox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                ComboBox2.Focus()
            Case Keys.Down
                TxtConta1.Focus()
        End Select

    End Sub

#End Region

End Class
