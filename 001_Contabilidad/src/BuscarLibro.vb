' Implements a borderless search dialog over purchase or sales ledger entries, choosing its
' queries by the form's Text ("Libro Compras", "Libro Ventas" or "Libro Compras Multi Cuentas").
' The caller must set that Text before the form loads, because Skin sets it to "Buscar Cuentas"
' and the load-time queries compare against it. Each order control's CheckedChanged handler runs a
' query through funcionbuscarcuenta and passes the SqlDataReader to Cargar_Datos, which fills
' parallel ListBoxes whose items line up by index. Selecting a top-level row sets Bandera_Gral to
' 11 and reloads the detail lists, while typing in txtBuscar selects matches through FindMyString
' and sets encontrado. On closing, encontrado decides DialogResult, ResultadoBusqueda hands back
' the chosen codes, and the chosen order and gradient colors are written to ElriVo.xml, which
' Configuraciones reads again on the next load.
Imports System.Data.SqlClient
Public Class BuscarLibro

    Private sentFuncion As New Funcion.Funcion
    Private veces As Integer = 1
    Dim codusu As New Funcion.Funcion
    Dim MDI As New MDIContabilidad
    Dim contador As Integer

    Dim ImagenEncabezado = New System.Windows.Forms.PictureBox
    Dim btnMaximizar1 = New System.Windows.Forms.PictureBox
    Dim btnCerrar = New System.Windows.Forms.PictureBox
    Dim btnMinimizar = New System.Windows.Forms.PictureBox
    Dim btnMaximizar2 = New System.Windows.Forms.PictureBox
    Dim PanBtn = New System.Windows.Forms.Panel
    Dim lblNombre = New System.Windows.Forms.Label
    Dim PictureBox6 = New System.Windows.Forms.PictureBox

    Dim Linea1 = New System.Windows.Forms.Label
    Dim Linea2 = New System.Windows.Forms.Label
    Dim Linea3 = New System.Windows.Forms.Label

    ''' <summary>
    ''' 0 means the top-level list of the current order is shown. 11 is set after a row in
    ''' LstDetalle1 or LstDetalle3 is picked, and it routes Cargar_Datos to its detail branches and
    ''' changes which lists FindMyString searches.
    ''' </summary>
    Private Bandera_Gral As Integer = 0
    Dim Direccion
    Dim Tira As String
    ''' <summary>
    ''' Counts the rows read by the last Cargar_Datos branch. Each branch resets it to 0 before
    ''' reading.
    ''' </summary>
    Private items As Integer = 0
    ''' <summary>
    ''' True only while the last FindMyString search matched an item. Every Cargar_Datos branch
    ''' resets it to False, and the Closing handlers turn it into DialogResult OK or Cancel.
    ''' </summary>
    Private encontrado As Boolean

    ''' <summary>
    ''' Runs every query in this form. Each call returns an open SqlDataReader, which Cargar_Datos
    ''' reads and then closes.
    ''' </summary>
    Dim funcionbuscarcuenta As Funcion.Funcion = New Funcion.Funcion

    ''' <summary>
    ''' Names of the two gradient colors, as written back to ElriVo.xml by BuscarLibro_Closing. They
    ''' are assigned only in ColorChanged.
    ''' </summary>
    Private Color1, Color2 As String

    ''' <summary>
    ''' Flags set by the caller before showing the form and passed unchanged into every query.
    ''' MCuenta reaches the query only for the "Libro Compras Multi Cuentas" title; the other titles
    ''' pass False.
    ''' </summary>
    Public Miva As Boolean = False
    Public MCuenta As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' This call must follow InitializeComponent, because Skin configures TopLeftColor and
        ' BottomRightColor, which that call creates, and it takes every length from the form size
        ' already set.
        Skin()
    End Sub

    ''' <summary>
    ''' Builds the title strip and the 2-pixel border that stand in for the window frame removed by
    ''' FormBorderStyle.None. Positions come from Me.Size at construction time: a form 300 wide gets
    ''' btnCerrar at x=280 and Linea2 at x=298, and Linea2's Right anchor keeps it on the right edge
    ''' after later resizes.
    ''' </summary>
    Sub Skin()
        ' Images are looked up in the resources of the Madre type rather than this form's, so each
        ' name passed to GetObject must exist among Madre's resources.
        Dim recursos As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))

        PanBtn.SuspendLayout()
        ' Layout is held off while the many properties below change, and it is resumed without an
        ' immediate layout pass at the end of the method.
        Me.SuspendLayout()
        '
        'ImagenEncabezado
        ImagenEncabezado.Anchor = System.Windows.Forms.AnchorStyles.Top _
                                  Or System.Windows.Forms.AnchorStyles.Left _
                                  Or System.Windows.Forms.AnchorStyles.Right
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(recursos.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' The header strip is 19 pixels high and as wide as the form. Its Left and Right anchors
        ' stretch it when the form is resized.
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False
        '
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
        '
        'btnCerrar
        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(recursos.GetObject("btnCerrar.Image"), System.Drawing.Image)
        btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False
        '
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
        '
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
        '
        'PanBtn
        PanBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14
        '
        'lblNombre
        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(recursos.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "Buscar Libros"
        '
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
        '-------------------------------------PINTAR BORDE DEL FORMULARIO-------------------------------------------
        'LINEA IZQUIERDA
        Linea1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        ' The three border lines share the same dark gray (64, 64, 64) and are 2 pixels thick,
        ' each anchored to its own edge.
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272
        'LINEA DERECHA
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        ' The SizeWE and SizeNS cursors on the right and bottom lines only change the pointer
        ' shape; no handler here resizes the form from them.
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Linea2.Location = New System.Drawing.Point((Me.Size.Width - 2), 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273
        'LINEA INFERIOR
        Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, (Me.Size.Height - 2))
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274
        ' SteelBlue and PapayaWhip are only the starting gradient ends. Configuraciones replaces
        ' them with the saved colors when the form loads.
        Me.TopLeftColor.Color = System.Drawing.Color.SteelBlue
        Me.TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        Me.TopLeftColor.Location = New System.Drawing.Point(0, 19)
        Me.TopLeftColor.Name = "TopLeftColor"
        Me.TopLeftColor.Size = New System.Drawing.Size(12, 12)
        Me.TopLeftColor.TabIndex = 277
        Me.TopLeftColor.Text = "ColorPicker1"
        Me.TopLeftColor.TextDisplayed = False
        Me.BottomRightColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        Me.BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' Sits 13 pixels from the bottom-right corner. The Bottom and Right anchors keep it in
        ' that corner as the form grows.
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False
        '
        'BuscarLibroCompra
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' These controls are added after the designer's controls, so they take later positions in
        ' Controls.
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        ' While this Text stands, none of the title comparisons in the query handlers match, so no
        ' data is loaded.
        Me.Text = "Buscar Cuentas"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Repaints so that OnPaintBackground redraws the gradient with the new top-left color.
    ''' </summary>
    Private Sub TopLeftColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged
        Me.Refresh()
    End Sub

    Private Sub BottomRightColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged
        Me.Refresh()
    End Sub

    Private Sub BuscarLibro_BackColorChanged( _
            ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged

        ' Repaints the gradient whenever BackColor changes.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A resize repaints because the gradient is laid across ClientRectangle, so its geometry
    ''' depends on the current size.
    ''' </summary>
    Private Sub BuscarLibroCompra_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Also handles both pickers' ColorChanged event. Color1 and Color2 stay Nothing until this
    ''' runs, and BuscarLibro_Closing writes them to the XML as they stand.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Replaces the plain background with a diagonal gradient from TopLeftColor at the top-left
    ''' corner to BottomRightColor at the bottom-right corner.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
        ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim brush As Drawing.Brush

        Try
            ' A zero-size client area, such as a minimized form, makes the LinearGradientBrush
            ' constructor throw. The empty Catch then skips painting for that pass.
            brush = New Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, _
                TopLeftColor.Color, _
                BottomRightColor.Color, _
                Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' Runs whether or not the fill succeeded. If the constructor threw, brush is still
            ' Nothing and nothing is disposed.
            If Not brush Is Nothing Then brush.Dispose()
        End Try

    End Sub

    Private Sub BuscarLibro_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Selects the first item that matches the typed prefix in whichever lists the current order
    ''' and Bandera_Gral allow, and records the outcome in encontrado. Several blocks can run for
    ''' one keystroke, and a later block overwrites encontrado from an earlier one.
    ''' </summary>
    Private Sub FindMyString(ByVal searchString As String)
        ' Empty text changes neither the selection nor encontrado.
        If searchString <> String.Empty Then
            If OrdenProveedor.Checked = True And (Bandera_Gral = 0 Or Bandera_Gral = 11) And LstDetalle1.Enabled = True Then
                ' FindString matches a case-insensitive prefix and returns the first matching
                ' index, or -1. With items "Alfa" and "Beta", typing "be" selects index 1.
                Dim index As Integer = LstDetalle1.FindString(searchString)
                If index <> -1 Then

                    ' Selecting here raises LstDetalle1_SelectedIndexChanged, which in supplier or
                    ' client order runs the detail query for that row. Each matching keystroke can
                    ' therefore reload the detail lists.
                    LstDetalle1.SetSelected(index, True)
                    encontrado = True
                Else

                    encontrado = False
                End If
            End If
            If OrdenFecha.Checked = True And (Bandera_Gral = 0 Or Bandera_Gral = 11) And LstDetalle3.Enabled = True Then
                Dim index As Integer = LstDetalle3.FindString(searchString)
                If index <> -1 Then

                    LstDetalle3.SetSelected(index, True)
                    encontrado = True
                Else

                    encontrado = False
                End If
            End If
            ' Runs in code order whatever Bandera_Gral holds, and in any order after a drill-down
            ' when LstDetalle2 is enabled.
            If OrdenCodigo.Checked = True Or (Bandera_Gral <> 0 And LstDetalle2.Enabled = True) Then
                Dim index As Integer = LstDetalle2.FindString(searchString)
                If index <> -1 Then

                    LstDetalle2.SetSelected(index, True)
                    encontrado = True
                Else

                    encontrado = False
                End If
            End If
            ' Runs in date order, or after a drill-down when LstDetalle3 is enabled. Being last,
            ' its result overrides encontrado from the earlier blocks.
            If OrdenFecha.Checked = True Or (Bandera_Gral <> 0 And LstDetalle3.Enabled = True) Then
                Dim index As Integer = LstDetalle2.FindString(searchString)
                If index <> -1 Then

                    LstDetalle2.SetSelected(index, True)
                    encontrado = True
                Else

                    encontrado = False
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Fills the ListBoxes from dr, choosing a branch by the checked order control and
    ''' Bandera_Gral. Items at the same index in different lists describe the same row, which is
    ''' what the hidden code lists LstDetalle4 and LstDetalle5 rely on.
    ''' </summary>
    Public Sub Cargar_Datos(ByRef dr As SqlClient.SqlDataReader)
        Dim descr, cod, ord, num As String
        ' Top-level supplier or client list: LstDetalle1 gets the description shown to the user,
        ' and LstDetalle5 gets the matching code at the same index.
        If OrdenProveedor.Checked = True And Bandera_Gral = 0 Then
            Try
                items = 0
                Me.LstDetalle1.Items.Clear()
                Me.LstDetalle5.Items.Clear()
                While dr.Read
                    descr = dr("Descripcion")
                    descr = dr("Descripcion")
                    ' Trims the text first so that the prefix check below sees the first visible
                    ' character.
                    descr = descr.TrimStart
                    descr = descr.TrimEnd
                    Try
                        ' Drops a leading ", ", so ", Perez" becomes "Perez". A string shorter
                        ' than 2 characters makes Substring throw, and the empty Catch then keeps
                        ' the text as it is.
                        If descr.Substring(0, 2) = ", " Then
                            descr = descr.Remove(0, 2)
                        End If
                    Catch e As Exception

                    End Try
                    ' A DBNull column makes this String assignment throw. The Finally block still
                    ' closes the reader, but the exception leaves the method.
                    cod = dr("Codigo")

                    Me.LstDetalle1.Items.Add(descr.Trim)
                    Me.LstDetalle5.Items.Add(cod.Trim)
                    items = items + 1

                End While
            Finally
                ' The reader is closed here in every branch, so each reader can feed only one
                ' branch.
                dr.Close()
            End Try
            encontrado = False
        End If
        ' Top-level date list: only the FECCOMPROBANTE column is read, into LstDetalle3.
        If OrdenFecha.Checked = True And Bandera_Gral = 0 Then
            Try
                items = 0
                Me.LstDetalle3.Items.Clear()
                While dr.Read
                    ord = dr("FECCOMPROBANTE")
                    Me.LstDetalle3.Items.Add(ord.Trim)
                    items = items + 1
                End While
            Finally
                dr.Close()
            End Try
            encontrado = False
        End If
        ' Detail lists after a supplier or client was picked. LstDetalle2, LstDetalle3 and
        ' LstDetalle4 are refilled, while LstDetalle1 and LstDetalle5 are left alone so the name
        ' list stays on screen.
        If OrdenProveedor.Checked = True And Bandera_Gral <> 0 Then

            Try
                items = 0
                LstDetalle2.Items.Clear()
                LstDetalle3.Items.Clear()
                LstDetalle4.Items.Clear()
                While dr.Read
                    num = dr("NumCodigo")
                    ord = dr("Orden")
                    cod = dr("Codigo")
                    Me.LstDetalle2.Items.Add(num.Trim)
                    Me.LstDetalle3.Items.Add(ord.Trim)
                    Me.LstDetalle4.Items.Add(cod.Trim)
                    items = items + 1
                End While
            Finally
                dr.Close()
            End Try
            encontrado = False
        End If
        ' Detail lists after a date was picked. LstDetalle3 keeps the dates, and LstDetalle1,
        ' LstDetalle2 and LstDetalle4 receive the entries for that date.
        If OrdenFecha.Checked = True And Bandera_Gral <> 0 Then

            Try
                items = 0
                LstDetalle1.Items.Clear()
                LstDetalle2.Items.Clear()
                LstDetalle4.Items.Clear()


                While dr.Read
                    descr = dr("Descripcion")
                    num = dr("NumCodigo")
                    cod = dr("Codigo")

                    Me.LstDetalle1.Items.Add(descr.Trim)

                    Me.LstDetalle2.Items.Add(num.Trim)

                    Me.LstDetalle4.Items.Add(cod.Trim)
                    items = items + 1
                End While
            Finally
                dr.Close()
            End Try
            encontrado = False
        End If
        ' Code order loads all four lists at once, with no drill-down step.
        If OrdenCodigo.Checked = True And Bandera_Gral = 0 Then
            Try
                items = 0
                LstDetalle1.Items.Clear()
                LstDetalle2.Items.Clear()
                LstDetalle3.Items.Clear()
                LstDetalle4.Items.Clear()
                While dr.Read
                    descr = dr("Descripcion")
                    num = dr("NumCodigo")
                    ord = dr("Orden")
                    cod = dr("Codigo")
                    Me.LstDetalle1.Items.Add(descr.Trim)
                    Me.LstDetalle2.Items.Add(num.Trim)
                    Me.LstDetalle3.Items.Add(ord.Trim)
                    Me.LstDetalle4.Items.Add(cod.Trim)
                    items = items + 1
                End While
            Finally
                dr.Close()
            End Try
            encontrado = False
        End If
    End Sub

    Private Sub BuscarLibroCompra_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Converts the search state into the dialog result. The caller reads ResultadoBusqueda
        ' only if it gets OK.
        If encontrado Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get
            Dim getParametros As Parametros = New Parametros

            ' Empty text becomes "0" through VB's implicit Integer-to-String conversion, so
            ' CodBuscar is never empty.
            If Me.txtResultado.Text.Length = 0 Then Me.txtResultado.Text = 0

            getParametros.CodBuscar = Me.txtResultado.Text
            'solo para agarrar el codproveedor o nro de cuenta
            getParametros.NumBuscarCuenta = Me.LstDetalle4.SelectedItem
            Return getParametros
        End Get
    End Property

    Private Sub txtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBuscar.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Character code 27 is Escape, which closes the form. A zero character is swallowed.
        If KeyAscii = 27 Then Close()
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Keeps the hidden LstDetalle4 on the same row as LstDetalle2. That change raises
    ''' LstDetalle4_SelectedIndexChanged, which copies the code into txtResultado, and focus then
    ''' returns to txtBuscar so typing can continue.
    ''' </summary>
    Private Sub _SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle2.SelectedIndexChanged
        Me.LstDetalle2.SelectedIndex = sender.SelectedIndex
        Me.LstDetalle4.SelectedIndex = sender.SelectedIndex

        Me.txtBuscar.Focus()
    End Sub

    Private Sub LstDetalle4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle4.SelectedIndexChanged
        ' txtResultado receives the code of the selected detail row. ResultadoBusqueda later
        ' returns it as CodBuscar.
        Me.txtResultado.Text = Me.LstDetalle4.SelectedItem
    End Sub



    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
LstDetalle1.Click, LstDetalle2.Click, LstDetalle3.Click

        ' Copying the clicked item into txtBuscar raises TextChanged, which runs FindMyString and
        ' so sets encontrado for that text.
        Me.txtBuscar.Text = sender.SelectedItem
    End Sub


    Private Sub txtBuscar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged
        FindMyString(Me.txtBuscar.Text)
    End Sub
    Private Sub txtBuscar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyUp
        ' The arrow keys move only LstDetalle1. Up at index 0 and Down at the last index do
        ' nothing.
        If e.KeyCode = Keys.Up Then
            If Me.LstDetalle1.SelectedIndex > 0 Then Me.LstDetalle1.SetSelected(Me.LstDetalle1.SelectedIndex - 1, True)
        End If
        If e.KeyCode = Keys.Down Then
            If (LstDetalle1.Items.Count - 1) > Me.LstDetalle1.SelectedIndex Then Me.LstDetalle1.SetSelected(Me.LstDetalle1.SelectedIndex + 1, True)
        End If
        ' Enter closes whichever form is active. When the last search matched, the detail code is
        ' first copied into txtResultado, and the Closing handlers then set the DialogResult.
        If e.KeyCode = Keys.Enter Then

            If encontrado Then
                Me.txtResultado.Text = Me.LstDetalle4.SelectedItem
                Form.ActiveForm.Close()

            Else
                Form.ActiveForm.Close()
            End If
        End If

    End Sub


    '-------------------------------------------------------------------
    Private Sub AsignarEventos(ByVal elControl As Control)
        ' Styles only the direct children of elControl and attaches Salir to each of them. Sizes
        ' are the Principal.TAMANO values plus 0.25, so a TAMANO1 of "8" gives text fonts of 8.25
        ' points.
        Dim sentFuncion As Funcion.Funcion = New Funcion.Funcion
        Dim tamanoText As Single = CDbl(Principal.TAMANO1) + 0.25
        Dim tamanoTitulo As Single = CDbl(Principal.TAMANO2) + 0.25
        Dim tamanoBoton As Single = CDbl(Principal.TAMANO3) + 0.25
        Dim tamanoGrilla As Single = CDbl(Principal.TAMANO4) + 0.25
        Dim Control As Control
        For Each Control In elControl.Controls
            AddHandler Control.KeyPress, AddressOf Me.Salir

            ' Matching is by exact runtime type name. A derived control with another name is left
            ' unstyled unless it is listed, as TxtConta is.
            If Control.GetType().Name = "TextBox" Or Control.GetType().Name = "RadioButton" Or Control.GetType().Name = "TxtConta" Or Control.GetType().Name = "ComboBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoText, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Colors are built from the red, green and blue values that sentFuncion returns
                ' for the configured Principal.CONCOLOR entry.
                Control.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR1), sentFuncion.ColorGreen(Principal.CONCOLOR1), sentFuncion.ColorBlue(Principal.CONCOLOR1))
            End If
            If Control.GetType().Name = "Label" Or Control.GetType().Name = "GroupBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoTitulo, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR2), sentFuncion.ColorGreen(Principal.CONCOLOR2), sentFuncion.ColorBlue(Principal.CONCOLOR2))
            End If
            If Control.GetType().Name = "CheckBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoText, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR4), sentFuncion.ColorGreen(Principal.CONCOLOR4), sentFuncion.ColorBlue(Principal.CONCOLOR4))
            End If
            If Control.GetType().Name = "Button" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", tamanoBoton, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR3), sentFuncion.ColorGreen(Principal.CONCOLOR3), sentFuncion.ColorBlue(Principal.CONCOLOR3))
            End If

        Next
    End Sub

    ''' <summary>
    ''' Handler attached by AsignarEventos to every direct child, so Escape (code 27) closes the
    ''' form from any of them.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. A missing file, a missing
    ''' configuration/Usuario element, or an add node without key or value throws, and there is no
    ''' default. A value other than 1, 2 or 3 checks no order.
    ''' </summary>
    Public Sub Configuraciones()
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim stPathName As String = asm.Location
        Dim st As String = stPathName
        st = System.IO.Path.GetDirectoryName(stPathName)

        Dim file As New System.IO.FileInfo(st & "\ElriVo.xml")
        Dim xml As New Xml.XmlDocument()

        xml.Load(file.FullName)

        Dim Nodo As Xml.XmlNode
        Dim NodoLlave As String


        ' Walks the children of configuration/Usuario. The Name check skips child nodes that are
        ' not add elements, such as comments.
        For Each Nodo In xml.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then

                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarLibro" Then
                    ' Setting Checked raises that control's CheckedChanged handler, which runs the
                    ' query and fills the lists. Restoring the saved order is therefore what loads
                    ' the data on open.
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        OrdenProveedor.Checked = True
                    End If
                    If Nodo.Attributes.GetNamedItem("value").Value = "2" Then
                        OrdenCodigo.Checked = True
                    End If
                    If Nodo.Attributes.GetNamedItem("value").Value = "3" Then
                        OrdenFecha.Checked = True
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroColor1" Then
                    ' ColorDesdeNombre turns the stored name back into a Color. It pairs with the
                    ' Color.Name value that ColorChanged keeps and that BuscarLibro_Closing saves.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Besides setting DialogResult, this handler writes the current order and colors back into the
    ''' same ElriVo.xml that Configuraciones read, and saves it on every close.
    ''' </summary>
    Private Sub BuscarLibro_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If encontrado Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        'Guardar Cambios
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim stPathName As String = asm.Location
        Dim st As String = stPathName
        st = System.IO.Path.GetDirectoryName(stPathName)

        Dim file As New System.IO.FileInfo(st & "\ElriVo.xml")

        Dim xml As New Xml.XmlDocument()

        xml.Load(file.FullName)

        Dim Nodo As Xml.XmlNode


        For Each Nodo In xml.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then

                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarLibro" Then
                    ' If more than one order control were checked, the later assignment would win:
                    ' Fecha over Codigo over Proveedor.
                    If OrdenProveedor.Checked = True Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    End If
                    If OrdenCodigo.Checked = True Then
                        Nodo.Attributes.GetNamedItem("value").Value = "2"
                    End If
                    If OrdenFecha.Checked = True Then
                        Nodo.Attributes.GetNamedItem("value").Value = "3"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroColor1" Then
                    ' Color1 and Color2 are written as they stand, including when ColorChanged
                    ' never ran.
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroColor2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Overwrites the file in place; only the value attributes of the three known keys change.
        xml.Save(file.FullName)
    End Sub

    Private Sub BuscarLibro_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Styling comes first, so it is in place before Configuraciones triggers the data load.
        AsignarEventos(Me)
        Me.txtBuscar.Text = ""
        Me.txtResultado.Text = ""
        ' The code lists are hidden. They are read only through SelectedItem and their shared
        ' index with the visible lists.
        Me.LstDetalle4.Visible = False
        Me.LstDetalle5.Visible = False
        Configuraciones()
        If Me.Text = "Libro Compras" Then Me.OrdenProveedor.Text = "&Proveedor"
        ' The first order control's caption follows the ledger type given by the title.
        If Me.Text = "Libro Ventas" Then Me.OrdenProveedor.Text = "&Clientes"

    End Sub


    ''' <summary>
    ''' Empties the lists and both text boxes, but keeps LstDetalle1 and LstDetalle5 while supplier
    ''' order is checked and LstDetalle3 while date order is checked.
    ''' </summary>
    Public Sub limpiar()
        If OrdenProveedor.Checked = False Then
            Me.LstDetalle1.Items.Clear()
            Me.LstDetalle5.Items.Clear()
        End If
        Me.LstDetalle2.Items.Clear()
        If OrdenFecha.Checked = False Then
            Me.LstDetalle3.Items.Clear()
        End If
        Me.LstDetalle4.Items.Clear()
        Me.txtBuscar.Text = ""
        Me.txtResultado.Text = ""
    End Sub

    Private Sub OrdenProveedor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrdenProveedor.CheckedChanged

        If Me.OrdenProveedor.Checked = True Then
            ' Reset before loading so that Cargar_Datos takes the top-level supplier or client
            ' branch.
            Bandera_Gral = 0
            limpiar()
            Dim dr As System.Data.SqlClient.SqlDataReader
            If Me.Text = "Libro Compras Multi Cuentas" Then
                ' Mode 1 with the description and code columns. The WHERE fragment ends at
                ' LC.CODEMPRESA with no comparison, leaving BuscarMovimientoCompra to complete it,
                ' so keep that tail when editing these strings.
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 1, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, MCuenta)
                Cargar_Datos(dr)
            End If
            If Me.Text = "Libro Compras" Then
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 1, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, False)
                Cargar_Datos(dr)
            End If
            If Me.Text = "Libro Ventas" Then
                dr = funcionbuscarcuenta.BuscarMovimientoVenta(Principal.EmpCodigo, 1, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONVENTAS LC, CLIENTES P, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = P.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, False)
                Cargar_Datos(dr)
            End If
            Me.txtBuscar.Focus()
            ' Sorting would reorder LstDetalle1 without LstDetalle5 and break the index pairing
            ' that LstDetalle1_SelectedIndexChanged relies on.
            LstDetalle1.Sorted = False

        Else
            ' On uncheck, the date list is cleared as well as everything limpiar clears.
            Me.LstDetalle3.Items.Clear()
            limpiar()
        End If
    End Sub

    Private Sub OrdenCodigo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrdenCodigo.CheckedChanged
        If Me.OrdenCodigo.Checked = True Then
            limpiar()
            Bandera_Gral = 0
            Dim dr As System.Data.SqlClient.SqlDataReader
            If Me.Text = "Libro Compras Multi Cuentas" Then
                ' Mode 2 loads description, number, order and code for every entry, which the
                ' code-order branch of Cargar_Datos puts into all four lists.
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 2, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, MCuenta)
                Cargar_Datos(dr)
            End If

            If Me.Text = "Libro Compras" Then
                If Miva Then
                    dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 2, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, False)
                    Cargar_Datos(dr)
                Else
                    dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 2, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, False)
                    Cargar_Datos(dr)
                End If
            End If
            If Me.Text = "Libro Ventas" Then
                If Miva Then
                    dr = funcionbuscarcuenta.BuscarMovimientoVenta(Principal.EmpCodigo, 2, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONVENTAS LC, CLIENTES P, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = P.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, False)
                    Cargar_Datos(dr)
                Else
                    dr = funcionbuscarcuenta.BuscarMovimientoVenta(Principal.EmpCodigo, 2, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONVENTAS LC, CLIENTES P, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = P.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Miva, False)
                    Cargar_Datos(dr)
                End If
            End If
            Me.txtBuscar.Focus()
        Else
            ' On uncheck, the supplier and date lists that limpiar might keep are cleared
            ' explicitly.
            Me.LstDetalle1.Items.Clear()
            Me.LstDetalle5.Items.Clear()
            Me.LstDetalle3.Items.Clear()
            limpiar()
        End If
    End Sub

    Private Sub _DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    LstDetalle1.DoubleClick, LstDetalle2.DoubleClick, LstDetalle3.DoubleClick

        ' Setting the text runs FindMyString before closing, so encontrado, and with it the
        ' DialogResult, reflects the double-clicked item.
        Me.txtBuscar.Text = sender.SelectedItem
        Me.txtBuscar.Focus()
        ' Form.ActiveForm is the form that currently has focus, which is this dialog while the
        ' user is double-clicking in it.
        Form.ActiveForm.Close()
    End Sub

    Private Sub LstDetalle1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle1.SelectedIndexChanged
        If OrdenProveedor.Checked = True Then

            ' Switches to detail mode before loading, so that Cargar_Datos refills only the detail
            ' lists.
            Bandera_Gral = 11

            Me.LstDetalle1.SelectedIndex = sender.selectedindex
            ' Moving LstDetalle5 to the same index raises its handler, which puts the supplier or
            ' client code in txtResultado.
            Me.LstDetalle5.SelectedIndex = sender.SelectedIndex
            Dim Aux1 As String = Me.LstDetalle5.SelectedItem
            Dim dr As System.Data.SqlClient.SqlDataReader
            If Me.Text = "Libro Compras" Then
                ' The code is embedded as an SQL literal with each quote doubled, so O'Neil
                ' becomes 'O''Neil'. Only the "Libro Compras" and "Libro Ventas" titles have a
                ' detail query here.
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 2, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+' Nro.'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODPROVEEDOR = '" + Replace(Aux1, "'", "''") + "' AND LC.CODEMPRESA", Miva, False)
                Cargar_Datos(dr)
            End If

            If Me.Text = "Libro Ventas" Then
                dr = funcionbuscarcuenta.BuscarMovimientoVenta(Principal.EmpCodigo, 2, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+' Nro.'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONVENTAS LC, CLIENTES P, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = P.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODCLIENTE = '" + Replace(Aux1, "'", "''") + "' AND LC.CODEMPRESA", Miva, False)
                Cargar_Datos(dr)
            End If
        End If
        Me.txtBuscar.Focus()
    End Sub

    Private Sub LstDetalle5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle5.SelectedIndexChanged

        ' The code of the picked supplier or client becomes the current result.
        Me.txtResultado.Text = Me.LstDetalle5.SelectedItem
    End Sub

    Private Sub LstDetalle2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstDetalle2.KeyUp
        ' Enter works as it does in txtBuscar: the code is copied only when the last search
        ' matched, and the form closes either way.
        If e.KeyCode = Keys.Enter Then
            If encontrado Then

                Me.txtResultado.Text = Me.LstDetalle4.SelectedItem
                Form.ActiveForm.Close()
            Else
                Form.ActiveForm.Close()
            End If
        End If

    End Sub

    Private Sub OrdenFecha_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OrdenFecha.CheckedChanged

        If Me.OrdenFecha.Checked = True Then
            limpiar()
            Bandera_Gral = 0
            Dim dr As System.Data.SqlClient.SqlDataReader
            If Me.Text = "Libro Compras Multi Cuentas" Then
                ' Mode 3 passes only FECCOMPROBANTE, and Cargar_Datos reads that column into
                ' LstDetalle3.
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 3, "", "FECCOMPROBANTE", "", "", "", "", Miva, MCuenta)
                Cargar_Datos(dr)
            End If

            If Me.Text = "Libro Compras" Then
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 3, "", "FECCOMPROBANTE", "", "", "", "", Miva, False)
                Cargar_Datos(dr)
            End If
            If Me.Text = "Libro Ventas" Then
                dr = funcionbuscarcuenta.BuscarMovimientoVenta(Principal.EmpCodigo, 3, "", "FECCOMPROBANTE", "", "", "", "", Miva, False)
                Cargar_Datos(dr)
            End If
            Me.txtBuscar.Focus()
        Else
            ' On uncheck, the supplier lists are cleared on top of what limpiar clears.
            Me.LstDetalle1.Items.Clear()
            Me.LstDetalle5.Items.Clear()
            limpiar()
        End If
    End Sub

    ''' <summary>
    ''' Picking a date drills into its entries. For titles other than "Libro Compras" and "Libro
    ''' Ventas", only Bandera_Gral changes and nothing is reloaded.
    ''' </summary>
    Private Sub LstDetalle3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle3.SelectedIndexChanged
        If OrdenFecha.Checked = True Then

            Bandera_Gral = 11
            Me.LstDetalle3.SelectedIndex = sender.selectedindex
            Dim Aux1 As String = Me.LstDetalle3.SelectedItem
            Dim dr As System.Data.SqlClient.SqlDataReader

            If Me.Text = "Libro Compras" Then
                ' The date text is compared as the trimmed string shown in LstDetalle3, with
                ' quotes doubled the same way as the supplier code.
                dr = funcionbuscarcuenta.BuscarMovimientoCompra(Principal.EmpCodigo, 2, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+' Nro.'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.FECCOMPROBANTE = '" + Replace(Aux1, "'", "''") + "' AND LC.CODEMPRESA", Miva, False)
                Cargar_Datos(dr)
            End If
            If Me.Text = "Libro Ventas" Then
                dr = funcionbuscarcuenta.BuscarMovimientoVenta(Principal.EmpCodigo, 2, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+' Nro.'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+', '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONVENTAS LC, CLIENTES P, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = P.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.FECCOMPROBANTE = '" + Replace(Aux1, "'", "''") + "' AND LC.CODEMPRESA", Miva, False)
                Cargar_Datos(dr)
            End If
        End If
        Me.txtBuscar.Focus()
    End Sub

End Class
