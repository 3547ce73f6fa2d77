' Defines a borderless dialog for choosing a currency range and a date range, with a diagonal
' gradient background. The constructor runs InitializeComponent and then Skin, which builds the
' title strip and edge lines in code and sizes them from the form's size at that point. Load fills
' the combos and labels and then reads the two gradient colors from ElriVo.xml next to the
' executing assembly. Closing writes Color1 and Color2 back to that file. The Mostrar button runs
' Validaciones, then ArmarCondicion, then infmoneda, so condiciones is rebuilt from valid input
' before infmoneda is called.
#Region "Option"
Option Explicit On
Imports System.Drawing.Drawing2D

#End Region

Public Class RangoMoneda

#Region "Variables a Nivel de Modulo"
    ''' <summary>
    ''' Color1 and Color2 hold the Color.Name of the two gradient ends. Closing writes them to the
    ''' configuration file, so they must be updated whenever the pickers change.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Dim objInformes As New TalnoTec.Informes
    ''' <summary>
    ''' Load sets this to the application folder, minus a trailing bin folder, with DsBalance.xsd
    ''' appended.
    ''' </summary>
    Dim Direccion As String
    Dim sentSistema As New Funcion.Sistema
    Dim sentFuncion As New Funcion.Funcion
    Dim frm As New VerInformes
    ''' <summary>
    ''' ArmarCondicion rebuilds this on each Mostrar click as a chain of fragments that each start
    ''' with "AND ", or leaves it empty when no filter is set.
    ''' </summary>
    Dim condiciones As String = ""
#End Region

#Region "Declaracion de Variables"
    ''' <summary>
    ''' These chrome controls are created as plain WinForms objects but declared As Object, so every
    ''' property set in Skin is late-bound.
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

    Public Sub New()
        InitializeComponent()
        ' Skin must run after InitializeComponent because it reads Me.Size and uses designer
        ' controls such as TopLeftColor, BottomRightColor and cmdCerrar.
        Skin()
    End Sub

