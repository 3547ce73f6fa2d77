' Drives a borderless window where the user picks one of three report options in CheckedListBox1,
' enters a Desde/Hasta range, a currency code and a quotation factor, and presses cmdRango.
' cmdRango_Click validates the inputs and passes them to NroAsiento, FechaAsiento or
' FechaGrabacion. The constructor builds the custom window frame through Skin. Load then styles
' the child controls, reads the two gradient colours from the XML settings file, and fills default
' period dates, the default currency (Mon1), and the branch and cost-centre combos. Color1 and
' Color2 are shared state: Configuraciones and ColorChanged set them, and the Closing handler
' writes them back to the same file.
Imports System.Reflection
Public Class RangoControlDeAsientos
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Colour names of the two gradient pickers. Configuraciones and ColorChanged keep them
    ''' current, and RangoControlDeAsientos_Closing stores them as the values of the
    ''' RangoControlDeAsientosColor1/Color2 keys.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Private objInformes As New TalnoTec.Informes
    ''' <summary>
    ''' Set in Load to the application folder, with a trailing bin folder removed, plus the
    ''' DsInfControlDeAsientos.xsd file name.
    ''' </summary>
    Private Direccion As String
    Private sentSistema As New Funcion.Sistema
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Currency codes found by looking up Principal.MONEDA1 and MONEDA2 in Load. Mon1 is the
    ''' currency cargamoneda loads by default. A currency whose code equals Mon1 or Mon2 may keep a
    ''' factor of 0 in TxtMoneda1_Validated.
    ''' </summary>
    Dim Mon1 As Integer
    Dim Mon2 As Integer
    ''' <summary>
    ''' Refreshed from Principal.CANDECIMALESIMPORTE on every cmdRango click, before the report
    ''' method is called.
    ''' </summary>
    Dim CantDecimales As Integer
    Private frm As New VerInformes
    ''' <summary>
    ''' Code returned by the last search dialog closed with OK in buscar_tabla. A cancelled search
    ''' leaves the previous value in place.
    ''' </summary>
    Dim campo_clave_tablas As String

    ''' <summary>
    ''' These frame parts are declared As Object, so the With blocks in Skin set their properties
    ''' through late binding on the PictureBox, Panel and Label objects created here.
    ''' </summary>
    Dim ImagenEncabezado As Object = New PictureBox
    Dim btnMaximizar1 As Object = New PictureBox
    Dim btnCerrar As Object = New PictureBox
    Dim btnMinimizar As Object = New PictureBox
    Dim btnMaximizar2 As Object = New PictureBox
    Dim PanBtn As Object = New Panel
    Dim lblNombre As Object = New Label
    Dim PictureBox6 As Object = New PictureBox
    Dim Linea1 As Object = New Label
    Dim Linea2 As Object = New Label
    Dim Linea3 As Object = New Label

    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        ' Skin runs after InitializeComponent because it places frame parts from Me.Width and
        ' Me.Height and repositions the designer-created TopLeftColor, BottomRightColor and
        ' cmdCerrar, all of which must already exist.
        Skin()
    End Sub

    Public Sub Skin()
        ' Images are read from the resource set of the Madre type, so every name passed to
        ' GetObject below must exist there.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        'Colocar Imagen Encabezado
        PanBtn.SuspendLayout()
        ' Layout is suspended while positions and sizes are assigned in bulk, then resumed with
        ' False at the end so no layout pass runs in between.
        Me.SuspendLayout()
        'Crear Imagen de Encabezado
        With ImagenEncabezado
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            .Cursor = Cursors.Default
            .Image = CType(resources.GetObject("ImagenEncabezado.Image"), Image)
            .Location = New Point(0, 0)
            .Name = "ImagenEncabezado"
            ' The header image starts as wide as the form is when Skin runs. Its left/right anchor
            ' keeps it stretched across the top on later resizes.
            .Size = New Drawing.Size(Me.Width, 19)
            .SizeMode = PictureBoxSizeMode.StretchImage
            .TabIndex = 5
            .TabStop = False
        End With
        With btnMaximizar1
            .BorderStyle = BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(resources.GetObject("btnMaximizar1.Image"), Image)
            .Location = New Point(18, 0)
            .Name = "btnMaximizar1"
            .Size = New Drawing.Size(19, 19)
            .SizeMode = PictureBoxSizeMode.AutoSize
            .TabIndex = 13
            .TabStop = False

        End With

        With btnCerrar
            .BorderStyle = BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(resources.GetObject("btnCerrar.Image"), Image)
            ' The close button's right edge sits on the form's right edge. For a form 400 wide, x
            ' = 400 - 20 = 380.
            .Location = New Point(Me.Width - 20, 0)
            .Name = "btnCerrar"
            .Size = New Drawing.Size(20, 19)
            .SizeMode = PictureBoxSizeMode.AutoSize
            .TabIndex = 12
            .TabStop = False
        End With

        With btnMinimizar
            .BorderStyle = BorderStyle.FixedSingle
            .Cursor = Cursors.Arrow
            .Image = CType(resources.GetObject("btnMinimizar.Image"), Image)
            .Location = New Point(0, 0)
            .Name = "btnMinimizar"
            .Size = New Drawing.Size(19, 19)
            .SizeMode = PictureBoxSizeMode.AutoSize
            .TabIndex = 10
            .TabStop = False
        End With
        With btnMaximizar2
            .BorderStyle = BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(resources.GetObject("btnMaximizar2.Image"), Image)
            .Location = New Point(18, 0)
            .Name = "btnMaximizar2"
            .Size = New Drawing.Size(19, 19)
            .TabIndex = 9
            .TabStop = False
            .Visible = False

        End With
        With PanBtn
            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
            .Cursor = Cursors.Default
            ' The panel is 19 wide and sits flush against the right edge, for example at x = 381
            ' on a 400-wide form.
            .Location = New Point(Me.Width - 19, 0)
            .Name = "PanBtn"
            .Size = New Drawing.Size(19, 19)
            .TabIndex = 14
        End With
        With lblNombre
            .Font = New Font("Times New Roman", 9, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            .ForeColor = Color.White
            .Image = CType(resources.GetObject("lblNombre.Image"), Image)
            .Location = New Point(20, 1)
            .Name = "lblNombre"
            .Size = New Drawing.Size(180, 16)
            .TabIndex = 16
            .Text = "Elrivo Control de Asientos"
        End With
        With PictureBox6
            .BackColor = Color.Transparent
            .BorderStyle = BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(resources.GetObject("PictureBox6.Image"), Image)
            .Location = New Point(0, 0)
            .Name = "PictureBox6"
            .Size = New Drawing.Size(19, 19)
            .SizeMode = PictureBoxSizeMode.StretchImage
            .TabIndex = 15
            .TabStop = False
        End With
        With Linea1
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom
            .BackColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
            .Cursor = Cursors.Default
            .Location = New Point(0, 0)
            .Name = "Linea1"
            ' Linea1 and Linea2 are 2-pixel strips the full height of the left and right edges.
            ' Linea3 below is a 2-pixel strip along the bottom. Their anchors keep them on those
            ' edges when the form is resized.
            .Size = New Drawing.Size(2, Me.Height)
            .TabIndex = 272
        End With
        With Linea2
            .Anchor = AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom
            .BackColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
            .Cursor = Cursors.SizeWE
            .Location = New Point(Me.Width - 2, 0)
            .Name = "Linea2"
            .Size = New Drawing.Size(2, Me.Height)
            .TabIndex = 273
        End With
        With Linea3
            .Anchor = AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
            .BackColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
            .Cursor = Cursors.SizeNS
            .Location = New Point(0, Me.Height - 2)
            .Name = "Linea3"
            .Size = New Drawing.Size(Me.Width, 2)
            .TabIndex = 274
        End With
        'OPCIONES COLOCACION DE CONJUNTO DE COLORES CON TONALIDAD A DEGRADACION******************************
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        ' The picker sits at y = 19, directly under the 19-pixel header. SteelBlue and PapayaWhip
        ' are only the starting colours until Configuraciones applies the saved ones.
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 19)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 277
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False

        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' A 12-pixel square one pixel inside the bottom-right corner. For a 400 by 300 form it
        ' lands at (387, 287), and its anchor keeps it in that corner.
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Width - 13, Me.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '********************************************************************************************************
        PanBtn.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        cmdCerrar.BackColor = Color.Transparent
        ' The designer's close control takes the same 20 by 19 spot as btnCerrar at the top right.
        cmdCerrar.Location = New Point(Me.Width - 20, 0)
        cmdCerrar.Size = New Drawing.Size(20, 19)
        cmdCerrar.SizeMode = PictureBoxSizeMode.StretchImage
        cmdCerrar.TabStop = False

        'AGREGO LOS CONTROLES AL FORMULARIO*****************************************************************
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ' ClientSize is set to the outer size taken before the border is removed.
        Me.ClientSize = New System.Drawing.Size(Me.Width, Me.Height)
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.ImagenEncabezado)
        Me.Controls.Add(Me.btnCerrar)
        ' With no system border or title bar, the header image and the close controls stand in for
        ' the caption area.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        ' Limpiar clears fields only while the caption is exactly this text, so changing this
        ' string also stops Limpiar from clearing anything.
        Me.Text = "Control de Asientos"
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)
        '------------------FIN INICIALIZACION DE CONTROLES DEL SKIN-------------------------

    End Sub

    ''' <summary>
    ''' Every validation failure in this form is reported through here. The message goes to the
    ''' WinPopup1 component, set to auto-show, auto-hide and fade at speed 25.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25 'velocidad de 0 a 100
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    Private Function funFecha() As String

        ' Builds today's date as a two-digit day, two-digit month and four-digit year separated by
        ' slashes. The * key in TextBox1 and TextBox2 uses it.
        funFecha = Format(Now, "dd")
        funFecha = funFecha & "/" & Format(Now, "MM")
        funFecha = funFecha & "/" & Format(Now, "yyyy")
    End Function
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Both pickers share this handler.
        Me.Refresh()
        ' The names are kept so the Closing handler can store them in ElriVo.xml. Refresh
        ' repaints the gradient at once.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        With e
            Dim brush As System.Drawing.Brush = Nothing
            Try
                Try
                    ' Paints the whole client area with a diagonal gradient running from
                    ' TopLeftColor at the top-left to BottomRightColor at the bottom-right. This
                    ' replaces the base background painting.
                    brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
                    ' An empty client rectangle, as when the form is minimized, makes the
                    ' LinearGradientBrush constructor throw. The inner Catch swallows that, brush
                    ' stays Nothing, and the Finally block skips Dispose.
                    .Graphics.FillRectangle(brush, ClientRectangle)
                Catch
                End Try
            Finally
                If brush IsNot Nothing Then brush.Dispose()
            End Try
        End With
    End Sub
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Estilos As New Funcion.Funcion
        ' Each of these sizes is the shared Principal size plus a quarter point, so a setting of 8
        ' gives 8.25-point fonts.
        Dim TAMANO1 As Single = CSng(Principal.TAMANO1 + 0.25)
        Dim TAMANO2 As Single = CSng(Principal.TAMANO2 + 0.25)
        Dim TAMANO3 As Single = CSng(Principal.TAMANO3 + 0.25)
        Dim TAMANO4 As Single = CSng(Principal.TAMANO4 + 0.25)
        Dim ct As Control
        ' Only the direct children of elControl are visited. Controls nested inside a GroupBox or
        ' Panel are neither hooked nor styled by this loop.
        For Each ct In elControl.Controls


            ' Every direct child gets Salir on KeyPress, so Esc closes the form wherever the focus
            ' is among those controls.
            AddHandler ct.KeyPress, AddressOf Salir


            ' Matching uses the exact runtime type name, so a subclass is styled only if its own
            ' name is listed, as TxtConta is. Input controls get TAMANO1 and CONCOLOR1.
            If ct.GetType.Name = "TextBox" Or ct.GetType.Name = "RadioButton" Or ct.GetType.Name = "TxtConta" Or ct.GetType.Name = "ComboBox" Or ct.GetType.Name = "CheckedListBox" Then
                ct.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' Each colour component is converted to Byte, so ColorRed, ColorGreen and
                ' ColorBlue must return values from 0 to 255 or the conversion throws during Load.
                ct.ForeColor = System.Drawing.Color.FromArgb(CType(Estilos.ColorRed(Principal.CONCOLOR1), Byte), CType(Estilos.ColorGreen(Principal.CONCOLOR1), Byte), CType(Estilos.ColorBlue(Principal.CONCOLOR1), Byte))
            End If
            If ct.GetType.Name = "Label" Or ct.GetType.Name = "GroupBox" Then
                ct.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ct.ForeColor = System.Drawing.Color.FromArgb(CType(Estilos.ColorRed(Principal.CONCOLOR2), Byte), CType(Estilos.ColorGreen(Principal.CONCOLOR2), Byte), CType(Estilos.ColorBlue(Principal.CONCOLOR2), Byte))
            End If
            ' Check boxes share the input font size TAMANO1 but take their colour from CONCOLOR4.
            If ct.GetType.Name = "CheckBox" Then
                ct.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ct.ForeColor = System.Drawing.Color.FromArgb(CType(Estilos.ColorRed(Principal.CONCOLOR4), Byte), CType(Estilos.ColorGreen(Principal.CONCOLOR4), Byte), CType(Estilos.ColorBlue(Principal.CONCOLOR4), Byte))
            End If
            If ct.GetType.Name = "Button" Then
                ct.Font = New System.Drawing.Font("Microsoft Sans Serif", TAMANO3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ct.ForeColor = System.Drawing.Color.FromArgb(CType(Estilos.ColorRed(Principal.CONCOLOR3), Byte), CType(Estilos.ColorGreen(Principal.CONCOLOR3), Byte), CType(Estilos.ColorBlue(Principal.CONCOLOR3), Byte))
            End If
        Next
    End Sub
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' ASCII 27 is Escape. Closing the form also runs the Closing handler, which saves the
        ' gradient colours.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    Public Sub Texto()
        cmdRango.Text = "Mostrar"
        Label1.Text = "Desde"
        Label2.Text = "Hasta"
        Label3.Text = "Desde Fecha"
        Label4.Text = "Hasta Fecha"
        Label11.Text = "Moneda"
        Label9.Text = "Factor"
    End Sub
    Public Sub Limpiar()
        ' Clears the range, date, currency code, factor and currency description. Load and every
        ' ItemCheck call this before cargamoneda refills the default currency.
        If Me.Text = "Control de Asientos" Then
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""
            TxtMoneda1.Text = ""
            Label10.Text = ""
        End If
    End Sub
    Public Sub SubCargarCentroDeCostos()
        Dim objCentroCostos As New SentCentroCostos.CentroCostos
        Dim dsCCHD As DataSet = objCentroCostos.ComBoCentroDeCostos(Principal.EmpCodigo)
        Dim i As Integer
        Dim NewRowDesde As DataRow

        ' i is one past the current row count, so Rows(i - 1) is the row added next. With 4
        ' centres, i = 5 and the new row is index 4, the last one.
        i = dsCCHD.Tables("Table").Rows.Count + 1
        NewRowDesde = dsCCHD.Tables("Table").NewRow
        dsCCHD.Tables("Table").Rows.Add(NewRowDesde)
        ' The extra last row stands for all cost centres, with code "0". Selecting the last item
        ' below makes it the default of both combos.
        dsCCHD.Tables("Table").Rows(i - 1)("DESCENTRO") = "-- TODOS --"
        dsCCHD.Tables("Table").Rows(i - 1)("CODCENTRO") = "0"

        ComboDCC.DataSource = dsCCHD.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1

        ' The "Hasta" combo is bound to a copy of the table. Two combos bound to the same
        ' DataTable under one BindingContext share a position, so choosing in one would move the
        ' other.
        Dim DsCopiaCC As DataSet = dsCCHD.Copy()

        ComboHCC.DataSource = DsCopiaCC.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1

    End Sub
    Public Sub SubCargarSucursal()

        Dim objSucursal As New SentSucursal.Sucursal
        Dim dsSDHH As DataSet = objSucursal.ComBoSucursal(Principal.EmpCodigo)
        Dim i As Integer
        Dim NewRowDesde As DataRow

        ' Same pattern as the cost centres: an "all" row with code "0" is appended last and
        ' selected by default in both combos.
        i = dsSDHH.Tables("Table").Rows.Count + 1
        NewRowDesde = dsSDHH.Tables("Table").NewRow
        dsSDHH.Tables("Table").Rows.Add(NewRowDesde)
        dsSDHH.Tables("Table").Rows(i - 1)("DESSUCURSAL") = "-- TODOS --"
        dsSDHH.Tables("Table").Rows(i - 1)("CODSUCURSAL") = "0"

        ComboDS.DataSource = dsSDHH.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1

        ' The copy keeps the Desde and Hasta branch selections independent of each other.
        Dim DsCopia As DataSet = dsSDHH.Copy()

        ComboHS.DataSource = DsCopia.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1

    End Sub
    Private Sub RangoControlDeAsientos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        Try
            ' If the path ends in "bin", four characters are dropped to remove the backslash as
            ' well, so a folder like C:\App\bin becomes C:\App.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion & "\DsInfControlDeAsientos.xsd"

        End Try

        ' Styling and Esc hooks come first. Limpiar empties the fields before Configuraciones and
        ' the data loads below fill them.
        Me.AsignarEventos(Me)
        Texto()
        Limpiar()
        Me.Configuraciones()

        ' The period date boxes start visible whatever the list selection is. ItemCheck later
        ' hides them unless the first report is selected.
        TextBox3.Visible = True
        TextBox4.Visible = True
        Label3.Visible = True
        Label4.Visible = True

        ' The company's period start and end become the default date range.
        TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
        TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
        ' Each call looks up the CODMONEDA of the row whose NUMMONEDA matches the configured
        ' currency and stores it as an Integer.
        Mon1 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA1, Principal.EmpCodigo)
        Mon2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA2, Principal.EmpCodigo)

        ' cargamoneda reads Mon1, so it must run after the two lookups above.
        cargamoneda()
        SubCargarSucursal()
        SubCargarCentroDeCostos()
    End Sub
    ''' <summary>
    ''' Reads the gradient colours from ElriVo.xml beside the executing assembly. The file and its
    ''' configuration/Usuario element must exist, and every add element needs key and value
    ''' attributes, or this throws during Load.
    ''' </summary>
    Public Sub Configuraciones()
        ' The settings file is taken from the folder of the executing assembly. The Closing
        ' handler builds the same path, so the colours are read from and written to one file.
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim rutaAssembly As String = asm.Location
        Dim Directorio As String = rutaAssembly
        Directorio = IO.Path.GetDirectoryName(rutaAssembly)
        Dim fi As New IO.FileInfo(Directorio & "\ElriVo.xml")
        Dim Doc As New Xml.XmlDocument 'Creamos documento
        Doc.Load(fi.FullName)  'Cargamos el archivo XML
        ' Only add elements directly under configuration/Usuario are examined. If a colour key is
        ' absent, that picker keeps its Skin default.
        For Each objNode As Xml.XmlNode In Doc.Item("configuration").Item("Usuario")
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = "RangoControlDeAsientosColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(objNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If objNode.Attributes.GetNamedItem("key").Value = "RangoControlDeAsientosColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(objNode.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
        ' The names are copied again here so Closing writes back the loaded colours even if no
        ' ColorChanged event fired.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    Private Sub RangoControlDeAsientos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Rewrites only the value attributes of the two colour keys that already exist, then saves
        ' the file. A key missing from the file is not added, so that colour is not persisted.
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim rutaAssembly As String = asm.Location
        Dim Directorio As String = rutaAssembly
        Directorio = IO.Path.GetDirectoryName(rutaAssembly)
        Dim fi As New IO.FileInfo(Directorio & "\ElriVo.xml")
        Dim Doc As New Xml.XmlDocument 'Creamos documento
        Doc.Load(fi.FullName)  'Cargamos el archivo XML
        For Each objNode As Xml.XmlNode In Doc.Item("configuration").Item("Usuario")
            If objNode.Name = "add" Then
                If objNode.Attributes.GetNamedItem("key").Value = "RangoControlDeAsientosColor1" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If objNode.Attributes.GetNamedItem("key").Value = "RangoControlDeAsientosColor2" Then
                    objNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Any load or save failure here propagates out of the Closing event.
        Doc.Save(fi.FullName)
    End Sub
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim i As Integer
        ' Makes the list act as a single choice: every item is unchecked, then only the selected
        ' item is checked. This keeps the checked item equal to SelectedIndex, which
        ' cmdRango_Click dispatches on.
        Dim temp As Integer = CheckedListBox1.SelectedIndex
        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next i
        CheckedListBox1.SetItemChecked(temp, True)
    End Sub

    Private Sub CheckedListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckedListBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
        End If
        ' A NUL character is swallowed.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' On every check change, the fields are cleared and the period date boxes hidden. They
        ' come back, refilled with the period bounds, only when SelectedIndex is 0, the only
        ' report that validates TextBox3 and TextBox4.
        Limpiar()
        TextBox3.Visible = False
        TextBox4.Visible = False
        Label3.Visible = False
        Label4.Visible = False
        If CheckedListBox1.SelectedIndex = 0 Then
            TextBox3.Visible = True
            TextBox4.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
            TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)

        End If
        ' The default currency is reloaded after Limpiar emptied it, and focus moves to the
        ' currency code.
        cargamoneda()
        TextBox5.Focus()
    End Sub

    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        'Control de moneda. --------------------------------------------------------------
        If TextBox5.Text.Trim = "" Then
            ' The checks run in a fixed order: currency code, a checked report, then a non-empty
            ' Desde and Hasta. The first failure shows a message and stops.
            Mensaje("Debe ingresar un tipo de moneda..")
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)
            Exit Sub
        End If
        '----------------------------------------------------------------------------------

        If CheckedListBox1.CheckedItems.Count = 0 Then
            Mensaje("Debe elegir almenos una informe que desea visualizar")
            Exit Sub
        End If
        If Me.TextBox1.Text.Trim = "" Then
            Mensaje("El campo Desde debe de tener datos para la búsqueda")
            TextBox1.Focus()
            Exit Sub
        End If
        If Me.TextBox2.Text.Trim = "" Then
            Mensaje("El campo Hasta debe de tener datos para la búsqueda")
            TextBox2.Focus()
            Exit Sub
        End If

        ' Read before dispatch so the report method sees the current decimal setting.
        CantDecimales = CType(Principal.CANDECIMALESIMPORTE, Integer)


        ' Dispatch follows SelectedIndex, which the SelectedIndexChanged handler keeps in step
        ' with the one checked item. An index of -1 matches no case and does nothing.
        Select Case CheckedListBox1.SelectedIndex
            Case 0
                If Not IsNumeric(TextBox1.Text) Then
                    Mensaje("El campo Desde no es numérico")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsNumeric(TextBox2.Text) Then
                    Mensaje("El campo Hasta no es numérico")
                    TextBox2.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox3.Text) Then
                    Mensaje("El campo Desde no es una fecha válida")
                    TextBox3.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox4.Text) Then
                    Mensaje("El campo Hasta no es una fecha válida")
                    TextBox4.Focus()
                    Exit Sub
                End If
                ' CLng rounds, so a Desde of "12.6" passes IsNumeric and becomes 13. The
                ' Desde/Hasta order is not checked here, and the two dates are passed on as text.
                NroAsiento(CLng(TextBox1.Text), CLng(TextBox2.Text), TextBox3.Text, TextBox4.Text)
                Exit Sub

            Case 1
                If Not IsDate(TextBox1.Text) Then
                    Mensaje("El campo Desde no es una fecha válida")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox2.Text) Then
                    Mensaje("El campo Hasta no es una fecha válida")
                    TextBox2.Focus()
                    Exit Sub
                End If
                ' In this case and the next, both fields must parse as dates under the current
                ' culture. CDate then converts them.
                FechaAsiento(CDate(TextBox1.Text), CDate(TextBox2.Text))
                Exit Sub
            Case 2
                If Not IsDate(TextBox1.Text) Then
                    Mensaje("El campo Desde no es una fecha válida")
                    TextBox1.Focus()
                    Exit Sub
                End If
                If Not IsDate(TextBox2.Text) Then
                    Mensaje("El campo Hasta no es una fecha válida")
                    TextBox2.Focus()
                    Exit Sub
                End If
                FechaGrabacion(CDate(TextBox1.Text), CDate(TextBox2.Text))
        End Select

    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Enter (13) moves to Hasta. The asterisk (42) fills in today's date and is itself
        ' discarded.
        If KeyAscii = 13 Then TextBox2.Focus()
        If KeyAscii = 42 Then
            Me.TextBox1.Text = funFecha()
            Me.Mensaje("Fecha de hoy cargada como fecha Desde")
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            ' Enter goes to the period start when the first report shows it; otherwise it goes
            ' straight to the Mostrar button.
            If TextBox3.Visible = True Then
                TextBox3.Focus()
            Else
                cmdRango.Focus()
            End If
        End If
        If KeyAscii = 42 Then
            Me.TextBox2.Text = funFecha()
            Me.Mensaje("Fecha de hoy cargada como fecha Hasta")
            e.Handled = True
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Up wraps from the top of the range to the last visible box: TextBox4 for the
                ' first report, TextBox2 otherwise. Left jumps back to the factor box.
                If TextBox4.Visible = True Then
                    TextBox4.Focus()
                    SeleccionaTexto(TextBox4)
                Else
                    TextBox2.Focus()
                    SeleccionaTexto(TextBox2)
                End If
            Case Keys.Down
                TextBox2.Focus()
                SeleccionaTexto(TextBox2)
            Case Keys.Left
                TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                ' Down moves to the period start only when it is visible; otherwise it wraps to
                ' TextBox1.
                If TextBox3.Visible = True Then
                    TextBox3.Focus()
                    SeleccionaTexto(TextBox3)
                Else
                    TextBox1.Focus()
                    SeleccionaTexto(TextBox1)
                End If
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            ' Navigation between the period boxes: Up returns to Hasta and Down continues to the
            ' period end.
            Case Keys.Up
                TextBox2.Focus()
                SeleccionaTexto(TextBox2)
            Case Keys.Down
                TextBox4.Focus()
                SeleccionaTexto(TextBox4)
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                SeleccionaTexto(TextBox3)
            ' Down from the period end wraps to TextBox1, closing the arrow-key cycle.
            Case Keys.Down
                TextBox1.Focus()
                SeleccionaTexto(TextBox1)
        End Select
    End Sub
    Private Sub RangoControlDeAsientos_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Refresh repaints the gradient at the new size. A maximize is immediately undone, so the
        ' form always returns to its normal size.
        Me.Refresh()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Only digits, slash, Backspace (8), Enter (13) and the asterisk get through. Any other
        ' character is mapped to 0 and swallowed at the end.
        Const Permitidos As String = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
                SeleccionaTexto(TextBox4)
            End If
            If KeyAscii = 42 Then
                ' The asterisk restores the company's period start date instead of being typed.
                Me.TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
                e.Handled = True

            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Same filter as the period start box. Enter moves on to Mostrar, and the asterisk
        ' restores the period end date.
        Const Permitidos As String = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdRango.Focus()
            End If
            If KeyAscii = 42 Then
                Me.TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
                e.Handled = True

            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Letters, digits, space and the listed punctuation are accepted. Anything else is
        ' swallowed, and Enter moves to the factor box.
        Const Permitido As String = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(Keys.Space)
        If InStr(Permitido, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)
            End If
            If KeyAscii = 42 Then
                Dim DsMoneda As New DataSet
                ' The asterisk opens the currency search. If it is cancelled, campo_clave_tablas
                ' keeps its earlier value, so the earlier choice is loaded again.
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' The old binding is removed first because a control property accepts only one
                ' binding; adding a second to Text would throw.
                TextBox5.DataBindings.Clear()
                DsMoneda.Dispose()
                DsMoneda.Clear()
                ' Fetches the currency row for the chosen code. The new binding then copies its
                ' NUMCODIGO into the box.
                DsMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), Principal.EmpCodigo)
                TextBox5.DataBindings.Add(New Binding("Text", DsMoneda, "Table.NUMCODIGO"))
                TextBox5.Text = TextBox5.Text.Trim
                e.Handled = True
            End If
        End If

        If KeyAscii = 0 Then e.Handled = True
    End Sub
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

        'Abre la ventana de búsqueda de tablas y guarda el código elegido.

        Dim cadena As String
        ' Shows the Buscar dialog modally, filled with the search results for the given table and
        ' columns. On OK the chosen code is kept in campo_clave_tablas. The dialog is disposed
        ' whether or not a choice was made.
        Dim frmte As New Buscar
        Dim sentBusqueda As New Funcion.Funcion
        Dim resultado As Parametros

        cadena = campo_para_busqueda
        frmte.Text = nombre_tabla

        With frmte
            .Cargar_Datos(sentBusqueda.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, cadena, nombre_tabla, Principal.EmpCodigo, 1, ""))
            .ShowDialog()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                resultado = .ResultadoBusqueda
                campo_clave_tablas = resultado.CodBuscar
            End If
            .Dispose()
        End With
    End Sub
    Private Sub SeleccionaTexto(ByRef caja As TextBox)
        ' Selecting all the text before focusing means the next keystroke replaces the whole
        ' value.
        caja.SelectionStart = 0
        caja.SelectionLength = Len(caja.Text)
        caja.Focus()
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

        ' An empty code is left for cmdRango_Click to report.
        If TextBox5.Text.Length = 0 Then Exit Sub
        Label10.Text = ""
        ' Tag receives the code that Validar_Tabla finds for the typed text, and 0 means no match.
        ' TxtMoneda1_Validated later compares this Tag with Mon1 and Mon2.
        TextBox5.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, Principal.EmpCodigo)
        If TextBox5.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!")
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)
            Exit Sub
        Else
            ' A valid code is upper-cased, its description is shown, and the factor is reset to 0,
            ' so a non-default currency then needs a new factor.
            TextBox5.Text = TextBox5.Text.ToUpper()
            Label10.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, Principal.EmpCodigo)
            TxtMoneda1.Text = 0
        End If

    End Sub
    Private Sub cargamoneda()

        Dim DsMoneda As New DataSet
        DsMoneda.Dispose()
        DsMoneda.Clear()
        ' Loads the default currency Mon1 into the code box through a fresh binding, sets its Tag
        ' and description, and resets the factor. Load and ItemCheck call it, so every report
        ' switch starts from Mon1.
        DsMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Mon1, Principal.EmpCodigo)
        TextBox5.Tag = Mon1
        TextBox5.DataBindings.Clear()
        TextBox5.DataBindings.Add(New Binding("Text", DsMoneda, "Table.NUMCODIGO"))
        TextBox5.Text = TextBox5.Text.Trim
        TextBox5.Text = TextBox5.Text.ToUpper()
        Label10.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Mon1, Principal.EmpCodigo)
        TxtMoneda1.Text = 0

    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' Up from either currency box returns to the report list. Down moves forward
                ' through factor and Desde.
                CheckedListBox1.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)

        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                CheckedListBox1.Focus()
            Case Keys.Down
                TextBox1.Focus()
                SeleccionaTexto(TextBox1)
        End Select

    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Digits, comma, period, space and Backspace are accepted. Other characters are swallowed,
        ' and Enter moves to the Desde box.
        Const Permitido As String = ",.0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(Keys.Space) & Chr(Keys.Back)
        If InStr(Permitido, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox1.Focus()
                SeleccionaTexto(TextBox1)
            End If
            If KeyAscii = 42 Then
            End If
        End If

        If KeyAscii = 0 Then e.Handled = True

    End Sub


    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated

        ' An empty box, a lone separator or any other text that is not a number is taken as a
        ' factor of 0.
        If TxtMoneda1.Text.Trim = "" Or TxtMoneda1.Text.Trim = "." Or TxtMoneda1.Text.Trim = "," Or Not IsNumeric(TxtMoneda1.Text) Then TxtMoneda1.Text = 0
        If TextBox5.Text.Trim <> "" Then
            ' A zero factor is accepted only when the currency's Tag equals Mon1 or Mon2. For any
            ' other currency a factor of 0, including one normalised from "." above, brings the
            ' message and keeps focus here.
            If TxtMoneda1.Text = 0 Then
                If Not TextBox5.Tag = Mon1 Then
                    If Not TextBox5.Tag = Mon2 Then
                        Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        TxtMoneda1.Focus()
                        SeleccionaTexto(TxtMoneda1)
                        Exit Sub
                    End If
                End If
            End If
        End If

    End Sub

End Class
