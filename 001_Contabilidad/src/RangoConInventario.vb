' Shows a borderless form with a hand-built title bar and edge lines that runs LibroInvent when
' its Mostrar button is pressed. Skin places these chrome controls in the constructor, and
' AsignarEventos later applies fonts and colours from Principal to the child controls. Load also
' builds a path ending in DsBalance.xsd and calls Configuraciones last, which reads the two
' gradient colours from ElriVo.xml. Changing a corner picker repaints the form and updates Color1
' and Color2, and the Closing handler writes those two names back to the same file.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.Data.SqlClient
Imports System.ComponentModel

''' <summary>
''' Borderless form that opens the inventory ledger report and paints a two-colour diagonal gradient
''' behind its controls. The two corner pickers choose the colours, which are kept in ElriVo.xml.
''' </summary>
Public Class RangoConInventario
    ''' <summary>
    ''' Colour names for the top-left and bottom-right pickers. Configuraciones sets them during
    ''' Load, and ColorChanged updates them after that.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Dim objInformes As New TalnoTec.Informes
    ''' <summary>
    ''' Set in Load to the application folder, with a trailing bin folder removed, plus
    ''' \DsBalance.xsd.
    ''' </summary>
    Private Direccion As String
    Dim sentSistema As New Funcion.Sistema
    Dim sentFuncion As New Funcion.Funcion
    Dim frm As New VerInformes

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Skin()

    End Sub


    ''' <summary>
    ''' The chrome controls are typed As Object, so every property assignment to them in Skin is
    ''' late-bound and is resolved at run time.
    ''' </summary>
    Dim ImagenEncabezado As Object = New System.Windows.Forms.PictureBox
    Dim btnMaximizar1 As Object = New System.Windows.Forms.PictureBox
    Dim btnCerrar As Object = New System.Windows.Forms.PictureBox
    Dim btnMinimizar As Object = New System.Windows.Forms.PictureBox
    Dim btnMaximizar2 As Object = New System.Windows.Forms.PictureBox
    Dim PanBtn As Object = New System.Windows.Forms.Panel
    Dim lblNombre As Object = New System.Windows.Forms.Label
    Dim PictureBox6 As Object = New System.Windows.Forms.PictureBox
    Dim Linea1 As Object = New System.Windows.Forms.Label
    Dim Linea2 As Object = New System.Windows.Forms.Label
    Dim Linea3 As Object = New System.Windows.Forms.Label

#End Region

#Region "   Funciones Utilitarias "

    ''' <summary>
    ''' Builds the title bar and border by hand. Skin runs in the constructor after
    ''' InitializeComponent because it also sets properties on TopLeftColor, BottomRightColor and
    ''' cmdCerrar. Each image comes from the resources of Contabilidad.Madre, so every key used here
    ''' must exist there. Positions come from Size at the moment of the call, and anchors keep the
    ''' controls at their edges afterwards.
    ''' </summary>
    Sub Skin()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Contabilidad.Madre))
        ' Layout is suspended while many properties change and resumed once at the end of Skin, so
        ' the form lays out only once.
        PanBtn.SuspendLayout()
        Me.SuspendLayout()

        ImagenEncabezado.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        ImagenEncabezado.Cursor = Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ImagenEncabezado.Size = New System.Drawing.Size(Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False
        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = Cursors.Default
        btnMaximizar1.Image = CType(resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False
        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = Cursors.Default
        btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' The close box is placed 20 pixels from the right edge. For a form 400 pixels wide it
        ' starts at x = 380.
        btnCerrar.Location = New System.Drawing.Point(Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False
        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = Cursors.Arrow
        btnMinimizar.Image = CType(resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False
        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = Cursors.Default
        btnMaximizar2.Image = CType(resources.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        ' The second maximize image starts hidden.
        btnMaximizar2.Visible = False
        PanBtn.Anchor = AnchorStyles.Right Or AnchorStyles.Top
        PanBtn.Cursor = Cursors.Default
        PanBtn.Location = New System.Drawing.Point(Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14
        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = Color.White
        lblNombre.Image = CType(resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Elrivo Libro Inventario"
        PictureBox6.BackColor = Color.Transparent
        PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PictureBox6.Cursor = Cursors.Default
        PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(0, 0)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(19, 19)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 15
        PictureBox6.TabStop = False
        Linea1.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top
        ' With FormBorderStyle set to None, three 2-pixel dark grey labels stand in for the frame.
        ' They sit on the left edge, the right edge and the bottom edge.
        Linea1.BackColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Size.Height)
        Linea1.TabIndex = 272
        Linea2.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right Or AnchorStyles.Top
        Linea2.BackColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = Cursors.SizeWE
        Linea2.Location = New System.Drawing.Point(Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Size.Height)
        Linea2.TabIndex = 273
        Linea3.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Linea3.BackColor = Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = Cursors.SizeNS
        ' The bottom line sits 2 pixels above the bottom. For a form 300 pixels high it is at y =
        ' 298.
        Linea3.Location = New System.Drawing.Point(0, Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Size.Width, 2)
        Linea3.TabIndex = 274
        ' SteelBlue and PapayaWhip are only the starting colours. Configuraciones replaces them
        ' with the saved values when Load runs.
        TopLeftColor.Color = Drawing.Color.SteelBlue
        TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        TopLeftColor.ForeColor = Drawing.Color.Cyan
        TopLeftColor.Location = New System.Drawing.Point(0, 19)
        TopLeftColor.Name = "TopLeftColor"
        TopLeftColor.Size = New System.Drawing.Size(12, 12)
        TopLeftColor.TabIndex = 277
        TopLeftColor.Text = "ColorPicker1"
        TopLeftColor.TextDisplayed = False
        BottomRightColor.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        BottomRightColor.Color = Drawing.Color.PapayaWhip
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' The picker is kept 13 pixels in from the bottom-right corner, and its anchor keeps it
        ' there on resize. The gradient colour shown in that corner matches this picker.
        BottomRightColor.Location = New System.Drawing.Point(Size.Width - 13, Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False
        PanBtn.Anchor = AnchorStyles.Right Or AnchorStyles.Top
        cmdCerrar.BackColor = Drawing.Color.Transparent
        cmdCerrar.Location = New Point(Size.Width - 20, 0)
        cmdCerrar.Size = New Size(20, 19)
        cmdCerrar.SizeMode = PictureBoxSizeMode.StretchImage
        cmdCerrar.TabStop = False
        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        BackColor = Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ClientSize = New System.Drawing.Size(Size.Width, Size.Height)
        ' Controls added earlier sit in front of controls added later. This puts lblNombre in
        ' front of ImagenEncabezado, so the title text is drawn over the header image.
        Controls.Add(Linea3)
        Controls.Add(Linea2)
        Controls.Add(Linea1)
        Controls.Add(TopLeftColor)
        Controls.Add(BottomRightColor)
        Controls.Add(lblNombre)
        Controls.Add(ImagenEncabezado)
        Controls.Add(btnCerrar)
        FormBorderStyle = FormBorderStyle.None
        Text = ("Libro Inventario")
        PanBtn.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Only sets properties on WinPopup1. The title is always ElriVo, and the caller supplies the
    ''' text.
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
    ''' Joins three Format calls into a day/month/year string with leading zeros. For example, day 5
    ''' of month 3 gives "05/03/" followed by the four-digit year.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha_1 As String = Format(Now, "dd")
        Fecha_1 = Fecha_1 + "/" + Format(Now, "MM")
        Fecha_1 = Fecha_1 + "/" + Format(Now, "yyyy")
        funFecha = Fecha_1
    End Function

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh forces OnPaintBackground to run again, so the new corner colour shows at once.
        Me.Refresh()
        ' Color1 and Color2 are assigned here and in Configuraciones. The Closing handler writes
        ' exactly these two strings back to ElriVo.xml. Configuraciones rebuilds them with
        ' ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name

    End Sub

    ''' <summary>
    ''' Replaces the default solid background with a diagonal gradient. ForwardDiagonal runs from
    ''' top-left to bottom-right, which matches where the two pickers sit. LinearGradientBrush
    ''' rejects an empty rectangle, for example when the form is minimized. In that case the
    ''' exception is caught and nothing is painted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim lgBrush As Brush
        Try
            lgBrush = New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, _
                Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally so that its GDI+ handle is released on every paint,
            ' including one that failed.
            If Not (lgBrush Is Nothing) Then
                lgBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Styles only the direct children of elControl; nested controls are not visited. Types are
    ''' matched by their exact type name, so a subclass with a different name is left alone. Each
    ''' font size is the Principal setting plus 0.25, so a setting of 8 gives 8.25 points. Each
    ''' colour is split into red, green and blue by Funcion. A part above 255 makes the Byte
    ''' conversion throw.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        Dim oFunc As New Funcion.Funcion
        Dim TamanoFuente1 As Single = Principal.TAMANO1 + 0.25
        Dim TamanoFuente2 As Single = Principal.TAMANO2 + 0.25
        Dim TamanoFuente3 As Single = Principal.TAMANO3 + 0.25
        Dim TamanoFuente4 As Single = Principal.TAMANO4 + 0.25
        Dim unControl As System.Windows.Forms.Control

        For Each unControl In elControl.Controls
            ' The handler is added on every call, so calling AsignarEventos twice would attach
            ' Salir twice to each child.
            AddHandler unControl.KeyPress, AddressOf Me.Salir 'Permite que al presionar <Esc> se cierre el Formularios
            If unControl.GetType.Name = "TextBox" Or _
                unControl.GetType.Name = "RadioButton" Or _
                unControl.GetType.Name = "TxtConta" Or _
                unControl.GetType.Name = "ComboBox" Or _
                unControl.GetType.Name = "CheckedListBox" _
            Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoFuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(Principal.CONCOLOR1), Byte), CType(oFunc.ColorGreen(Principal.CONCOLOR1), Byte), CType(oFunc.ColorBlue(Principal.CONCOLOR1), Byte))
            End If
            If unControl.GetType.Name = "Label" Or _
                unControl.GetType.Name = "GroupBox" _
            Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoFuente2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(Principal.CONCOLOR2), Byte), CType(oFunc.ColorGreen(Principal.CONCOLOR2), Byte), CType(oFunc.ColorBlue(Principal.CONCOLOR2), Byte))
            End If
            If unControl.GetType.Name = "CheckBox" Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoFuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(Principal.CONCOLOR4), Byte), CType(oFunc.ColorGreen(Principal.CONCOLOR4), Byte), CType(oFunc.ColorBlue(Principal.CONCOLOR4), Byte))
            End If
            If unControl.GetType.Name = "Button" Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", TamanoFuente3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(oFunc.ColorRed(Principal.CONCOLOR3), Byte), CType(oFunc.ColorGreen(Principal.CONCOLOR3), Byte), CType(oFunc.ColorBlue(Principal.CONCOLOR3), Byte))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Character code 27 is Escape. Any other key is ignored here.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    Sub Texto()
        ' Sets the caption of the run button at load time.
        cmdRango.Text = "Mostrar"
    End Sub

    Sub Limpiar()

    End Sub

#End Region

    ''' <summary>
    ''' The order matters: the path is built first, then controls are styled, and Configuraciones
    ''' runs last. That way the saved colours replace the defaults set in Skin, and Color1 and
    ''' Color2 are set before any close.
    ''' </summary>
    Private Sub RangoConInventario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        Try
            ' Checks whether the path ends in bin. For "C:\App\bin" the last three characters are
            ' "bin", so four characters ("\bin") are removed, leaving "C:\App". A path shorter
            ' than three characters makes Substring throw. The exception is caught, and Finally
            ' still appends the file name.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion + "\DsBalance.xsd"
        End Try

        AsignarEventos(Me)
        Texto()
        Limpiar()

        Configuraciones()
    End Sub

#Region "  Funciones "

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The file must exist and contain
    ''' configuration/Usuario, or Load throws. Only "add" elements are used, and each must carry key
    ''' and value attributes.
    ''' </summary>
    Sub Configuraciones()
        ' Obtener la ubicación actual de la aplicación.  
        Dim assem As Assembly = Assembly.GetExecutingAssembly()
        ' The settings file is looked up next to the executing assembly, not in Direccion.
        Dim assemblyDirectory As String = assem.Location
        Dim carpeta As String = assemblyDirectory
        carpeta = System.IO.Path.GetDirectoryName(assemblyDirectory)
        Dim fi As New FileInfo(carpeta + "\ElriVo.xml")
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.Load(fi.FullName)
        ' Goes through the children of Usuario. Keys other than the two colour keys are ignored.
        ' If a key is absent, its picker keeps the default colour set in Skin.
        For Each nodo As XmlNode In xmlDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoConInventarioColor1" Then
                    ' The stored value is a colour name, converted back into a Color by
                    ' ColorDesdeNombre.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoConInventarioColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next nodo
        ' The names are read from the pickers after the loop. This keeps Color1 and Color2 equal
        ' to what is shown, whether or not the file held the keys.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

#End Region

    ''' <summary>
    ''' Reloads ElriVo.xml from disk and changes only the value attributes of the two colour keys,
    ''' then saves the whole document so every other setting is kept. If a key is not already in the
    ''' file, nothing is added, so that colour is not stored. A missing file or a missing
    ''' configuration/Usuario node throws here, as it does in Configuraciones.
    ''' </summary>
    Private Sub RangoConInventario_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim assem As Assembly = Assembly.GetExecutingAssembly()
        Dim assemblyDirectory As String = assem.Location
        Dim carpeta As String = assemblyDirectory
        carpeta = System.IO.Path.GetDirectoryName(assemblyDirectory)
        Dim fi As New FileInfo(carpeta + "\ElriVo.xml")
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.Load(fi.FullName)
        For Each nodo As XmlNode In xmlDoc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoConInventarioColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoConInventarioColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next nodo
        xmlDoc.Save(fi.FullName)
    End Sub

    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        ' The Mostrar button only hands off to LibroInvent.
        LibroInvent()
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        ' Closing the form raises the Closing event, which saves the two colours.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The gradient covers the whole client area, so any size change alters every pixel, and the
    ''' form is fully repainted. A maximized state is immediately put back to Normal, so the form
    ''' never stays maximized.
    ''' </summary>
    Private Sub RangoConInventario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

#Region "  Facturas Funciones Utilitarias "
    ''' <summary>
    ''' Selects all of the text, from position 0 for the full length, and then gives the box focus,
    ''' so the next typed character replaces the whole value.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef cajaTexto As System.Windows.Forms.TextBox)
        cajaTexto.SelectionStart = 0
        cajaTexto.SelectionLength = Len(cajaTexto.Text)
        cajaTexto.Focus()
    End Sub

#End Region

End Class