#Region "Sub Skin Menu"
    Public Sub Skin()
        ' Every image is fetched from the resources of the Madre type, not this form. GetObject
        ' returns Nothing for a missing key, which leaves that control without an image.
        Dim recursos As New Resources.ResourceManager(GetType(Madre))
        ' Layout is suspended so the many position and size changes below cause one layout pass
        ' when ResumeLayout runs at the end.
        PanBtn.SuspendLayout()
        Me.SuspendLayout()
        'ImagenEncabezado
        ImagenEncabezado.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
                    Or AnchorStyles.Right), AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(recursos.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' The header strip spans the full form width at its construction-time size and is 19
        ' pixels high. Its Right anchor stretches it on later resizes.
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False
        'btnMaximizar1
        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar1.Image = CType(recursos.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False
        'btnCerrar
        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(recursos.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' A 20-pixel-wide button at Width - 20 sits flush with the right edge. For a
        ' 300-pixel-wide form it starts at x = 280.
        btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False
        'btnMinimizar
        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        btnMinimizar.Image = CType(recursos.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False
        'btnMaximizar2
        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar2.Image = CType(recursos.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        btnMaximizar2.Visible = False
        'PanBtn
        PanBtn.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' The 19-pixel panel at Width - 19 ends exactly at the right edge. The Top|Right anchor
        ' keeps it there when the form is resized.
        PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14
        'lblNombre
        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(recursos.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Elrivo" & " " & "RangoMoneda"
        'PictureBox6
        PictureBox6.BackColor = System.Drawing.Color.Transparent
        PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        PictureBox6.Image = CType(recursos.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(0, 0)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(19, 19)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 15
        PictureBox6.TabStop = False
        'Linea1
        Linea1.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Bottom) _
                    Or AnchorStyles.Left), AnchorStyles)
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        ' Linea1, Linea2 and Linea3 are 2-pixel dark-grey strips on the left, right and bottom
        ' edges. They draw a frame because the form has no system border.
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        'Linea2
        Linea2.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Bottom) _
                    Or AnchorStyles.Right), AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' Width - 2 puts the 2-pixel right line inside the form. The SizeWE and SizeNS cursors on
        ' the right and bottom lines only change the pointer shape.
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273
        'Linea3
        Linea3.Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
                    Or AnchorStyles.Right), AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274
        'TopLeftColor
        TopLeftColor.Color = System.Drawing.Color.SteelBlue
        TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        TopLeftColor.Location = New System.Drawing.Point(0, 19)
        TopLeftColor.Name = "TopLeftColor"
        TopLeftColor.Size = New System.Drawing.Size(12, 12)
        TopLeftColor.TabIndex = 277
        TopLeftColor.Text = "ColorPicker1"
        TopLeftColor.TextDisplayed = False
        'BottomRightColor
        BottomRightColor.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Right), AnchorStyles)
        BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' The 12-pixel picker at Width - 13 and Height - 13 sits one pixel inside the bottom-right
        ' corner, on top of the Linea2 and Linea3 strips.
        BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False

        PanBtn.Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)

        cmdCerrar.BackColor = System.Drawing.Color.Transparent
        cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        cmdCerrar.Size = New System.Drawing.Size(20, 19)
        cmdCerrar.SizeMode = PictureBoxSizeMode.StretchImage
        cmdCerrar.TabStop = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ' With FormBorderStyle set to None below, the client area and the full size match, so this
        ' keeps the form's measured size.
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Controls added earlier come first in the Controls collection. In WinForms z-order that
        ' puts them on top, so the edge lines are drawn above the header and pickers.
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)

        ' Removing the system frame makes the drawn header, lines and cmdCerrar the only window
        ' chrome.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Libro Diario"

        ' These calls pair with the SuspendLayout calls at the start. False defers the layout pass
        ' until the next natural one.
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
#End Region

#Region "Mensaje"
    ''' <summary>
    ''' Fills in the popup title and text and sets its auto-show, auto-hide and fade flags. Every
    ''' validation and shortcut message on this form goes through here.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
#End Region

#Region "Fecha"
    ''' <summary>
    ''' Builds today's date as a two-digit day, a two-digit month and a four-digit year joined by
    ''' slashes, from three separate reads of Now.
    ''' </summary>
    Private Function funFecha() As String
        Dim vardate As String = ""
        vardate = Format(Now, "dd")
        vardate = vardate & "/" & Format(Now, "MM")
        vardate = vardate & "/" & Format(Now, "yyyy")
        Return vardate
    End Function
#End Region

#Region "Sub ColorChanged y OnPaintBackground"

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh repaints the form at once, so OnPaintBackground redraws the gradient with the
        ' new picker color.
        Me.Refresh()
        ' Color.Name is the form that Configuraciones later hands to ColorDesdeNombre. Color1 and
        ' Color2 are set here and in Configuraciones.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' The base OnPaintBackground is not called, so this gradient is the whole background. If
    ''' painting fails, nothing is drawn behind the controls.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' Paint a linear Gradient Background
        Dim br As Brush = Nothing
        Try
            Try
                ' The gradient runs ForwardDiagonal from TopLeftColor at the top-left corner to
                ' BottomRightColor at the bottom-right. LinearGradientBrush throws on an empty
                ' rectangle, such as a minimized form, and the empty Catch swallows that.
                br = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(br, Me.ClientRectangle)
            Catch
            End Try
        Finally
            ' The outer Finally disposes the brush whether or not painting succeeded, because a
            ' brush is created on every background paint.
            If br IsNot Nothing Then br.Dispose()
        End Try
    End Sub

#End Region

