' Windows Forms dialog that collects a range filter and passes it to NroAsiento, FechaAsiento,
' FechaGrabacion or Clientes, depending on which of four modes is picked in a single-choice
' CheckedListBox. The modes are an entry-number range, two kinds of date range, and a date range
' for one customer. The ItemCheck handler shows, relabels and prefills the text boxes for the
' chosen mode. Key handlers add date slashes, '*' defaults and lookup dialogs, and Validated
' handlers turn typed codes into internal codes kept in the Tag properties, which cmdRango_Click
' checks again before calling the routine. Currency state is shared between TextBox5.Tag, Mon1,
' Mon2 and TxtMoneda1: an exchange factor of 0 is accepted only for the two configured currencies.
' The window draws its own border and title strip, paints a gradient background, reads its two
' colours from ElriVo.xml on load and writes them back on close.
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports Funcion
Partial Public Class RangoSubDiarioVenta
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Assigned in Configuraciones and in ColorChanged. The closing handler writes whatever these
    ''' hold.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    Dim objInformes As New TalnoTec.Informes
    Private Direccion As String

    Private sentSistema As New Funcion.Sistema 'Correspondiente a las funciones del sistema para el manejo de la BD
    Private sentFuncion As New Funcion.Funcion 'Correspondiente a las funciones del sistema para el manejo de la BD
    Private frm As New VerInformes
    ''' <summary>
    ''' These skin controls are declared As Object, so every member access on them in Skin is
    ''' late-bound and is resolved only at run time.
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
    Private CodProveedor As Long
    ''' <summary>
    ''' Code chosen in the last lookup dialog. buscar_tabla assigns it on OK and empties it on
    ''' cancel.
    ''' </summary>
    Private campo_clave_tablas As String
    ''' <summary>
    ''' Internal CODMONEDA values of the two currencies configured in Principal.MONEDA1 and
    ''' Principal.MONEDA2. Load fills them, and both factor checks compare TextBox5.Tag against
    ''' them.
    ''' </summary>
    Private Mon1 As Integer
    Private Mon2 As Integer
    ''' <summary>
    ''' Number of decimals for amounts, set by DecimalMoneda from the currency held in TextBox5.Tag:
    ''' 0 when that currency's DECIMALES column is "0", otherwise Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Private candecimales As Integer


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Skin must run after InitializeComponent, because it sizes and places the border and title
    ''' controls from the form Size that the designer code has already set.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        Skin()
    End Sub

#End Region

    ''' <summary>
    ''' Builds the borderless window chrome in code, using images from the resources of the Madre
    ''' form. Every position is computed from the current Size. For example, with a form 400 wide,
    ''' btnCerrar sits at x = 380, Linea2 at x = 398, and the header image stretches to width 400.
    ''' Anchors then keep these controls attached to their edges when the form is resized.
    ''' </summary>
    Public Sub Skin()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        Me.PanBtn.SuspendLayout()
        Me.SuspendLayout()
        ' Anchored top, left and right, so the 19-pixel header strip keeps the form's full width
        ' as the form is resized.
        Me.ImagenEncabezado.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        Me.ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        Me.ImagenEncabezado.Name = "ImagenEncabezado"
        Me.ImagenEncabezado.Size = New System.Drawing.Size(Size.Width, 19)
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
        Me.btnCerrar.Location = New System.Drawing.Point(Size.Width - 20, 0)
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
        Me.PanBtn.Location = New System.Drawing.Point(Size.Width - 19, 0)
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
        Me.lblNombre.Text = "Elrivo Sub Libro"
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
        ' Linea1, Linea2 and Linea3 form a 2-pixel dark grey (64,64,64) frame on the left, right
        ' and bottom edges, which stands in for the border removed by FormBorderStyle.None.
        Me.Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(0, 0)
        Me.Linea1.Name = "Linea1"
        Me.Linea1.Size = New System.Drawing.Size(2, Size.Height)
        Me.Linea1.TabIndex = 272
        '
        'Linea2
        '
        Me.Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Linea2.Location = New System.Drawing.Point(Size.Width - 2, 0)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(2, Size.Height)
        Me.Linea2.TabIndex = 273
        '
        'Linea3
        '
        Me.Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.Linea3.Location = New System.Drawing.Point(0, Size.Height - 2)
        Me.Linea3.Name = "Linea3"
        Me.Linea3.Size = New System.Drawing.Size(Size.Width, 2)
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
        ' The bottom-right picker is placed 13 pixels in from the right and bottom edges and is
        ' anchored there, so it follows that corner when the form is resized.
        Me.BottomRightColor.Location = New System.Drawing.Point(Size.Width - 13, Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'Panel barraTitulo
        '
        Me.PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)

        '
        'cmdCerrar
        '
        Me.cmdCerrar.BackColor = System.Drawing.Color.Transparent
        Me.cmdCerrar.Location = New System.Drawing.Point(Size.Width - 20, 0)
        Me.cmdCerrar.Size = New System.Drawing.Size(20, 19)
        Me.cmdCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.cmdCerrar.TabStop = False
        ' Setting ClientSize from Size keeps the same numbers for the client area, because with
        ' FormBorderStyle.None there is no frame around it.
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Size.Width, Size.Height)
        ' In WinForms, controls added earlier are drawn in front of controls added later, so the
        ' border lines and pickers added first stay on top of the header image.
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        ' With no border style, the form has no system title bar or frame, so closing the window
        ' depends on cmdCerrar, btnCerrar or the Esc handler Salir.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Rango de Balances"
        Me.PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


    ''' <summary>
    ''' Shows a transient message by setting the title and text of WinPopup1 and turning on its
    ''' automatic show and hide flags. Every validation failure on this form reports through here
    ''' instead of a modal MessageBox.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"  ' cargar el msg
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Builds today's date as dd/MM/yyyy from Now, each part padded to its width. For example, day
    ''' 5 of month 3 gives "05/03/" followed by the four-digit year, the same shape that the
    ''' KeyPress slash mask produces.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fechades As String
        Fechades = Format(Now, "dd")
        Fechades = Fechades & "/" & Format(Now, "MM")
        Fechades = Fechades & "/" & Format(Now, "yyyy")

        funFecha = Fechades
    End Function

    ''' <summary>
    ''' Refresh repaints the gradient with the new colours. The stored names are what
    ''' Configuraciones later passes to ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        'set the invalidate flag, so the panel will be redrawn
        Refresh()

        Color1 = TopLeftColor.Color.Name

        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient over the whole client area, running
    ''' from TopLeftColor.Color to BottomRightColor.Color. The base method is not called, so nothing
    ''' else paints the background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim linearBrush As Drawing.Brush

        ' A zero-size client area, as when the form is minimised, can make the gradient brush
        ' constructor throw. The empty Catch then skips painting that frame instead of failing the
        ' paint.
        Try

            'this code creates a new linearGradientBrush
            'using the property colors as its colors
            linearBrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(linearBrush, ClientRectangle)

        Catch ex As Exception
        Finally

            ' The brush stays Nothing if its construction failed, so it is disposed only when it
            ' was actually created.
            If Not linearBrush Is Nothing Then

                'even if this control throws, free unmanaged resources
                linearBrush.Dispose()

            End If

        End Try

    End Sub


    ''' <summary>
    ''' Styles the direct children of elControl and hooks Esc-to-close on each of them. Controls
    ''' nested inside a GroupBox or Panel are not visited, because the loop does not recurse.
    ''' Calling it twice attaches Salir twice.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim l As Control
        Dim objFuncion As New Funcion.Funcion
        Dim tamanotexto3 As Single
        Dim tamanotexto4 As Single
        Dim tamanotexto5 As Single
        Dim tamanotexto6 As Single
        ' Each font size is a configured base size plus a quarter point; for example, a
        ' Principal.TAMANO1 of 8 gives 8.25 points for input controls.
        tamanotexto3 = Principal.TAMANO1 + 0.25
        tamanotexto4 = Principal.TAMANO2 + 0.25
        tamanotexto5 = Principal.TAMANO3 + 0.25
        tamanotexto6 = Principal.TAMANO4 + 0.25

        For Each l In elControl.Controls

            AddHandler l.KeyPress, AddressOf Me.Salir

            ' The type is matched by its exact class name, so a subclass with another name is
            ' skipped. Inputs get size 1 and colour 1, labels and group boxes get size 2 and
            ' colour 2, check boxes get size 1 and colour 4, and buttons get size 3 and colour 3.
            If l.GetType.Name = "TextBox" Or l.GetType.Name = "RadioButton" Or l.GetType.Name = "TxtConta" Or l.GetType.Name = "ComboBox" Or l.GetType.Name = "CheckedListBox" Then
                l.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanotexto3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' The colour parts come from the helpers on objFuncion and pass through CByte, so
                ' a part outside 0 to 255 raises an OverflowException here.
                l.ForeColor = Color.FromArgb(CInt(CByte(objFuncion.ColorRed(Principal.CONCOLOR1))), CInt(CByte(objFuncion.ColorGreen(Principal.CONCOLOR1))), CInt(CByte(objFuncion.ColorBlue(Principal.CONCOLOR1))))
            End If

            If l.GetType.Name = "Label" Or l.GetType.Name = "GroupBox" Then
                l.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanotexto4, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CByte(objFuncion.ColorRed(Principal.CONCOLOR2))), CInt(CByte(objFuncion.ColorGreen(Principal.CONCOLOR2))), CInt(CByte(objFuncion.ColorBlue(Principal.CONCOLOR2))))
            End If

            If l.GetType.Name = "CheckBox" Then
                l.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanotexto3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CByte(objFuncion.ColorRed(Principal.CONCOLOR4))), CInt(CByte(objFuncion.ColorGreen(Principal.CONCOLOR4))), CInt(CByte(objFuncion.ColorBlue(Principal.CONCOLOR4))))
            End If

            If l.GetType.Name = "Button" Then
                l.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanotexto5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                l.ForeColor = Color.FromArgb(CInt(CByte(objFuncion.ColorRed(Principal.CONCOLOR3))), CInt(CByte(objFuncion.ColorGreen(Principal.CONCOLOR3))), CInt(CByte(objFuncion.ColorBlue(Principal.CONCOLOR3))))

            End If


        Next l

    End Sub
    ''' <summary>
    ''' Attached to every styled child by AsignarEventos, so pressing Esc (27) in any of them closes
    ''' the form, which in turn runs the Closing handler that saves the colours.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))

        If keyAscii = 27 Then
            Close()
        End If

    End Sub

    ''' <summary>
    ''' Restores the default captions. It also resets both combo boxes to their first item, which
    ''' requires each of them to hold at least one item, otherwise setting SelectedIndex to 0
    ''' throws.
    ''' </summary>
    Public Sub Texto()
        ''''''cmdRango
        Me.cmdRango.Text = "Mostrar"
        Me.Label1.Text = "Desde"
        Me.Label2.Text = "Hasta"
        Me.Label3.Text = "Desde Fecha"
        Me.Label4.Text = "Hasta Fecha"
        Me.ComboBox1.SelectedIndex = 0
        Me.ComboBox2.SelectedIndex = 0
        Me.Label5.Visible() = False
        Label6.Text = "Moneda Informe"
        Me.Label8.Text = "Factor de Cambio"
    End Sub


    ''' <summary>
    ''' TextBox3.Tag is reset with its text, so a previously validated customer code does not
    ''' remain in the Tag.
    ''' </summary>
    Public Sub Limpiar()

        ''''''cmdRango
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox3.Tag = Nothing
        Me.TextBox4.Text = ""
        TextBox5.Text = ""
        TxtMoneda1.Text = ""
        ' TxtMoneda1 and Label7 are cleared together with TextBox5. ItemCheck follows Limpiar with
        ' cargamoneda, which refills all three for the default currency.
        Label7.Text = ""

    End Sub

    Public Sub SubCargarCentroDeCostos()
        Dim objcentrodecosto As New SentCentroCostos.CentroCostos
        Dim dscentro As DataSet
        dscentro = objcentrodecosto.ComBoCentroDeCostos(Principal.EmpCodigo)
        Dim i As Integer
        Dim registro As DataRow
        ' With 3 rows loaded, i becomes 4, the new row is appended at index 3 (i - 1), and that
        ' index is the one written to and later selected.
        i = dscentro.Tables("Table").Rows.Count + 1
        registro = dscentro.Tables("Table").NewRow()
        dscentro.Tables("Table").Rows.Add(registro)
        dscentro.Tables("Table").Rows(i - 1)("DESCENTRO") = "-- TODOS --"
        dscentro.Tables("Table").Rows(i - 1)("CODCENTRO") = "0"

        ComboDCC.DataSource = dscentro.Tables("Table")
        ComboDCC.DisplayMember = "DESCENTRO"
        ComboDCC.ValueMember = "CODCENTRO"
        ComboDCC.SelectedIndex = ComboDCC.Items.Count - 1

        ' The "Hasta" combo gets a copy of the data. Binding both combos to the same table would
        ' share one currency position, so changing one combo would move the other.
        Dim dscentro2 As DataSet = dscentro.Copy

        ComboHCC.DataSource = dscentro2.Tables("Table")
        ComboHCC.DisplayMember = "DESCENTRO"
        ComboHCC.ValueMember = "CODCENTRO"
        ComboHCC.SelectedIndex = ComboHCC.Items.Count - 1
    End Sub
    Public Sub SubCargarSucursal()
        Dim objsucursal As New SentSucursal.Sucursal
        Dim dssucursal As DataSet
        dssucursal = objsucursal.ComBoSucursal(Principal.EmpCodigo)

        Dim i As Integer
        Dim registro As DataRow
        i = dssucursal.Tables("Table").Rows.Count + 1
        registro = dssucursal.Tables("Table").NewRow()
        dssucursal.Tables("Table").Rows.Add(registro)
        dssucursal.Tables("Table").Rows(i - 1)("DESSUCURSAL") = "-- TODOS --"
        dssucursal.Tables("Table").Rows(i - 1)("CODSUCURSAL") = "0"

        ComboDS.DataSource = dssucursal.Tables("Table")
        ComboDS.DisplayMember = "DESSUCURSAL"
        ComboDS.ValueMember = "CODSUCURSAL"
        ComboDS.SelectedIndex = ComboDS.Items.Count - 1

        Dim dssucursal2 As DataSet = dssucursal.Copy

        ComboHS.DataSource = dssucursal2.Tables("Table")
        ComboHS.DisplayMember = "DESSUCURSAL"
        ComboHS.ValueMember = "CODSUCURSAL"
        ComboHS.SelectedIndex = ComboHS.Items.Count - 1
    End Sub


    ''' <summary>
    ''' The order matters: the combos are filled before Texto sets their indexes, styling runs
    ''' before the captions are set, and Mon1 must be looked up before cargamoneda binds TextBox5 to
    ''' it.
    ''' </summary>
    Private Sub RangoSubDiarioVenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Direccion = sentSistema.AppPath(False)

        Try
            ' When the application path ends in "bin", its last four characters ("\bin") are cut
            ' off, so "...\X\bin" becomes "...\X". A path shorter than three characters makes
            ' Substring throw, and the empty Catch absorbs that.
            Dim carpetaFinal As String = Direccion.Substring(Direccion.Length - 3, 3)
            If carpetaFinal = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            ' Inside Finally, the schema file name is appended whether or not the "bin" check
            ' succeeded.
            Direccion = Direccion + "\DsInfLibroDiario.xsd"
        End Try

        SubCargarSucursal()
        SubCargarCentroDeCostos()
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()

        Dim dsmoneda As New Data.DataSet 'MONEDA
        ' Each configured currency number (NUMMONEDA) is translated into its internal CODMONEDA
        ' for the company, and the result is converted implicitly to Integer.
        Mon1 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA1, Principal.EmpCodigo)
        Mon2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", Principal.MONEDA2, Principal.EmpCodigo)
        cargamoneda()

    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Each add element under
    ''' configuration/Usuario with key RangoSubDiarioVentaColor1 or RangoSubDiarioVentaColor2 sets
    ''' the matching gradient colour by name. A missing file makes Load throw, which aborts the
    ''' form's Load handler.
    ''' </summary>
    Public Sub Configuraciones()
        Dim ensamblado As Reflection.Assembly
        Dim rutaEnsamblado As String
        Dim carpeta As String
        ensamblado = Reflection.Assembly.GetExecutingAssembly
        rutaEnsamblado = ensamblado.Location
        carpeta = rutaEnsamblado

        'obtiene el directorio padre del ejemplo
        carpeta = System.IO.Path.GetDirectoryName(rutaEnsamblado)

        Dim ArchivoInfo As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim Elxml As New System.Xml.XmlDocument
        Elxml.Load(ArchivoInfo.FullName)
        Dim node As XmlNode
        For Each node In Elxml("configuration")("Usuario")
            ' Only add elements are examined. Each of them must carry key and value attributes,
            ' because GetNamedItem returns Nothing for a missing attribute and reading .Value from
            ' it throws.
            If node.Name = "add" Then
                ' Recuperamos el valor de cada propiedad clave-valor
                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioVentaColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioVentaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If


            End If
        Next
        ' Color1 and Color2 are taken from the pickers after the loop, so they hold the current
        ' names even when the file has no matching key and the designer defaults remain.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Writes Color1 and Color2 back into the same two add elements of ElriVo.xml and saves the
    ''' file. Only keys that already exist are updated; no element is created when a key is missing.
    ''' </summary>
    Private Sub RangoSubDiarioVenta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As Reflection.Assembly
        Dim rutaEnsamblado As String
        Dim carpeta As String
        ensamblado = Reflection.Assembly.GetExecutingAssembly
        rutaEnsamblado = ensamblado.Location
        carpeta = rutaEnsamblado

        'obtiene el directorio padre del ejemplo
        carpeta = System.IO.Path.GetDirectoryName(rutaEnsamblado)

        Dim ArchivoInfo As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim Elxml As New System.Xml.XmlDocument
        Elxml.Load(ArchivoInfo.FullName)
        Dim node As XmlNode
        For Each node In Elxml("configuration")("Usuario")
            If node.Name = "add" Then
                ' Recuperamos el valor de cada propiedad clave-valor
                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioVentaColor1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "RangoSubDiarioVentaColor2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If


            End If
        Next
        Elxml.Save(ArchivoInfo.FullName)
    End Sub


    ''' <summary>
    ''' Makes the list behave as a single choice: every item is unchecked, then only the highlighted
    ''' one is checked. Each change of check state raises ItemCheck, which rebuilds the layout from
    ''' SelectedIndex.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim Index As Integer
        Dim IndexSeleccionado As Integer = CheckedListBox1.SelectedIndex
        For Index = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(Index, False)
        Next Index
        CheckedListBox1.SetItemChecked(IndexSeleccionado, True)
    End Sub

    Private Sub CheckedListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckedListBox1.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If keyAscii = 13 Then

        End If

        ' A NUL character is swallowed; Enter has no effect in the list.
        If keyAscii = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the input layout from SelectedIndex rather than from e.Index, so it is driven by
    ''' the highlighted item. Index 0 uses a number range plus a date range, 1 and 2 use a date
    ''' range only, and 3 uses a date range and a customer code.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck

        Call Limpiar()

        If CheckedListBox1.SelectedIndex = 0 Then
            Call Texto()
            Label5.Visible() = False
            Label5.Text = ""
            Label2.Visible = True
            TextBox2.Visible = True
            TextBox3.Visible = True
            TextBox4.Visible = True
            Label3.Visible = True
            Label4.Visible = True
            'cargamos la lista desde y hasta
            TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
            TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
        End If

        ' Mode 3 relabels the first three boxes itself instead of calling Texto. It prefills
        ' TextBox1 and TextBox2 with the period, uses TextBox3 for the customer code and Label5
        ' for the customer's name, and hides TextBox4.
        If CheckedListBox1.SelectedIndex = 3 Then
            Label1.Text = "Desde Fecha"
            Label2.Text = "Hasta Fecha"
            Label3.Text = "Clientes"
            TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
            TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
            Label5.Visible() = True
            Label5.Text = ""
            Label1.Visible = True
            Label2.Visible = True
            Label3.Visible = True
            TextBox1.Visible = True
            TextBox2.Visible = True
            TextBox3.Visible = True
            TextBox4.Visible = False
            Label4.Visible = False

        End If

        ' Modes 1 and 2 keep only TextBox1 and TextBox2, which validation treats as dates.
        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then

            Call Limpiar()
            Call Texto()
            Label5.Visible() = False
            Label5.Text = ""
            Label1.Visible = True
            Label2.Visible = True
            TextBox1.Visible = True
            TextBox2.Visible = True
            TextBox3.Visible = False
            TextBox4.Visible = False
            Label3.Visible = False
            Label4.Visible = False

        End If
        ' Limpiar emptied the currency boxes, so the default currency is reloaded before focus
        ' goes to the first field.
        Call cargamoneda()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Resets the currency to the first configured one. TextBox5 is bound to the NUMCODIGO column
    ''' of the lookup for Mon1, its Tag holds the internal code Mon1, Label7 shows the description,
    ''' and the factor is set to 0. A factor of 0 is valid for Mon1.
    ''' </summary>
    Private Sub cargamoneda()
        Dim dsmoneda As New Data.DataSet 'MONEDA
        dsmoneda.Dispose()
        dsmoneda.Clear()
        ' A property can carry only one binding, so the Text binding left by an earlier call or
        ' lookup has to be removed before a new one is added.
        TextBox5.DataBindings.Clear()
        dsmoneda = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Mon1, Principal.EmpCodigo)
        TextBox5.Tag = Mon1
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsmoneda, "Table.NUMCODIGO"))
        TextBox5.Text = TextBox5.Text.Trim
        TextBox5.Text = TextBox5.Text.ToUpper
        Label7.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Mon1, Principal.EmpCodigo)  'Descripcion tabla moneda
        TxtMoneda1.Text = 0
    End Sub

    ''' <summary>
    ''' Must run before the report is built, because it reads the currency from TextBox5.Tag, which
    ''' is refreshed only when TextBox5 is validated or reset by cargamoneda.
    ''' </summary>
    Private Sub DecimalMoneda()
        If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox5.Tag, Principal.EmpCodigo) = "0" Then
            candecimales = 0
        Else
            candecimales = Principal.CANDECIMALESIMPORTE
        End If

    End Sub

    ''' <summary>
    ''' Validates in this order: the exchange factor, then a checked mode and a highlighted mode,
    ''' then the required fields for the chosen mode, and finally calls that mode's routine. Each
    ''' failure reports through Mensaje, moves focus to the field at fault and stops.
    ''' </summary>
    Private Sub cmdRango_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRango.Click
        Call DecimalMoneda()

        ' Empty text, a lone separator or any other text that is not a number counts as a factor
        ' of 0.
        If TxtMoneda1.Text.Trim = "" Or TxtMoneda1.Text.Trim = "." Or TxtMoneda1.Text.Trim = "," Or Not IsNumeric(TxtMoneda1.Text) Then TxtMoneda1.Text = 0
        ' A factor of 0 is rejected only when a currency is entered and its internal code in Tag
        ' is neither Mon1 nor Mon2. For example, Tag = Mon2 with a factor of 0 passes, while a
        ' third currency with a factor of 0 stops here.
        If TextBox5.Text.Trim <> "" Then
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

        ' Both conditions are checked because the check state and the highlighted item can differ,
        ' and the mode is taken from SelectedIndex.
        If CheckedListBox1.CheckedItems.Count = 0 Then
            Mensaje("Debe elegir almenos un informe que desea visualizar")
        Else
            If CheckedListBox1.SelectedIndex < 0 Then
                Mensaje("Debe elegir que Ventas desea incluir ó exluir")
            Else

                If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
                    If TextBox1.Text.Trim = "" Then
                        Me.Mensaje("El campo Desde Fecha debe de tener datos para la búsqueda")
                        TextBox1.Focus()
                        Exit Sub
                    End If
                End If

                If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
                    If TextBox2.Text.Trim = "" Then
                        Me.Mensaje("El campo Hasta Fecha debe de tener datos para la búsqueda")
                        TextBox2.Focus()
                        Exit Sub
                    End If
                End If

                Select Case CheckedListBox1.SelectedIndex
                    ' Mode 0 requires both bounds to be numeric and passes the raw text of both.
                    Case 0
                        If Not IsNumeric(TextBox1.Text) Then
                            Me.Mensaje("El campo Desde no es numérico")
                            TextBox1.Focus()
                            Exit Sub
                        End If
                        If Not IsNumeric(Me.TextBox2.Text) Then
                            Me.Mensaje("El campo Hasta no es numérico")
                            TextBox2.Focus()
                            Exit Sub
                        End If
                        NroAsiento(TextBox1.Text, TextBox2.Text)

                    Case 1
                        If Not IsDate(Me.TextBox1.Text) Then
                            Me.Mensaje("El campo Desde no es una fecha válida")
                            TextBox1.Focus()
                            Exit Sub
                        End If
                        If Not IsDate(Me.TextBox2.Text) Then
                            Me.Mensaje("El campo Hasta no es una fecha válida")
                            TextBox2.Focus()
                            Exit Sub
                        End If
                        FechaAsiento(TextBox1.Text, TextBox2.Text)

                    Case 2
                        If Not IsDate(Me.TextBox1.Text) Then
                            Me.Mensaje("El campo Desde no es una fecha válida")
                            TextBox1.Focus()
                            Exit Sub
                        End If
                        If Not IsDate(Me.TextBox2.Text) Then
                            Me.Mensaje("El campo Hasta no es una fecha válida")
                            TextBox2.Focus()
                            Exit Sub
                        End If
                        FechaGrabacion(TextBox1.Text, TextBox2.Text)

                    Case 3
                        If Not IsDate(Me.TextBox1.Text) Then
                            Me.Mensaje("La fecha Desde no es válida")
                            TextBox1.Focus()
                            Exit Sub
                        End If
                        If Not IsDate(Me.TextBox2.Text) Then
                            Me.Mensaje("La fecha Hasta no es válida")
                            TextBox2.Focus()
                            Exit Sub
                        End If
                        ' The Tag is set only by TextBox3_Validated. Limpiar leaves it as Nothing,
                        ' which compares equal to 0 here, so a code that was never validated is
                        ' rejected just like an unknown one.
                        If TextBox3.Tag = 0 Then
                            Me.Mensaje("El campo Código Cliente no es válido")
                            TextBox3.Focus()
                            Exit Sub
                        End If


                        ' A round trip through CDate rewrites each date in the current culture's
                        ' short date format, so Clientes receives normalised text rather than what
                        ' was typed.
                        TextBox1.Text = CDate(Me.TextBox1.Text)
                        TextBox2.Text = CDate(Me.TextBox2.Text)
                        Clientes()
                End Select

            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter moves on to TextBox2, or to cmdRango when TextBox2 is hidden. In the date modes a
    ''' slash mask applies, and '*' fills a default for the current mode and is not typed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))

        If keyAscii = 13 Then
            If TextBox2.Visible = True Then
                TextBox2.Focus()
            Else
                cmdRango.Focus()
            End If


        End If

        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Or CheckedListBox1.SelectedIndex = 3 Then
            ' KeyPress runs before the typed character is inserted, so when the text is 2 or 5
            ' characters long the slash goes in ahead of it. Typing 0,5,0,3 gives "05/03", and
            ' Backspace or a typed '/' add no slash.
            If keyAscii <> 8 And keyAscii <> 47 Then
                If TextBox1.Text.Length = 2 Or TextBox1.Text.Length = 5 Then
                    TextBox1.AppendText("/")
                End If
            End If

        End If

        ' The '*' defaults are the period start in mode 3, entry 1 in mode 0, and today in modes 1
        ' and 2. Setting Handled keeps the '*' itself out of the box.
        If keyAscii = 42 Then


            If CheckedListBox1.SelectedIndex = 3 Then
                TextBox1.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
            End If

            If CheckedListBox1.SelectedIndex = 0 Then
                TextBox1.Text = 1
            End If

            If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
                TextBox1.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Desde")
            End If
            e.Handled = True

            Exit Sub
        End If

        If keyAscii = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Mirrors TextBox1_KeyPress for the upper bound. Enter goes to TextBox3 when it is visible,
    ''' otherwise to cmdRango.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))

        If keyAscii = 13 Then
            If Me.TextBox3.Visible = True Then
                TextBox3.Focus()

            Else
                cmdRango.Focus()
            End If


        End If

        If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Or CheckedListBox1.SelectedIndex = 3 Then


            If keyAscii <> 8 And keyAscii <> 47 Then

                If TextBox2.Text.Length = 2 Or Me.TextBox2.Text.Length = 5 Then
                    TextBox2.AppendText("/")
                End If
            End If

        End If

        If keyAscii = 42 Then
            If CheckedListBox1.SelectedIndex = 3 Then
                TextBox2.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
            End If

            ' Together with the 1 that TextBox1 gets from '*', this default of 99999999 covers
            ' entry numbers 1 to 99999999 in mode 0.
            If CheckedListBox1.SelectedIndex = 0 Then
                TextBox2.Text = 99999999
            End If

            If CheckedListBox1.SelectedIndex = 1 Or CheckedListBox1.SelectedIndex = 2 Then
                TextBox2.Text = funFecha()
                Me.Mensaje("Fecha de hoy cargada como fecha Hasta")
            End If
            e.Handled = True
            Exit Sub
        End If

        If keyAscii = 0 Then
            e.Handled = True

        End If
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCerrar.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Arrow keys move between the range fields. Up from the first field wraps to the last visible
    ''' one, TextBox4, then TextBox2, then the button.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                If TextBox4.Visible = True Then
                    TextBox4.Focus()
                Else
                    If TextBox2.Visible = True Then
                        TextBox2.Focus()
                    Else
                        cmdRango.Focus()
                    End If

                End If

            Case Keys.Down
                If TextBox2.Visible = True Then
                    TextBox2.Focus()
                Else
                    cmdRango.Focus()
                End If

        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                If TextBox3.Visible = True Then
                    TextBox3.Focus()
                Else
                    TextBox1.Focus()
                End If

        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox4.Focus()

        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                TextBox3.Focus()
            Case Keys.Down
                TextBox1.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Redraws the gradient at the new size, since OnPaintBackground fills the current
    ''' ClientRectangle. A maximise is undone at once, so the form never stays maximised.
    ''' </summary>
    Private Sub RangoSubDiarioVenta_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
        If Me.WindowState = FormWindowState.Maximized Then
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Only digits, '/', Backspace, Enter and '*' pass; every other key sets keyAscii to 0 and is
    ''' swallowed by the final check. In mode 0 this box holds the starting date and gets the slash
    ''' mask.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        Dim xchar As Object

        xchar = "0123456789/" & Chr(8) & Chr(13) & "*"

        If InStr(xchar, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else

            If CheckedListBox1.SelectedIndex = 0 Then

                If keyAscii <> 8 And keyAscii <> 47 Then

                    If TextBox3.Text.Length = 2 Or Me.TextBox3.Text.Length = 5 Then
                        TextBox3.AppendText("/")
                    End If
                End If

            End If

            ' Enter goes to TextBox4, except in mode 3, where TextBox4 is hidden and focus moves
            ' on to cmdRango.
            If keyAscii = 13 Then
                TextBox4.Focus()
                If CheckedListBox1.SelectedIndex = 3 Then
                    cmdRango.Focus()
                End If

            End If

            If keyAscii = 42 Then

                ' In mode 3, '*' opens the customer lookup, which lists surname plus name. On OK,
                ' TextBox3 is rebound to the NUMCLIENTE of the chosen CODCLIENTE, replacing the
                ' code that buscar_tabla wrote into it. In other modes, '*' enters the period
                ' start date.
                If CheckedListBox1.SelectedIndex = 3 Then
                    Dim campo As String = "RTRIM(APELLIDO)+' '+RTRIM(NOMBRE)"

                    Dim dscliente2 As New DataSet

                    buscar_tabla("CLIENTES", campo, "CODCLIENTE", "NUMCLIENTE")
                    If campo_clave_tablas <> "" Then
                        TextBox3.DataBindings.Clear()
                        dscliente2.Dispose()
                        dscliente2.Clear()
                        dscliente2 = sentFuncion.DsRecorrerTabla("NUMCLIENTE", "CLIENTES", "CODCLIENTE", Val(campo_clave_tablas), Principal.EmpCodigo)

                        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dscliente2, "Table.NUMCODIGO"))
                    End If
                    TextBox3.Text = TextBox3.Text.Trim
                    e.Handled = True
                Else
                    TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(Principal.EmpCodigo)
                End If
                e.Handled = True
                Exit Sub
            End If
        End If

        If keyAscii = 0 Then
            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Same key filter as TextBox3. Enter always goes to cmdRango, and '*' always enters the period
    ''' end date, whatever the mode.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        Dim xchar As Object

        xchar = "0123456789/" & Chr(8) & Chr(13) & "*"

        If InStr(xchar, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else

            If CheckedListBox1.SelectedIndex = 0 Then
                If keyAscii <> 8 And keyAscii <> 47 Then
                    If TextBox4.Text.Length = 2 Or Me.TextBox4.Text.Length = 5 Then
                        TextBox4.AppendText("/")
                    End If
                End If
            End If

            If keyAscii = 13 Then
                cmdRango.Focus()
            End If

            If keyAscii = 42 Then
                TextBox4.Text = sentFuncion.Periodo_Fecha_Fin(Principal.EmpCodigo)
                e.Handled = True

                Exit Sub
            End If

        End If

        If keyAscii = 0 Then
            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Opens the lookup modally. On OK, CodBuscar goes into TextBox3 and campo_clave_tablas; on
    ''' cancel, TextBox3 is unchanged and campo_clave_tablas is emptied.
    ''' </summary>
    Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

        Dim resultadobuscar As Parametros
        Dim objbuscar As New Buscar
        Dim objfuncion As New Funcion.Funcion
        objbuscar.Text = nombre_tabla
        With objbuscar
            ' The dialog rows come from objfuncion.Buscar for the given table, code columns and
            ' search expression within Principal.EmpCodigo. They are loaded before ShowDialog
            ' blocks until the user closes the lookup.
            .Cargar_Datos(objfuncion.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo_para_busqueda, nombre_tabla, Principal.EmpCodigo, 1, ""))

        End With
        objbuscar.ShowDialog()
        campo_clave_tablas = ""
        If objbuscar.DialogResult = DialogResult.OK Then
            resultadobuscar = objbuscar.ResultadoBusqueda()
            TextBox3.Text = resultadobuscar.CodBuscar
            campo_clave_tablas = resultadobuscar.CodBuscar
        End If
        objbuscar.Dispose()
    End Sub
    ''' <summary>
    ''' Selects the whole text and then focuses the box, so the next keystroke replaces the old
    ''' value instead of being added to it.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As TextBox)

        textbox.SelectionStart = 0

        textbox.SelectionLength = Len(textbox.Text)

        textbox.Focus()

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                SeleccionaTexto(TextBox4)

            ' Down goes to the factor box with its value selected, ready to be overwritten.
            Case Keys.Down
                TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)

        End Select
    End Sub

    ''' <summary>
    ''' Filters keys against a list of allowed characters that includes '*'. '*' opens the currency
    ''' lookup and rebinds TextBox5 to the chosen currency's NUMMONEDA. Enter moves to the factor
    ''' box.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        Dim xchar As Object
        xchar = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@" & "0123456789" & Chr(8) & Chr(13) & " "
        If InStr(xchar, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                TxtMoneda1.Focus()
                SeleccionaTexto(TxtMoneda1)
            End If
            If keyAscii = 42 Then

                Dim dscliente2 As New DataSet
                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                ' The lookup changes only the text. TextBox5.Tag, which the factor checks and
                ' DecimalMoneda use, is updated when TextBox5 is validated.
                If campo_clave_tablas <> "" Then
                    TextBox5.DataBindings.Clear()
                    dscliente2.Dispose()
                    dscliente2.Clear()
                    dscliente2 = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), Principal.EmpCodigo)
                    TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dscliente2, "Table.NUMCODIGO"))
                End If
                TextBox5.Text = TextBox5.Text.Trim
                e.Handled = True
                Exit Sub
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Turns the typed currency number into its internal CODMONEDA, kept in Tag, where 0 means not
    ''' found. An empty box leaves the previous Tag in place. On success, the description is shown
    ''' and the factor is reset to 0.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        'Codigo validar
        If TextBox5.Text.Length = 0 Then
            Exit Sub
        Else
            Label7.Text = ""
            TextBox5.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, Principal.EmpCodigo)

            If TextBox5.Tag = 0 Then		'Si es Nulo entonces no se encuentra en la BD. Informamos
                Mensaje("El Código de Moneda no existe...Verifique!!!")
                TextBox5.Focus()
                SeleccionaTexto(TextBox5)
            Else
                TextBox5.Text = TextBox5.Text.ToUpper
                'Mostramos una descripción del código
                Label7.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox5.Text, Principal.EmpCodigo)
                ' A new currency voids any earlier factor, so a currency other than Mon1 and Mon2
                ' must be given a new factor before the report runs.
                TxtMoneda1.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only digits, '.', ',', space, Backspace and Enter pass; other keys are swallowed. Enter
    ''' moves focus to cmdRango.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        Dim xchar As Object
        xchar = ".,0123456789" & Chr(8) & Chr(13) & " " & Chr(8)
        If InStr(xchar, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            'Si se pulsó Enter
            If keyAscii = 13 Then
                cmdRango.Focus()
            End If
            If keyAscii = 42 Then
                Exit Sub
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same factor rule as cmdRango_Click when the box loses focus. The check is
    ''' repeated on the button because the user can reach the button without ever entering this box.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If TxtMoneda1.Text.Trim = "" Or TxtMoneda1.Text.Trim = "." Or TxtMoneda1.Text.Trim = "," Or Not IsNumeric(TxtMoneda1.Text) Then TxtMoneda1.Text = 0
        If TextBox5.Text.Trim <> "" Then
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

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                SeleccionaTexto(TextBox5)
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Applies only in mode 3. An empty or invalid date is reported and focus goes back to the box.
    ''' A valid date is rewritten by CDate in the culture's short date format.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Me.CheckedListBox1.SelectedIndex = 3 Then
            If TextBox1.Text = "" Then
                Me.Mensaje("Debe cargar una fecha para el campo Desde")
                TextBox1.Focus()
                Exit Sub
            End If

            If Not IsDate(Me.TextBox1.Text) Then
                Me.Mensaje("La fecha Desde no es válida")
                TextBox1.Focus()
                Exit Sub
            End If
            TextBox1.Text = CDate(Me.TextBox1.Text)
        End If

    End Sub

    ''' <summary>
    ''' The same mode 3 date check and normalisation for the upper bound.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If Me.CheckedListBox1.SelectedIndex = 3 Then
            If TextBox2.Text = "" Then
                Me.Mensaje("Debe cargar una fecha para el campo Hasta")
                TextBox2.Focus()
                Exit Sub
            End If

            If Not IsDate(Me.TextBox2.Text) Then
                Me.Mensaje("La fecha Hasta no es válida")
                TextBox2.Focus()
                Exit Sub
            End If
            TextBox2.Text = CDate(Me.TextBox2.Text)
        End If
    End Sub

    ''' <summary>
    ''' In mode 3, looks up the typed customer number and keeps its CODCLIENTE in TextBox3.Tag,
    ''' where 0 means unknown, for cmdRango_Click to check. A known customer's "APELLIDO, NOMBRE" is
    ''' shown in Label5.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        If Me.CheckedListBox1.SelectedIndex = 3 And Me.TextBox3.Text <> "" Then


            Me.TextBox3.Text = Me.TextBox3.Text.ToUpper
            Me.Label5.Text = ""

            ' Label5 is cleared before the lookup, so an unknown code leaves no stale name from an
            ' earlier customer.
            Me.TextBox3.Tag = sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", Me.TextBox3.Text, Principal.EmpCodigo)

            If Me.TextBox3.Tag = 0 And Me.TextBox3.Text <> "" Then		'Si es Nulo entonces no se encuentra en la BD. Informamos
                Me.Mensaje("Codigo no existe...Verifique!!!")
                Me.TextBox3.Focus()
                Exit Sub
            End If
            Me.Label5.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "CLIENTES", "NUMCLIENTE", Me.TextBox3.Text, Principal.EmpCodigo)
        End If
    End Sub
End Class
