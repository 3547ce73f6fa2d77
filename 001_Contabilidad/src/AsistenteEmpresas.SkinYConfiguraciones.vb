' Restyles the company-assistant form as a borderless window with a picture title strip, thin dark
' edge lines and two small color pickers in opposite corners whose colors drive a diagonal
' gradient background. Skin places and sizes these controls from the form's size at the moment it
' runs. Configuraciones loads the two picker colors from an XML file beside the running assembly.
' When a picker changes, the form repaints and the color names are copied to Color1 and Color2.
' AsignarEventos applies fonts and fore colors by control type and makes Escape close the form,
' and Mensaje fills in the popup component.
Imports System.Drawing.Drawing2D

Partial Public Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Positions are computed from Me.Size when this runs, so the form should already have its
    ''' final size. After that only the Anchor settings keep the strip, buttons, lines and bottom
    ''' picker aligned as the form is resized.
    ''' </summary>
    Public Sub Skin()

        ' Images are looked up in the resources compiled for the Madre type, not for this form, so
        ' every resource name used below must exist there.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        ' These calls pair with the ResumeLayout(False) calls at the end. Passing False skips an
        ' immediate layout pass, so the many property changes cause no repeated relayouts.
        Me.PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        Me.ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        Me.ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        Me.ImagenEncabezado.Name = "ImagenEncabezado"
        ' The strip starts at the form's full width and 19 px high, matching the 19 px buttons.
        ' The Left|Right anchor then stretches it as the form widens.
        Me.ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        Me.ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImagenEncabezado.TabIndex = 5
        Me.ImagenEncabezado.TabStop = False
        '
        'btnMaximizar1
        '
        Me.btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMaximizar1.Image = CType(resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        Me.btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        Me.btnMaximizar1.Name = "btnMaximizar1"
        Me.btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        Me.btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMaximizar1.TabIndex = 13
        Me.btnMaximizar1.TabStop = False
        '
        'btnCerrar
        '
        Me.btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' The button sits flush with the right edge. For example, a 400 px wide form gives x =
        ' 380, and with width 20 it ends at 400.
        Me.btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(20, 19)
        Me.btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnCerrar.TabIndex = 12
        Me.btnCerrar.TabStop = False
        '
        'btnMinimizar
        '
        Me.btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btnMinimizar.Image = CType(resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        Me.btnMinimizar.Location = New System.Drawing.Point(0, 0)
        Me.btnMinimizar.Name = "btnMinimizar"
        Me.btnMinimizar.Size = New System.Drawing.Size(19, 19)
        Me.btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.btnMinimizar.TabIndex = 10
        Me.btnMinimizar.TabStop = False
        '
        'btnMaximizar2
        '
        Me.btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnMaximizar2.Image = CType(resources.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        ' This shares position (18, 0) with btnMaximizar1. It starts hidden so the two do not show
        ' at once.
        Me.btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        Me.btnMaximizar2.Name = "btnMaximizar2"
        Me.btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        Me.btnMaximizar2.TabIndex = 9
        Me.btnMaximizar2.TabStop = False
        Me.btnMaximizar2.Visible = False
        '
        'PanBtn
        '
        Me.PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' For example, a 400 px form puts the panel at x = 381. The Top|Right anchor keeps that 19
        ' px offset from the right edge after resizing.
        Me.PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        Me.PanBtn.Name = "PanBtn"
        Me.PanBtn.Size = New System.Drawing.Size(19, 19)
        Me.PanBtn.TabIndex = 14
        '
        'lblNombre
        '
        Me.lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombre.ForeColor = System.Drawing.Color.White
        Me.lblNombre.Image = CType(resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        Me.lblNombre.Location = New System.Drawing.Point(20, 1)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(180, 16)
        Me.lblNombre.TabIndex = 16
        Me.lblNombre.Text = "Elrivo Asistente de Empresas"
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(19, 19)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 15
        Me.PictureBox6.TabStop = False
        '
        'Linea1
        '
        Me.Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        ' The three edge lines use the same RGB 64,64,64 gray. Linea1 is 2 px at the left, Linea2
        ' 2 px at the right (x = width − 2), and Linea3 2 px along the bottom (y = height − 2).
        Me.Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(0, 0)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea1.TabIndex = 272
        '
        'Linea2
        '
        Me.Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        ' Only the pointer shape is set here, showing a horizontal resize cursor over the right
        ' edge. Linea3 does the same vertically.
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea2.TabIndex = 273
        '
        'Linea3
        '
        Me.Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Me.Linea3.TabIndex = 274
        '
        'TopLeftColor
        '
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 19)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 277
        Me.TopLeftColor.Text = "ColorPicker1"
        ' TextDisplayed False leaves only the 12×12 color swatch visible.
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' The swatch is offset 13 px so it ends 1 px inside the corner. For example, a 400×300
        ' form gives (387, 287), covering up to (398, 298). The Bottom|Right anchor keeps it
        ' there.
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'cmdCerrar
        '
        Me.cmdCerrar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        ' This occupies the same 20×19 spot as btnCerrar, with a transparent background.
        Me.cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.TabStop = False
        '
        'AsistenteEmpresas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ' The client size is taken from the form's outer size as it stands at this moment, before
        ' the border is removed below.
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' In WinForms, controls added earlier sit higher in the z-order. The edge lines therefore
        ' draw over the pickers, and lblNombre draws over ImagenEncabezado so the title text shows
        ' on the strip.
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.ImagenEncabezado)
        Me.Controls.Add(Me.btnCerrar)
        ' With no system border, the title strip and edge lines stand in for the window frame.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Rango de Balances"
        Me.PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Each call overwrites WinPopup1's previous message. The title, auto-hide and fade speed of 25
    ''' are fixed here, and the component's own logic decides when the popup shows.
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
    ''' Both pickers share this handler. Refresh repaints immediately, so OnPaintBackground draws
    ''' the gradient with the new color.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        Me.Refresh()
        ' Name is the text form that Configuraciones later passes to ColorDesdeNombre. Painting
        ' reads the pickers directly, not these strings.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name

    End Sub

    ''' <summary>
    ''' The base background painting is not called, so the gradient fully replaces the BackColor set
    ''' in Skin.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim lgBrush As LinearGradientBrush

        Try

            ' ForwardDiagonal runs from the top-left to the bottom-right corner, matching where
            ' the two pickers are placed. LinearGradientBrush throws ArgumentException for a
            ' rectangle with zero width or height, such as a minimized form. The empty Catch then
            ' leaves the background unpainted instead of failing the paint.
            lgBrush = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)

        Catch

        Finally

            ' lgBrush stays Nothing if the constructor threw, so the guard avoids disposing a
            ' brush that was never created.
            If Not lgBrush Is Nothing Then lgBrush.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' The gradient depends on ClientRectangle, so a full repaint on resize redraws it across the
    ''' new area instead of only the newly exposed strip.
    ''' </summary>
    Private Sub AsistenteEmpresas_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Only the direct children of elControl are visited. Controls nested inside a GroupBox or
    ''' panel need their own call with that container.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim miFuncion As New Funcion.Funcion

        Dim elTamaño1 As Single
        Dim elTamaño2 As Single
        Dim elTamaño3 As Single
        Dim elTamaño4 As Single

        ' Each configured size is raised by a quarter point; for example, TAMANO1 = 8 gives 8.25.
        elTamaño1 = Principal.TAMANO1 + 0.25 'Todos los demás
        elTamaño2 = Principal.TAMANO2 + 0.25 'Labels y Frames
        elTamaño3 = Principal.TAMANO3 + 0.25
        elTamaño4 = Principal.TAMANO4 + 0.25

        For Each Ctl As Control In elControl.Controls

            ' Every direct child gets the Escape handler regardless of its type. Calling this
            ' method again for the same container attaches the handler a second time.
            AddHandler Ctl.KeyPress, AddressOf Salir

            ' Matching uses the exact runtime type name, so a subclass of TextBox with another
            ' name gets no styling. Custom types such as TxtConta must be listed by name.
            If Ctl.GetType.Name = "TextBox" Or Ctl.GetType.Name = "RadioButton" Or Ctl.GetType.Name = "TxtConta" Or Ctl.GetType.Name = "ComboBox" Or Ctl.GetType.Name = "CheckedListBox" Then

                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", elTamaño1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Funcion splits each stored color value into its red, green and blue parts to
                ' build the fore color.
                Ctl.ForeColor = System.Drawing.Color.FromArgb(miFuncion.ColorRed(Principal.CONCOLOR1), miFuncion.ColorGreen(Principal.CONCOLOR1), miFuncion.ColorBlue(Principal.CONCOLOR1))

            End If

            If Ctl.GetType.Name = "Label" Or Ctl.GetType.Name = "GroupBox" Then

                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", elTamaño2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(miFuncion.ColorRed(Principal.CONCOLOR2), miFuncion.ColorGreen(Principal.CONCOLOR2), miFuncion.ColorBlue(Principal.CONCOLOR2))

            End If

            ' Check boxes get the first size but their own color, CONCOLOR4, unlike the other
            ' input controls.
            If Ctl.GetType.Name = "CheckBox" Then

                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", elTamaño1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(miFuncion.ColorRed(Principal.CONCOLOR4), miFuncion.ColorGreen(Principal.CONCOLOR4), miFuncion.ColorBlue(Principal.CONCOLOR4))

            End If

            ' Buttons use the third size and color, CONCOLOR3.
            If Ctl.GetType.Name = "Button" Then

                Ctl.Font = New System.Drawing.Font("Microsoft Sans Serif", elTamaño3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctl.ForeColor = System.Drawing.Color.FromArgb(miFuncion.ColorRed(Principal.CONCOLOR3), miFuncion.ColorGreen(Principal.CONCOLOR3), miFuncion.ColorBlue(Principal.CONCOLOR3))

            End If

        Next

    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Character code 27 is Escape. Any other key passes through unchanged.
        Dim keyAsci As Short = Asc(e.KeyChar)
        If keyAsci = 27 Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Any failure here goes to the caller, because nothing is caught. This includes a missing
    ''' file, malformed XML, a missing configuration or Usuario element, or an add entry without a
    ''' key or value attribute.
    ''' </summary>
    Public Sub Configuraciones()


        Dim MyAssembly As System.Reflection.Assembly
        MyAssembly = Reflection.Assembly.GetExecutingAssembly()
        Dim file As String = MyAssembly.Location

        Dim myPath As String = file

        ' The settings file is expected in the same folder as the running assembly, not the
        ' current working directory.
        myPath = System.IO.Path.GetDirectoryName(file)

        Dim t As New System.IO.FileInfo(myPath & "\ElriVo.xml")
        Dim FILENAME_XML As String = t.FullName

        Dim XmlDoc As New Xml.XmlDocument
        XmlDoc.Load(FILENAME_XML)

        For Each nd As Xml.XmlNode In XmlDoc.Item("configuration").Item("Usuario")

            ' Child nodes other than add elements are skipped. Keys other than the two color keys
            ' are ignored.
            If nd.Name = "add" Then

                If nd.Attributes.GetNamedItem("key").Value = "AsistenteEmpresasColor1" Then

                    ' ColorDesdeNombre gives an ARGB value of 0 for a name that is neither a
                    ' predefined color nor hexadecimal ARGB. If a key appears twice, the later entry wins.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nd.Attributes.GetNamedItem("value").Value.ToString())

                End If

                If nd.Attributes.GetNamedItem("key").Value = "AsistenteEmpresasColor2" Then

                    ' The bottom-right picker takes its color from the AsistenteEmpresasColor2
                    ' entry, converted by the same rules as the first color.
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nd.Attributes.GetNamedItem("value").Value.ToString())

                End If

            End If

        Next

    End Sub

End Class