#Region "Asignar Eventos"
    ''' <summary>
    ''' Only the direct children of elControl are visited, and there is no recursion. Controls
    ''' inside a panel or group box get neither the Esc handler nor the font and color settings.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFuncion As New Funcion.Funcion
        ' Each font size is the configured base size plus 0.25 points. A TAMANO1 of 8 gives 8.25.
        Dim tamanoFuente1 As Single = CDbl(TAMANO1) + 0.25 '8.25
        Dim tamanoFuente2 As Single = CDbl(TAMANO2) + 0.25 '9.5
        Dim tamanoFuente3 As Single = CDbl(TAMANO3) + 0.25 '8.25
        Dim tamanoFuente4 As Single = CDbl(TAMANO4) + 0.25 '8.25
        For Each ctrlFormulario As Control In elControl.Controls
            ' Every direct child gets Salir on KeyPress, so Esc pressed in any of them closes the
            ' form.
            AddHandler ctrlFormulario.KeyPress, AddressOf Salir

            ' Matching uses the exact runtime type name, so a subclass with another name, even of
            ' TextBox, falls through every branch unchanged.
            If ctrlFormulario.GetType.Name = "TextBox" Or ctrlFormulario.GetType.Name = "RadioButton" Or ctrlFormulario.GetType.Name = "TxtConta" Or ctrlFormulario.GetType.Name = "ComboBox" Or ctrlFormulario.GetType.Name = "CheckedListBox" Then
                ctrlFormulario.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlFormulario.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
            End If
            If ctrlFormulario.GetType.Name = "Label" Or ctrlFormulario.GetType.Name = "GroupBox" Then
                ctrlFormulario.Font = New Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlFormulario.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
            End If
            If ctrlFormulario.GetType.Name = "CheckBox" Then
                ctrlFormulario.Font = New Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlFormulario.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
            End If
            If ctrlFormulario.GetType.Name = "Button" Then
                ctrlFormulario.Font = New Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlFormulario.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
#End Region

#Region "Salir con la tecla Esc"
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Character 27 is Esc. Me.Close raises Closing, which saves the gradient colors to
        ' ElriVo.xml.
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
#End Region

#Region "Textos"
    ''' <summary>
    ''' Load calls this right after Limpiar, so the labels get their captions and Hasta Fecha starts
    ''' as today's date while Desde Fecha stays empty.
    ''' </summary>
    Public Sub Texto()
        Label8.Text = "Desde Moneda"
        Label3.Text = "Hasta Moneda"
        Label7.Text = "Desde Fecha"
        Label9.Text = "Hasta Fecha"
        TextBox4.Text = funFecha()
        cmdRango.Text = "MOSTRAR"
    End Sub
#End Region

#Region "Limpiar"
    ''' <summary>
    ''' Blanks the labels and both date boxes. Texto must follow, or the labels stay empty.
    ''' </summary>
    Public Sub Limpiar()
        Label8.Text = ""
        Label3.Text = ""
        Label7.Text = ""
        Label9.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
    End Sub

#End Region

#Region "CargeMoneda"

    Public Sub CargarMoneda()
        Dim objMoneda As New SentMoneda.Moneda
        Dim RsCarga As DataSet = objMoneda.ComBoMonedas(EmpCodigo)
        Dim fila As DataRow
        Dim total = RsCarga.Tables("Table").Rows.Count + 1
        fila = RsCarga.Tables("Table").NewRow
        RsCarga.Tables("Table").Rows.Add(fila)
        RsCarga.Tables("Table").Rows(total - 1).Item("DESMONEDA") = "-- TODOS --"
        RsCarga.Tables("Table").Rows(total - 1).Item("CODMONEDA") = "0"
        FCMONDESDE.DataSource = RsCarga.Tables("Table")
        FCMONDESDE.DisplayMember = "DESMONEDA"
        FCMONDESDE.ValueMember = "CODMONEDA"
        FCMONDESDE.SelectedIndex = FCMONDESDE.Items.Count - 1

        ' Binding FCMONHASTA to a copy gives it its own DataTable. If both combos used the same
        ' table, they would share a currency manager and selecting in one would move the other.
        Dim Rscargah As DataSet = RsCarga.Copy
        FCMONHASTA.DataSource = Rscargah.Tables("Table")
        FCMONHASTA.DisplayMember = "DESMONEDA"
        FCMONHASTA.ValueMember = "CODMONEDA"
        FCMONHASTA.SelectedIndex = FCMONHASTA.Items.Count - 1
    End Sub
