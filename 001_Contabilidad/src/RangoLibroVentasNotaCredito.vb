' Collects the filters for a sales-ledger report (a date range, a currency and exchange factor,
' branch and cost-centre ranges, and display options) on a borderless form, then passes them to a
' report builder and opens the result maximized in a Crystal Reports viewer. Load fixes the schema
' path and hides range fields according to the caption the caller set. It then styles the child
' controls, fills the four range combos, reads the saved gradient colours and preloads the first
' company currency. Key handlers chain focus with Enter and the arrow keys, and '*' fills today's
' date or opens the currency search. The gradient colours are written back to ElriVo.xml on close.
Imports Funcion.Sistema
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient

Partial Public Class RangoLibroVentasNotaCredito
    Inherits System.Windows.Forms.Form

#Region "Codigo generado por el Diseñador de Windows Forms "
    ''' <summary>
    ''' Declared As Object, so each property Skin sets on these chrome controls is resolved at run
    ''' time by late binding rather than checked at compile time.
    ''' </summary>
    Private ImagenEncabezado As Object = New System.Windows.Forms.PictureBox
    Private btnMaximizar1 As Object = New System.Windows.Forms.PictureBox
    Private btnCerrar As Object = New System.Windows.Forms.PictureBox
    Private btnMinimizar As Object = New System.Windows.Forms.PictureBox
    Private btnMaximizar2 As Object = New System.Windows.Forms.PictureBox
    Private PanBtn As Object = New System.Windows.Forms.Panel
    Private lblNombre As Object = New System.Windows.Forms.Label
    Private PictureBox6 As Object = New System.Windows.Forms.PictureBox
    Private Linea1 As Object = New System.Windows.Forms.Label
    Private Linea2 As Object = New System.Windows.Forms.Label
    Private Linea3 As Object = New System.Windows.Forms.Label
    ''' <summary>
    ''' Names of the two gradient colours. Configuraciones and ColorChanged refresh them, and the
    ''' Closing handler writes them into ElriVo.xml.
    ''' </summary>
    Private color1 As String
    Private color2 As String
    Private talnoTec As New TalnoTec.Informes
    Private sentSistema As New Funcion.Sistema
    Private sentFuncion As New Funcion.Funcion

    ''' <summary>
    ''' Full path of DsBalance.xsd, built in Load and passed as the first argument to both report
    ''' builders.
    ''' </summary>
    Private Direccion As String
    ''' <summary>
    ''' Viewer form for cmdMatricial_Click, which replaces it with a new instance on each click.
    ''' </summary>
    Dim frm As New VerInformes
    Dim IncluirONo As Boolean = True
    ''' <summary>
    ''' CODMONEDA values of the company's two configured currencies, resolved in Load. A currency
    ''' whose code matches either one may be reported with a zero exchange factor, and both values
    ''' are also passed to the MIVA report.
    ''' </summary>
    Dim Mon1 As Integer
    Dim Mon2 As Integer
    Dim CantDecimales As Integer
    Dim CanDecimales As Integer
    ''' <summary>
    ''' Code picked in the last accepted search dialog (buscar_tabla). A cancelled search leaves the
    ''' previous value. It starts empty, which Val turns into 0.
    ''' </summary>
    Private campo_clave_tablas As String = ""
    ''' <summary>
    ''' Skin runs after InitializeComponent because it positions the borders, title image and colour
    ''' pickers from the form's current Size.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        Skin()
    End Sub

    ''' <summary>
    ''' Builds the custom window chrome: a stretched title image, a close picture flush with the
    ''' right edge, 2-pixel dark borders on the left, right and bottom, and the two 12x12 colour
    ''' pickers whose colours OnPaintBackground blends. Positions are computed from Me.Size at the
    ''' moment of the call, and anchors keep each piece attached to its edges on later resizes.
    ''' </summary>
    Public Sub Skin()
        ' Images are looked up by name in the resources of Madre, not of this form, so each
        ' resource name used below must exist there.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        ' Layout is suspended for both containers and resumed at the end, so the many property
        ' changes cause a single layout pass.
        PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' The header spans the form's width at the moment Skin runs; the Left and Right anchors
        ' keep it stretched afterwards.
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
        ' Right-aligned by arithmetic: on a 400-pixel-wide form the 20-pixel picture starts at x =
        ' 380 and ends exactly at the edge.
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
        lblNombre.Text = "ElriVo Libro Ventas"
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
        ' Full-height left border; the Top and Bottom anchors stretch it when the form's height
        ' changes.
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        '
        'Linea2
        '
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' The right border is two pixels wide and sits at Width - 2; its Right anchor keeps it at
        ' the edge when the form widens.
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
        ' The bottom border is placed at Height - 2, so its two-pixel height ends at the bottom
        ' edge.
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
        ' Inset 1 pixel from the bottom-right corner: the 12-pixel picker at Width - 13 ends at
        ' Width - 1.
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
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        ' Covers the same spot and size as btnCerrar, so clicks there reach cmdCerrar_Click and
        ' close the form.
        Me.cmdCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdCerrar.TabStop = False
        '
        'RangoLibroVentasNotaCredito
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' No system border or title bar, so the title image, close picture and Linea borders serve
        ' as the frame.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Libro Mayor"
        PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

#End Region
    ''' <summary>
    ''' All user messages in this form go through here. It only sets properties on WinPopup1, so
    ''' whether and how the text appears depends on that control.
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
    ''' Returns today's date as dd/MM/yyyy. Literal slashes are joined between the parts, so the
    ''' separator does not depend on regional settings; the 5th of March gives 05/03 followed by the
    ''' four-digit year.
    ''' </summary>
    Private Function funFecha() As String
        funFecha = Format(Now, "dd")
        funFecha = funFecha & "/" & Format(Now, "MM")
        funFecha = funFecha & "/" & Format(Now, "yyyy")
    End Function


    ''' <summary>
    ''' Replaces the normal background fill with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor across the client area; MyBase.OnPaintBackground is not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim b As Drawing.Brush = Nothing
        ' LinearGradientBrush throws when the rectangle has zero width or height, for example
        ' while the form is minimized. The empty Catch skips painting in that case, and Finally
        ' disposes the brush even on the Return path.
        Try
            b = New LinearGradientBrush(Me.ClientRectangle,
            TopLeftColor.Color,
            BottomRightColor.Color,
            LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
            Return
        Catch
        Finally
            If Not b Is Nothing Then b.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Repaints with the new colour and records both colour names so the Closing handler saves
    ''' them. Color.Name gives a known name such as SteelBlue, or a hexadecimal ARGB string for a
    ''' custom colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient and chrome at the new size. A maximized state is undone at
    ''' once, so the form does not stay maximized.
    ''' </summary>
    Private Sub RangoLibroVentasNotaCredito_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()

        If Me.WindowState = FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Walks only the direct children of elControl, with no recursion. It hooks Salir to each
    ''' child's KeyPress so Esc closes the form, and gives recognised control types a font size and
    ''' colour from Principal's settings. Matching is on the exact run-time type name, so a subclass
    ''' with another name keeps its own font.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim unControl As Windows.Forms.Control
        Dim tamanoFuente1, tamanoFuente2, tamanoFuente3, tamanoFuente4 As Single
        Dim objfuncion As New Funcion.Funcion

        ' Each configured size is raised by a quarter point; a setting of 8 becomes 8.25.
        tamanoFuente1 = CType(Principal.TAMANO1 + 0.25, Single)
        tamanoFuente2 = CType(Principal.TAMANO2 + 0.25, Single)
        tamanoFuente3 = CType(Principal.TAMANO3 + 0.25, Single)
        tamanoFuente4 = CType(Principal.TAMANO4 + 0.25, Single)
        For Each unControl In elControl.Controls
            ' Load calls this once; any further call would add a second copy of the handler to
            ' every child.
            AddHandler unControl.KeyPress, AddressOf Salir

            ' Input controls take size 1 and colour 1, labels and group boxes size 2 and colour 2,
            ' check boxes size 1 and colour 4, and buttons size 3 and colour 3.
            If unControl.GetType.Name = "TextBox" Or _
            unControl.GetType.Name = "RadioButton" Or _
            unControl.GetType.Name = "TxtConta" Or _
            unControl.GetType.Name = "ComboBox" Or _
            unControl.GetType.Name = "CheckedListBox" Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The stored colour is split into red, green and blue by Funcion helpers. Each
                ' channel is converted to Byte, which throws if a helper returns a value above
                ' 255.
                unControl.ForeColor = Color.FromArgb(CType(objfuncion.ColorRed(Principal.CONCOLOR1), Byte), CType(objfuncion.ColorGreen(Principal.CONCOLOR1), Byte), CType(objfuncion.ColorBlue(Principal.CONCOLOR1), Byte))
            End If
            If unControl.GetType.Name = "Label" Or _
               unControl.GetType.Name = "GroupBox" Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(objfuncion.ColorRed(Principal.CONCOLOR2), Byte), CType(objfuncion.ColorGreen(Principal.CONCOLOR2), Byte), CType(objfuncion.ColorBlue(Principal.CONCOLOR2), Byte))
            End If
            If unControl.GetType.Name = "CheckBox" Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(objfuncion.ColorRed(Principal.CONCOLOR4), Byte), CType(objfuncion.ColorGreen(Principal.CONCOLOR4), Byte), CType(objfuncion.ColorBlue(Principal.CONCOLOR4), Byte))
            End If
            If unControl.GetType.Name = "Button" Then
                unControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoFuente3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = Color.FromArgb(CType(objfuncion.ColorRed(Principal.CONCOLOR3), Byte), CType(objfuncion.ColorGreen(Principal.CONCOLOR3), Byte), CType(objfuncion.ColorBlue(Principal.CONCOLOR3), Byte))
            End If
        Next

    End Sub

    ''' <summary>
    ''' AsignarEventos attaches this handler to every direct child. Character code 27 is Esc, which
    ''' closes the form and so triggers the Closing handler that saves the colours.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sets captions and default option states. The SelectedIndex = 0 lines need ComboBox1 and
    ''' ComboBox3 to already hold items; otherwise they throw ArgumentOutOfRangeException. The
    ''' report later receives ComboBox1's index as is but ComboBox3's index plus one, so the first
    ''' entry of ComboBox3 sends 1.
    ''' </summary>
    Public Sub Texto()
        Me.cmdRango.Text = "&Mostrar"
        Me.Label1.Text = "Fecha Desde"
        Me.Label2.Text = "Fecha Hasta"
        Me.Label3.Text = "Desde Comprobante"
        Me.Label4.Text = "Hasta Comprobante"
        Me.Label5.Text = "Desde Nº de Compra"
        Me.Label6.Text = "Hasta Nº de Compra"
        Me.Label7.Text = "Desde Fecha de Grabación"
        Me.Label8.Text = "Hasta Fecha de Grabación"
        Me.Label13.Text = "Moneda"
        Me.Label15.Text = "Factor"
        Me.ComboBox1.SelectedIndex = 0
        Me.CheckBox2.Checked = True
        Me.CheckBox2.Visible = True
        Me.CheckBox2.Text = "Mostrar Nro. de Venta"

        Me.CheckBox3.Checked = True
        Me.CheckBox3.Visible = True
        Me.CheckBox3.Text = "Mostrar Cabecera"

        Me.CheckBox4.Checked = False
        Me.CheckBox4.Visible = True
        Me.CheckBox4.Text = "Marcar Ventas que no Generan Asientos"

        Me.ComboBox3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Blanks the entry fields. In Load it runs before cargamoneda, which then refills TextBox10,
    ''' Label14 and TxtMoneda1 for the first currency.
    ''' </summary>
    Public Sub Limpiar()
        Me.Fecha1.Text = ""
        Me.Fecha2.Text = ""

        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.TextBox7.Text = ""
        Me.TextBox8.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TextBox10.Text = ""
        Me.Label14.Text = ""

    End Sub
    Public Sub SubCargarCentroDeCostos()
        Dim sentCentroCostos As New SentCentroCostos.CentroCostos
        Dim dataDsent, dataHsent As System.Data.DataSet
        Dim Ultimo As Integer
        Dim newRow As System.Data.DataRow

        dataDsent = sentCentroCostos.ComBoCentroDeCostos(Principal.EmpCodigo)
        ' Ultimo is the new row's one-based position: with 3 rows loaded it is 4, and Rows(3) is
        ' the added row.
        Ultimo = dataDsent.Tables("Table").Rows.Count + 1

        newRow = dataDsent.Tables("Table").NewRow()

        dataDsent.Tables("Table").Rows.Add(newRow)
        dataDsent.Tables("Table").Rows(Ultimo - 1)("DESCENTRO") = "-- TODOS --"
        ' The code is stored as text; the report call converts it with CLng, so choosing this row
        ' sends 0.
        dataDsent.Tables("Table").Rows(Ultimo - 1)("CODCENTRO") = "0"

        Me.ComboDCC.DataSource = dataDsent.Tables("Table")
        Me.ComboDCC.DisplayMember = "DESCENTRO"
        Me.ComboDCC.ValueMember = "CODCENTRO"
        Me.ComboDCC.SelectedIndex = Me.ComboDCC.Items.Count - 1
        ' The To combo gets a copy of the DataSet. Two combos bound to the same table share one
        ' position in the form's BindingContext and would always show the same selection.
        dataHsent = dataDsent.Copy

        Me.ComboHCC.DataSource = dataHsent.Tables("Table")
        Me.ComboHCC.DisplayMember = "DESCENTRO"
        Me.ComboHCC.ValueMember = "CODCENTRO"
        Me.ComboHCC.SelectedIndex = Me.ComboHCC.Items.Count - 1

    End Sub
    Public Sub SubCargarSucursal()
        Dim sentSucursal As New SentSucursal.Sucursal
        Dim dataDssent, dataHsent As System.Data.DataSet
        Dim Ultimo As Integer
        Dim newRow As System.Data.DataRow

        dataDssent = sentSucursal.ComBoSucursal(Principal.EmpCodigo)
        Ultimo = dataDssent.Tables("Table").Rows.Count + 1

        newRow = dataDssent.Tables("Table").NewRow()

        dataDssent.Tables("Table").Rows.Add(newRow)
        dataDssent.Tables("Table").Rows(Ultimo - 1)("DESSUCURSAL") = "-- TODOS --"
        dataDssent.Tables("Table").Rows(Ultimo - 1)("CODSUCURSAL") = "0"

        Me.ComboDS.DataSource = dataDssent.Tables("Table")
        Me.ComboDS.DisplayMember = "DESSUCURSAL"
        Me.ComboDS.ValueMember = "CODSUCURSAL"
        Me.ComboDS.SelectedIndex = Me.ComboDS.Items.Count - 1
        dataHsent = dataDssent.Copy

        Me.ComboHS.DataSource = dataHsent.Tables("Table")
        Me.ComboHS.DisplayMember = "DESSUCURSAL"
        Me.ComboHS.ValueMember = "CODSUCURSAL"
        Me.ComboHS.SelectedIndex = Me.ComboHS.Items.Count - 1

    End Sub

    ''' <summary>
    ''' Order matters here. The schema path and caption-based layout come first, then styling,
    ''' captions, clearing, the range combos and the saved colours. The currency codes come last,
    ''' because cargamoneda needs Mon1.
    ''' </summary>
    Private Sub RangoLibroVentasNotaCredito_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)
        ' Drops a trailing bin folder so the schema is looked up one level up: a base path ending
        ' in \App\bin becomes ...\App\DsBalance.xsd. A path shorter than three characters makes
        ' Substring throw; the Catch ignores it and Finally still appends the file name.
        Try
            Dim carpetaFinal As String = Me.Direccion.Substring(Me.Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Me.Direccion = Me.Direccion.Substring(0, Me.Direccion.Length - 4)
            End If
        Catch ex As Exception

        Finally
            Me.Direccion = Me.Direccion & "\DsBalance.xsd"

        End Try
        ' The caption is set by whoever opens the form, before Load runs. These three captions
        ' hide the comprobante, number and recording-date ranges, and the last two also hide
        ' cmdMatricial. The caption Skin sets matches none of them, so all fields stay visible in
        ' that case.
        If Me.Text = "Libro de Ventas" Then
            Me.Label3.Visible = False
            Me.Label4.Visible = False
            Me.Label5.Visible = False
            Me.Label6.Visible = False
            Me.Label7.Visible = False
            Me.Label8.Visible = False

            Me.TextBox3.Visible = False
            Me.TextBox4.Visible = False
            Me.TextBox5.Visible = False
            Me.TextBox6.Visible = False
            Me.TextBox7.Visible = False
            Me.TextBox8.Visible = False

        End If

        If Me.Text = "Libro de Ventas MIVA" Then
            Me.Label3.Visible = False
            Me.Label4.Visible = False
            Me.Label5.Visible = False
            Me.Label6.Visible = False
            Me.Label7.Visible = False
            Me.Label8.Visible = False

            Me.TextBox3.Visible = False
            Me.TextBox4.Visible = False
            Me.TextBox5.Visible = False
            Me.TextBox6.Visible = False
            Me.TextBox7.Visible = False
            Me.TextBox8.Visible = False
            Me.cmdMatricial.Visible = False

        End If

        If Me.Text = "Libro de Ventas - Nuevo" Then
            Me.Label3.Visible = False
            Me.Label4.Visible = False
            Me.Label5.Visible = False
            Me.Label6.Visible = False
            Me.Label7.Visible = False
            Me.Label8.Visible = False

            Me.TextBox3.Visible = False
            Me.TextBox4.Visible = False
            Me.TextBox5.Visible = False
            Me.TextBox6.Visible = False
            Me.TextBox7.Visible = False
            Me.TextBox8.Visible = False
            Me.cmdMatricial.Visible = False

        End If
        Me.AsignarEventos(Me)
        Me.Texto()
        Me.Limpiar()
        Me.SubCargarSucursal()
        Me.SubCargarCentroDeCostos()
        ' Configuraciones throws if ElriVo.xml is missing or malformed. That ends Load before the
        ' currency codes and the first currency are loaded.
        Me.Configuraciones()
        ' Looks up the CODMONEDA whose NUMMONEDA equals the company's first configured currency.
        ' The result is later compared with TextBox10.Tag and sent to the MIVA report.
        Mon1 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA1, Principal.EmpCodigo)
        Mon2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA2, Principal.EmpCodigo)
        Me.cargamoneda()

    End Sub
    ''' <summary>
    ''' Reads this form's two gradient colours from ElriVo.xml next to the running assembly, under
    ''' configuration/Usuario. A missing or malformed file throws out of Load. Missing keys leave
    ''' the designer colours.
    ''' </summary>
    Public Sub Configuraciones()
        Dim aensamblado As System.Reflection.Assembly
        aensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Dim rutaAcceso As String
        rutaAcceso = aensamblado.Location
        Dim NuevaRutaAcceso As String = rutaAcceso
        NuevaRutaAcceso = System.IO.Path.GetDirectoryName(rutaAcceso)
        Dim fileXML As System.IO.FileInfo = New System.IO.FileInfo(NuevaRutaAcceso + "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        Dim nodo As System.Xml.XmlNode
        xmlDocument.Load(fileXML.FullName)
        ' Each add element is checked against both keys. An add element lacking a key or value
        ' attribute makes GetNamedItem return Nothing, and the access then throws.
        For Each nodo In xmlDocument.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
        ' Recorded here so that, if the user never picks new colours, the Closing handler writes
        ' back the loaded colours unchanged.
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Writes the current colour names back into ElriVo.xml. Only keys already in the file are
    ''' updated; no new entries are added. The whole file is saved again on every close.
    ''' </summary>
    Private Sub RangoLibroVentasNotaCredito_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim aensamblado As System.Reflection.Assembly
        aensamblado = System.Reflection.Assembly.GetExecutingAssembly
        Dim rutaAcceso As String
        rutaAcceso = aensamblado.Location
        Dim NuevaRutaAcceso As String = rutaAcceso
        NuevaRutaAcceso = System.IO.Path.GetDirectoryName(rutaAcceso)
        Dim fileXML As System.IO.FileInfo = New System.IO.FileInfo(NuevaRutaAcceso + "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        Dim nodo As System.Xml.XmlNode
        ' The file is read again rather than reused from Configuraciones, so changes made to its
        ' other entries since Load are kept.
        xmlDocument.Load(fileXML.FullName)
        For Each nodo In xmlDocument.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoLibroVentasColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        ' This runs inside Closing, so a read-only or missing file raises an exception while the
        ' form closes.
        xmlDocument.Save(fileXML.FullName)
    End Sub


    ''' <summary>
    ''' Date filter for the From date. It has no Handles clause and acts only when attached to a
    ''' KeyPress event. Digits, '/', Backspace, Enter and '*' (code 42) pass; anything else sets
    ''' KeyAscii to 0 and is swallowed, so typing 'a' changes nothing. Enter moves to Fecha2, and
    ''' '*' replaces Fecha1 with today's date without inserting the star.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Numeros As String
        Numeros = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(42)
        If InStr(Numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            Me.Fecha2.Focus()
        ElseIf KeyAscii = 42 Then
            Me.Fecha1.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Desde")
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Same filter for the To date. Enter jumps to the currency code when the caption is 'Libro de
    ''' Ventas', and to TextBox3 for any other caption.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Numeros As String
        Numeros = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(42)
        If InStr(Numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            If Me.Text = "Libro de Ventas" Then
                Me.TextBox10.Focus()
            Else
                Me.TextBox3.Focus()
            End If
        ElseIf KeyAscii = 42 Then
            Me.Fecha2.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Hasta")
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' No filter here: every character is accepted, and Enter moves to TextBox4. The KeyAscii = 0
    ''' test only matches a NUL character.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox4.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same as TextBox3_KeyPress, moving on to TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Me.TextBox5.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Whole numbers only: digits, Backspace (8) and Enter (13) pass. Enter moves to TextBox6.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim numeros As String

        numeros = "0123456789" & Chr(8) & Chr(13)
        If InStr(numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            Me.TextBox6.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Same digits-only filter, moving on to TextBox7.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim numeros As String

        numeros = "0123456789" & Chr(8) & Chr(13)
        If InStr(numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            Me.TextBox7.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Recording-date From field, using the date filter; '*' inserts today's date.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Numeros As String
        Numeros = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(42)
        If InStr(Numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            Me.TextBox8.Focus()
        ElseIf KeyAscii = 42 Then
            Me.TextBox7.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Desde")
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Recording-date To field with the same filter; Enter goes to the Mostrar button.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Numeros As String
        Numeros = "0123456789/" & Chr(Keys.Back) & Chr(Keys.Enter) & Chr(42)
        If InStr(Numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        ElseIf KeyAscii = 13 Then
            Me.cmdRango.Focus()
        ElseIf KeyAscii = 42 Then
            Me.TextBox8.Text = funFecha()
            Mensaje("Fecha de hoy cargada como fecha Hasta")
            e.Handled = True
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow navigation for the From date: Up wraps to TextBox8, the last field of the chain, and
    ''' Down goes to Fecha2. It has no Handles clause, so it acts only when attached to a KeyDown
    ''' event.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox8.Focus()
            Case Keys.Down
                Me.Fecha2.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Down follows the same caption rule as Enter in TextBox2_KeyPress.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
            Case Keys.Down
                If Me.Text = "Libro de Ventas" Then
                    Me.TextBox10.Focus()
                Else
                    Me.TextBox3.Focus()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' TextBox3 through TextBox8 form a chain: Up goes to the previous field, Down to the next, and
    ''' TextBox8 wraps back to Fecha1.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
            Case Keys.Down
                Me.TextBox4.Focus()
        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
            Case Keys.Down
                Me.TextBox5.Focus()
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
            Case Keys.Down
                Me.TextBox6.Focus()
        End Select
    End Sub


    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
            Case Keys.Down
                Me.TextBox7.Focus()
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
            Case Keys.Down
                Me.TextBox8.Focus()
        End Select
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox7.Focus()
            Case Keys.Down
                Me.Fecha1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Mostrar button; all checks and report building happen in Informe.
    ''' </summary>
    Private Sub cmdRango_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        Informe()
    End Sub

    ''' <summary>
    ''' Builds the MIVA sales report. A currency code is required, and the dates are sent as typed,
    ''' trimmed but not parsed. The viewer and report are stored in Principal.Ver and
    ''' Principal.reporte, replacing the references left by any earlier run.
    ''' </summary>
    Private Sub Informe()

        If TextBox10.Text.Trim = "" Then
            Me.Mensaje("Debe ingresar un tipo de moneda..")
            TextBox10.Focus()
            Me.SeleccionaTexto(Me.TextBox10)
        Else
            Principal.Ver = New VerInformes
            Principal.reporte = New infLibroVentasMIVA_2
            Principal.reporte.SetDataSource(talnoTec.InfLibroVentasMIVA(Me.Direccion, Principal.EmpCodigo, _
                                          Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, _
                                          Me.Fecha1.Text.Trim, Me.Fecha2.Text.Trim, Me.ComboBox1.SelectedIndex, Me.CheckBox3.Checked, (Me.ComboBox3.SelectedIndex + 1), Me.CheckBox4.Checked, _
                                          CLng(Me.ComboDCC.SelectedValue), CLng(Me.ComboHCC.SelectedValue), CLng(Me.ComboDS.SelectedValue), CLng(Me.ComboHS.SelectedValue), Principal.TAMANO4, CanDecimales, CInt(Me.TxtMoneda1.Text), CInt(TextBox10.Tag), Mon1, Mon2))

            ' The group tree panel is hidden. The viewer opens maximized and non-modal, so this
            ' form stays open for another run.
            Principal.Ver.CrystalReportViewer1.DisplayGroupTree = False
            Principal.Ver.CrystalReportViewer1.ReportSource = Principal.reporte
            Principal.Ver.WindowState = FormWindowState.Maximized
            Principal.Ver.Show()
        End If

    End Sub

    ''' <summary>
    ''' The close picture placed by Skin. Closing runs the Closing handler, which saves the colours.
    ''' </summary>
    Private Sub cmdCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Accepts an empty date. Non-date text shows a message and pulls focus back, since the focus
    ''' change has already happened when Validated fires. It has no Handles clause, so it acts only
    ''' when attached.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Fecha1.Text.Trim <> "" Then
            If IsDate(Me.Fecha1.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.Fecha1.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same empty-or-valid check for the To date.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.Fecha2.Text.Trim <> "" Then
            If IsDate(Me.Fecha2.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.Fecha2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same empty-or-valid check for the recording-date range fields.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If Me.TextBox7.Text.Trim <> "" Then
            If IsDate(Me.TextBox7.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.TextBox7.Focus()
            End If
        End If

    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        If Me.TextBox8.Text.Trim <> "" Then
            If IsDate(Me.TextBox8.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.TextBox8.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the InfLibroVentasMatri_2 report with the same filters. Its trailing arguments are
    ''' fixed (0, 1, 0, 0, 0) instead of the decimals, factor and currency fields, so TextBox10 and
    ''' TxtMoneda1 do not affect it and no currency code is required.
    ''' </summary>
    Private Sub cmdMatricial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMatricial.Click
        frm = New VerInformes
        Dim reporte As ReportDocument = New InfLibroVentasMatri_2
        frm.CrystalReportViewer1.DisplayGroupTree = False
        reporte.SetDataSource(New Informes().InfLibroVenta(Me.Direccion, Principal.EmpCodigo, _
                                          Principal.EmpDescripcion, Principal.SucCodigo, Principal.SucDescripcion, _
                                          Me.Fecha1.Text.Trim, Me.Fecha2.Text.Trim, Me.ComboBox1.SelectedIndex, Me.CheckBox3.Checked, (Me.ComboBox3.SelectedIndex + 1), Me.CheckBox4.Checked, _
                                          CLng(Me.ComboDCC.SelectedValue), CLng(Me.ComboHCC.SelectedValue), CLng(Me.ComboDS.SelectedValue), CLng(Me.ComboHS.SelectedValue), Principal.TAMANO4, 0, 1, 0, 0, 0))

        frm.CrystalReportViewer1.ReportSource = reporte
        frm.WindowState = FormWindowState.Maximized
        frm.Show()

    End Sub

    ''' <summary>
    ''' Selects all the text and then focuses the box, so typing replaces the old value.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub

    ''' <summary>
    ''' Opens the Buscar dialog modally over the rows that Funcion.Buscar returns for the given
    ''' table and fields. On OK the chosen code is stored in campo_clave_tablas; on any other result
    ''' the field keeps its earlier value. The dialog is disposed before returning.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, _
                            ByVal campo_para_busqueda As String, _
                            ByVal nombre_campo_codigo As String, _
                            ByVal nombre_campo_numcodigo As String)
        Dim frm_temp As New Buscar
        'se declaró esta variable para guardar el campo a buscar 
        Dim campo_para_busqueda2 As String
        Dim RESULTADO As Parametros
        'se guardó el valor que trae la variable campo_para_busqueda
        campo_para_busqueda2 = campo_para_busqueda
        Dim var_sent_funcion As New Funcion.Funcion
        frm_temp.Text = nombre_tabla

        frm_temp.Cargar_Datos(var_sent_funcion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda2, nombre_tabla, Principal.EmpCodigo, 1))

        frm_temp.ShowDialog()

        If frm_temp.DialogResult = DialogResult.OK Then
            RESULTADO = frm_temp.ResultadoBusqueda
            campo_clave_tablas = RESULTADO.CodBuscar
        End If
        frm_temp.Dispose()

    End Sub

    ''' <summary>
    ''' Arrow navigation around the currency code, selecting the target field's text.
    ''' </summary>
    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
                Me.SeleccionaTexto(Me.Fecha2)

            Case Keys.Down
                Me.TxtMoneda1.Focus()
                Me.SeleccionaTexto(Me.TxtMoneda1)
        End Select
    End Sub

    ''' <summary>
    ''' Currency code entry. The list admits letters, digits, space, Backspace, Enter and common
    ''' punctuation, '*' included; anything else is swallowed. Enter moves to the factor field.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim Todos As String
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Todos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " "
        If InStr(Todos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.TxtMoneda1.Focus()
                Me.SeleccionaTexto(Me.TxtMoneda1)
            End If
            ' '*' opens the currency search and rebinds TextBox10.Text to the NUMCODIGO of the
            ' chosen CODMONEDA. If nothing was ever chosen, Val("") gives 0 and code "0" is looked
            ' up. Tag is not changed here; TextBox10_Validated sets it when focus leaves.
            If KeyAscii = 42 Then
                Dim dsMoneda As New System.Data.DataSet
                Me.buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' A control cannot hold two bindings on Text, because Add would throw
                ' ArgumentException. The old binding is therefore removed first.
                Me.TextBox10.DataBindings.Clear()
                dsMoneda.Dispose()
                dsMoneda.Clear()

                dsMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", CStr(Val(Me.campo_clave_tablas)), Principal.EmpCodigo)
                Me.TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoneda, "Table.NUMCODIGO"))
                Me.TextBox10.Text = Me.TextBox10.Text.Trim()
                ' Stops the star from being typed into the code.
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Preloads the first configured currency. Its code goes to Tag, its NUMCODIGO is bound to
    ''' TextBox10 and shown trimmed and upper-cased, and its description goes to Label14. The factor
    ''' resets to 0, which TxtMoneda1_Validated accepts because Tag equals Mon1. Load calls this
    ''' once; TextBox10's bindings are not cleared here.
    ''' </summary>
    Private Sub cargamoneda()
        Dim dsMoneda As New System.Data.DataSet
        dsMoneda.Dispose()
        dsMoneda.Clear()
        Me.TextBox5.DataBindings.Clear()

        dsMoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Mon1, Principal.EmpCodigo)
        Me.TextBox10.Tag = Mon1
        Me.TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoneda, "Table.NUMCODIGO"))
        Me.TextBox10.Text = Me.TextBox10.Text.Trim()
        Me.TextBox10.Text = Me.TextBox10.Text.ToUpper()
        Me.Label14.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Mon1, Principal.EmpCodigo)
        Me.TxtMoneda1.Text = 0
    End Sub
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        ' Empty text exits at once, keeping the previous Tag and description. Informe then refuses
        ' to run, because the code is required.
        If TextBox10.Text.Length = 0 Then Exit Sub
        Me.Label14.Text = ""

        ' Validar_Tabla maps the typed NUMMONEDA to its CODMONEDA, and 0 is treated as not found.
        ' Tag holds an Object, so the comparison below is late bound.
        Me.TextBox10.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox10.Text, Principal.EmpCodigo)

        If TextBox10.Tag = 0 Then
            Me.Mensaje("El Código de Moneda no existe...Verifique!!!")
            Me.TextBox10.Focus()
            Me.SeleccionaTexto(Me.TextBox10)
        Else

            ' A valid currency resets the factor to 0. For a currency other than Mon1 or Mon2,
            ' TxtMoneda1_Validated then asks for a new factor.
            Me.TextBox10.Text = Me.TextBox10.Text.ToUpper()
            Me.Label14.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", Me.TextBox10.Text, Principal.EmpCodigo)
            Me.TxtMoneda1.Text = 0
        End If


    End Sub

    ''' <summary>
    ''' Factor entry: digits, '.', ',', space, Backspace and Enter pass. Enter moves to the Mostrar
    ''' button.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim numeros As String
        numeros = ".,0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " " & Chr(Keys.Back)
        If InStr(numeros, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Me.cmdRango.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub


    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        ' An empty, lone-separator or otherwise non-numeric factor is stored as 0, which keeps the
        ' later numeric comparison and CInt from failing on it.
        If Me.TxtMoneda1.Text.Trim = "" Or Me.TxtMoneda1.Text.Trim = "." Or Me.TxtMoneda1.Text.Trim = "," Or Not IsNumeric(Me.TxtMoneda1.Text) Then
            Me.TxtMoneda1.Text = 0
        End If
        ' A factor is required only when a currency is entered, the factor is 0, and the currency
        ' is neither of the company's two. With Mon1 = 1, Mon2 = 2 and Tag = 3, a factor of 0
        ' shows the message and refocuses the field. The text-to-0 comparison is numeric, so 0.00
        ' also counts as zero.
        If Me.TextBox10.Text.Trim <> "" Then
            If Me.TxtMoneda1.Text = 0 Then
                If TextBox10.Tag <> Mon1 Then
                    If TextBox10.Tag <> Mon2 Then
                        Me.Mensaje("Debe ingresar un Factor de Cotizacion para este tipo de moneda...")
                        Me.TxtMoneda1.Focus()
                        Me.SeleccionaTexto(Me.TxtMoneda1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Up returns to the currency code with its text selected; Down moves on to ComboBox1.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox10.Focus()
                Me.SeleccionaTexto(Me.TextBox10)
            Case Keys.Down
                Me.ComboBox1.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Enter checks the date with IsDate. Unlike TextBox1_Validated, an empty field fails too: it
    ''' shows the message and keeps focus. A valid date moves to Fecha2.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            If IsDate(Me.Fecha1.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.Fecha1.Focus()
            Else
                Me.Fecha2.Focus()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Same check; a valid To date moves on to the currency code.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            If IsDate(Me.Fecha2.Text) = False Then
                Me.Mensaje("No ha ingresado una fecha correcta")
                Me.Fecha2.Focus()
            Else
                Me.TextBox10.Focus()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Up keeps focus on Fecha1, the top of this chain; Down goes to Fecha2.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
            Case Keys.Down
                Me.Fecha2.Focus()
        End Select

    End Sub

    ''' <summary>
    ''' Fecha2 sits between Fecha1 and the currency code in the arrow-key chain.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
            Case Keys.Down
                Me.TextBox10.Focus()
        End Select
    End Sub


End Class
