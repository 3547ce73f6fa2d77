' Shows a borderless form for picking a country and, depending on its title, a department and a
' city before running one of three geography reports. The constructor builds custom window chrome
' (header, close button, edge lines) in Skin. Load themes the child controls, reads the gradient
' colours from an XML settings file and shows only the combos the mode needs. Committed combo
' choices cascade country, then department, then city. cmdRango runs the report that matches the
' title, and Closing writes the current gradient colours back to the same XML file.
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Reflection

Public Class RangoGeografia
    ''' <summary>
    ''' These hold colour names (Color.Name) that are written back to the settings file on close.
    ''' Configuraciones and ColorChanged assign them.
    ''' </summary>
    Private Color1 As String, Color2 As String
    ''' <summary>
    ''' The Pais, Departamento and Ciudad objects supply the DataSets bound to ComboBox1, ComboBox2
    ''' and ComboBox3 in the Cargar_ methods.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion, sentPais As New SentPais.Pais, sentDepartamento As New SentDepartamento.Departamento, sentCiudad As New SentCiudad.Ciudad, sentZona As New SentZona.Zona
    'para skin
    Dim ImagenEncabezado = New PictureBox
    Dim btnMaximizar1 = New PictureBox
    Dim btnCerrar = New PictureBox
    Dim btnMinimizar = New PictureBox
    Dim btnMaximizar2 = New PictureBox
    Dim PanBtn = New Panel
    Dim lblNombre = New Label
    Dim PictureBox6 = New PictureBox
    Dim Linea1 = New Label
    Dim Linea2 = New Label
    Dim Linea3 = New Label
    'informes
    Dim talnoTec As New TalnoTec.Informes
    ''' <summary>
    ''' Load sets this to the DsBalance.xsd path, one folder above the application folder when that
    ''' folder ends in bin.
    ''' </summary>
    Dim Direccion As String
    Dim sentSistema As New Funcion.Sistema
    Dim frm As New VerInformes
    Dim items As Integer = 0
    Dim encontrado As Boolean
    Dim drpais, drDepto As SqlClient.SqlDataReader
    Dim param_pais, param_departamento As String


    ''' <summary>
    ''' InitializeComponent must run before Skin, because Skin reads Me.Size and sets properties on
    ''' designer controls such as TopLeftColor, BottomRightColor and cmdCerrar that exist only after
    ''' it.
    ''' </summary>
    Sub New()

        ' Llamada necesaria para el diseñador.
        InitializeComponent()
        Skin()
        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().

    End Sub

    Sub Skin()
        ' Every image below comes from the resources attached to the Madre type, so each key such
        ' as "ImagenEncabezado.Image" must exist there.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        'logo
        PanBtn.SuspendLayout()
        ' Layout is suspended while many properties change, so the form is not laid out again
        ' after each assignment.
        Me.SuspendLayout()

        ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default

        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' The header is as wide as the form at the time Skin runs, for example 400 x 19 on a
        ' 400-pixel form; the left and right anchors then stretch it on later resizes.
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False
        'skin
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
        ' X is the form width minus the button width, so the 20-pixel button ends at the right
        ' edge: on a 400-pixel form it starts at 380.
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
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' Placed one button width (19) in from the right edge and anchored top-right so it stays
        ' in the corner.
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
        lblNombre.Text = "Elrivo Geografia"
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
        ' Linea1, Linea2 and Linea3 are 2-pixel dark strips that draw the left, right and bottom
        ' border of the borderless form; each is placed from the size read now and kept on its
        ' edge by its anchors.
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        '
        'Linea2
        '
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' Width - 2 puts the 2-pixel strip flush with the right edge, for example x = 398 on a
        ' 400-pixel form.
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
        ' Height - 2 puts the bottom strip flush with the lower edge, for example y = 298 on a
        ' 300-pixel form.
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
        ' The 12 x 12 picker sits 1 pixel inside the bottom-right corner: on a 400 x 300 form it
        ' is placed at (387, 287).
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
        ' cmdCerrar is given the same place and size as btnCerrar, so both occupy the top-right
        ' corner.
        cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        cmdCerrar.Size = New System.Drawing.Size(20, 19)
        cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        cmdCerrar.TabStop = False

        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ' With no border the client area is the whole form, so the client size is set to the outer
        ' size.
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)

        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' With no system border, the title bar and edges the user sees are the controls configured
        ' above.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        ' Load and cmdRango_Click compare Text with three mode titles, and this default matches
        ' none of them, so the caller has to set one of those titles after construction and before
        ' the form loads.
        Me.Text = "Rango de Geografía"
        ' ResumeLayout(False) ends the suspension without forcing an immediate layout pass.
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    'msg
    Sub Mensaje(ByVal mensaje_desplegar As String)
        ' Sets the title, the message and the auto-show, auto-hide and fade settings on WinPopup1;
        ' the popup's display behaviour comes from that component.
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Function funFecha() As String
        Dim temp As String
        temp = Format(Now, "dd")
        temp = temp & "/" & Format(Now, "MM")
        temp = temp & "/" & Format(Now, "yyyy")
        funFecha = temp
    End Function

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh repaints the gradient with the new colour. The name stored here is what
        ' Configuraciones later passes to ColorDesdeNombre.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' The base method is not called, so the gradient replaces the default background fill. The
    ''' Catch swallows brush failures, for instance a client area with zero width or height, and the
    ''' Finally disposes of the brush on every path.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim theBrush As Brush = Nothing
        Try
            ' ForwardDiagonal runs the gradient from the top-left colour to the bottom-right
            ' colour, matching the two pickers' corners.
            theBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(theBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not theBrush Is Nothing Then
                theBrush.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Only the direct children of elControl are visited, not controls nested inside a GroupBox or
    ''' panel. Each child gets the Escape handler, and its font and colour come from its exact type
    ''' name.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim Funcion As New Funcion.Funcion
        ' Each configured size gets a quarter point added: a TAMANO1 of 8 gives 8.25 points.
        Dim sTamano1 As Single = CType(Principal.TAMANO1, Double) + 0.25
        Dim sTamano2 As Single = CType(Principal.TAMANO2, Double) + 0.25
        Dim sTamano3 As Single = CType(Principal.TAMANO3, Double) + 0.25
        Dim sTamano4 As Single = CType(Principal.TAMANO4, Double) + 0.25

        For Each control As Windows.Forms.Control In elControl.Controls
            AddHandler control.KeyPress, AddressOf Salir
            ' The test uses the exact runtime type name, so a subclass with a different name is
            ' skipped; TxtConta is matched by name in the same way.
            If control.GetType.Name = "TextBox" Or
                control.GetType.Name = "RadioButton" Or
                control.GetType.Name = "TxtConta" Or
                control.GetType.Name = "ComboBox" Or
                control.GetType.Name = "CheckedListBox" Then

                control.Font = New System.Drawing.Font("Microsoft Sans Serif", sTamano1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Each colour channel from Funcion is converted to Byte before use, so a channel
                ' outside 0 to 255 raises an overflow error here instead of being clipped.
                control.ForeColor = Color.FromArgb(CType(CType(Funcion.ColorRed(Principal.CONCOLOR1), Byte), Integer), CType(CType(Funcion.ColorGreen(Principal.CONCOLOR1), Byte), Integer), CType(CType(Funcion.ColorBlue(Principal.CONCOLOR1), Byte), Integer))

            End If
            ' Labels and group boxes get the second size and colour pair; check boxes use the
            ' first size with the fourth colour, and buttons use the third pair.
            If control.GetType.Name = "Label" Or
                control.GetType.Name = "GroupBox" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", sTamano2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(CType(Funcion.ColorRed(Principal.CONCOLOR2), Byte), Integer), CType(CType(Funcion.ColorGreen(Principal.CONCOLOR2), Byte), Integer), CType(CType(Funcion.ColorBlue(Principal.CONCOLOR2), Byte), Integer))
            End If
            If control.GetType.Name = "CheckBox" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", sTamano1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(CType(Funcion.ColorRed(Principal.CONCOLOR4), Byte), Integer), CType(CType(Funcion.ColorGreen(Principal.CONCOLOR4), Byte), Integer), CType(CType(Funcion.ColorBlue(Principal.CONCOLOR4), Byte), Integer))
            End If
            If control.GetType.Name = "Button" Then
                control.Font = New System.Drawing.Font("Microsoft Sans Serif", sTamano3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Color.FromArgb(CType(CType(Funcion.ColorRed(Principal.CONCOLOR3), Byte), Integer), CType(CType(Funcion.ColorGreen(Principal.CONCOLOR3), Byte), Integer), CType(CType(Funcion.ColorBlue(Principal.CONCOLOR3), Byte), Integer))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Attached by AsignarEventos to every direct child, so pressing Escape in any of them closes
    ''' the form, which in turn runs the Closing handler that saves the colours.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        ' 27 is the ASCII code of the Escape key; all other keys pass through to the control.
        Select Case KeyAscii
            Case 27
                Close()
        End Select
    End Sub
    Sub Texto()
        cmdRango.Text = "Mostrar"
        Label1.Text = "Pais"
        Label2.Text = "Departamento"
        Label3.Text = "Ciudad"
    End Sub
    Sub Limpiar()

    End Sub
    ''' <summary>
    ''' The steps run in order: resolve the schema path, theme the controls, set the captions, load
    ''' the saved colours, and then, when Text matches a mode, show that mode's controls and load
    ''' the countries.
    ''' </summary>
    Private Sub RangoGeografia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Direccion = sentSistema.AppPath(False)
        Try
            ' Substring throws when the path is shorter than three characters; the Catch ignores
            ' that and the Finally still appends the file name.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                ' Dropping four characters removes both the separator and bin, so a path ending in
                ' "\bin" becomes its parent folder.
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion = Direccion & "\DsBalance.xsd"
        End Try

        AsignarEventos(Me)

        Texto()
        Limpiar()


        ' Runs before the mode setup, so the saved gradient is in place before the combos are
        ' filled.
        Configuraciones()


        ' Departments mode needs only the country combo; the other two combos, check boxes and
        ' labels are hidden.
        If Text = "RangoGeografia - Departamentos" Then
            ComboBox1.Visible = True
            ComboBox2.Visible = False
            ComboBox3.Visible = False

            CheckBox1.Visible = True
            CheckBox1.Checked = True

            CheckBox2.Visible = False
            CheckBox3.Visible = False

            Label1.Visible = True
            Label2.Visible = False
            Label3.Visible = False

            Cargar_Pais()

        End If

        If Text = "RangoGeografia - Ciudades" Then
            ComboBox1.Visible = True
            ComboBox2.Visible = True
            ' The department combo is shown but disabled until a country is committed, when
            ' ComboBox1_SelectionChangeCommitted enables it.
            ComboBox2.Enabled = False
            ComboBox3.Visible = False

            CheckBox1.Visible = True
            CheckBox1.Checked = True

            CheckBox2.Visible = True
            CheckBox2.Checked = True

            CheckBox3.Visible = False

            Label1.Visible = True
            Label2.Visible = True
            Label3.Visible = False

            Cargar_Pais()

        End If

        ' Zones mode shows all three levels; department and city start disabled and are enabled
        ' one at a time as the user commits each level above.
        If Text = "RangoGeografia - Zonas" Then
            ComboBox1.Visible = True
            ComboBox2.Visible = True
            ComboBox2.Enabled = False
            ComboBox3.Visible = True
            ComboBox3.Enabled = False

            CheckBox1.Visible = True
            CheckBox1.Checked = True

            CheckBox2.Visible = True
            CheckBox2.Checked = True

            CheckBox3.Visible = True
            CheckBox3.Checked = True


            Label1.Visible = True
            Label2.Visible = True
            Label3.Visible = True
            Cargar_Pais()

        End If
    End Sub



    Sub Cargar_Pais()
        ComboBox1.DataBindings.Clear()

        ' An empty country list leaves no selection. Setting SelectedIndex from code does not raise
        ' SelectionChangeCommitted, so departments are not loaded until the user picks a country.
        ComboBox1.DataSource = sentPais.CargarPais(Principal.EmpCodigo).Tables("Table")
        ' Binding to .Tables("Table") assumes the returned DataSet holds a table named Table.
        ComboBox1.DisplayMember = "DESPAIS"
        ComboBox1.ValueMember = "CODPAIS"
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If

    End Sub

    Sub Cargar_Departamento()
        ComboBox2.DataBindings.Clear()

        ' The department list is filtered by the CODPAIS value of the selected country, so a
        ' country has to be selected before this call.
        ComboBox2.DataSource = sentDepartamento.CargarDepartamento(Principal.EmpCodigo, ComboBox1.SelectedValue).Tables("Table")
        ComboBox2.DisplayMember = "DESDEPARTAMENTO"
        ComboBox2.ValueMember = "CODDEPARTAMENTO"

        ' Binding a non-empty table selects its first row, so SelectedIndex stays below zero only
        ' when the country has no departments; the user is then told so and sent back to the
        ' country combo.
        If ComboBox2.SelectedIndex < 0 Then
            Mensaje("No existen departamentos cargados para este pais")
            ComboBox1.Focus()
        End If
    End Sub

    Sub Cargar_Ciudad()
        ComboBox3.DataBindings.Clear()

        ' Cities are filtered by both the selected country and the selected department values.
        ComboBox3.DataSource = sentCiudad.CargarCiudad(Principal.EmpCodigo, ComboBox1.SelectedValue, ComboBox2.SelectedValue).Tables("Table")
        ComboBox3.DisplayMember = "DESCIUDAD"
        ComboBox3.ValueMember = "CODCIUDAD"

        ' As with departments, an empty result leaves no selection, so the message appears and
        ' focus returns to the department combo.
        If ComboBox3.SelectedIndex < 0 Then
            Mensaje("No existen ciudades cargadas para este departamento")
            ComboBox2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reads the XML settings file that sits beside the executing assembly. The file, its
    ''' configuration element and the Usuario element have to exist, or the load and the loop throw.
    ''' </summary>
    Sub Configuraciones()
        Dim ensamblado As Assembly = Assembly.GetExecutingAssembly
        Dim sPath As String = ensamblado.Location
        Dim pPathUsr As String = sPath
        pPathUsr = Path.GetDirectoryName(sPath)

        Dim appVirtualPath As String = pPathUsr + "\ElriVo.xml"
        Dim fileXML As New FileInfo(appVirtualPath)
        Dim documentoXml As New XmlDocument

        'setea la ruta del archivo xml
        documentoXml.Load(fileXML.FullName)

        ' Only "add" children are examined, and each of them is expected to carry a key attribute;
        ' keys other than the two colour keys are ignored.
        For Each nodo As XmlNode In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoGeografiaColor1" Then
                    ' The saved colour name is turned back into a Color; when a key is absent, the
                    ' picker keeps the default set in Skin.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoGeografiaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
        ' Copying the names after the loop means Closing writes back real values even when neither
        ' key was found.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Rewrites only the two colour keys that already exist in the file; a missing key is not
    ''' added. The whole document is then saved over the same file.
    ''' </summary>
    Private Sub RangoGeografia_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As Assembly = Assembly.GetExecutingAssembly
        Dim sPath As String = ensamblado.Location
        Dim pPathUsr As String = sPath
        pPathUsr = Path.GetDirectoryName(sPath)

        Dim appVirtualPath As String = pPathUsr + "\ElriVo.xml"
        Dim fileXML As New FileInfo(appVirtualPath)
        Dim documentoXml As New XmlDocument

        'setea la ruta del archivo xml
        documentoXml.Load(fileXML.FullName)

        For Each nodo As XmlNode In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then

                If nodo.Attributes.GetNamedItem("key").Value = "RangoGeografiaColor1" Then
                    ' Color1 and Color2 hold the names set by Configuraciones or by the last
                    ' ColorChanged, so closing without changing a colour writes back the value
                    ' that was read.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoGeografiaColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If


            End If
        Next
        documentoXml.Save(fileXML.FullName)
    End Sub

    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        ' The title chosen by the caller selects the report; any other title makes the button do
        ' nothing.
        Select Case Text
            Case "RangoGeografia - Departamentos"
                InformeDepartamento()


            Case "RangoGeografia - Ciudades"
                InformeCiudad()


            Case "RangoGeografia - Zonas"
                InformeZona()

        End Select
    End Sub

    Private Sub RangoGeografia_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The gradient is computed from ClientRectangle, so the whole form is repainted to stretch
        ' it over the new size.
        Me.Refresh()
        ' A maximize request is undone at once, so the form always stays in the normal window
        ' state.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Closing the form raises Closing, which saves the gradient colours.
    ''' </summary>
    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Close()
    End Sub

    ''' <summary>
    ''' Cargar_Departamento reads ComboBox1.SelectedValue, which already holds the country just
    ''' committed. The city combo is disabled until a department is committed again.
    ''' </summary>
    Private Sub ComboBox1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectionChangeCommitted
        ComboBox2.Enabled = True
        Cargar_Departamento()
        ComboBox3.Enabled = False
        ComboBox3.DataSource = Nothing

    End Sub

    Private Sub ComboBox2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectionChangeCommitted
        ' Committing a new department reloads the cities. A later country change clears the
        ' city list.
        ComboBox3.Enabled = True
        Cargar_Ciudad()

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub



End Class