#End Region

#Region "Load"

    Private Sub RangoMoneda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '' Toma la Direccion Inicial
        Direccion = sentSistema.AppPath(False)
        Try
            ' A path ending in bin, such as C:\App\bin, loses its last four characters and becomes
            ' C:\App. A path under three characters makes Substring throw, which is caught, and
            ' Finally still appends the file name.
            Dim Bin As String = Direccion.Substring(Direccion.Length - 3, 3)
            If Bin = "bin" Then Direccion = Direccion.Substring(0, Direccion.Length - 4)
        Catch ex As Exception
        Finally
            Direccion = Direccion & "\DsBalance.xsd"

        End Try
        ' AsignarEventos runs before the combos are filled and the colors are read, so it only
        ' styles controls that already exist as direct children of the form.
        AsignarEventos(Me)
        Limpiar()
        Texto()
        CargarMoneda()
        ' Configuraciones runs last, so the saved colors override the SteelBlue and PapayaWhip
        ' defaults that Skin sets.
        Call Configuraciones()
    End Sub
#End Region

#Region "Configuraciones"
    ''' <summary>
    ''' Reads ElriVo.xml from the executing assembly's folder. Each "add" node under
    ''' configuration/Usuario whose key matches sets the color of one picker.
    ''' </summary>
    Public Sub Configuraciones()
        Dim _Assembly As System.Reflection.Assembly
        _Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        ''Almacenas el valor de la instrucción
        Dim fichero As String = _Assembly.Location
        Dim dir As String = fichero
        dir = System.IO.Path.GetDirectoryName(fichero)
        ' The file must sit next to the assembly. XmlDocument.Load throws if it is absent, and
        ' since Load calls this, the form fails to load.
        Dim finfo As New System.IO.FileInfo(dir & "\ElriVo.xml")

        Dim documentoXml As New Xml.XmlDocument
        documentoXml.Load(finfo.FullName)
        ' If configuration or Usuario is missing, Item returns Nothing and the loop throws. An
        ' "add" node without a key attribute also throws at GetNamedItem(...).Value.
        For Each nodo As Xml.XmlNode In documentoXml.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoMonedaColor1" Then
                    ' When a key appears more than once, the last matching node wins. When it is
                    ' missing, the picker keeps the color Skin gave it.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoMonedaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
        ' Color1 and Color2 are synced here whether or not a key was found, so Closing always
        ' writes back the colors currently shown.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Only "add" entries already present under configuration/Usuario are changed, and a missing
    ''' key is not created. The whole file is loaded and saved again. Load throws if ElriVo.xml is
    ''' not next to the executing assembly.
    ''' </summary>
    Private Sub RangoMoneda_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim _Assembly As System.Reflection.Assembly
        _Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        ''Almacenas el valor de la instrucción
        Dim fichero As String = _Assembly.Location
        Dim dir As String = fichero
        dir = System.IO.Path.GetDirectoryName(fichero)
        Dim finfo As New System.IO.FileInfo(dir & "\ElriVo.xml")

        Dim documentoXml As New Xml.XmlDocument
        documentoXml.Load(finfo.FullName)
        For Each nodo As Xml.XmlNode In documentoXml.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoMonedaColor1" Then
                    ' Color.Name is written back in the same form that ColorDesdeNombre read on
                    ' load, so the color comes back the same on the next open.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoMonedaColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file in place. An exception here propagates out of the Closing
        ' handler.
        documentoXml.Save(finfo.FullName)
    End Sub
#End Region

#Region "Mostrar"
    ''' <summary>
    ''' Nothing is built or shown unless every check in Validaciones passes. Validaciones may also
    ''' rewrite the date boxes into normalized dates first.
    ''' </summary>
    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        If Validaciones() Then
            ' ArmarCondicion must run before infmoneda, because it rebuilds condiciones from the
            ' current selections.
            ArmarCondicion()
            infmoneda()
        End If
    End Sub
#End Region

#Region "Armar Condicion"
    ''' <summary>
    ''' Each filter adds a fragment that starts with "AND " and ends with a space, so the fragments
    ''' can be chained after an existing clause. For example, Desde 2, Hasta 5 and only Hasta Fecha
    ''' filled give "AND M.CODMONEDA &gt;= '2' AND M.CODMONEDA &lt;= '5' AND C.FECHAMOVIMIENTO &lt;=
    ''' '&lt;hasta&gt;' ".
    ''' </summary>
    Private Sub ArmarCondicion()
        condiciones = ""
        If (FCMONDESDE.SelectedValue <> 0 And FCMONHASTA.SelectedValue <> 0) Then
            condiciones = condiciones & "AND M.CODMONEDA >= '" & FCMONDESDE.SelectedValue & "' AND M.CODMONEDA <= '" & FCMONHASTA.SelectedValue & "' "
        End If
        If FCMONDESDE.SelectedValue <> 0 And FCMONHASTA.SelectedValue = 0 Then
            condiciones = condiciones & "AND M.CODMONEDA >= '" & FCMONDESDE.SelectedValue & "' "
        End If
        If FCMONDESDE.SelectedValue = 0 And FCMONHASTA.SelectedValue <> 0 Then
            condiciones = condiciones & "AND M.CODMONEDA <= '" & FCMONHASTA.SelectedValue & "' "
        End If

        ' The date clauses follow the same four cases as the currency clauses. Validaciones has
        ' already rewritten the text, so the dates are embedded as normalized strings.
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND C.FECHAMOVIMIENTO >= '" & TextBox3.Text.Trim & "' AND C.FECHAMOVIMIENTO <= '" & TextBox4.Text.Trim & "' "
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length = 0 Then
            condiciones = condiciones & "AND C.FECHAMOVIMIENTO >= '" & TextBox3.Text.Trim & "' "
        End If
        If TextBox3.Text.Trim.Length = 0 And TextBox4.Text.Trim.Length <> 0 Then
            condiciones = condiciones & "AND C.FECHAMOVIMIENTO <= '" & TextBox4.Text.Trim & "' "
        End If
    End Sub
#End Region

#Region "Validaciones"

    ''' <summary>
    ''' The checks run in order: currency order, Desde date format, Hasta date format, then date
    ''' order. The first failure shows a message, focuses the offending control and returns False.
    ''' </summary>
    Function Validaciones() As Boolean
        If FCMONDESDE.SelectedValue <> 0 And FCMONHASTA.SelectedValue <> 0 Then
            If FCMONDESDE.SelectedValue > FCMONHASTA.SelectedValue Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                FCMONHASTA.Focus()
                Return False
            End If
        End If
        If TextBox3.Text.Trim.Length <> 0 Then
            Try
                ' Assigning the parsed date back to the text normalizes it to the current
                ' culture's date format. Text that cannot be parsed makes CDate throw and is
                ' reported as a bad Desde date.
                TextBox3.Text = CDate(TextBox3.Text)
            Catch ex As Exception
                Mensaje("La Fecha Desde esta mal escrita")
                TextBox3.Focus()
                Return False
            Finally
            End Try
        End If
        If TextBox4.Text.Trim.Length <> 0 Then
            Try
                TextBox4.Text = CDate(TextBox4.Text)
            Catch ex As Exception
                Mensaje("La Fecha Hasta esta mal escrita")
                TextBox4.Focus()
                Return False
            End Try
        End If
        If TextBox3.Text.Trim.Length <> 0 And TextBox4.Text.Trim.Length <> 0 Then
            ' Equal dates pass. Only a Hasta date earlier than the Desde date is rejected.
            If CDate(TextBox4.Text) < CDate(TextBox3.Text) Then
                Mensaje("La fecha desde debe ser Menor")
                TextBox4.Focus()
                Return False
            End If
        End If
        Return True
    End Function

#End Region

#Region "Cerra"

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub
#End Region

#Region "Resize"

    ''' <summary>
    ''' Refresh repaints the gradient for the new size. A maximize is turned back into Normal, so
    ''' the form can never stay maximized.
    ''' </summary>
    Private Sub RangoMoneda_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub
#End Region

#Region "Validaciones"
    ''' <summary>
    ''' The sender is late-bound. Non-blank text that IsDate rejects gets a message and focus back,
    ''' and valid text is rewritten as a normalized date.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.text.trim <> "" Then
            If Not IsDate(sender.Text) Then
                Mensaje("El campo Desde Fecha no es una fecha válida")
                sender.Focus()
            Else
                ' CDate gives a Date, and assigning it to Text turns it back into a string in the
                ' current culture's date format.
                sender.Text = CDate(sender.Text)
            End If

        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.text.trim <> "" Then
            If Not IsDate(sender.Text) Then
                Mensaje("El campo Hasta Fecha no es una fecha válida")
                sender.Focus()
            Else
                sender.Text = CDate(sender.Text)
            End If
        End If
    End Sub
