' Collects a range for the Libro Diario report and either passes it to NroAsiento, FechaAsiento or
' FechaGrabacion (cmdRango) or prints a Crystal Reports document straight to a chosen printer
' (Button1). CheckedListBox1 picks the mode: index 0 ranges by entry number inside a period, 1 by
' entry date and 2 by recording date, and the direct-print methods pass that index plus one as the
' mode number to the report builders. Load fills the branch and cost-centre combos, reads the
' gradient colours from ElriVo.xml and binds the default currency; Closing writes the colours
' back. Key handlers move focus between the boxes, insert date slashes and use "*" as a shortcut.
' Both buttons run the same validation chain before dispatching.
Imports System.Xml
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ComponentModel


Public Class RangoLibroDiario
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Hold Color.Name strings, such as "SteelBlue" for a named colour; for a colour built from
    ''' ARGB values Name is its hex code instead. Either form is the exact text stored in the
    ''' settings file.
    ''' </summary>
    Dim Color1, Color2 As String
    Private talnoTec As New TalnoTec.Informes
    ''' <summary>
    ''' Full path of DsInfLibroDiario.xsd, built once in Load and passed as the first argument of
    ''' every report-data call.
    ''' </summary>
    Dim Direccion As String
    Private sentSistema As New Funcion.Sistema
    Private sentFuncion As New Funcion.Funcion
    Dim frm As New VerInformes
    ''' <summary>
    ''' Mon1 and Mon2 hold the CODMONEDA values that Load looks up for the global MONEDA1 and
    ''' MONEDA2 numbers. Mon1 is the currency bound by default, and a factor of 0 is accepted only
    ''' for these two.
    ''' </summary>
    Dim Mon1 As Integer
    Dim Mon2 As Integer
    ''' <summary>
    ''' Copied from CANDECIMALESIMPORTE when a report is requested, so a later change to that global
    ''' applies to the next request.
    ''' </summary>
    Dim CantDecimales As Integer
    ''' <summary>
    ''' Code returned by the last accepted Buscar lookup. A cancelled lookup leaves its old value.
    ''' </summary>
    Dim campo_clave_tablas As String = ""

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Dim ImagenEncabezado As Object = New System.Windows.Forms.PictureBox
    ''' <summary>
    ''' These header and frame parts are declared As Object, so every property set on them in Skin
    ''' is resolved late, at run time. A misspelt property name fails only when Skin runs.
    ''' </summary>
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

    ''' <summary>
    ''' Entry-type filter passed only to the summary reports. Limpiar sets it to 3, and a
    ''' right-click on either button can replace it. The prompt text lists 1, 2 and 3 as the
    ''' choices.
    ''' </summary>
    Private tipoAsiento As Integer

    ''' <summary>
    ''' Skin must run after InitializeComponent. It reads Me.Size to place the header and borders
    ''' and configures TopLeftColor, BottomRightColor and cmdCerrar, which InitializeComponent
    ''' creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Skin()
    End Sub

    Public Sub Skin()
        ' Images come from the resources of the Madre type, so each name passed to GetObject must
        ' exist there rather than in this form's own resources.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        ' Layout is suspended while many properties change. It is resumed at the end without
        ' forcing a layout pass.
        Me.PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        Me.ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        Me.ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        Me.ImagenEncabezado.Name = "ImagenEncabezado"
        ' Sizes and positions here are computed from the form size at this moment, and anchors
        ' keep them in place afterwards. With a form 400 pixels wide, the header is 400 wide,
        ' btnCerrar starts at x 380, Linea2 at 398 and BottomRightColor at 387.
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
        Me.lblNombre.Text = "Elrivo Libro Diario"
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
        Me.Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        ' Linea1, Linea2 and Linea3 are 2-pixel dark grey strips on the left, right and bottom
        ' edges. With no window border, they draw the form's frame.
        Me.Linea1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(0, 0)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea1.TabIndex = 272
        '
        'Linea2
        '
        Me.Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea2.TabIndex = 273
        '
        'Linea3
        '
        Me.Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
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
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' Placed 13 pixels in from the bottom-right corner and anchored there, so it follows that
        ' corner when the form is resized.
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False

        Me.PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'cmdCerrar
        '
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        ' cmdCerrar takes the same place and size as btnCerrar, 20 by 19 at the top-right. Its
        ' Click handler is the one that closes the form.
        Me.cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdCerrar.TabStop = False
        '
        'Form
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(230, 230, 230)
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Controls.Add places each control after those already present, and earlier controls are
        ' drawn on top. The borders and colour pickers therefore lie above the title label and the
        ' header image.
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.ImagenEncabezado)
        Me.Controls.Add(Me.btnCerrar)
        ' Without a window border the form has no system caption or resize frame. The header image
        ' and the three Linea strips take their place visually.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Libro Diario"
        Me.PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Shows a message through the WinPopup1 component with the fixed title "ElriVo". Every
    ''' validation failure in this form calls it and then moves the focus or exits on its own;
    ''' nothing here halts the caller.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        '-- Activando un mensaje --
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar

        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Builds today's date as day/month/four-digit year, with a two-digit day and month, so day 7
    ''' of month 4 gives "07/04/" followed by the year. TextBox1 and TextBox2 load it on the "*"
    ''' key.
    ''' </summary>
    Private Function funFecha() As String
        Dim fecha As String
        fecha = Format(Now, "dd")
        fecha = fecha + "/" + Format(Now, "MM")
        fecha = fecha + "/" + Format(Now, "yyyy")

        Return fecha

    End Function

    ''' <summary>
    ''' Repaints at once so the gradient shows the new colour. It also keeps the colour names for
    ''' the Closing handler to save; Configuraciones reads them back with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient, from TopLeftColor at the top-left to
    ''' BottomRightColor at the bottom-right, instead of calling the base background paint. An
    ''' exception while building or using the brush, for example from a zero-size client rectangle,
    ''' is swallowed and that paint is skipped. Finally still disposes the brush when one was
    ''' created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Drawing.Brush
        Try
            brush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not (brush Is Nothing) Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Walks the direct child controls of elControl, wires Esc-to-close on each, and applies the
    ''' configured font size and colour by control type. Load calls it once with the form itself, so
    ''' controls nested inside a GroupBox or panel get neither the handler nor the styling. A second
    ''' call would attach Salir twice.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)

        Dim sentFuncion As New Funcion.Funcion
        Dim ctlControl As Control
        Dim Cfuente1, Cfuente2, Cfuente3, Cfuente4 As Single
        ' Each size is a global TAMANO value plus a quarter point, so a TAMANO1 of 8 gives 8.25
        ' points.
        Cfuente1 = TAMANO1 + 0.25 '8.25
        Cfuente2 = TAMANO2 + 0.25 '7.5   'Label
        Cfuente3 = TAMANO3 + 0.25 '7.5   'Boton
        Cfuente4 = TAMANO4 + 0.25 '7.5   'CheckBox

        For Each ctlControl In elControl.Controls

            'Handles all the key press events 
            AddHandler ctlControl.KeyPress, AddressOf Salir

            ' Matching is on the exact runtime type name, so a subclass is styled only if its own
            ' name, like TxtConta, is listed. Text boxes, radio buttons, combos and checked lists
            ' share Cfuente1 and CONCOLOR1.
            If ctlControl.GetType.Name = "TextBox" Or ctlControl.GetType.Name = "RadioButton" Or _
                ctlControl.GetType.Name = "TxtConta" Or ctlControl.GetType.Name = "ComboBox" Or ctlControl.GetType.Name = "CheckedListBox" Then

                'Tamaño de fuente para los textbox
                ctlControl.Font = New Font("Microsoft Sans Serif", Cfuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                'Color de fuente para los textbox
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(CByte(sentFuncion.ColorRed(CONCOLOR1)), Byte), CType(CByte(sentFuncion.ColorGreen(CONCOLOR1)), Byte), CType(CByte(sentFuncion.ColorBlue(CONCOLOR1)), Byte))

            End If
            ' Each colour is rebuilt from the red, green and blue parts that sentFuncion extracts
            ' from the configured colour value.
            If ctlControl.GetType.Name = "Label" Or ctlControl.GetType.Name = "GroupBox" Then


                'Tamaño de fuente para los Labels y Grupbox
                ctlControl.Font = New Font("Microsoft Sans Serif", Cfuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                'Color de fuente para los Labels y Grupbox
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(CByte(sentFuncion.ColorRed(CONCOLOR2)), Byte), CType(CByte(sentFuncion.ColorGreen(CONCOLOR2)), Byte), CType(CByte(sentFuncion.ColorBlue(CONCOLOR2)), Byte))


            End If

            'COLOR DE FUENTE CHECKBOX

            If ctlControl.GetType.Name = "CheckBox" Then

                'Tamaño de fuente para los CheckBox
                ctlControl.Font = New Font("Microsoft Sans Serif", Cfuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                'Color de fuente para los CheckBox
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(CByte(sentFuncion.ColorRed(CONCOLOR4)), Byte), CType(CByte(sentFuncion.ColorGreen(CONCOLOR4)), Byte), CType(CByte(sentFuncion.ColorBlue(CONCOLOR4)), Byte))

            End If

            'COLOR DE FUENTE BOTONES DE COMANDO

            If ctlControl.GetType.Name = "Button" Then

                'Tamaño de fuente para los botones de comando
                ctlControl.Font = New Font("Microsoft Sans Serif", Cfuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                'Color de fuente para los botones de comando
                ctlControl.ForeColor = System.Drawing.Color.FromArgb(CType(CByte(sentFuncion.ColorRed(CONCOLOR3)), Byte), CType(CByte(sentFuncion.ColorGreen(CONCOLOR3)), Byte), CType(CByte(sentFuncion.ColorBlue(CONCOLOR3)), Byte))


            End If
        Next

    End Sub

    ''' <summary>
    ''' Shared KeyPress handler attached by AsignarEventos. Esc (character 27) closes the form,
    ''' which runs the Closing handler and so rewrites the colour settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If Keyascii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets the captions and defaults. CheckBox1 starts checked and is passed to the report
    ''' builders as the header flag. CheckBox2 ("Resumen") selects the summary report in the
    ''' direct-print methods.
    ''' </summary>
    Public Sub Texto()
        cmdRango.Text = "Mostrar"
        Label1.Text = "Desde"
        Label2.Text = "Hasta"
        Label3.Text = "Hasta Fecha"
        Label4.Text = "Desde Fecha"
        Label11.Text = "Moneda"
        Label9.Text = "Factor"
        CheckBox1.Text = "Mostrar Cabecera"
        CheckBox1.Checked = True
        CheckBox2.Text = "Resumen"

    End Sub

    ''' <summary>
    ''' Clears the range boxes, the currency code, the factor and the currency description, and
    ''' resets the entry-type filter. The guard compares the form title with the one Skin assigns,
    ''' so a caller that retitles the form skips the reset. ItemCheck calls this on every mode
    ''' change.
    ''' </summary>
    Public Sub Limpiar()
        If Me.Text = "Libro Diario" Then
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""
            TxtMoneda1.Text = ""
            Label10.Text = ""

            ' 3 is the same value the right-click prompt falls back to when its answer cannot be
            ' read as a number.
            tipoAsiento = 3

        End If

    End Sub

    'Centro De Costos
    Public Sub SubCargarCentroDeCostos()
        ' Fills both cost-centre combos from ComBoCentroDeCostos and adds an entry that stands for
        ' all centres.
        Dim objeto_centro_de_costos As New SentCentroCostos.CentroCostos
        Dim ds2 As DataSet

        ds2 = objeto_centro_de_costos.ComBoCentroDeCostos(EmpCodigo)

        ''''''''''''''''''''''''''''''
        Dim i As Integer
        Dim fila As DataRow
        i = ds2.Tables("Table").Rows.Count + 1
        fila = ds2.Tables("Table").NewRow()
        ds2.Tables("Table").Rows.Add(fila)
        ds2.Tables("Table").Rows(i - 1).Item("DESCENTRO") = "-- TODOS --"
        ds2.Tables("Table").Rows(i - 1).Item("CODCENTRO") = "0"
        ' DisplayMember and ValueMember name columns of the returned table, which must therefore
        ' be named "Table" and carry DESCENTRO and CODCENTRO columns.
        ComboDCC.DataSource = ds2.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ' Selecting the last item makes the added all-centres row, with code "0", the default.
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1
        '------------------------------------------------------------------
        Dim ds4 As DataSet = ds2.Copy
        ComboHCC.DataSource = ds4.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1
    End Sub

    'Sucursal
    Public Sub SubCargarSucursal()

        Dim objeto_sucursal As New SentSucursal.Sucursal
        Dim ds As DataSet
        'Carga Sucursal
        ds = objeto_sucursal.ComBoSucursal(EmpCodigo)

        Dim i As Integer
        Dim fila As DataRow

        i = ds.Tables("Table").Rows.Count + 1
        fila = ds.Tables("Table").NewRow()
        ds.Tables("Table").Rows.Add(fila)
        ds.Tables("Table").Rows(i - 1).Item("DESSUCURSAL") = "-- TODOS --"
        ds.Tables("Table").Rows(i - 1).Item("CODSUCURSAL") = "0"
        ComboDS.DataSource = ds.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1

        Dim ds2 As DataSet = ds.Copy
        ComboHS.DataSource = ds2.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Builds the form state in a fixed order. The period-date boxes start hidden; the mode
    ''' selection at the end shows them again for entry-number mode.
    ''' </summary>
    Private Sub RangoLibroDiario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TextBox3.Visible = False
        TextBox4.Visible = False
        Label3.Visible = False
        Label4.Visible = False

        Dim ds As New DataSet
        ' When AppPath's result ends in "bin", the last four characters, "bin" and the character
        ' before it, are cut, so ...\App\bin becomes ...\App. A path shorter than three characters
        ' makes Substring throw; that is caught, and Finally still appends the schema file name.
        Direccion = sentSistema.AppPath(False)

        Try
            Dim str1 As String
            str1 = Direccion.Substring(Direccion.Length - 3, 3)
            If str1 = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception


        Finally

            Direccion = Direccion + "\" + "DsInfLibroDiario.xsd"

        End Try

        ' AsignarEventos runs before any data loads. Mon1 and Mon2 must be set before cargamoneda,
        ' which binds TextBox5 to Mon1.
        AsignarEventos(Me)
        Texto()
        Limpiar()
        SubCargarSucursal()
        SubCargarCentroDeCostos()
        Configuraciones()
        Mon1 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo)
        Mon2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA2, EmpCodigo)
        cargamoneda()
        TextBox5.Focus()
        ' Selecting item 0 raises SelectedIndexChanged, which checks only that item. The resulting
        ' ItemCheck shows the period-date boxes, fills them from the company period and reloads
        ' the default currency.
        CheckedListBox1.SetSelected(0, True)

    End Sub

    ''' <summary>
    ''' Reads this form's two gradient colours from ElriVo.xml. It looks only at "add" elements
    ''' under configuration/Usuario whose key is LibroDiarioColor1 or LibroDiarioColor2. A missing
    ''' key leaves the colour that Skin set.
    ''' </summary>
    Sub Configuraciones()
        'Variables color ventanas
        Dim executingAssembly As Reflection.Assembly
        Dim Location, Direc As String
        executingAssembly = Reflection.Assembly.GetExecutingAssembly
        Location = executingAssembly.Location
        Direc = Location
        Direc = Path.GetDirectoryName(Location)
        ' The file is found beside the executing assembly, not in the AppPath-based folder used
        ' for the report schema. XmlDocument.Load throws if the file is missing or not
        ' well-formed.
        Dim fi As New FileInfo(Direc + "\" + "ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fi.FullName)

        Dim node As XmlNode

        For Each node In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "LibroDiarioColor1" Then

                    ' ColorDesdeNombre does not throw on an unknown name. It returns a colour whose
                    ' ARGB value is zero.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)

                End If

                If node.Attributes.GetNamedItem("key").Value = "LibroDiarioColor2" Then

                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)

                End If

            End If

        Next

        ' Color1 and Color2 are taken from the final picker colours, so a later close writes back
        ' what was loaded even if no colour was changed.
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub


    ''' <summary>
    ''' Writes the colours back to the same settings file on every close. Only existing
    ''' LibroDiarioColor1 and LibroDiarioColor2 entries are updated, and none are created. The
    ''' values come from Color1 and Color2, which Configuraciones and ColorChanged assign.
    ''' </summary>
    Private Sub RangoLibroDiario_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Variables color ventanas
        Dim executingAssembly As Reflection.Assembly
        Dim Location, Direc As String
        executingAssembly = Reflection.Assembly.GetExecutingAssembly
        Location = executingAssembly.Location
        Direc = Location
        Direc = Path.GetDirectoryName(Location)
        ' This is the same file that Configuraciones reads.
        Dim fi As New FileInfo(Direc + "\" + "ElriVo.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fi.FullName)

        Dim node As XmlNode

        For Each node In xmlDoc("configuration")("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "LibroDiarioColor1" Then

                    node.Attributes.GetNamedItem("value").Value = Color1

                End If

                If node.Attributes.GetNamedItem("key").Value = "LibroDiarioColor2" Then

                    node.Attributes.GetNamedItem("value").Value = Color2

                End If

            End If

        Next

        ' Save rewrites the whole file, keeping every other entry as it was loaded.
        xmlDoc.Save(fi.FullName)

    End Sub


    ''' <summary>
    ''' Makes the checked list act as a single choice: every item is unchecked, and then only the
    ''' selected one is checked. The mode is then read from SelectedIndex by the other handlers.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim idx_seleccionado As Integer
        Dim i As Integer
        idx_seleccionado = CheckedListBox1.SelectedIndex

        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next i

        CheckedListBox1.SetItemChecked(idx_seleccionado, True)

    End Sub

    Private Sub CheckedListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckedListBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then
        End If

        If keyascii = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Runs on each check change, before the new state is stored, and works from SelectedIndex
    ''' rather than from the item in the event. It clears the inputs and hides the period dates,
    ''' then shows them only for mode 0.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck

        If Me.Text = "Libro Diario" Then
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
                ' Periodo_Fecha_Inicio and Periodo_Fecha_Fin supply the defaults for the period
                ' limits. The "*" key in those boxes reloads the same values.
                TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
                TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)

            End If

            ' cargamoneda restores the default currency and a factor of 0 after Limpiar has
            ' cleared them.
            cargamoneda()
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)

        Else

            cmdRango.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Checks the inputs in order: currency, a checked mode, Desde, then Hasta. It stops at the
    ''' first empty one with a message and the focus on that box. It then checks the format for the
    ''' selected mode and calls NroAsiento, FechaAsiento or FechaGrabacion. Button1_Click repeats
    ''' the same chain, so a change to the checks in one must also be made in the other to keep them
    ''' alike.
    ''' </summary>
    Private Sub cmdRango_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        If TextBox5.Text.Trim() = "" Then
            Mensaje("Debe ingresar un tipo de moneda..")
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)
        Else
            If CheckedListBox1.CheckedItems.Count = 0 Then
                Mensaje("Debe elegir almenos un informe que desea visualizar")
            Else
                If TextBox1.Text.Trim() = "" Then
                    Mensaje("El campo Desde Fecha debe de tener datos para la búsqueda")
                    TextBox1.Focus()
                    SeleccionaTexto(TextBox1)
                Else
                    If TextBox2.Text.Trim = "" Then
                        Mensaje("El campo Hasta Fecha debe de tener datos para la búsqueda")
                        TextBox2.Focus()
                        SeleccionaTexto(TextBox2)
                    Else
                        ' The decimal count is fixed here, just before dispatch, from the global
                        ' setting.
                        CantDecimales = CANDECIMALESIMPORTE
                        ' Index 0 is the entry-number range with period dates, 1 is the entry-date
                        ' range and 2 is the recording-date range.
                        Select Case CheckedListBox1.SelectedIndex
                            Case 0 'Nro Asiento
                                If Not IsNumeric(TextBox1.Text) Then
                                    Mensaje("El campo Desde no es numérico")
                                    TextBox1.Focus()
                                    SeleccionaTexto(TextBox1)

                                    Exit Sub
                                ElseIf Not IsNumeric(TextBox2.Text) Then
                                    Mensaje("El campo Hasta no es numérico")
                                    TextBox2.Focus()
                                    SeleccionaTexto(TextBox2)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox3.Text) Then
                                    Mensaje("El campo Desde no es una fecha válida")
                                    TextBox3.Focus()
                                    SeleccionaTexto(TextBox3)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox4.Text) Then
                                    Mensaje("El campo Hasta no es una fecha válida")
                                    TextBox4.Focus()
                                    SeleccionaTexto(TextBox4)

                                    Exit Sub
                                Else
                                    ' IsNumeric accepts decimals, and CLng rounds to the nearest
                                    ' whole number with halves going to the even one, so "7.5"
                                    ' becomes 8 and "6.5" becomes 6. The period dates are passed
                                    ' as the typed text.
                                    NroAsiento(CLng(Me.TextBox1.Text), CLng(Me.TextBox2.Text), TextBox3.Text, TextBox4.Text)
                                End If
                            Case 1 'Fecha Asiento
                                If Not IsDate(TextBox1.Text) Then
                                    Mensaje("El campo Desde no es una fecha válida")
                                    TextBox1.Focus()
                                    SeleccionaTexto(TextBox1)


                                    Exit Sub
                                ElseIf Not IsDate(TextBox2.Text) Then
                                    Mensaje("El campo Hasta no es una fecha válida")
                                    TextBox2.Focus()
                                    SeleccionaTexto(TextBox2)

                                    Exit Sub
                                Else
                                    ' CDate converts the text under the current culture, the same
                                    ' rules IsDate has just applied.
                                    FechaAsiento(CDate(Me.TextBox1.Text), CDate(Me.TextBox2.Text))
                                End If
                            Case 2 'Fecha Grabacion
                                If Not IsDate(TextBox1.Text) Then
                                    Mensaje("El campo Desde no es una fecha válida")
                                    TextBox1.Focus()
                                    SeleccionaTexto(TextBox1)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox2.Text) Then
                                    Mensaje("El campo Hasta no es una fecha válida")
                                    TextBox2.Focus()
                                    SeleccionaTexto(TextBox2)

                                    Exit Sub
                                Else
                                    FechaGrabacion(CDate(Me.TextBox1.Text), CDate(Me.TextBox2.Text))
                                End If
                        End Select
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' In the date modes (index not 0), a slash is appended when the text has 2 or 5 characters and
    ''' the key is neither backspace nor "/". KeyPress runs before the character is inserted, so
    ''' typing 1, 2, 0 gives "12/0". In entry-number mode, no slash is added.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii <> 8 And keyascii <> 47 Then
            If (TextBox1.Text.Length = 2 Or TextBox1.Text.Length = 5) And Me.CheckedListBox1.SelectedIndex <> 0 Then
                TextBox1.AppendText("/")
            End If
        End If

        If keyascii = 13 Then
            Me.TextBox2.Focus()
            SeleccionaTexto(TextBox2)

        End If

        ' The "*" key (42) loads today's date, and Handled keeps the asterisk out of the text.
        If keyascii = 42 Then
            Me.TextBox1.Text = funFecha()
            Me.Mensaje("Fecha de hoy cargada como fecha Desde")
            e.Handled = True
        End If

        If keyascii = 0 Then
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Mirrors TextBox1_KeyPress, except that Enter moves to the period start box when it is
    ''' visible (mode 0) and to cmdRango otherwise.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii <> 8 And keyascii <> 47 Then
            If (TextBox2.Text.Length = 2 Or TextBox2.Text.Length = 5) And Me.CheckedListBox1.SelectedIndex <> 0 Then
                TextBox2.AppendText("/")
            End If
        End If

        If keyascii = 13 Then
            If TextBox3.Visible = True Then
                TextBox3.Focus()
                SeleccionaTexto(TextBox3)
            Else
                cmdRango.Focus()
            End If
        End If

        If keyascii = 42 Then
            Me.TextBox2.Text = funFecha()
            Me.Mensaje("Fecha de hoy cargada como fecha Hasta")
            e.Handled = True
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Arrow keys walk a loop of boxes: TextBox1, TextBox2, then TextBox3 and TextBox4 when the
    ''' period dates are visible, and back to TextBox1. Up from TextBox1 goes to the last visible
    ''' box in that loop. Left only reselects the current text.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Down
                Me.TextBox2.Focus()
                SeleccionaTexto(TextBox2)
            Case Keys.Up
                If TextBox4.Visible = True Then
                    Me.TextBox4.Focus()
                    SeleccionaTexto(TextBox4)

                Else
                    Me.TextBox2.Focus()
                    SeleccionaTexto(TextBox2)
                End If
            Case Keys.Left
                Me.TextBox1.Focus()
                SeleccionaTexto(TextBox1)

        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Down
                If TextBox3.Visible = True Then
                    Me.TextBox3.Focus()
                    SeleccionaTexto(TextBox3)
                Else
                    Me.TextBox1.Focus()
                    SeleccionaTexto(TextBox1)
                End If
            Case Keys.Up
                Me.TextBox1.Focus()

        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Up
                Me.TextBox2.Focus()
                SeleccionaTexto(TextBox2)
            Case Keys.Down
                Me.TextBox4.Focus()
                SeleccionaTexto(TextBox4)
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case (e.KeyCode)
            Case Keys.Up
                Me.TextBox3.Focus()
                SeleccionaTexto(TextBox3)
            Case Keys.Down
                Me.TextBox1.Focus()
                SeleccionaTexto(TextBox1)

        End Select
    End Sub

    ''' <summary>
    ''' The gradient depends on the client size, so each resize repaints it at once. Maximising is
    ''' undone straight away, so the form always returns to Normal.
    ''' </summary>
    Private Sub RangoLibroDiario_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        End If

    End Sub

    ''' <summary>
    ''' Only digits, "/", backspace, Enter and "*" pass. Any other key is cleared to 0 and then
    ''' marked handled, so it never reaches the box. Slashes are added at lengths 2 and 5 in every
    ''' mode, since this box is shown only in entry-number mode.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim digitos As Object
        digitos = "0123456789/" & Chr(8) & vbCr & "*"

        If InStr(digitos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii <> 8 And keyascii <> 47 Then
                If (TextBox3.Text.Length = 2 Or TextBox3.Text.Length = 5) Then
                    TextBox3.AppendText("/")
                End If
            End If

            If keyascii = 13 Then
                Me.TextBox4.Focus()
                SeleccionaTexto(TextBox4)

            End If
            ' The "*" key reloads the company period's start date.
            If keyascii = 42 Then
                Me.TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
                e.Handled = True
            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as TextBox3. Enter moves to cmdRango, and "*" loads the period end date.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim digitos As Object
        digitos = "0123456789/" & Chr(8) & vbCr & "*"

        If InStr(digitos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else

            If keyascii <> 8 And keyascii <> 47 Then
                If (TextBox4.Text.Length = 2 Or TextBox4.Text.Length = 5) Then
                    TextBox4.AppendText("/")
                End If

            End If

            If keyascii = 13 Then
                cmdRango.Focus()
            End If

            If keyascii = 42 Then
                Me.TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
                e.Handled = True

            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Accepts letters, digits, space, backspace, Enter and a fixed set of punctuation; other keys
    ''' are suppressed. Enter moves on to the factor box.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim digitos As Object
        digitos = ",.-;:_´ç¨Ç`+^*¡ºª!·" & "$%&/()=?¿¡\|@#~€¬[]{}<>" & "abcdefghijklmnñopqrstuvwxyz" & "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & "áéíóúÁÉÍÓÚ@" & "0123456789" & Chr(8) & vbCr & " "

        If InStr(digitos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)

            End If
            ' The "*" key opens the currency lookup. After it closes, the chosen code is read back
            ' from MONEDA and bound to TextBox5.Text through the NUMCODIGO column. If the lookup
            ' was cancelled, campo_clave_tablas keeps its earlier value and that currency is
            ' loaded again.
            If keyascii = 42 Then
                'ventana de busqueda de monedas
                Dim ds2 As New DataSet

                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' A control property can carry only one binding, so the old one is removed before
                ' the new one is added.
                Me.TextBox5.DataBindings.Clear()

                ds2.Dispose()
                ds2.Clear()
                ds2 = Me.sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)

                Me.TextBox5.DataBindings.Add(New Binding("Text", ds2, "Table.NUMCODIGO"))
                TextBox5.Text = TextBox5.Text.Trim

                e.Handled = True

            End If
        End If
        If keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the whole text so the next keystroke replaces it, then gives the box focus.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()

    End Sub

    ''' <summary>
    ''' Opens the Buscar dialog loaded with rows from nombre_tabla, listing the code, number and
    ''' search columns for the current company. Only an OK result stores dato.CodBuscar in
    ''' campo_clave_tablas; any other result leaves it unchanged.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

        Dim frmbuscar_tabla As New Buscar
        Dim sentFuncion As New Funcion.Funcion

        frmbuscar_tabla.Text = nombre_tabla

        frmbuscar_tabla.Cargar_Datos(sentFuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, EmpCodigo, 1, ""))

        frmbuscar_tabla.ShowDialog()

        Dim dato As Parametros

        If frmbuscar_tabla.DialogResult = DialogResult.OK Then
            dato = frmbuscar_tabla.ResultadoBusqueda
            campo_clave_tablas = dato.CodBuscar

        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' after its result has been read.
        frmbuscar_tabla.Dispose()


    End Sub

    ''' <summary>
    ''' Runs after the focus leaves the currency box with valid input. An empty box returns at once
    ''' and keeps the previous Tag, which is the value later passed to the reports as the currency.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

        If Me.TextBox5.Text.Length = 0 Then Exit Sub
        Label10.Text = ""
        ' Tag receives Validar_Tabla's answer for the typed code. A value of 0 is treated as an
        ' unknown code, and the focus is sent back.
        TextBox5.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, EmpCodigo)

        If TextBox5.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!")
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)

        Else
            TextBox5.Text = TextBox5.Text.ToUpper
            Label10.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, EmpCodigo)

            ' A new currency resets the exchange factor to 0. TxtMoneda1_Validated then asks for a
            ' factor unless the currency is Mon1 or Mon2.
            TxtMoneda1.Text = 0
        End If

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        Select Case (e.KeyCode)

            Case Keys.Down
                Me.TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)

            Case Keys.Up
                Me.CheckedListBox1.Focus()

        End Select

    End Sub

    ''' <summary>
    ''' Binds TextBox5 to the default currency Mon1. Its number is read through the NUMCODIGO column
    ''' of the DataSet returned for code Mon1. Tag is set to Mon1 for the reports and the factor
    ''' check, and Label10 shows the description found by code.
    ''' </summary>
    Private Sub cargamoneda()

        Dim ds As New DataSet()
        ds.Dispose()
        ds.Clear()
        ' Cleared first, since a second Text binding on the same box would throw.
        TextBox5.DataBindings.Clear()

        ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Mon1, EmpCodigo)
        TextBox5.Tag = Mon1

        Me.TextBox5.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
        TextBox5.Text = TextBox5.Text.Trim
        TextBox5.Text = TextBox5.Text.ToUpper
        Label10.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Mon1, EmpCodigo)
        TxtMoneda1.Text = 0

    End Sub

    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated

        ' A blank box, a lone separator or any other text that is not a number counts as a factor
        ' of 0.
        If TxtMoneda1.Text.Trim() = "" Or TxtMoneda1.Text.Trim() = "." Or TxtMoneda1.Text.Trim() = "," Or Not IsNumeric(TxtMoneda1.Text) Then
            TxtMoneda1.Text = 0
        End If

        ' A factor of 0 is accepted only when Tag equals Mon1 or Mon2. For any other currency, the
        ' message is shown and the focus returns to the factor box. For example, with Tag equal to
        ' Mon2 and a blank factor, the box becomes 0 and no message appears.
        If TextBox5.Text.Trim <> "" Then
            If TxtMoneda1.Text = 0 Then
                If Not (TextBox5.Tag = Mon1) Then
                    If Not (TextBox5.Tag = Mon2) Then

                        'La Variable 1 es la determinada como moneda extranjera

                        Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        TxtMoneda1.Focus()
                        SeleccionaTexto(TxtMoneda1)

                    End If

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Links the factor box into the arrow-key loop between the mode list and the range boxes.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case (e.KeyCode)

            Case Keys.Down
                TextBox1.Focus()
                SeleccionaTexto(TextBox1)

            Case Keys.Up
                Me.CheckedListBox1.Focus()
            Case Keys.Left
                Me.TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)

        End Select
    End Sub

    ''' <summary>
    ''' Allows digits, both decimal separators, space, backspace and Enter; any other key is
    ''' suppressed. Enter moves on to TextBox1.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        Dim digitos As Object
        digitos = ".,0123456789" & Chr(8) & Chr(13) & " " & Chr(8)

        If InStr(digitos, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then
                Me.TextBox1.Focus()
                SeleccionaTexto(TextBox1)

            End If
            If keyascii = 42 Then

            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub


    ''' <summary>
    ''' Same checks as cmdRango_Click. The accepted range goes to NroAsientoDirecto,
    ''' FechaAsientoDirecto or FechaGrabacionDirecto, which send the report to a printer.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox5.Text.Trim() = "" Then
            Mensaje("Debe ingresar un tipo de moneda..")
            TextBox5.Focus()
            SeleccionaTexto(TextBox5)
        Else
            If CheckedListBox1.CheckedItems.Count = 0 Then
                Mensaje("Debe elegir almenos un informe que desea visualizar")
            Else
                If TextBox1.Text.Trim() = "" Then
                    Mensaje("El campo Desde Fecha debe de tener datos para la búsqueda")
                    TextBox1.Focus()
                    SeleccionaTexto(TextBox1)
                Else
                    If TextBox2.Text.Trim = "" Then
                        Mensaje("El campo Hasta Fecha debe de tener datos para la búsqueda")
                        TextBox2.Focus()
                        SeleccionaTexto(TextBox2)
                    Else
                        CantDecimales = CANDECIMALESIMPORTE
                        Select Case CheckedListBox1.SelectedIndex
                            Case 0 'Nro Asiento
                                If Not IsNumeric(TextBox1.Text) Then
                                    Mensaje("El campo Desde no es numérico")
                                    TextBox1.Focus()
                                    SeleccionaTexto(TextBox1)

                                    Exit Sub
                                ElseIf Not IsNumeric(TextBox2.Text) Then
                                    Mensaje("El campo Hasta no es numérico")
                                    TextBox2.Focus()
                                    SeleccionaTexto(TextBox2)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox3.Text) Then
                                    Mensaje("El campo Desde no es una fecha válida")
                                    TextBox3.Focus()
                                    SeleccionaTexto(TextBox3)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox4.Text) Then
                                    Mensaje("El campo Hasta no es una fecha válida")
                                    TextBox4.Focus()
                                    SeleccionaTexto(TextBox4)

                                    Exit Sub
                                Else
                                    NroAsientoDirecto(CLng(Me.TextBox1.Text), CLng(Me.TextBox2.Text), TextBox3.Text, TextBox4.Text)
                                End If
                            Case 1 'Fecha Asiento
                                If Not IsDate(TextBox1.Text) Then
                                    Mensaje("El campo Desde no es una fecha válida")
                                    TextBox1.Focus()
                                    SeleccionaTexto(TextBox1)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox2.Text) Then
                                    Mensaje("El campo Hasta no es una fecha válida")
                                    TextBox2.Focus()
                                    SeleccionaTexto(TextBox2)

                                    Exit Sub
                                Else
                                    FechaAsientoDirecto(CDate(Me.TextBox1.Text), CDate(Me.TextBox2.Text))
                                End If
                            Case 2 'Fecha Grabacion
                                If Not IsDate(TextBox1.Text) Then
                                    Mensaje("El campo Desde no es una fecha válida")
                                    TextBox1.Focus()
                                    SeleccionaTexto(TextBox1)

                                    Exit Sub
                                ElseIf Not IsDate(TextBox2.Text) Then
                                    Mensaje("El campo Hasta no es una fecha válida")
                                    TextBox2.Focus()
                                    SeleccionaTexto(TextBox2)

                                    Exit Sub
                                Else
                                    FechaGrabacionDirecto(CDate(Me.TextBox1.Text), CDate(Me.TextBox2.Text))
                                End If
                        End Select
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the entry-number-range report (mode 1) straight to a printer. Both report kinds
    ''' receive the entry range and the four centre and branch combo values (code "0" for all). They
    ''' also receive TAMANO4, the period dates typed in TextBox3 and TextBox4, the header flag, the
    ''' factor, the currency in TextBox5.Tag, Mon1, Mon2 and the decimal count.
    ''' </summary>
    Public Sub NroAsientoDirecto(ByVal Desde As Long, ByVal Hasta As Long, ByVal Desde_Fecha As String, ByVal Hasta_Fecha As String)

        'objetos
        Dim sentFuncion As New Funcion.Sistema
        Dim objetoInformes As New TalnoTec.Informes
        Dim reporte, str As String
        reporte = sentFuncion.AppPath(False)
        Try
            Dim str1 As String
            ' The same "\bin" trim as in RangoLibroDiario_Load, applied to the application path for this run.
            str1 = reporte.Substring(reporte.Length - 3, 3)
            If str1 = "bin" Then
                reporte = reporte.Substring(0, reporte.Length - 4)
            End If
        Catch ex As Exception
        Finally
        End Try

        ' CheckBox2 unchecked selects the detailed InfLibroDiarioDirecto, filled by a new Informes
        ' instance. Checked selects the summary infLibroDiarioResumenMatricial, filled by
        ' objetoInformes with tipoAsiento added.
        If CheckBox2.Checked = False Then    'Condición para el resumen
            Dim Nomrepo As String = "InfLibroDiarioDirecto"
            str = reporte
            str = str + "\" + Nomrepo + ".rpt"

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'objetos para impresion *Directa
            Dim rpDoc As New InfLibroDiarioDirecto
            Dim elPrinter As String
            Dim aPg, zPg As Integer
            Dim elPrintDoc As New System.Drawing.Printing.PrintDocument
            ' A new PrintDialog is made each run, so page settings chosen for an earlier print do
            ' not carry over.
            Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
            ' CInt turns the factor text into a whole number, so a factor of 3.6 reaches the
            ' report builder as 4.
            Me.PrintDialog1.Document = elPrintDoc
            ''''''''''''''''''''''''''''''''''''''''''''''''''


            'Carga los datos del informe
            rpDoc.SetDataSource(New Informes().InfLibroDiario(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, 1, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, TextBox3.Text, TextBox4.Text, CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales))

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.PrintDialog1.AllowSomePages = True
            Me.PrintDialog1.PrinterSettings.FromPage = 1
            ' GetLastPageNumber formats the report to count its pages, so the dialog's page range
            ' starts as the whole report, from 1 to the last page. The data source must already be
            ' set when this runs.
            Me.PrintDialog1.PrinterSettings.ToPage = rpDoc.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
                elPrinter = Me.PrintDialog1.PrinterSettings.PrinterName
                aPg = Me.PrintDialog1.PrinterSettings.FromPage
                zPg = Me.PrintDialog1.PrinterSettings.ToPage
                rpDoc.PrintOptions.PrinterName = elPrinter
                ' Prints one copy, uncollated, of the pages the user left in the range. Cancelling
                ' the dialog prints nothing.
                rpDoc.PrintToPrinter(1, False, aPg, zPg)

            End If
            ' The report document is closed and disposed on both paths, whether printed or
            ' cancelled.
            rpDoc.Close()
            rpDoc.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''
        Else
            Dim Nomrepo As String = "infLibroDiarioResumenMatricial"
            str = reporte
            str = str + "\" + Nomrepo + ".rpt"

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'objetos para impresion *Directa
            Dim rpDoc As New infLibroDiarioResumenMatricial
            Dim elPrinter As String
            Dim aPg, zPg As Integer
            Dim elPrintDoc As New System.Drawing.Printing.PrintDocument
            Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
            ' The summary data call takes tipoAsiento as its last argument; the detailed call does
            ' not take it.
            Me.PrintDialog1.Document = elPrintDoc
            ''''''''''''''''''''''''''''''''''''''''''''''''''


            'Carga los datos del informe
            rpDoc.SetDataSource(objetoInformes.InfLibroDiarioResumen(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, 1, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, TextBox3.Text, TextBox4.Text, CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales, Me.tipoAsiento))

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.PrintDialog1.AllowSomePages = True
            Me.PrintDialog1.PrinterSettings.FromPage = 1
            Me.PrintDialog1.PrinterSettings.ToPage = rpDoc.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
                elPrinter = Me.PrintDialog1.PrinterSettings.PrinterName
                aPg = Me.PrintDialog1.PrinterSettings.FromPage
                zPg = Me.PrintDialog1.PrinterSettings.ToPage
                rpDoc.PrintOptions.PrinterName = elPrinter
                rpDoc.PrintToPrinter(1, False, aPg, zPg)

            End If
            rpDoc.Close()
            rpDoc.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''
        End If


    End Sub

    ''' <summary>
    ''' Same flow as NroAsientoDirecto, but with mode 2. Desde and Hasta are entry dates, and the
    ''' period-date arguments are empty text.
    ''' </summary>
    Public Sub FechaAsientoDirecto(ByVal Desde As Date, ByVal Hasta As Date)

        'objetos
        Dim sentFuncion As New Funcion.Sistema
        Dim objetoInformes As New TalnoTec.Informes
        Dim reporte, str As String
        reporte = sentFuncion.AppPath(False)
        Try
            Dim str1 As String
            str1 = reporte.Substring(reporte.Length - 3, 3)
            If str1 = "bin" Then
                reporte = reporte.Substring(0, reporte.Length - 4)
            End If
        Catch ex As Exception
        Finally
        End Try

        If CheckBox2.Checked = False Then    'Condición para el resumen


            Dim Nomrepo As String = "InfLibroDiarioDirecto"
            str = reporte
            str = str + "\" + Nomrepo + ".rpt"

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'objetos para impresion *Directa
            Dim rpDoc As New InfLibroDiarioDirecto
            Dim elPrinter As String
            Dim aPg, zPg As Integer
            Dim elPrintDoc As New System.Drawing.Printing.PrintDocument
            Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
            ' Mode 2 and the entry-date range go to InfLibroDiario.
            Me.PrintDialog1.Document = elPrintDoc
            ''''''''''''''''''''''''''''''''''''''''''''''''''


            'Carga los datos del informe
            rpDoc.SetDataSource(New Informes().InfLibroDiario(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, 2, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, "", "", CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales))

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.PrintDialog1.AllowSomePages = True
            Me.PrintDialog1.PrinterSettings.FromPage = 1
            Me.PrintDialog1.PrinterSettings.ToPage = rpDoc.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
                elPrinter = Me.PrintDialog1.PrinterSettings.PrinterName
                aPg = Me.PrintDialog1.PrinterSettings.FromPage
                zPg = Me.PrintDialog1.PrinterSettings.ToPage
                rpDoc.PrintOptions.PrinterName = elPrinter
                rpDoc.PrintToPrinter(1, False, aPg, zPg)

            End If
            rpDoc.Close()
            rpDoc.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''
        Else
            Dim Nomrepo As String = "infLibroDiarioResumenMatricial"
            str = reporte
            str = str + "\" + Nomrepo + ".rpt"

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'objetos para impresion *Directa
            Dim rpDoc As New infLibroDiarioResumenMatricial
            Dim elPrinter As String
            Dim aPg, zPg As Integer
            Dim elPrintDoc As New System.Drawing.Printing.PrintDocument
            Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
            ' The summary also receives mode 2, the entry-date range and tipoAsiento.
            Me.PrintDialog1.Document = elPrintDoc
            ''''''''''''''''''''''''''''''''''''''''''''''''''


            'Carga los datos del informe
            rpDoc.SetDataSource(objetoInformes.InfLibroDiarioResumen(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, 2, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, "", "", CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales, Me.tipoAsiento))

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.PrintDialog1.AllowSomePages = True
            Me.PrintDialog1.PrinterSettings.FromPage = 1
            Me.PrintDialog1.PrinterSettings.ToPage = rpDoc.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
                elPrinter = Me.PrintDialog1.PrinterSettings.PrinterName
                aPg = Me.PrintDialog1.PrinterSettings.FromPage
                zPg = Me.PrintDialog1.PrinterSettings.ToPage
                rpDoc.PrintOptions.PrinterName = elPrinter
                rpDoc.PrintToPrinter(1, False, aPg, zPg)

            End If
            rpDoc.Close()
            rpDoc.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''
        End If

    End Sub

    ''' <summary>
    ''' Same flow, but with mode 3. Desde and Hasta bound the recording date, and the period-date
    ''' arguments are empty text.
    ''' </summary>
    Public Sub FechaGrabacionDirecto(ByVal Desde As Date, ByVal Hasta As Date)

        'objetos
        Dim sentFuncion As New Funcion.Sistema
        Dim objetoInformes As New TalnoTec.Informes
        Dim reporte, str As String
        reporte = sentFuncion.AppPath(False)
        Try
            Dim str1 As String
            str1 = reporte.Substring(reporte.Length - 3, 3)
            If str1 = "bin" Then
                reporte = reporte.Substring(0, reporte.Length - 4)
            End If
        Catch ex As Exception
        Finally
        End Try

        If CheckBox2.Checked = False Then    'Condición para el resumen

            Dim Nomrepo As String = "InfLibroDiarioDirecto"
            str = reporte
            str = str + "\" + Nomrepo + ".rpt"

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'objetos para impresion *Directa
            Dim rpDoc As New InfLibroDiarioDirecto
            Dim elPrinter As String
            Dim aPg, zPg As Integer
            Dim elPrintDoc As New System.Drawing.Printing.PrintDocument
            Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
            ' Mode 3 and the recording-date range go to InfLibroDiario.
            Me.PrintDialog1.Document = elPrintDoc
            ''''''''''''''''''''''''''''''''''''''''''''''''''


            'Carga los datos del informe
            rpDoc.SetDataSource(New Informes().InfLibroDiario(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, 3, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, "", "", CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales))

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.PrintDialog1.AllowSomePages = True
            Me.PrintDialog1.PrinterSettings.FromPage = 1
            Me.PrintDialog1.PrinterSettings.ToPage = rpDoc.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
                elPrinter = Me.PrintDialog1.PrinterSettings.PrinterName
                aPg = Me.PrintDialog1.PrinterSettings.FromPage
                zPg = Me.PrintDialog1.PrinterSettings.ToPage
                rpDoc.PrintOptions.PrinterName = elPrinter
                rpDoc.PrintToPrinter(1, False, aPg, zPg)

            End If
            rpDoc.Close()
            rpDoc.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''
        Else
            Dim Nomrepo As String = "infLibroDiarioResumenMatricial"
            str = reporte
            str = str + "\" + Nomrepo + ".rpt"

            ''''''''''''''''''''''''''''''''''''''''''''''''''
            'objetos para impresion *Directa
            Dim rpDoc As New infLibroDiarioResumenMatricial
            Dim elPrinter As String
            Dim aPg, zPg As Integer
            Dim elPrintDoc As New System.Drawing.Printing.PrintDocument
            Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
            ' The summary also receives mode 3, the recording-date range and tipoAsiento.
            Me.PrintDialog1.Document = elPrintDoc
            ''''''''''''''''''''''''''''''''''''''''''''''''''


            'Carga los datos del informe
            rpDoc.SetDataSource(objetoInformes.InfLibroDiarioResumen(Direccion, EmpCodigo, EmpDescripcion, SucCodigo, SucDescripcion, 3, Desde, Hasta, ComboDCC.SelectedValue, ComboHCC.SelectedValue, ComboDS.SelectedValue, ComboHS.SelectedValue, TAMANO4, "", "", CheckBox1.Checked, CInt(Me.TxtMoneda1.Text), CInt(TextBox5.Tag), Mon1, Mon2, CantDecimales, Me.tipoAsiento))

            '''''''''''''''''''''''''''''''''''''''''''''''''''
            Me.PrintDialog1.AllowSomePages = True
            Me.PrintDialog1.PrinterSettings.FromPage = 1
            Me.PrintDialog1.PrinterSettings.ToPage = rpDoc.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)
            '''''''''''''''''''''''''''''''''''''''''''''''''''
            If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
                elPrinter = Me.PrintDialog1.PrinterSettings.PrinterName
                aPg = Me.PrintDialog1.PrinterSettings.FromPage
                zPg = Me.PrintDialog1.PrinterSettings.ToPage
                rpDoc.PrintOptions.PrinterName = elPrinter
                rpDoc.PrintToPrinter(1, False, aPg, zPg)

            End If
            rpDoc.Close()
            rpDoc.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''
        End If

    End Sub

    ''' <summary>
    ''' Runs on a right-button press over cmdRango. It also runs on a right-button press over
    ''' Button1.
    ''' </summary>
    Private Sub cmdRango_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRango.MouseDown, Button1.MouseDown
        ' Only the right button is acted on. The answer is converted to Integer implicitly: "2"
        ' sets 2, text that cannot convert throws and the Catch sets 3, and a number outside 1 to
        ' 3 is kept as typed.
        If e.Button = MouseButtons.Right Then


            Try
                Me.tipoAsiento = InputBox("Ingrese   1: Asientos de A;  2: Asientos de B;     3: Todos ")
            Catch ex As Exception
                Me.tipoAsiento = 3
            End Try
        End If
    End Sub

End Class
