' Presents a lookup dialog over purchase or sales ledger entries: purchases when the form's Text
' is "Compras", sales otherwise. Three option buttons pick the ordering. Checking one clears the
' lists, runs the matching query through funcionbuscarcuenta and fills five parallel list boxes in
' Cargar_Datos, so the same index is the same row in every list. Typing in txtBuscar selects the
' first prefix match, any selection is mirrored to all lists, and the hidden LstDetalle4 code is
' copied into txtResultado. On closing, encontrado decides the DialogResult, and the chosen order
' and gradient colours go back to ElriVo.xml, which Configuraciones reads at Load.
Imports Funcion.Funcion
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO

Public Class BuscarLibroMCuenta
    Inherits System.Windows.Forms.Form

    Dim sentFuncion As New Funcion.Funcion
    Dim veces As Integer = 1
    Dim codusu As New Funcion.Funcion
    Dim MDI As New MDIContabilidad
    Dim contador As Integer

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
    ''' <summary>
    ''' Decides which lists FindMyString searches. The handlers here only ever set it to 0, which
    ''' enables the name-list and order-list searches.
    ''' </summary>
    Dim Bandera_Gral As Integer = 0
    Dim Direccion As Object
    Dim Tira As String
    ''' <summary>
    ''' Number of rows loaded by the last Cargar_Datos call; it is reset to 0 before each load.
    ''' </summary>
    Dim items As Integer = 0
    ''' <summary>
    ''' True when the last search or selection landed on a row. The Closing handler turns True into
    ''' OK and False into Cancel.
    ''' </summary>
    Dim encontrado As Boolean
    Dim funcionbuscarcuenta As New Funcion.Funcion
    ''' <summary>
    ''' Colour names captured by ColorChanged and written to the settings file on closing. They stay
    ''' Nothing until that handler has run.
    ''' </summary>
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Passed unchanged to every query call. The queries run during Load, so these must be set
    ''' before the form is shown.
    ''' </summary>
    Public Miva As Boolean = False
    Public MCuenta As Boolean = False

#Region "Skin Style"
    ''' <summary>
    ''' Builds the borderless chrome by hand: a 19-pixel title strip with caption and close button,
    ''' 2-pixel dark frame lines on the left, right and bottom edges, and two 12-pixel colour
    ''' pickers in opposite corners. Positions come from the current Size, so this must run after
    ''' InitializeComponent has set it. Images come from the resource set of the Madre type.
    ''' </summary>
    Public Sub Skin()
        Dim res As New System.Resources.ResourceManager(GetType(Madre))
        PanBtn.SuspendLayout()
        SuspendLayout()
        With ImagenEncabezado
            .Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
             Or AnchorStyles.Right), AnchorStyles)
            .Cursor = Cursors.Default
            .Image = CType(res.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
            .Location = New System.Drawing.Point(0, 0)
            .Name = "ImagenEncabezado"
            .Size = New System.Drawing.Size(Me.Size.Width, 19)
            .SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            .TabIndex = 5
            .TabStop = False
        End With

        With btnMaximizar1
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(res.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
            .Location = New System.Drawing.Point(18, 0)
            .Name = "btnMaximizar1"
            .Size = New System.Drawing.Size(19, 19)
            .SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            .TabIndex = 13
            .TabStop = False
        End With

        With btnCerrar
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(res.GetObject("btnCerrar.Image"), System.Drawing.Image)
            ' Placed 20 pixels in from the right edge, e.g. at x = 580 on a 600-wide form. It
            ' keeps the default top-left anchor, so it keeps that x if the form is resized later.
            .Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
            .Name = "btnCerrar"
            .Size = New System.Drawing.Size(20, 19)
            .SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            .TabIndex = 12
            .TabStop = False
        End With

        With btnMinimizar
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Cursor = Cursors.Arrow
            .Image = CType(res.GetObject("btnMinimizar.Image"), System.Drawing.Image)
            .Location = New System.Drawing.Point(0, 0)
            .Name = "btnMinimizar"
            .Size = New System.Drawing.Size(19, 19)
            .SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            .TabIndex = 10
            .TabStop = False
        End With

        With btnMaximizar2
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(res.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
            .Location = New System.Drawing.Point(18, 0)
            .Name = "btnMaximizar2"
            .Size = New System.Drawing.Size(19, 19)
            .TabIndex = 9
            .TabStop = False
            .Visible = False
        End With

        With PanBtn
            .Anchor = CType((AnchorStyles.Top Or AnchorStyles.Right), AnchorStyles)
            .Cursor = Cursors.Default
            .Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
            .Name = "PanBtn"
            .Size = New System.Drawing.Size(19, 19)
            .TabIndex = 14
        End With

        With lblNombre
            .Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            .ForeColor = System.Drawing.Color.White
            .Image = CType(res.GetObject("lblNombre.Image"), System.Drawing.Image)
            .Location = New System.Drawing.Point(20, 1)
            .Name = "lblNombre"
            .Size = New System.Drawing.Size(180, 16)
            .TabIndex = 16
            .Text = "Buscar Libros"
        End With

        With PictureBox6
            .BackColor = System.Drawing.Color.Transparent
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Cursor = Cursors.Default
            .Image = CType(res.GetObject("PictureBox6.Image"), System.Drawing.Image)
            .Location = New System.Drawing.Point(0, 0)
            .Name = "PictureBox6"
            .Size = New System.Drawing.Size(19, 19)
            .SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            .TabIndex = 15
            .TabStop = False
        End With


        With Linea1
            .Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Bottom) _
            Or AnchorStyles.Left), AnchorStyles)
            .BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
            .Cursor = Cursors.Default
            .Location = New System.Drawing.Point(0, 0)
            .Name = "Linea1"
            ' Height is read once here; the top-and-bottom anchor then stretches the line with the
            ' form.
            .Size = New System.Drawing.Size(2, Me.Height)
            .TabIndex = 272
        End With

        With Linea2
            .Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Bottom) _
            Or AnchorStyles.Right), AnchorStyles)
            .BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
            .Cursor = Cursors.SizeWE
            .Location = New System.Drawing.Point(Me.Width - 2, 0)
            .Name = "Linea2"
            .Size = New System.Drawing.Size(2, Me.Height)
            .TabIndex = 273
        End With

        With Linea3
            .Anchor = CType(((AnchorStyles.Bottom Or AnchorStyles.Left) _
            Or AnchorStyles.Right), AnchorStyles)
            .BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
            .Cursor = Cursors.SizeNS
            .Location = New System.Drawing.Point(0, Me.Height - 2)
            .Name = "Linea3"
            .Size = New System.Drawing.Size(Me.Width, 2)
            .TabIndex = 274
        End With
        ' Default start colour of the background gradient; Configuraciones may replace it with the
        ' saved colour at Load.
        TopLeftColor.Color = System.Drawing.Color.SteelBlue
        TopLeftColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        TopLeftColor.ForeColor = System.Drawing.Color.Cyan
        TopLeftColor.Location = New System.Drawing.Point(0, 19)
        TopLeftColor.Name = "TopLeftColor"
        TopLeftColor.Size = New System.Drawing.Size(12, 12)
        TopLeftColor.TabIndex = 277
        TopLeftColor.Text = "ColorPicker1"
        TopLeftColor.TextDisplayed = False

        BottomRightColor.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Right), AnchorStyles)
        BottomRightColor.Color = System.Drawing.Color.PapayaWhip
        BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        ' Sits 13 pixels in from the bottom-right corner so that its 12-pixel square stays inside
        ' the form.
        BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False

        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        Controls.Add(Me.Linea3)
        Controls.Add(Me.Linea2)
        Controls.Add(Me.Linea1)
        Controls.Add(Me.TopLeftColor)
        Controls.Add(Me.BottomRightColor)
        Controls.Add(Me.lblNombre)
        Controls.Add(Me.ImagenEncabezado)
        Controls.Add(Me.btnCerrar)
        ' With no system border, the frame lines and the title strip are the only visible edges.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None

        ' The load handlers test for "Compras" and "Ventas", and this default matches neither. If
        ' it is left in place, the sales query runs and the first option keeps its designer
        ' caption.
        Text = "Buscar Cuentas"
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' The gradient depends on both colours and on the client size, so every such change repaints
    ''' the whole form.
    ''' </summary>
    Private Sub TopLeftColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged
        Refresh()
    End Sub
    Private Sub BottomRightColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged
        Refresh()
    End Sub
    Private Sub BuscarLibroMCuenta_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged
        Refresh()
    End Sub
    Private Sub BuscarLibroCompra_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub


#End Region

    ''' <summary>
    ''' Skin must follow InitializeComponent because it positions controls from the designer size
    ''' and reconfigures TopLeftColor and BottomRightColor, which must already exist.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        Skin()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Keeps the names of both colours for the Closing handler to write to the settings file;
    ''' Configuraciones reads them back with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        Me.Refresh()
        ' Color.Name gives a known colour name such as "SteelBlue", or a hex ARGB string for a
        ' custom colour. That string is what gets saved.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient, TopLeftColor at the top-left and
    ''' BottomRightColor at the bottom-right. Base background painting is not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush = Nothing
        ' LinearGradientBrush throws on an empty rectangle, as when the form is minimised. The
        ' empty Catch lets that paint pass go unpainted instead of failing.
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, _
                BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed even when FillRectangle fails, which releases its GDI+
            ' resources.
            If Not (brush Is Nothing) Then
                brush.Dispose()
            End If
        End Try
    End Sub

    Private Sub BuscarLibroMCuenta_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub

    ''' <summary>
    ''' Selects the first item starting with searchString (ListBox.FindString ignores case) in
    ''' whichever lists the current order enables, and stores the outcome in encontrado. Each block
    ''' overwrites encontrado, so when several run the last one decides. Selecting an item starts
    ''' the SelectedIndexChanged cascade, which mirrors the row to every list and fills
    ''' txtResultado.
    ''' </summary>
    Private Sub FindMyString(ByVal searchString As String)
        Dim index As Integer
        ' Ensure we have a proper string to search for.
        If searchString <> String.Empty Then
            ' Find the item in the list and store the index to the item.
            If OrdenProveedor.Checked = True And (Bandera_Gral = 0 Or Bandera_Gral = 11) Then
                If LstDetalle1.Enabled = True Then
                    ' E.g. typing "gar" with items "Garcia, Ana" and "Gomez, Luis" returns index
                    ' 0.
                    index = LstDetalle1.FindString(searchString)
                    ' Determine if a valid index is returned. Select the item if it is valid.
                    If index <> ListBox.NoMatches Then
                        LstDetalle1.SetSelected(index, True)
                        encontrado = True
                    Else
                        encontrado = False
                    End If
                End If
            End If

            If OrdenFecha.Checked = True And (Bandera_Gral = 0 Or Bandera_Gral = 11) Then
                If LstDetalle3.Enabled = True Then
                    index = LstDetalle3.FindString(searchString)
                    If index <> ListBox.NoMatches Then
                        LstDetalle3.SetSelected(index, True)
                        encontrado = True
                    Else
                        encontrado = False
                    End If
                End If
            End If

            ' And binds tighter than Or, so this reads OrdenCodigo.Checked Or (Bandera_Gral <> 0
            ' And LstDetalle2.Enabled). Under the code order, the Enabled state is not tested.
            If OrdenCodigo.Checked = True Or Bandera_Gral <> 0 And LstDetalle2.Enabled = True Then
                index = LstDetalle2.FindString(searchString)
                If index <> ListBox.NoMatches Then
                    LstDetalle2.SetSelected(index, True)
                    encontrado = True
                Else
                    encontrado = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds all five lists from the reader so that row n of the result is item n in each.
    ''' Descripcion goes to LstDetalle1, NumCodigo to LstDetalle2, Orden to LstDetalle3, and Codigo
    ''' to both hidden lists 4 and 5. The reader is closed in Finally even if a row fails, and the
    ''' exception then reaches the option handler. encontrado is reset only after a complete load.
    ''' </summary>
    Public Sub Cargar_Datos(ByRef dr As SqlClient.SqlDataReader)
        Dim prov, codcon, orden, codigo As String
        Try
            items = 0
            LstDetalle1.Items.Clear()
            LstDetalle2.Items.Clear()
            LstDetalle3.Items.Clear()
            LstDetalle4.Items.Clear()
            LstDetalle5.Items.Clear()
            Do While (dr.Read())
                prov = dr.Item("Descripcion")
                codcon = dr.Item("NumCodigo")
                orden = dr.Item("Orden")
                codigo = dr.Item("Codigo")
                ' Values are trimmed, so a typed prefix matches without trailing blanks getting in
                ' the way.
                LstDetalle1.Items.Add(prov.Trim)
                LstDetalle2.Items.Add(codcon.Trim)
                LstDetalle3.Items.Add(orden.Trim)
                LstDetalle4.Items.Add(codigo.Trim)
                LstDetalle5.Items.Add(codigo.Trim)
                items = items + 1
            Loop
        Finally
            dr.Close()         'Cerramos el lector para liberar recursos...
        End Try
        encontrado = False
    End Sub

    ''' <summary>
    ''' Packs the outcome for the caller. CodBuscar takes txtResultado, which holds the Codigo of
    ''' the selected row. NumBuscarCuenta takes the same Codigo straight from LstDetalle4 and is
    ''' Nothing when no row is selected.
    ''' </summary>
    Public ReadOnly Property ResultadoBusqueda() As Contabilidad.Parametros
        Get
            Dim param As New Contabilidad.Parametros
            ' An empty result is replaced by "0" in the text box itself, so reading the property
            ' changes the form and CodBuscar is never empty.
            If txtResultado.Text.Length = 0 Then
                txtResultado.Text = 0
            End If
            param.CodBuscar = txtResultado.Text
            param.NumBuscarCuenta = LstDetalle4.SelectedItem
            Return param
        End Get
    End Property

    Private Sub txtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBuscar.KeyPress
        Dim CharAsc As Short
        CharAsc = Asc(e.KeyChar)

        ' Keys.Escape and Keys.Enter equal the character codes 27 and 13, so they can be compared
        ' with Asc of the typed character.
        If CharAsc = Keys.Escape Then
            ' Clearing encontrado first makes the Closing handler return Cancel.
            encontrado = False
            Me.Close()
        End If

        If CharAsc = Keys.Enter Then
            If encontrado = True Then
                ' Copies the Codigo of the selected row again before closing. Either way, the
                ' Closing handler turns encontrado into the DialogResult.
                txtResultado.Text = LstDetalle4.SelectedItem
                Form.ActiveForm.Close()
            Else : Form.ActiveForm.Close()
            End If
        End If

        ' A null character is swallowed so it never reaches the text box.
        If CharAsc = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' When True, the next txtBuscar change came from code, not typing. TextChanged then skips the
    ''' search, sets encontrado and clears the flag. Without it, writing a selected item into
    ''' txtBuscar would start a new prefix search and could move the selection.
    ''' </summary>
    Dim condicion As Boolean = True
    ''' <summary>
    ''' Text of the current row in the column the active order shows; it is written back to
    ''' txtBuscar after programmatic moves.
    ''' </summary>
    Dim auxtexto As String
    ''' <summary>
    ''' Shared by the three visible lists: it puts every list on the sender's index. Setting a list
    ''' to the index it already has raises no new event, so the nested calls stop once all five
    ''' agree. The change on LstDetalle4 then fills txtResultado.
    ''' </summary>
    Private Sub _SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle2.SelectedIndexChanged, LstDetalle1.SelectedIndexChanged, LstDetalle3.SelectedIndexChanged
        If OrdenProveedor.Checked Then
            auxtexto = LstDetalle1.SelectedItem
        End If
        If OrdenCodigo.Checked Then
            auxtexto = LstDetalle2.SelectedItem
        End If
        If OrdenFecha.Checked Then
            auxtexto = LstDetalle3.SelectedItem
        End If
        ' sender is late-bound here, so this relies on it being a ListBox.
        LstDetalle5.SelectedIndex = sender.SelectedIndex
        LstDetalle3.SelectedIndex = sender.SelectedIndex
        LstDetalle2.SelectedIndex = sender.SelectedIndex
        LstDetalle1.SelectedIndex = sender.SelectedIndex
        LstDetalle4.SelectedIndex = sender.SelectedIndex

        ' Focus returns to the search box so that typing can resume after a mouse selection.
        txtBuscar.Focus()
    End Sub

    ''' <summary>
    ''' Runs at the end of every cascade, so txtResultado always mirrors the Codigo of the current
    ''' row. With condicion True the search box is also rewritten, e.g. after the Down arrow it
    ''' shows the new row's text in the active column.
    ''' </summary>
    Private Sub LstDetalle4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstDetalle4.SelectedIndexChanged
        txtResultado.Text = LstDetalle4.SelectedItem
        If condicion Then
            txtBuscar.Text = auxtexto
        End If
    End Sub

    ''' <summary>
    ''' Click fires before DoubleClick. Raising condicion first keeps the resulting TextChanged from
    ''' searching and marks the row as found instead.
    ''' </summary>
    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle2.Click, LstDetalle1.Click, LstDetalle3.Click
        condicion = True
        txtBuscar.Text = sender.SelectedItem
    End Sub


    ''' <summary>
    ''' Typed text starts a search. A programmatic change only confirms the current row and re-arms
    ''' searching for the next keystroke.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged
        If condicion = False Then
            FindMyString(txtBuscar.Text)
        Else
            condicion = False
            encontrado = True
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move LstDetalle1 only, and because the lists are parallel the cascade moves the
    ''' others. With no selection (index -1), Up does nothing and Down selects row 0. At the last
    ''' row Down stops, e.g. with 5 items index 4 stays.
    ''' </summary>
    Private Sub txtBuscar_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyUp
        If e.KeyCode = Keys.Up Then
            If LstDetalle1.SelectedIndex > 0 Then
                condicion = True
                LstDetalle1.SetSelected(LstDetalle1.SelectedIndex - 1, True)
            End If
        End If

        If e.KeyCode = Keys.Down Then
            If LstDetalle1.Items.Count - 1 > LstDetalle1.SelectedIndex Then
                condicion = True
                LstDetalle1.SetSelected(LstDetalle1.SelectedIndex + 1, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Visits only the direct children of elControl, not controls inside panels or group boxes. It
    ''' attaches Salir to each KeyPress and applies the shared font sizes and colours by exact
    ''' runtime type name. A subclass of TextBox other than TxtConta therefore keeps its own style.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim funciones As New Funcion.Funcion
        Dim Tam1, Tam2, Tam3, Tam4 As Single
        Dim ctrlForm As System.Windows.Forms.Control

        ' Each configured size is enlarged by a quarter point, e.g. 8 becomes 8.25.
        Tam1 = TAMANO1 + 0.25 : Tam2 = TAMANO2 + 0.25 : Tam3 = TAMANO3 + 0.25 : Tam4 = TAMANO4 + 0.25

        For Each ctrlForm In elControl.Controls
            AddHandler ctrlForm.KeyPress, AddressOf Salir
            If ctrlForm.GetType.Name = "TextBox" Or ctrlForm.GetType.Name = "RadioButton" Or ctrlForm.GetType.Name = "TxtConta" Or ctrlForm.GetType.Name = "ComboBox" Then
                ctrlForm.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlForm.ForeColor = Color.FromArgb(funciones.ColorRed(CONCOLOR1), funciones.ColorGreen(CONCOLOR1), funciones.ColorBlue(CONCOLOR1))
            End If
            If ctrlForm.GetType.Name = "Label" Or ctrlForm.GetType.Name = "GroupBox" Then
                ctrlForm.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlForm.ForeColor = Color.FromArgb(funciones.ColorRed(CONCOLOR2), funciones.ColorGreen(CONCOLOR2), funciones.ColorBlue(CONCOLOR2))
            End If
            If ctrlForm.GetType.Name = "CheckBox" Then
                ctrlForm.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlForm.ForeColor = Color.FromArgb(funciones.ColorRed(CONCOLOR4), funciones.ColorGreen(CONCOLOR4), funciones.ColorBlue(CONCOLOR4))
            End If

            If ctrlForm.GetType.Name = "Button" Then
                ctrlForm.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctrlForm.ForeColor = Color.FromArgb(funciones.ColorRed(CONCOLOR3), funciones.ColorGreen(CONCOLOR3), funciones.ColorBlue(CONCOLOR3))
            End If

        Next
    End Sub

    ''' <summary>
    ''' Escape on any direct child closes the dialog as a cancel. For txtBuscar this runs alongside
    ''' txtBuscar_KeyPress, which handles Escape the same way.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim CharAsc As Short
        CharAsc = Asc(e.KeyChar)
        If CharAsc = Keys.Escape Then
            encontrado = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the running assembly and applies this form's entries
    ''' under configuration/Usuario: the saved order and the two gradient colours. Checking an
    ''' option here fires its CheckedChanged handler, so this call runs the first query; a missing
    ''' or unknown order value leaves the lists empty. Every add node there must carry key and value
    ''' attributes, and a missing file or Usuario element throws.
    ''' </summary>
    Public Sub Configuraciones()
        Dim rutaEnsamblado, carpeta As String
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        rutaEnsamblado = ensamblado.Location
        carpeta = rutaEnsamblado
        carpeta = Path.GetDirectoryName(rutaEnsamblado)
        Dim fichero As FileInfo = New FileInfo(carpeta & "\ElriVo.xml")
        Dim documentoXml As XmlDocument = New XmlDocument

        documentoXml.Load(fichero.FullName)

        ' Comments and other non-add children are skipped by the Name test below.
        For Each nodo As XmlNode In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroMCuenta" Then

                    ' Values "1", "2" and "3" map to OrdenProveedor, OrdenCodigo and OrdenFecha,
                    ' the same codes the Closing handler writes.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        OrdenProveedor.Checked = True
                    End If
                    If nodo.Attributes.GetNamedItem("value").Value = "2" Then
                        OrdenCodigo.Checked = True
                    End If
                    If nodo.Attributes.GetNamedItem("value").Value = "3" Then
                        OrdenFecha.Checked = True
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroMCuentaColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroMCuentaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets the DialogResult from encontrado first, then rewrites this form's entries in
    ''' ElriVo.xml: the checked order as 1, 2 or 3, and the names held in Color1 and Color2. Only
    ''' existing add nodes are updated; nothing is added for an absent key. The whole document is
    ''' saved back to the same file.
    ''' </summary>
    Private Sub BuscarLibroMCuenta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim rutaEnsamblado, carpeta As String

        If encontrado = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else : Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        rutaEnsamblado = ensamblado.Location
        carpeta = rutaEnsamblado
        carpeta = Path.GetDirectoryName(rutaEnsamblado)
        Dim fichero As FileInfo = New FileInfo(carpeta & "\ElriVo.xml")
        Dim documentoXml As XmlDocument = New XmlDocument

        documentoXml.Load(fichero.FullName)

        For Each nodo As XmlNode In documentoXml("configuration")("Usuario")

            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroMCuenta" Then
                    If OrdenProveedor.Checked = True Then nodo.Attributes.GetNamedItem("value").Value = "1"
                    If OrdenCodigo.Checked = True Then nodo.Attributes.GetNamedItem("value").Value = "2"
                    If OrdenFecha.Checked = True Then nodo.Attributes.GetNamedItem("value").Value = "3"
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroMCuentaColor1" Then
                    ' Color1 holds whatever ColorChanged last captured, so the saved name follows
                    ' the picker's latest change.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarLibroMCuentaColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        documentoXml.Save(fichero.FullName)


    End Sub

    ''' <summary>
    ''' Order matters here. Styles and Escape handling are attached first and the two code lists are
    ''' hidden. Configuraciones then checks the saved option, which runs the query. The first option
    ''' is relabelled for the mode afterwards.
    ''' </summary>
    Private Sub BuscarLibroMCuenta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me) : txtBuscar.Text = "" : txtResultado.Text = ""
        LstDetalle4.Visible = False : LstDetalle5.Visible = False
        Configuraciones()
        If Me.Text = "Compras" Then
            ' The & marks the access-key letter of the caption.
            OrdenProveedor.Text = "&Proveedor"
        ElseIf Me.Text = "Ventas" Then
            OrdenProveedor.Text = "&Clientes"
        End If
    End Sub

    ''' <summary>
    ''' Clears the lists and both text boxes before a reload. LstDetalle1 and LstDetalle5 survive
    ''' while the name order is checked, and LstDetalle3 while the date order is checked; lists 2
    ''' and 4 are always cleared. Clearing txtBuscar goes through TextChanged, which with condicion
    ''' False runs an empty search that changes nothing.
    ''' </summary>
    Public Sub limpiar()
        If OrdenProveedor.Checked = False Then
            LstDetalle1.Items.Clear()
            LstDetalle5.Items.Clear()
        End If
        LstDetalle2.Items.Clear()
        If OrdenFecha.Checked = False Then
            LstDetalle3.Items.Clear()
        End If
        LstDetalle4.Items.Clear()
        txtBuscar.Text = ""
        txtResultado.Text = ""

    End Sub

    ''' <summary>
    ''' Checking resets Bandera_Gral to 0 and loads rows with order code 1, keyed on the provider or
    ''' client number. Unchecking, when another option takes over, only empties the lists.
    ''' </summary>
    Private Sub OrdenProveedor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrdenProveedor.CheckedChanged
        Dim sqldr As SqlDataReader
        If OrdenProveedor.Checked = True Then
            Bandera_Gral = 0
            limpiar()
            If Me.Text = "Compras" Then
                ' The arguments are SQL fragments: key column, voucher type joined to number,
                ' surname and name joined by a comma, ordering column, FROM list, and a join text
                ' ending on a bare LC.CODEMPRESA, which is not a complete condition on its own.
                ' Miva and MCuenta pass through unchanged.
                sqldr = funcionbuscarcuenta.BuscarMovimientoCompra(EmpCodigo, 1, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+',  '+RTRIM(P.NOMBRE)", "P.NUMPROVEEDOR", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Me.Miva, Me.MCuenta)
                Cargar_Datos(sqldr)
            Else
                ' Same shape on the sales tables; this branch runs for any Text other than
                ' "Compras".
                sqldr = funcionbuscarcuenta.BuscarMovimientoVenta(EmpCodigo, 1, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(C.APELLIDO)+',  '+RTRIM(C.NOMBRE)", "C.NUMCLIENTE", "CONVENTAS LC, CLIENTES C, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = C.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Me.Miva, Me.MCuenta)
                Cargar_Datos(sqldr)
            End If
            txtBuscar.Focus()
        Else ' OrdenProveedor.Checked = False
            LstDetalle3.Items.Clear()
            limpiar()
        End If
    End Sub
    ''' <summary>
    ''' Loads rows with order code 2, keyed on the voucher number. Unlike the other two options, it
    ''' leaves Bandera_Gral as it is.
    ''' </summary>
    Private Sub OrdenCodigo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrdenCodigo.CheckedChanged
        Dim sqldr As SqlDataReader

        If OrdenCodigo.Checked = True Then
            limpiar()
            If Me.Text = "Compras" Then
                sqldr = funcionbuscarcuenta.BuscarMovimientoCompra(EmpCodigo, 2, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+',  '+RTRIM(P.NOMBRE)", "LC.NUMCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Me.Miva, Me.MCuenta)
                Cargar_Datos(sqldr)
            Else
                sqldr = funcionbuscarcuenta.BuscarMovimientoVenta(EmpCodigo, 2, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(C.APELLIDO)+',  '+RTRIM(C.NOMBRE)", "LC.NUMCOMPROBANTE", "CONVENTAS LC, CLIENTES C, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = C.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Me.Miva, Me.MCuenta)
                Cargar_Datos(sqldr)
            End If
            txtBuscar.Focus()
        Else ' OrdenCodigo.Checked = False
            LstDetalle1.Items.Clear()
            LstDetalle5.Items.Clear()
            LstDetalle3.Items.Clear()
            limpiar()
        End If
    End Sub

    ''' <summary>
    ''' The Click that comes before a double-click has already put the row in txtBuscar, so this
    ''' assignment usually changes nothing. encontrado stays as that Click left it, normally True,
    ''' so Closing returns OK.
    ''' </summary>
    Private Sub _DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstDetalle2.DoubleClick, LstDetalle1.DoubleClick, LstDetalle3.DoubleClick
        txtBuscar.Text = sender.SelectedItem
        txtBuscar.Focus()
        Form.ActiveForm.Close()
    End Sub

    ''' <summary>
    ''' Loads rows with order code 3, keyed on the voucher date. Its unchecked branch leaves
    ''' LstDetalle3 for limpiar to clear.
    ''' </summary>
    Private Sub OrdenFecha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrdenFecha.CheckedChanged
        Dim sqldr As SqlDataReader
        If OrdenFecha.Checked = True Then
            limpiar()
            Bandera_Gral = 0
            If Me.Text = "Compras" Then
                sqldr = funcionbuscarcuenta.BuscarMovimientoCompra(EmpCodigo, 3, "LC.CODCONCOMPRA", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(P.APELLIDO)+',  '+RTRIM(P.NOMBRE)", "LC.FECCOMPROBANTE", "CONCOMPRAS LC, PROVEEDOR P, TIPOCOMPROBANTE TC", "LC.CODPROVEEDOR = P.CODPROVEEDOR AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Me.Miva, Me.MCuenta)
                Cargar_Datos(sqldr)
            Else
                sqldr = funcionbuscarcuenta.BuscarMovimientoVenta(EmpCodigo, 3, "LC.CODCONVENTAS", "RTRIM(TC.DESCOMPROBANTE)+'-'+RTRIM(LC.NUMCOMPROBANTE)", "RTRIM(C.APELLIDO)+',  '+RTRIM(C.NOMBRE)", "LC.FECCOMPROBANTE", "CONVENTAS LC,CLIENTES C, TIPOCOMPROBANTE TC", "LC.CODCLIENTE = C.CODCLIENTE AND LC.CODCOMPROBANTE = TC.CODCOMPROBANTE AND LC.CODEMPRESA", Me.Miva, Me.MCuenta)
                Cargar_Datos(sqldr)
            End If
            txtBuscar.Focus()
        Else  ' OrdenFecha.Checked = False
            LstDetalle1.Items.Clear()
            LstDetalle5.Items.Clear()
            limpiar()
        End If
    End Sub

End Class