#End Region


    Private Sub FlatComboBox5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only digits, "/", backspace (8), Enter (13) and "*" (42) are let through. Esc is not in the
    ''' list, but Salir, added by AsignarEventos, still receives the same event.
    ''' </summary>
    Private Sub TextBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Chr(42) is "*", the shortcut that loads today's date below.
        Dim strValidos As Object = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(strValidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            TextBox4.Focus()
        ElseIf KeyAscii = 42 Then
            ' The "*" key replaces the text with today's date. Handled stops the "*" itself from
            ' being inserted.
            TextBox3.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Desde")
            e.Handled = True
        End If

        ' Any character not in strValidos was zeroed above, and marking it Handled discards it.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim strValidos As Object = "0123456789/" & Chr(8) & Chr(13) & Chr(42)
        If InStr(strValidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            cmdRango.Focus()
        ElseIf KeyAscii = 42 Then
            TextBox4.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Hasta")
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down move focus in a loop: FCMONDESDE, then FCMONHASTA, then TextBox3, then TextBox4,
    ''' and back to FCMONDESDE.
    ''' </summary>
    Private Sub TextBox3_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : FCMONHASTA.Focus()
            Case Keys.Down : TextBox4.Focus()
        End Select

    End Sub

    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus()
            Case Keys.Down : FCMONDESDE.Focus()
        End Select
    End Sub

    Private Sub FCMONDESDE_KeyDown(sender As Object, e As KeyEventArgs) Handles FCMONDESDE.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus()
            Case Keys.Down : FCMONHASTA.Focus()
        End Select
    End Sub

    Private Sub FCMONHASTA_KeyDown(sender As Object, e As KeyEventArgs) Handles FCMONHASTA.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : FCMONDESDE.Focus()
            Case Keys.Down : TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Only Enter passes, and it moves focus to FCMONHASTA. Every other typed character is
    ''' swallowed, so typing cannot change the selected currency.
    ''' </summary>
    Private Sub FCMONDESDE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FCMONDESDE.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim strValidos As Object = Chr(13)
        If InStr(strValidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            FCMONHASTA.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub FCMONHASTA_KeyPress(sender As Object, e As KeyPressEventArgs) Handles FCMONHASTA.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim strValidos As Object = Chr(13)
        If InStr(strValidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            TextBox3.Focus()
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
