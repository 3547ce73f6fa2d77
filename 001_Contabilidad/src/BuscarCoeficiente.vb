' Lets the user pick a year and then one of the months that have coefficients loaded for that
' year, inside a borderless dialog whose result is read through ResultadoBusqueda and
' DialogResult. Load fills the month-name table and sets the year to the current one, which fires
' NumericUpDown1_ValueChanged. That handler asks SentCoeficiente.BuscarCoeficiente for the year
' and company, and Cargar_Datos turns each returned MESDEPRE number into a month name in
' lstDetalle1. The field encontrado records whether the last lookup returned rows and whether the
' user left with Escape, and the Closing handler turns it into OK or Cancel. The two colour
' pickers paint the background gradient; their colours are read from ElriVo.xml on load and
' written back on closing.
Option Explicit On 

Imports System.Xml
Imports System.IO.Path
Imports System.Reflection
Imports System.IO
Public Class BuscarCoeficiente

    Dim sentFuncion As New Funcion.Funcion
    Dim SentCoeficiente As New SentCoeficiente.Coeficiente
    Dim veces As Integer = 1
    Dim codusu As New Funcion.Funcion


    '------------Mejoras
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
    Dim b As Integer
    '-----------


    Dim dr As SqlClient.SqlDataReader
    Dim ConoSinAsentables As String
    Dim codigo_contable As String
    Dim temp_Cuenta As String
    Dim temp_año As Integer
    ''' <summary>
    ''' Thirteen slots, 0 to 12, typed Object. Load fills slots 1 to 12 with month names, so a month
    ''' number indexes its name directly and Array.IndexOf maps a name back to its number. Slot 0
    ''' stays Nothing, so IndexOf of Nothing (no list selection) returns 0.
    ''' </summary>
    Dim meses(12)
    Dim Direccion
    Dim Tira As String

    Dim items As Integer = 0 'Para sber cuantos items estamos cargando
    ''' <summary>
    ''' Set True by NumericUpDown1_ValueChanged only when the year's lookup returned at least one
    ''' month. It is cleared by Escape, a zero year or an empty result, and Closing maps True to OK
    ''' and False to Cancel.
    ''' </summary>
    Dim encontrado As Boolean 'Indica que esta cuenta exite


    ''' <summary>
    ''' Names of the two picker colours as last stored by ColorChanged; Closing writes them into
    ''' ElriVo.xml.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    Dim funcionBuscarCuenta As New Funcion.Funcion


    ''' <summary>
    ''' Skin must run after InitializeComponent because it reads Size and uses the designer-made
    ''' TopLeftColor and BottomRightColor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Skin()
    End Sub

    ''' <summary>
    ''' Builds the window chrome in code: a header image, a close picture, three 2-pixel dark edge
    ''' lines and the two corner colour pickers. Each is placed from the form's current Size so the
    ''' right and bottom items land on the edges, and the anchors keep them there on resize. The
    ''' chrome fields are typed Object, so every property set here is bound at run time.
    ''' </summary>
    Public Sub Skin()


        ' Images are looked up by key in the resources of type Madre, so each key used below must
        ' exist there.
        Dim Recurso As New Resources.ResourceManager(GetType(Madre))

        '------------Mejoras--------------
        PanBtn.SuspendLayout()
        Me.SuspendLayout()

        ImagenEncabezado.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(Recurso.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ImagenEncabezado.Size = New System.Drawing.Size(Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False

        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar1.Image = CType(Recurso.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False

        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(Recurso.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' Flush with the right edge: on a form 400 wide the 20-wide picture sits at x 380.
        btnCerrar.Location = New System.Drawing.Point(Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False

        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        btnMinimizar.Image = CType(Recurso.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False

        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar2.Image = CType(Recurso.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        btnMaximizar2.Visible = False


        PanBtn.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        PanBtn.Location = New System.Drawing.Point(Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14

        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(Recurso.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Buscar Coeficientes"

        PictureBox6.BackColor = System.Drawing.Color.Transparent
        PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        PictureBox6.Cursor = System.Windows.Forms.Cursors.Default
        PictureBox6.Image = CType(Recurso.GetObject("PictureBox6.Image"), System.Drawing.Image)
        PictureBox6.Location = New System.Drawing.Point(0, 0)
        PictureBox6.Name = "PictureBox6"
        PictureBox6.Size = New System.Drawing.Size(19, 19)
        PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        PictureBox6.TabIndex = 15
        PictureBox6.TabStop = False

        Linea1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Size.Height)
        Linea1.TabIndex = 272


        Linea2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' Placed 2 pixels in from the right edge so the 2-pixel line fills the last columns;
        ' Linea3 does the same for the bottom rows.
        Linea2.Location = New System.Drawing.Point(Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Size.Height)
        Linea2.TabIndex = 273


        Linea3.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Size.Width, 2)
        Linea3.TabIndex = 274



        Me.TopLeftColor.Color = Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 19)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 277
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False

        Me.BottomRightColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' A 12-pixel picker placed 13 pixels in from the right and bottom leaves a 1-pixel margin
        ' in the corner.
        Me.BottomRightColor.Location = New System.Drawing.Point(Size.Width - 13, Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False

        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Size.Width, Size.Height)
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' With no system border or title bar, the header, close picture and edge lines added above
        ' are the only window chrome.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Buscar Cuentas"
        Me.ResumeLayout(False)

    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Repaints at once so OnPaintBackground redraws the gradient with the new colour.
        Me.Refresh() 'Redibihuja el Formulario. 
        ' Colours are stored by name and read back with ColorDesdeNombre. A known colour such as
        ' "SteelBlue" comes back the same. A custom colour's Name is its hexadecimal ARGB text,
        ' which ColorDesdeNombre reads back as that hexadecimal value.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub


    ''' <summary>
    ''' Replaces the default background fill with a diagonal gradient from the top-left picker
    ''' colour to the bottom-right picker colour across the whole client area; the base method is
    ''' not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim objGradienteColor As System.Drawing.Brush
        ' If the brush cannot be built, for example for a zero-width or zero-height client
        ' rectangle, the empty Catch skips painting. Finally then disposes only a brush that was
        ' actually created.
        Try
            objGradienteColor = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(objGradienteColor, ClientRectangle)
        Catch
        Finally
            If objGradienteColor IsNot Nothing Then objGradienteColor.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' The gradient depends on ClientRectangle, so the whole form is repainted after any size
    ''' change rather than only the newly exposed strip.
    ''' </summary>
    Private Sub BuscarCoeficiente_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Appends one month name per reader row; for example, a row with MESDEPRE 3 adds "Marzo".
    ''' MESDEPRE must be 1 to 12, because 0 yields Nothing and Trim throws, and larger values fall
    ''' outside meses. The reader is always closed, even if a read fails. encontrado is reset here,
    ''' and ValueChanged sets it again right after.
    ''' </summary>
    Public Sub Cargar_Datos(ByRef dr As SqlClient.SqlDataReader)
        Dim strTemp As String
        Try

            items = 0
            While dr.Read

                strTemp = meses(dr("MESDEPRE"))
                Me.lstDetalle1.Items.Add(strTemp.Trim)
                items = items + 1
            End While
        Finally
            dr.Close()
        End Try
        Me.encontrado = False
    End Sub


    ''' <summary>
    ''' Read by the caller after the dialog closes. CodBuscar is the number of the selected month
    ''' name ("Marzo" gives 3, and no selection gives 0 through the empty slot 0). CodBuscarCuenta
    ''' is the year as text.
    ''' </summary>
    Public ReadOnly Property ResultadoBusqueda() As Parametros

        Get
            Dim misParametros As New Parametros


            misParametros.CodBuscarCuenta = NumericUpDown1.Value.ToString()
            misParametros.CodBuscar = Array.IndexOf(meses, (lstDetalle1.SelectedItem))

            Return misParametros


        End Get

    End Property

    Private Sub lstDetalle1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDetalle1.SelectedIndexChanged
        ' The month number from IndexOf is converted implicitly to its decimal text.
        Me.txtResultado.Text = Array.IndexOf(meses, (lstDetalle1.SelectedItem))
        Me.txtResultado2.Text = NumericUpDown1.Value.ToString()

    End Sub

    ''' <summary>
    ''' Called at the end of Load, so colours stored in the file replace the designer's picker
    ''' colours. Only add elements are examined. Each must carry a key attribute, and the two
    ''' matching keys also need a value attribute.
    ''' </summary>
    Public Sub Configuraciones()

        'Obtiene los valores de los colores del Formulario del xml
        Dim myAssembly As System.Reflection.Assembly
        Dim myLocation As String
        Dim myPath As String
        Dim myFile As FileInfo
        Dim documentoXml As XmlDocument
        Dim node As XmlNode

        myAssembly = System.Reflection.Assembly.GetExecutingAssembly
        myLocation = myAssembly.Location
        myPath = myLocation

        myPath = System.IO.Path.GetDirectoryName(myLocation)
        ' ElriVo.xml must sit beside the executing assembly and contain configuration/Usuario.
        ' Load throws if the file is missing, and For Each throws if either element is absent.
        myFile = New FileInfo(myPath & "\ElriVo.xml")
        documentoXml = New XmlDocument
        documentoXml.Load(myFile.FullName)

        ' Walks only the direct children of the Usuario element.
        For Each node In documentoXml.Item("configuration").Item("Usuario")

            If node.Name = "add" Then

                If node.Attributes.GetNamedItem("key").Value = "BuscarCoeficienteColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If node.Attributes.GetNamedItem("key").Value = "BuscarCoeficienteColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' DialogResult is decided from encontrado before the colour save, so the caller sees OK only
    ''' after a successful lookup that was not cancelled.
    ''' </summary>
    Private Sub BuscarCoeficiente_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If encontrado Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If


        Dim myAssembly As System.Reflection.Assembly
        Dim myLocation As String
        Dim myPath As String
        Dim myFile As FileInfo
        Dim documentoXml As XmlDocument
        Dim node As XmlNode

        myAssembly = System.Reflection.Assembly.GetExecutingAssembly
        myLocation = myAssembly.Location
        myPath = myLocation
        myPath = System.IO.Path.GetDirectoryName(myLocation)
        myFile = New FileInfo(myPath & "\ElriVo.xml")
        documentoXml = New XmlDocument
        ' The file is reloaded from disk rather than reusing the copy read by Configuraciones.
        ' Only keys that already exist are updated, no entries are added, and the whole document
        ' is saved back.
        documentoXml.Load(myFile.FullName)

        For Each node In documentoXml.Item("configuration").Item("Usuario")

            If node.Name = "add" Then

                If node.Attributes.GetNamedItem("key").Value = "BuscarCoeficienteColor1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If

                If node.Attributes.GetNamedItem("key").Value = "BuscarCoeficienteColor2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If

        Next

        'Guarda los cambios realizados 
        documentoXml.Save(myFile.FullName)

    End Sub

    ''' <summary>
    ''' The month names must be in place before the year is set, because setting the year fires
    ''' ValueChanged, which calls Cargar_Datos, which indexes meses.
    ''' </summary>
    Private Sub BuscarCoeficiente_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '!--- Cargamos los meses ---!
        meses(1) = "Enero"
        meses(2) = "Febrero"
        meses(3) = "Marzo"
        meses(4) = "Abril"
        meses(5) = "Mayo"
        meses(6) = "Junio"
        meses(7) = "Julio"
        meses(8) = "Agosto"
        meses(9) = "Setiembre"
        meses(10) = "Octubre"
        meses(11) = "Noviembre"
        meses(12) = "Diciembre"

        Me.txtResultado.Text = ""
        Me.txtResultado2.Text = ""

        NumericUpDown1.TabIndex = 1
        Me.lstDetalle1.TabIndex = 2
        ' When this differs from the designer's value, ValueChanged runs the lookup for the
        ' current year at once.
        Me.NumericUpDown1.Value = Year(Now)

        ' Fonts and the Escape handler are applied before the stored colours are loaded.
        AsignarEventos(Me)
        Configuraciones()

    End Sub

    ''' <summary>
    ''' Only direct children of elControl are visited, and types are matched by exact class name, so
    ''' derived types, NumericUpDown and ListBox get only the Escape handler. Each font size is a
    ''' Principal size plus a quarter point; for example, TAMANO1 of 8 gives 8.25 points.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)

        '!------ Pone el control enter salir

        Dim sentFunFuente As New Funcion.Funcion
        Dim mayor As Single
        Dim mayor2 As Single
        Dim mayor3 As Single
        Dim mayor4 As Single
        mayor = Principal.TAMANO1 + 0.25
        mayor2 = Principal.TAMANO2 + 0.25
        mayor3 = Principal.TAMANO3 + 0.25
        mayor4 = Principal.TAMANO4 + 0.25
        With Me
            Dim otroControl As Windows.Forms.Control

            For Each otroControl In elControl.Controls
                ' Every direct child gets Salir, so Escape closes the form from any of them. This
                ' is in addition to the control's own KeyPress handlers.
                AddHandler otroControl.KeyPress, AddressOf Salir
                ' Text-entry controls use TAMANO1 with CONCOLOR1. ColorRed, ColorGreen and
                ' ColorBlue split one stored colour into its channels.
                If otroControl.GetType.Name = "TextBox" Or otroControl.GetType.Name = "RadioButton" Or otroControl.GetType.Name = "TxtConta" Or otroControl.GetType.Name = "ComboBox" Then

                    otroControl.Font = New System.Drawing.Font("Microsoft Sans Serif", mayor, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    otroControl.ForeColor = System.Drawing.Color.FromArgb(sentFunFuente.ColorRed(Principal.CONCOLOR1), sentFunFuente.ColorGreen(Principal.CONCOLOR1), sentFunFuente.ColorBlue(Principal.CONCOLOR1))
                End If

                If otroControl.GetType.Name = "Label" Or otroControl.GetType.Name = "GroupBox" Then

                    otroControl.Font = New System.Drawing.Font("Microsoft Sans Serif", mayor2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    otroControl.ForeColor = System.Drawing.Color.FromArgb(sentFunFuente.ColorRed(Principal.CONCOLOR2), sentFunFuente.ColorGreen(Principal.CONCOLOR2), sentFunFuente.ColorBlue(Principal.CONCOLOR2))
                End If

                ' CheckBox reuses the TAMANO1 size but takes the CONCOLOR4 colour.
                If otroControl.GetType.Name = "CheckBox" Then

                    otroControl.Font = New System.Drawing.Font("Microsoft Sans Serif", mayor, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    otroControl.ForeColor = System.Drawing.Color.FromArgb(sentFunFuente.ColorRed(Principal.CONCOLOR4), sentFunFuente.ColorGreen(Principal.CONCOLOR4), sentFunFuente.ColorBlue(Principal.CONCOLOR4))
                End If

                If otroControl.GetType.Name = "Button" Then

                    otroControl.Font = New System.Drawing.Font("Microsoft Sans Serif", mayor3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    otroControl.ForeColor = System.Drawing.Color.FromArgb(sentFunFuente.ColorRed(Principal.CONCOLOR3), sentFunFuente.ColorGreen(Principal.CONCOLOR3), sentFunFuente.ColorBlue(Principal.CONCOLOR3))
                End If

            Next otroControl

        End With
        '------ FIN DEL CONTROL 
    End Sub
    ''' <summary>
    ''' Escape (character code 27) clears encontrado before closing, so Closing reports Cancel.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)

        Dim tecla As Short = Asc(e.KeyChar)


        If tecla = 27 Then
            encontrado = False
            Me.Close()
        End If

    End Sub
    Public Sub CargarConoSinAsentables(ByVal a As String)
        ConoSinAsentables = a
    End Sub
    ''' <summary>
    ''' Run before each lookup so the list holds only the current year's months. Clearing the items
    ''' also resets SelectedIndex to -1, which ValueChanged relies on when it picks the first entry.
    ''' </summary>
    Public Sub limpiar()

        Me.lstDetalle1.Items.Clear()
        Me.txtResultado.Text = ""
        Me.txtResultado2.Text = ""
    End Sub
    ''' <summary>
    ''' Passes the text to WinPopup1 under a fixed title and turns on its auto-show, auto-hide and
    ''' ghost options with speed 25.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        Me.WinPopup1.WinPopupTitulo = "ElriVo"

        Me.WinPopup1.WinPopupMensaje = mensaje_desplegar

        Me.WinPopup1.WinPopupAutoHide = True
        Me.WinPopup1.WinPopupGosthSpeed = 25
        Me.WinPopup1.WinPopupAutoShow = True
        Me.WinPopup1.WinPopupGosth = True

    End Sub

    ''' <summary>
    ''' Both branches close the active form, and the OK or Cancel outcome comes from encontrado in
    ''' Closing. The text boxes are updated first so they agree with ResultadoBusqueda.
    ''' </summary>
    Private Sub lstDetalle1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstDetalle1.KeyDown

        If e.KeyCode = Keys.Return Then
            If encontrado Then
                Me.txtResultado.Text = Array.IndexOf(meses, (lstDetalle1.SelectedItem))
                Me.txtResultado2.Text = NumericUpDown1.Value.ToString()
                Form.ActiveForm.Close()
            Else 'no se encontro la cuenta
                Form.ActiveForm.Close()
            End If

        End If

    End Sub


    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        ' Value 0 means no year. The Escape handlers set it just before closing, and this guard
        ' keeps that from running a lookup and clears encontrado, so closing yields Cancel.
        If NumericUpDown1.Value <> 0 Then

            temp_año = System.Convert.ToInt32(NumericUpDown1.Value)
            limpiar()

            ' The year goes in as text together with Principal.EmpCodigo, and the returned reader
            ' is consumed and closed by Cargar_Datos.
            Cargar_Datos(Me.SentCoeficiente.BuscarCoeficiente(temp_año.ToString, Principal.EmpCodigo))

            ' Must follow Cargar_Datos, which resets the flag to False.
            encontrado = True
            If Me.lstDetalle1.Items.Count > 0 Then

                Me.lstDetalle1.Focus()

                ' After limpiar, SelectedIndex is -1, so any non-empty list satisfies this check
                ' and its first entry is selected; with 4 months, index 0 becomes selected.
                If Me.lstDetalle1.Items.Count - 1 > Me.lstDetalle1.SelectedIndex Then

                    Me.lstDetalle1.SetSelected(lstDetalle1.SelectedIndex + 1, True)

                End If

            Else
                ' No coefficients for the year: focus returns to the year box and encontrado is
                ' False, so Enter or closing yields Cancel.
                Mensaje("No se han cargado coeficientes para este año!!!")

                NumericUpDown1.Focus()

                encontrado = False
            End If


        Else
            encontrado = False
        End If

    End Sub

    ''' <summary>
    ''' Up and Down only move focus to the month list here. The key is not marked handled.
    ''' </summary>
    Private Sub NumericUpDown1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.lstDetalle1.Focus()
            Case Keys.Down
                Me.lstDetalle1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Moves the month selection one step and stays within bounds. Up acts only from index 1 or
    ''' above, and Down only below the last entry; with 12 items at index 11, Down leaves the
    ''' selection where it is.
    ''' </summary>
    Private Sub NumericUpDown1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp

        If e.KeyCode = Keys.Up Then

            If lstDetalle1.SelectedIndex > 0 Then

                Me.lstDetalle1.SetSelected(lstDetalle1.SelectedIndex - 1, True)

            End If

        End If

        If e.KeyCode = Keys.Down Then

            If Me.lstDetalle1.Items.Count - 1 > Me.lstDetalle1.SelectedIndex Then

                Me.lstDetalle1.SetSelected(lstDetalle1.SelectedIndex + 1, True)

            End If

        End If

        ' Behaves like Enter in the list: the result text is filled when a lookup succeeded, and
        ' Closing decides OK or Cancel.
        If e.KeyCode = Keys.Return Then
            If encontrado Then
                Me.txtResultado.Text = Array.IndexOf(meses, (lstDetalle1.SelectedItem))
                Me.txtResultado2.Text = NumericUpDown1.Value.ToString()
                Form.ActiveForm.Close()
            Else 'no se encontro la cuenta
                Form.ActiveForm.Close()
            End If


        End If

    End Sub

    ''' <summary>
    ''' On Escape the year is set to 0 first, so ValueChanged skips the lookup and clears
    ''' encontrado. Closing then reports Cancel. A null character is swallowed.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)


        If tecla = 27 Then
            NumericUpDown1.Value = 0
            Me.Close()
        End If

        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same Escape and null-character handling as the year box, so leaving from the list also ends
    ''' in Cancel.
    ''' </summary>
    Private Sub lstDetalle1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstDetalle1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)


        If tecla = 27 Then
            NumericUpDown1.Value = 0
            Me.Close()
        End If

        If tecla = 0 Then
            e.Handled = True
        End If

    End Sub
End Class
