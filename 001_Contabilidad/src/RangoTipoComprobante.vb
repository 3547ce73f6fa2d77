''' <summary>
''' A dialog form that collects a "from" and "to" value for NUMTIPOCOMPRO in the TIPOCOMPROBANTE
''' table and turns them into a SQL filter fragment before calling InformeTipoComprobante. On Load,
''' AsignarEventos styles the direct child controls and wires Esc to close the form, limpiar and
''' texto reset fields and captions, and Configuraciones restores the window state and two gradient
''' colours from ElriVo.xml. The Closing handler writes the same keys back. Each text box is filled
''' by typing a number, which is checked on Validated, or by pressing '*' to open a lookup; both
''' paths store the code in Tag and the description in a label. Color1 and Color2 carry the colour
''' names between ColorChanged, Configuraciones and the Closing handler.
''' </summary>
Public Class RangoTipoComprobante
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' These fields are typed Object, so every property set on them in Skin is resolved by late
    ''' binding at run time rather than checked at compile time.
    ''' </summary>
    Dim ImagenEncabezado As Object = New System.Windows.Forms.PictureBox()
    Dim btnMaximizar1 As Object = New System.Windows.Forms.PictureBox()
    Dim btnCerrar As Object = New System.Windows.Forms.PictureBox()
    Dim btnMinimizar As Object = New System.Windows.Forms.PictureBox()
    Dim btnMaximizar2 As Object = New System.Windows.Forms.PictureBox()
    Dim PanBtn As Object = New System.Windows.Forms.Panel()
    Dim lblNombre As Object = New System.Windows.Forms.Label()
    Dim PictureBox6 As Object = New System.Windows.Forms.PictureBox()
    Dim Linea1 As Object = New System.Windows.Forms.Label()
    Dim Linea2 As Object = New System.Windows.Forms.Label()
    Dim Linea3 As Object = New System.Windows.Forms.Label()

    Dim TalnoTec As New TalnoTec.Informes
    ''' <summary>
    ''' Shared helper for the table lookups: Validar_Tabla turns a typed number into a code, and
    ''' Descripcion_Tabla turns a code or number into another column of TIPOCOMPROBANTE.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion

    Dim sentSistema As New Funcion.Sistema

    Dim ds, DsMover As New DataSet
    ''' <summary>
    ''' Colour names, not Color values. ColorChanged and Configuraciones set them, and the Closing
    ''' handler writes them back to ElriVo.xml.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' condiciones is rebuilt by ArmarCondicion. It is either empty or begins with "AND", so it can
    ''' only be appended to a query that already has a WHERE clause.
    ''' </summary>
    Dim condiciones As String = "", tipoFecha As String, canDecimales As Integer

#Region "Programacion Grafica"

