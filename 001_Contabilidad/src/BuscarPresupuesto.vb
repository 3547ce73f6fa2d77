''' <summary>
''' A borderless dialog where the user picks a postable accounting account and then one of that
''' account's budget years. The account number is typed into TxtConta1, or chosen with "*" through a
''' BuscarCuenta dialog. When the text box validates, the account is checked against PLANCUENTAS and
''' its description is shown. Cargar_Datos then fills lstDetalle1 with years from SentPresupuesto
''' and sets encontrado. Enter or Esc closes the form, Closing maps encontrado to DialogResult, and
''' the caller reads ResultadoBusqueda. Skin builds the title strip and edge lines in code, and the
''' background is a gradient between two colour pickers whose colours are stored in ElriVo.xml.
''' </summary>
Public Class BuscarPresupuesto
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Validates the typed account and fetches its description in TxtConta1_Validated.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Supplies the data reader of budget years for the validated account id.
    ''' </summary>
    Dim datosPresupuesto As New SentPresupuesto.Presupuesto
    Dim veces As Integer = 1
    Dim codusu As New Funcion.Funcion
    Dim b As Integer
    ''' <summary>
    ''' These fields are declared without As, so they are Object, and every property Skin sets on
    ''' them is late-bound and checked only at run time.
    ''' </summary>
    Dim ImagenEncabezado = New System.Windows.Forms.PictureBox
    Dim btnMaximizar1 = New System.Windows.Forms.PictureBox
    Dim btnCerrar = New System.Windows.Forms.PictureBox
    Dim btnMinimizar = New System.Windows.Forms.PictureBox
    Dim btnMaximizar2 = New System.Windows.Forms.PictureBox
    Dim PanBtn = New System.Windows.Forms.Panel
    Dim lblNombre = New System.Windows.Forms.Label
    Dim PictureBox6 = New System.Windows.Forms.PictureBox
    Dim Linea1 = New System.Windows.Forms.Label
    Dim Linea2 = New System.Windows.Forms.Label
    Dim Linea3 = New System.Windows.Forms.Label
    Dim dr As SqlClient.SqlDataReader
    Dim ConoSinAsentables As String
    ''' <summary>
    ''' Receives the account number returned by the BuscarCuenta dialog opened with "*".
    ''' </summary>
    Dim codigo_contable As String
    ''' <summary>
    ''' Holds the account chosen here, either Val of the picker's code or TxtConta1.Cuenta after
    ''' validation.
    ''' </summary>
    Dim temp_Cuenta As String



    Dim Direccion
    Dim Tira As String
    ''' <summary>
    ''' Count of year rows read by the last Cargar_Datos call.
    ''' </summary>
    Dim items As Integer = 0
    ''' <summary>
    ''' Carries the search outcome: True only after validation loaded at least one budget year.
    ''' Every Esc path and every failed validation sets it back to False, and Closing reads it to
    ''' choose OK or Cancel.
    ''' </summary>
    Dim encontrado As Boolean
    ''' <summary>
    ''' Colour names captured by ColorChanged and written to ElriVo.xml by the Closing handler.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Private funcionBuscarCuenta As New Funcion.Funcion
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'llamada requerida por el Diseñador de Windows Forms.
        InitializeComponent()
        ' Skin must run after InitializeComponent because it configures the designer's
        ' TopLeftColor and BottomRightColor and sizes everything from Me.Size. Positions are
        ' therefore computed once from the designer size, and the anchors keep them on their edges
        ' afterwards.
        Skin()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

#End Region
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Builds the custom header and border by hand. Only the controls passed to Controls.Add at the
    ''' end become part of the form; the rest are configured here but never placed.
    ''' </summary>
    Sub Skin()

        ' Images are read from the resource file of Madre, so each name passed to GetObject must
        ' exist there, or the cast receives Nothing.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        PanBtn.SuspendLayout()
        SuspendLayout()

        '
        'ImagenEncabezado
        '
        ImagenEncabezado.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' Width comes from the form at construction, and the Top, Left and Right anchor stretches
        ' the image when the form later resizes.
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False

        '
        'btnMaximizar1
        '
        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar1.Image = CType(resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False

        '
        'btnCerrar
        '
        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False

        '
        'btnMinimizar
        '
        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        btnMinimizar.Image = CType(resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False

        '
        'btnMaximizar2
        '
        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar2.Image = CType(resources.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        btnMaximizar2.Visible = False

        '
        'PanBtn
        '
        PanBtn.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14

        '
        'lblNombre
        '
        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Buscar Presupuestos"

        '
        'PictureBox6
        '
        PictureBox6.BackColor = System.Drawing.Color.Transparent
        PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(0, 0)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(19, 19)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 15
        PictureBox6.TabStop = False

        '
        'Linea1
        '
        Linea1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        ' Linea1 to Linea3 form a 2-pixel dark grey frame on the left, right and bottom edges, and
        ' their anchors keep it there on resize.
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272

        '
        'Linea2
        '
        Linea2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273

        '
        'Linea3
        '
        Linea3.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274

        '
        'TopLeftColor
        '
        TopLeftColor.Color = System.Drawing.Color.SteelBlue
        TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        TopLeftColor.Location = New System.Drawing.Point(0, 19)
        TopLeftColor.Name = "TopLeftColor"
        TopLeftColor.Size = New System.Drawing.Size(12, 12)
        TopLeftColor.TabIndex = 277
        TopLeftColor.Text = "ColorPicker1"
        TopLeftColor.TextDisplayed = False

        '
        'BottomRightColor
        '
        BottomRightColor.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' A 12-pixel picker placed 13 pixels from the right and bottom edges leaves a 1-pixel
        ' margin in that corner.
        BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False

        '
        'Encabezado
        '
        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        Controls.Add(Linea3)
        Controls.Add(Linea2)
        Controls.Add(Linea1)
        Controls.Add(TopLeftColor)
        Controls.Add(BottomRightColor)
        Controls.Add(lblNombre)
        Controls.Add(ImagenEncabezado)
        Controls.Add(btnCerrar)
        ' With no system border, the header strip and the three lines are the only frame the
        ' window shows.
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Text = "Buscar Cuentas"

        ResumeLayout(False)
    End Sub
#End Region
#Region "Pintar"

    ''' <summary>
    ''' Color.Name is kept as text for the Closing handler. Configuraciones reads it back with
    ''' ColorDesdeNombre, so both ends must use the same naming.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints so OnPaintBackground redraws the gradient with the new colour at once.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor in the top-left
    ''' corner to BottomRightColor in the bottom-right corner.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As System.Drawing.Brush = Nothing
        ' LinearGradientBrush throws on an empty rectangle, as when the client area has zero size.
        ' The empty Catch then leaves the background unpainted instead of failing the paint, and
        ' Finally still disposes any brush that was created.
        Try
            b = New  _
                System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, _
                BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If Not b Is Nothing Then
                b.Dispose()
            End If
        End Try
    End Sub

    Private Sub BuscarPresupuesto_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient depends on ClientRectangle, so the whole form is repainted on resize rather
        ' than only the newly exposed strip.
        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Appends the trimmed codanho value of every row to lstDetalle1 without clearing it first, so
    ''' callers clear the list beforehand through limpiar.
    ''' </summary>
    Sub Cargar_Datos(ByRef dr As SqlClient.SqlDataReader)
        Dim anho As String

        Try
            items = 0
            Do While (dr.Read)
                anho = (dr.Item("codanho"))
                Me.lstDetalle1.Items.Add(anho.Trim)
                items = items + 1
            Loop
        Finally
            ' The reader is closed in Finally, so it is released even when a read or conversion
            ' throws.
            dr.Close()
        End Try
        ' This resets encontrado, which is why TxtConta1_Validated sets it to True only after this
        ' call returns.
        encontrado = False
    End Sub

    ''' <summary>
    ''' Builds a new Parametros on every read from the current state of the controls.
    ''' NumBuscarCuenta is the typed number, and CodBuscarCuenta is the PLANCUENTAS id kept in Tag,
    ''' which is 0 after an Esc from the text box or list. CodBuscar is the selected year, or
    ''' Nothing when no line is selected.
    ''' </summary>
    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get
            Dim parametrosBusqueda As New Parametros
            Me.TxtConta1.SetText(Me.TxtConta1.Text)
            parametrosBusqueda.NumBuscarCuenta = Me.TxtConta1.Text
            parametrosBusqueda.CodBuscarCuenta = Me.TxtConta1.Tag
            parametrosBusqueda.CodBuscar = Me.lstDetalle1.SelectedItem
            Return parametrosBusqueda
        End Get
    End Property

    Private Sub lstDetalle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDetalle1.SelectedIndexChanged
        ' Mirrors the chosen year and the account id into the two result boxes whenever the
        ' selection changes, including selections made from code.
        Me.txtResultado.Text = Me.lstDetalle1.SelectedItem
        Me.txtResultado2.Text = Me.TxtConta1.Tag
    End Sub

    ''' <summary>
    ''' Loads the two gradient colours from add entries under configuration/Usuario in ElriVo.xml,
    ''' found in the folder of the executing assembly. Keys that are absent leave the designer
    ''' colours unchanged.
    ''' </summary>
    Sub Configuraciones()
        Dim miAssembly As Reflection.Assembly
        Dim fileName, Ruta_OndaNet As String

        miAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        fileName = miAssembly.Location

        Ruta_OndaNet = fileName
        ' Only the folder is kept; the first assignment is immediately replaced.
        Ruta_OndaNet = System.IO.Path.GetDirectoryName(fileName)

        Dim fi As System.IO.FileInfo = _
       New System.IO.FileInfo(Ruta_OndaNet & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        ' Runs from the Load handler, so a missing or malformed file throws out of form loading.
        doc.Load(fi.FullName)

        Dim item As System.Xml.XmlNode
        ' doc.Item returns Nothing when configuration or Usuario is absent, and the loop then
        ' fails with a NullReferenceException.
        For Each item In doc.Item("configuration").Item("Usuario")
            If item.Name = "add" Then
                If (item.Attributes.GetNamedItem("key").Value() = "BuscarPresupuestoColor1") Then TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(item.Attributes.GetNamedItem("value").Value.ToString())
                If (item.Attributes.GetNamedItem("key").Value() = "BuscarPresupuestoColor2") Then BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(item.Attributes.GetNamedItem("value").Value.ToString())
            End If
        Next
    End Sub

    ''' <summary>
    ''' The result is decided here from encontrado, not by the code that closed the form. Enter or
    ''' ActiveForm.Close therefore returns OK only while a postable account with budget years is
    ''' loaded; Esc clears encontrado first and returns Cancel.
    ''' </summary>
    Private Sub BuscarPresupuesto_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If encontrado Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
        ' ElriVo.xml beside the executing assembly is rewritten on every close. Only existing add
        ' entries under configuration/Usuario with the two colour keys are updated; none are
        ' created. A missing or malformed file makes Load throw from this handler.
        Dim miAssembly As Reflection.Assembly
        Dim fileName, Ruta_OndaNet As String

        miAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        fileName = miAssembly.Location

        Ruta_OndaNet = fileName
        Ruta_OndaNet = System.IO.Path.GetDirectoryName(fileName)

        Dim fi As System.IO.FileInfo = _
       New System.IO.FileInfo(Ruta_OndaNet & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument()
        doc.Load(fi.FullName)

        Dim item As System.Xml.XmlNode
        For Each item In doc.Item("configuration").Item("Usuario")
            If item.Name = "add" Then
                If (item.Attributes.GetNamedItem("key").Value() = "BuscarPresupuestoColor1") Then item.Attributes.GetNamedItem("value").Value() = Color1
                If (item.Attributes.GetNamedItem("key").Value() = "BuscarPresupuestoColor2") Then item.Attributes.GetNamedItem("value").Value() = Color2
            End If
        Next
        doc.Save(fi.FullName)

    End Sub

    Private Sub BuscarPresupuesto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears both the result boxes and the account field before any handlers are attached, so
        ' the form always opens empty.
        Me.TxtConta1.Reset = True
        Me.txtResultado.Text = ""
        Me.txtResultado2.Text = ""
        Me.TxtConta1.Text = ""
        Me.TxtConta1.Reset = True
        Me.Label1.Text = ""
        ' Tab order puts the account field first and the year list second.
        Me.TxtConta1.TabIndex = 1
        Me.lstDetalle1.TabIndex = 2
        ' Event wiring and fonts come before the saved colours; both steps work only on controls
        ' that already exist.
        AsignarEventos(Me)
        Configuraciones()
    End Sub

    ''' <summary>
    ''' Attaches Salir to the KeyPress of every direct child of elControl, so Esc on any of them
    ''' closes the form. Children of nested containers are not visited. Font and colour are chosen
    ''' by exact type name, so a subclass with another type name keeps its own look.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)

        Dim unControl As System.Windows.Forms.Control
        Dim f As New Funcion.Funcion
        Dim Tamano1, Tamano2, Tamano3, tamano4 As Single

        ' Each size is the configured size plus a quarter point, for example 8 becomes 8.25
        ' points.
        Tamano1 = CType(Principal.TAMANO1, Double) + 0.25
        Tamano2 = CType(Principal.TAMANO2, Double) + 0.25
        Tamano3 = CType(Principal.TAMANO3, Double) + 0.25
        tamano4 = CType(Principal.TAMANO4, Double) + 0.25

        For Each unControl In elControl.Controls
            AddHandler unControl.KeyPress, AddressOf Salir
            If unControl.GetType.Name = "TextBox" Or unControl.GetType.Name = "RadioButton" Or
                      unControl.GetType.Name = "TxtConta" Or unControl.GetType.Name = "ComboBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' ColorRed, ColorGreen and ColorBlue are converted to Byte, so any component
                ' outside 0 to 255 throws an OverflowException from this loop.
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(f.ColorRed(Principal.CONCOLOR1), Byte), Integer), CType(CType(f.ColorGreen(Principal.CONCOLOR1), Byte), Integer), CType(CType(f.ColorBlue(Principal.CONCOLOR1), Byte), Integer))
            End If
            If unControl.GetType.Name = "Label" Or unControl.GetType.Name = "GroupBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tamano2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(f.ColorRed(Principal.CONCOLOR2), Byte), Integer), CType(CType(f.ColorGreen(Principal.CONCOLOR2), Byte), Integer), CType(CType(f.ColorBlue(Principal.CONCOLOR2), Byte), Integer))
            End If
            If unControl.GetType.Name = "CheckBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tamano1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(f.ColorRed(Principal.CONCOLOR4), Byte), Integer), CType(CType(f.ColorGreen(Principal.CONCOLOR4), Byte), Integer), CType(CType(f.ColorBlue(Principal.CONCOLOR4), Byte), Integer))
            End If
            If unControl.GetType.Name = "Button" Then
                unControl.Font = New Font("Microsoft Sans Serif", Tamano3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(f.ColorRed(Principal.CONCOLOR3), Byte), Integer), CType(CType(f.ColorGreen(Principal.CONCOLOR3), Byte), Integer), CType(CType(f.ColorBlue(Principal.CONCOLOR3), Byte), Integer))
            End If
        Next unControl

    End Sub

    ''' <summary>
    ''' Char 27 is Esc. Clearing encontrado before closing makes Closing return Cancel. Unlike the
    ''' Esc handlers on TxtConta1 and the list, this one leaves TxtConta1.Tag as it is.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short = Asc(e.KeyChar)

        If tecla = 27 Then
            encontrado = False
            Me.Close()
        End If

    End Sub

    Public Sub CargarConoSinAsentables(ByVal cadena As String)
        ConoSinAsentables = cadena
    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.TextChanged

    End Sub

    Private Sub TxtConta1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)
        ' Moving focus to the list makes TxtConta1 validate, and that validation loads the budget
        ' years.
        If (tecla = 13) Then
            Me.lstDetalle1.Focus()
        End If

        ' Tag 0 clears the account id before closing, and encontrado is cleared too, so Closing
        ' returns Cancel.
        If (tecla = 27) Then
            Me.TxtConta1.Tag = 0
            encontrado = False
            Me.Close()
        End If

        ' Opens the account picker modally, limited to postable accounts of the current company.
        ' The arguments name the id, number, description, subaccount, table and company columns of
        ' the chart of accounts.
        If (tecla = 42) Then 'asterisco
            Dim buscador As New BuscarCuenta
            Dim sentFunciones As New Funcion.Funcion
            buscador.Text = "Buscar cuenta contable"
            buscador.CargarConoSinAsentables("  and asentable = 1")
            With buscador
                .Cargar_Datos(sentFunciones.BuscarCuenta(CStr(Principal.EmpCodigo), 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
            End With
            buscador.ShowDialog()

            If buscador.DialogResult = DialogResult.OK Then
                Dim parametrosBusqueda As Parametros
                parametrosBusqueda = buscador.ResultadoBusqueda

                ' Val turns the code text into a number, which is then stored as text again, so a
                ' code of " 123" becomes "123" and a non-numeric code becomes "0".
                temp_Cuenta = Val(parametrosBusqueda.CodBuscarCuenta)
                codigo_contable = parametrosBusqueda.NumBuscarCuenta
                ' Only the number is copied into the field. The id, description and years are set
                ' later, when TxtConta1 validates.
                Me.TxtConta1.SetText(parametrosBusqueda.NumBuscarCuenta)
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' after its result has been read.
            buscador.Dispose()
            ' Marks the key as handled so the "*" is not typed into the account field.
            e.Handled = True
        End If
        If (tecla = 0) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtConta1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyDown

        ' Up and Down move focus to the list, which also makes TxtConta1 validate.
        Select Case (e.KeyCode)
            Case Keys.Up
                Me.lstDetalle1.Focus()
            Case Keys.Down
                Me.lstDetalle1.Focus()
        End Select
    End Sub

    Private Sub TxtConta1_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtConta1.KeyUp

        If e.KeyCode = Keys.Up Then
            ' Each step stays inside the list. Up moves only when the index is above 0. Down moves
            ' only while the index is below Count - 1, so with 3 years an index of 2 stays at 2,
            ' and with no selection (-1) Down selects index 0.
            If (Me.lstDetalle1.SelectedIndex > 0) Then
                Me.lstDetalle1.SetSelected((Me.lstDetalle1.SelectedIndex - 1), True)
            End If
        End If

        If (e.KeyCode = Keys.Down) Then
            If ((Me.lstDetalle1.Items.Count - 1) > Me.lstDetalle1.SelectedIndex) Then
                Me.lstDetalle1.SetSelected((Me.lstDetalle1.SelectedIndex + 1), True)
            End If
        End If

        ' Both branches close the active form, which is this dialog while it has focus. The result
        ' boxes are filled only when encontrado is set, and Closing then decides between OK and
        ' Cancel.
        If (e.KeyCode = Keys.Return) Then
            If encontrado Then
                Me.txtResultado.Text = Me.lstDetalle1.SelectedItem
                Me.txtResultado2.Text = Me.TxtConta1.Tag
                System.Windows.Forms.Form.ActiveForm.Close()
            Else
                System.Windows.Forms.Form.ActiveForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the account field. Cuenta "0" means nothing was entered, and the
    ''' field is then left alone.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConta1.Validated

        Dim dr As SqlClient.SqlDataReader
        Dim iddato As Long
        Me.Label1.Text = ""
        If (TxtConta1.Cuenta <> "0") Then
            ' Validar_Tabla returns the CODPLANCUENTA id, or 0 when no row matches. The
            ' postable-account condition travels appended to the company code, so it becomes part
            ' of the same filter.
            iddato = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, CStr(Principal.EmpCodigo) & " and asentable = 1")
            If iddato = 0 Then
                Mensaje("La cuenta contable no existe o no es asentable, Verifique!!!")
                Me.TxtConta1.Cuenta = "0"
                Me.TxtConta1.Text = ""
                Me.TxtConta1.Mask = Me.TxtConta1.Mask
                Me.TxtConta1.Focus()
                encontrado = False
            Else
                Me.temp_Cuenta = Me.TxtConta1.Cuenta
                Me.Label1.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", iddato.ToString, Principal.EmpCodigo)
                Me.TxtConta1.Tag = iddato
                ' The list and result boxes are cleared before reloading, so years of a previously
                ' validated account do not remain.
                Call limpiar()
                dr = datosPresupuesto.BuscarPresupuesto(iddato, CStr(Principal.EmpCodigo))
                Call Cargar_Datos(dr)
                ' This must come after Cargar_Datos, which resets the flag to False.
                encontrado = True

                If Me.lstDetalle1.Items.Count > 0 Then
                    Me.lstDetalle1.Focus()
                    ' After a reload nothing is selected (index -1), so adding 1 selects the first
                    ' year. With 3 years, index 0 is highlighted.
                    If (Me.lstDetalle1.Items.Count - 1) > Me.lstDetalle1.SelectedIndex Then
                        Me.lstDetalle1.SetSelected((Me.lstDetalle1.SelectedIndex + 1), True)
                    End If
                Else
                    ' An account with no budget years is rejected the same way as an unknown one:
                    ' the field is emptied, focus returns to it and encontrado is False.
                    Mensaje("La cuenta contable no está presupuestada!!!")
                    Me.TxtConta1.Cuenta = "0"
                    Me.TxtConta1.Text = ""
                    Me.TxtConta1.Mask = Me.TxtConta1.Mask
                    Me.TxtConta1.Focus()
                    encontrado = False
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Resets the year list and both result boxes, leaving the account field untouched.
    ''' </summary>
    Sub limpiar()
        lstDetalle1.Items.Clear()
        txtResultado.Text = ""
        txtResultado2.Text = ""
    End Sub

    ''' <summary>
    ''' Shows messages through the WinPopup1 control instead of a message box, with a fixed title
    ''' and automatic show and hide set again on every call.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "OndaNet"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub lstDetalle1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles lstDetalle1.KeyDown

        ' Enter on the list behaves like Enter in the account field: the result boxes are filled
        ' only when encontrado is set, and Closing decides OK or Cancel.
        If e.KeyCode = Keys.Return Then
            If encontrado Then
                Me.txtResultado.Text = Me.lstDetalle1.SelectedItem
                Me.txtResultado2.Text = Me.TxtConta1.Tag
                System.Windows.Forms.Form.ActiveForm.Close()
            Else
                System.Windows.Forms.Form.ActiveForm.Close()
            End If
        End If

    End Sub

    Private Sub lstDetalle1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles lstDetalle1.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)

        ' Esc on the list resets the account id in Tag to 0 and clears encontrado, so the caller
        ' receives Cancel and a zero CodBuscarCuenta.
        If (tecla = 27) Then
            Me.TxtConta1.Tag = 0
            encontrado = False
            Me.Close()
        End If

        If (tecla = 0) Then
            e.Handled = True
        End If
    End Sub
End Class
