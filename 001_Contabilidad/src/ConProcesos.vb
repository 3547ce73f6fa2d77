' A borderless Windows Forms window that paints its own chrome: a stretched header image, a
' three-button panel, thin border strips and a diagonal gradient background whose two end colours
' come from two small colour pickers in opposite corners. Skin builds that chrome from the current
' form size and must run before the form is shown for the positions to match. ColorChanged
' repaints the form and records the chosen colour names. Mensaje and MensajeParam raise transient
' popups, and CustomStyleDataGrid2 fixes which columns DataGrid2 shows.
Partial Public Class ConProcesos
    Inherits System.Windows.Forms.Form

#Region  " Código generado por el Diseñador de Windows Forms "

    Private ImagenEncabezado As Object
    Private btnMaximizar1 As Object
    Private btnCerrar As Object
    Friend WithEvents DataGrid2 As System.Windows.Forms.DataGrid
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents WinPopupParam As WinPopup.WinPopup
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub
#End Region

    ''' <summary>
    ''' Refresh forces an immediate repaint, and OnPaintBackground reads the pickers directly, so
    ''' the gradient updates whatever Color1 and Color2 hold. Color.Name gives a known colour's
    ''' name, such as "SteelBlue", and a hex ARGB string for a custom colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' The base background painting is not called, because the gradient covers the whole client
    ''' rectangle. ForwardDiagonal runs from the top-left colour to the bottom-right one, matching
    ''' where the two pickers sit.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As System.Drawing.Brush = Nothing
        Try
            ' LinearGradientBrush throws for a zero-width or zero-height rectangle, for example a
            ' minimized form. The empty Catch then leaves the background unpainted for that pass
            ' rather than failing the paint.
            myBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
        Catch ex As Exception
        Finally
            ' The brush holds a GDI+ handle, so it is disposed on every path. The null check
            ' covers the case where the constructor threw before assignment.
            If myBrush IsNot Nothing Then myBrush.Dispose()
        End Try
    End Sub
    Private btnMinimizar As Object
    Private btnMaximizar2 As Object
    Private PanBtn As Object
    Private lblNombre As Object
    Private PictureBox6 As Object
    Private Linea1 As Object
    Private Linea2 As Object
    Private Linea3 As Object
    ''' <summary>
    ''' Every control here is declared As Object, so these member calls are resolved late, at run
    ''' time. All positions are taken from Me.Size at the moment of the call, so a later resize
    ''' relies only on the Anchor settings.
    ''' </summary>
    Public Sub Skin()
        ' Images are read from the resource set of Madre, not of this form. Each GetObject key
        ' must exist there under exactly these names.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
        Me.PanBtn.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        '
        Me.ImagenEncabezado.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        Me.ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        Me.ImagenEncabezado.Name = "ImagenEncabezado"
        ' The header is as wide as the form and 19 pixels high. StretchImage scales the resource
        ' image to that strip.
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
        ' Inside PanBtn the buttons sit at x 0, 18 and 35 with widths 19, 19 and 20, so the close
        ' button ends at 55, the panel's width. Each button overlaps its left neighbour's border
        ' by one pixel.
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
        Me.btnCerrar.Location = New System.Drawing.Point(35, 0)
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
        ' btnMaximizar2 shares btnMaximizar1's position and starts hidden, so only one of the pair
        ' is visible at a time.
        Me.btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        Me.btnMaximizar2.Name = "btnMaximizar2"
        Me.btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        Me.btnMaximizar2.TabIndex = 9
        Me.btnMaximizar2.TabStop = False
        Me.btnMaximizar2.Visible = False
        '
        'PanBtn
        '
        Me.PanBtn.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.PanBtn.Controls.Add(Me.btnMaximizar1)
        Me.PanBtn.Controls.Add(Me.btnCerrar)
        Me.PanBtn.Controls.Add(Me.btnMinimizar)
        Me.PanBtn.Controls.Add(Me.btnMaximizar2)
        Me.PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' Right-aligns the panel. For a form 400 pixels wide it sits at x 345, and the Right
        ' anchor keeps it there on resize.
        Me.PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 55, 0)
        Me.PanBtn.Name = "PanBtn"
        Me.PanBtn.Size = New System.Drawing.Size(55, 20)
        Me.PanBtn.TabIndex = 14
        '
        'lblNombre
        '
        Me.lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombre.ForeColor = System.Drawing.Color.White
        Me.lblNombre.Image = CType(resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        Me.lblNombre.Location = New System.Drawing.Point(20, 0)
        Me.lblNombre.Name = "lblNombre"
        Me.lblNombre.Size = New System.Drawing.Size(80, 16)
        Me.lblNombre.TabIndex = 16
        Me.lblNombre.Text = "Acceso"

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
        Me.Linea1.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Linea1.Location = New System.Drawing.Point(0, 0)
        Me.Linea1.Name = "Linea1"
        ' Linea1, Linea2 and Linea3 are 2-pixel strips on the left, right and bottom edges. For a
        ' 400×300 form, Linea2 sits at x 398 and Linea3 at y 298.
        Me.Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea1.TabIndex = 272
        '
        'Linea2
        '
        Me.Linea2.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
        Me.Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Me.Linea2.Name = "Linea2"
        Me.Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Me.Linea2.TabIndex = 273
        '
        'Linea3
        '
        Me.Linea3.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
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
        Me.TopLeftColor.TextDisplayed = False
        '
        'BottomRightColor
        '
        Me.BottomRightColor.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' Thirteen pixels in from each edge leaves a one-pixel margin for the 12-pixel picker. On
        ' a 400×300 form it lands at (387, 287).
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False

        '
        'ConProcesos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ' The positions above assume the client area equals the outer size. That holds once the
        ' border is removed below.
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Controls added earlier sit higher in the z-order, so the border strips and pickers are
        ' drawn over the label and button panel. The header image, added last, lies behind them
        ' all.
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)

        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.PanBtn)
        Me.Controls.Add(Me.ImagenEncabezado)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Procesos"
        ' ResumeLayout(False) ends the batch begun by SuspendLayout without forcing an immediate
        ' layout pass.
        Me.PanBtn.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' WinPopup1 is brought to front first so the popup is not hidden behind other controls, then
    ''' shown, faded and hidden automatically with the fixed title and fade speed set here.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        Me.WinPopup1.BringToFront()
        With Me.WinPopup1
            .WinPopupAutoShow = True
            .WinPopupTitulo = "ElriVo"
            .WinPopupMensaje = mensaje_a_desplegar
            .WinPopupGosthSpeed = 25
            .WinPopupGosth = True
            .WinPopupAutoHide = True
        End With
    End Sub

    ''' <summary>
    ''' Set to True by MensajeParam each time the parameter popup is raised.
    ''' </summary>
    Private ControlcmdAplicar As Boolean
    ''' <summary>
    ''' Same popup settings as Mensaje, but on WinPopupParam and without BringToFront, after setting
    ''' ControlcmdAplicar.
    ''' </summary>
    Public Sub MensajeParam(ByVal mensaje_a_desplegar As String)
        ControlcmdAplicar = True
        With Me.WinPopupParam
            .WinPopupAutoShow = True
            .WinPopupTitulo = "ElriVo"
            .WinPopupMensaje = mensaje_a_desplegar
            .WinPopupGosthSpeed = 25
            .WinPopupGosth = True
            .WinPopupAutoHide = True
        End With

    End Sub




    ''' <summary>
    ''' Hold the colour names of the top-left and bottom-right pickers as recorded by ColorChanged.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' The style applies only while DataGrid2 is bound to a table whose name is "Table", the
    ''' default name DataAdapter.Fill gives. Once it applies, only the two columns listed here are
    ''' shown.
    ''' </summary>
    Private Sub CustomStyleDataGrid2()
        Dim gridStyle As New DataGridTableStyle
        Dim textColumn As DataGridTextBoxColumn
        gridStyle.MappingName = "Table"
        gridStyle.AlternatingBackColor = Color.LightGray
        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "NUMPLANCUENTAMOD"
        textColumn.HeaderText = "Código"
        textColumn.Width = 90
        gridStyle.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "DESPLANCUENTAMOD"
        textColumn.HeaderText = "Descripción"
        textColumn.Width = 140
        gridStyle.GridColumnStyles.Add(textColumn)


        gridStyle.SelectionBackColor = Color.PaleTurquoise
        ' Adding a second style with the same MappingName raises an exception, so the collection
        ' is cleared first, which lets this method run more than once.
        DataGrid2.TableStyles.Clear()
        DataGrid2.TableStyles.Add(gridStyle)
    End Sub

End Class