#Region " Codigo generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Skin runs after InitializeComponent because it sizes and positions every header and border
    ''' control from the form's current Size.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Skin()
    End Sub

#End Region

    ''' <summary>
    ''' Builds a frameless window with a drawn title bar, close and minimise images, three 2-pixel
    ''' border lines and two small colour pickers in opposite corners. Positions are computed once
    ''' from Me.Size at call time, and the Anchor settings keep right- and bottom-aligned pieces in
    ''' place when the form is resized later. Images come from the resources of the Madre type, not
    ''' from this form's own resources.
    ''' </summary>
    Public Sub Skin()
        Dim resources As New System.Resources.ResourceManager(GetType(Madre))

        ' Layout is suspended so the many size and location changes below cause one layout pass at
        ' the ResumeLayout calls at the end.
        PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        ImagenEncabezado.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' Starts as wide as the form; the Left|Right anchor then stretches it with the form.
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
        ' Puts the 20-pixel image flush with the right edge: for a form 400 wide it sits at x =
        ' 380.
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
        ' Only btnMaximizar1 is visible at start; this second image shares its location.
        btnMaximizar2.Visible = False
        '
        'PanBtn
        '
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' One pixel narrower offset than btnCerrar: for width 400 the panel sits at x = 381.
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
        lblNombre.Text = ""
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
        Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        ' Left border: 2 pixels wide and as tall as the form, stretched vertically by its
        ' Top|Bottom anchor.
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        '
        'Linea2
        '
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' Right border at width - 2, e.g. x = 398 on a 400-wide form; the SizeWE cursor marks it
        ' as a horizontal resize edge.
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273
        '
        'Linea3
        '
        Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        ' Bottom border at height - 2, with a SizeNS cursor for vertical resizing.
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
        BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' A 12×12 picker placed at width - 13 and height - 13 leaves a 1-pixel margin at the
        ' bottom-right corner, and its anchor keeps it there.
        BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False
        '
        'PanBtn
        '
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'cmdCerrar
        '
        cmdCerrar.BackColor = System.Drawing.Color.Transparent
        ' Same position and size as btnCerrar; cmdCerrar_Click closes the form.
        cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        cmdCerrar.Size = New System.Drawing.Size(20, 19)
        cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        cmdCerrar.TabStop = False
        '
        'Form
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ' A light grey base colour; OnPaintBackground paints the gradient over the whole client
        ' area.
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Controls added first sit at the front of the z-order, so the border lines and pickers
        ' draw above the header image and the close image.
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' Removes the system frame, which is why the header and border lines are drawn as
        ' controls.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "RangoCargoContacto"
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh repaints at once, so OnPaintBackground uses the new picker colour straight away.
        Me.Refresh()
        ' Colours are kept by name so they can be written to the settings file and later restored
        ' with ColorDesdeNombre. For example, SteelBlue is stored as "SteelBlue".
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from the top-left picker colour to
    ''' the bottom-right one, filling the client rectangle. Any exception while building or drawing
    ''' the brush is swallowed, for example when an empty client area makes the brush constructor
    ''' throw, so painting simply does nothing for that pass.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Drawing.Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                                                                     Me.TopLeftColor.Color, _
                                                                     Me.BottomRightColor.Color, _
                                                                     Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' brush is still Nothing when the constructor threw, so Dispose is called only on a
            ' brush that was created.
            If Not brush Is Nothing Then brush.Dispose()
        End Try
    End Sub

    Private Sub RangoTipoComprobante_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is stretched over ClientRectangle, so the whole background has to be
        ' redrawn at every new size.
        Me.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly and scans the add entries under
    ''' configuration/Usuario for this form's three keys. Key matching is exact and case-sensitive.
    ''' A key that is absent leaves the current setting, so the window state and the Skin default
    ''' colours stay as they are.
    ''' </summary>
    Public Sub Configuraciones()
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim path As String = ensamblado.Location

        Dim Ruta = path
        ' Only the folder is kept; the file name is added below.
        Ruta = System.IO.Path.GetDirectoryName(path)

        'Lee el Archivo ElriVo.xml para saber la ultima conformación del escritorio
        Dim FInfo As System.IO.FileInfo = New System.IO.FileInfo(Ruta & "\ElriVo.xml")

        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        xmlDoc.Load(FInfo.FullName)

        Dim xNode As System.Xml.XmlNode
        ' This throws if the configuration or Usuario element is missing, or if an add element has
        ' no key attribute. Load also throws if ElriVo.xml is not found beside the assembly.
        For Each xNode In xmlDoc("configuration")("Usuario")

            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = "RangoTipoComprobante" Then
                    ' Only the exact value "1" maximises the window; "0", an empty value or
                    ' anything else gives Normal.
                    If xNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If xNode.Attributes.GetNamedItem("key").Value = "RangoTipoComprobanteColor1" Then
                    ' The stored name is turned back into a Color, the reverse of the .Name stored
                    ' on close.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If xNode.Attributes.GetNamedItem("key").Value = "RangoTipoComprobanteColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next
        ' Copied here as well so Color1 and Color2 hold names even when no colour key was found,
        ' because the Closing handler writes these fields back unconditionally.
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub


    ''' <summary>
    ''' Mirrors Configuraciones: it loads the same file, overwrites the values of this form's three
    ''' keys and saves. Only entries already in the file are updated, and a missing key is not
    ''' added. Save rewrites the whole document, so other users' or forms' entries are kept as
    ''' loaded.
    ''' </summary>
    Private Sub RangoTipoComprobante_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim path As String = ensamblado.Location

        Dim Ruta = path
        Ruta = System.IO.Path.GetDirectoryName(path)

        Dim FInfo As System.IO.FileInfo = New System.IO.FileInfo(Ruta & "\ElriVo.xml")

        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        xmlDoc.Load(FInfo.FullName)

        Dim xNode As System.Xml.XmlNode
        For Each xNode In xmlDoc("configuration")("Usuario")

            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = "RangoTipoComprobante" Then
                    ' A minimised form is stored as "0", the same as Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        xNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If xNode.Attributes.GetNamedItem("key").Value = "RangoTipoComprobanteColor1" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color1
                End If

                If xNode.Attributes.GetNamedItem("key").Value = "RangoTipoComprobanteColor2" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If

        Next

        ' Written to the same full path it was loaded from.
        xmlDoc.Save(FInfo.FullName)
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, not controls nested inside containers. Every
    ''' child gets the Esc handler. Fonts and colours are chosen by the exact runtime class name, so
    ''' a control whose class name is not in these lists keeps its designer style. Each call adds
    ''' another KeyPress handler, and Load calls it once.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Sent As New Funcion.Funcion
        Dim Talla1, Talla2, Talla3, Talla4 As Single

        ' Each size is the configured value plus a quarter point, e.g. TAMANO1 = 8 gives an
        ' 8.25-point font.
        Talla1 = CType(TAMANO1, Double) + 0.25
        Talla2 = CType(TAMANO2, Double) + 0.25
        Talla3 = CType(TAMANO3, Double) + 0.25
        Talla4 = CType(TAMANO4, Double) + 0.25

        Dim ctlControl As Control

        For Each ctlControl In elControl.Controls
            AddHandler ctlControl.KeyPress, AddressOf Salir

            ' GetType().Name is the short class name without namespace, so a "TextBox" from any
            ' namespace matches.
            If ctlControl.GetType().Name = "TextBox" Or ctlControl.GetType().Name = "RadioButton" Or ctlControl.GetType().Name = "TxtConta" Or ctlControl.GetType().Name = "FlatComboBox" Or ctlControl.GetType().Name = "CheckedListBox" Or ctlControl.GetType().Name = "TxtMoneda" Then
                ctlControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Talla1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' The colour is built from the red, green and blue parts that Sent extracts from
                ' CONCOLOR1, each cast to Byte.
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(Sent.ColorRed(CONCOLOR1), Byte), CType(Sent.ColorGreen(CONCOLOR1), Byte), CType(Sent.ColorBlue(CONCOLOR1), Byte))
            End If

            If ctlControl.GetType().Name = "Label" Or ctlControl.GetType().Name = "GroupBox" Then
                ctlControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Talla2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(Sent.ColorRed(CONCOLOR2), Byte), CType(Sent.ColorGreen(CONCOLOR2), Byte), CType(Sent.ColorBlue(CONCOLOR2), Byte))
            End If

            If ctlControl.GetType().Name = "CheckBox" Then
                ctlControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Talla1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(Sent.ColorRed(CONCOLOR4), Byte), CType(Sent.ColorGreen(CONCOLOR4), Byte), CType(Sent.ColorBlue(CONCOLOR4), Byte))
            End If

            If ctlControl.GetType().Name = "Button" Then
                ctlControl.Font = New System.Drawing.Font("Microsoft Sans Serif", Talla3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(Sent.ColorRed(CONCOLOR3), Byte), CType(Sent.ColorGreen(CONCOLOR3), Byte), CType(Sent.ColorBlue(CONCOLOR3), Byte))
            End If

        Next

    End Sub


    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Asc gives the character code; 27 is Escape.
        Dim keyascii As Short = CShort(Asc(e.KeyChar))

        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The string "0" means "no message" and returns without touching the popup. Any other text,
    ''' including an empty one, is set on WinPopup1 with the same title, auto-show, auto-hide and
    ''' fade settings.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar = "0" Then
            Exit Sub
        End If

        Me.WinPopup1.WinPopupTitulo = "OndaNet"
        Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True
    End Sub


    Public Sub texto()
        Me.Label1.Text = "Desde Comprobante"
        Me.Label2.Text = "Hasta Comprobante"

        Me.Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        Me.Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")
    End Sub

    ''' <summary>
    ''' Clears both inputs and their description labels. Tag keeps whatever code was stored last.
    ''' </summary>
    Public Sub limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.Label3.Text = ""
        Me.Label4.Text = ""
    End Sub
    ''' <summary>
    ''' Selecting the whole text before focusing means the next keystroke replaces the value instead
    ''' of appending to it.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub


    Private Sub RangoTipoComprobante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Styling runs before texto sets captions, and Configuraciones runs last. An exception
        ' from reading ElriVo.xml propagates out of Load.
        AsignarEventos(Me)
        limpiar()
        texto()
        Configuraciones()
    End Sub

    ''' <summary>
    ''' Checks order only when both boxes have text; one or two empty boxes always pass. The
    ''' comparison is textual, not numeric: "9" &gt; "10" holds, so a range from 9 to 10 is
    ''' rejected, while 10 to 9 passes. On failure the user is told and TextBox2's text is selected
    ''' for correction.
    ''' </summary>
    Function Validaciones()
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            If Me.TextBox1.Text.Trim > Me.TextBox2.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(Me.TextBox2)
                Return False
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Produces an inclusive range filter only when both boxes are filled; otherwise condiciones
    ''' stays empty and no range is applied. Single quotes are doubled, so O'B becomes 'O''B'. For 1
    ''' and 5 the result is "AND V.NUMTIPOCOMPRO &gt;= '1' AND V.NUMTIPOCOMPRO &lt;= '5' ".
    ''' </summary>
    Sub ArmarCondicion()
        condiciones = ""

        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            condiciones &= "AND V.NUMTIPOCOMPRO >= '" & Replace(Me.TextBox1.Text.Trim, "'", "''") & "' AND V.NUMTIPOCOMPRO <= '" & Replace(Me.TextBox2.Text.Trim, "'", "''") & "' "
        End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Up and Down both jump to the other box, so the arrows toggle between the two fields.
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
            Case Keys.Down
                Me.TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
            Case Keys.Down
                Me.TextBox1.Focus()
        End Select
    End Sub 'KeyDown

    ''' <summary>
    ''' Enter moves focus to cmdMostrar, and '*' (42) opens the BuscarCodigo lookup. The four shared
    ''' search variables name the code, number and description columns and the table, and are
    ''' assigned before ShowDialog.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))

        If keyascii = 13 Then
            Me.cmdMostrar.Focus()
        End If

        If keyascii = 42 Then
            Dim f_buscar As New BuscarCodigo
            CodigoBus = "CODCOMPROBANTE"
            NumCodigoBus = "NUMTIPOCOMPRO"
            DescripcionBus = "DESCOMPROBANTE"
            NombreTablaBus = "TIPOCOMPROBANTE"
            f_buscar.sentencia_where = ""
            f_buscar.Text = "Estado de Cheques"
            f_buscar.ShowDialog()
            If f_buscar.DialogResult = Windows.Forms.DialogResult.OK Then

                Dim RegSelected As Parametros

                RegSelected = f_buscar.ResultadoBusqueda
                ' Tag holds the selected CODCOMPROBANTE. The box shows the matching NUMTIPOCOMPRO
                ' and Label4 the DESCOMPROBANTE, both looked up by that code.
                Me.TextBox2.Tag = RegSelected.CodBuscar
                Me.TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Me.TextBox2.Tag, EmpCodigo)

                Me.Label4.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Me.TextBox2.Tag, EmpCodigo)
            End If
            ' The dialog is disposed whether or not a row was chosen.
            f_buscar.Dispose()

            ' Marked handled so the '*' itself is not typed into the box.
            e.Handled = True
        End If

        ' A NUL character (code 0) is also swallowed.
        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same lookup as TextBox2_KeyPress, except that Enter moves to TextBox2 and the results go to
    ''' TextBox1 and Label3.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))

        If keyascii = 13 Then
            Me.TextBox2.Focus()

        End If

        If keyascii = 42 Then
            Dim f_buscar As New BuscarCodigo
            CodigoBus = "CODCOMPROBANTE"
            NumCodigoBus = "NUMTIPOCOMPRO"
            DescripcionBus = "DESCOMPROBANTE"
            NombreTablaBus = "TIPOCOMPROBANTE"

            f_buscar.sentencia_where = ""
            f_buscar.Text = "Estado de Cheques"
            f_buscar.ShowDialog()

            If f_buscar.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim RegSelected As Parametros

                RegSelected = f_buscar.ResultadoBusqueda
                Me.TextBox1.Tag = RegSelected.CodBuscar

                Me.TextBox1.Text = sentFuncion.Descripcion_Tabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Me.TextBox1.Tag, EmpCodigo)

                Me.Label3.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Me.TextBox1.Tag, EmpCodigo)

            End If
            f_buscar.Dispose()

            e.Handled = True
        End If


        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' The filter is built only after Validaciones passes. ArmarCondicion refreshes condiciones
    ''' immediately before InformeTipoComprobante is called, so it always reflects the boxes at
    ''' click time.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            InformeTipoComprobante()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves TextBox1, including after a '*' lookup. Unless the text is "0", the
    ''' typed number is looked up and Tag is replaced with the result. A result of 0 is treated as
    ''' not found: the user is warned, the label is cleared and focus returns to the box. Otherwise
    ''' the description is fetched by NUMTIPOCOMPRO, not by code as in the lookup path.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Me.TextBox1.Text <> "0" Then
            Me.TextBox1.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox1.Text, EmpCodigo)

            If Me.TextBox1.Tag = 0 Then
                Mensaje("El Tipo Comprobante no existe, Verifique!!!")
                Me.Label3.Text = ""
                Me.TextBox1.Focus()
            Else
                Me.Label3.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox1.Text, EmpCodigo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same check as TextBox1_Validated, applied to TextBox2 and Label4.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If Me.TextBox2.Text <> "0" Then
            Me.TextBox2.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox2.Text, EmpCodigo)

            If Me.TextBox2.Tag = 0 Then
                Mensaje("El Tipo Comprobante no existe, Verifique!!!")
                Me.Label4.Text = ""
                Me.TextBox2.Focus()
            Else
                Me.Label4.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", Me.TextBox2.Text, EmpCodigo)
            End If
        End If
    End Sub

End Class
