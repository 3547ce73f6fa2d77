' A borderless search dialog loads chart-of-accounts rows from a SqlDataReader into four parallel
' list boxes: description, number, subaccount, and a hidden code list. Three radio buttons choose
' the sort order passed to funcionbuscarcuenta.BuscarCuenta and which list the type-ahead box
' searches. Selecting in any list moves the other lists to the same index. Enter or Escape closes
' the form, and the Closing handler turns the encontrado flag into DialogResult. Closing also
' writes the chosen order and the two gradient colours into ElriVo.xml next to the assembly, which
' Configuraciones reads back on Load. The caller then reads ResultadoBusqueda.
Option Explicit On 

Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Public Class BuscarCuenta
    Inherits System.Windows.Forms.Form
    Private sentFuncion As New Funcion.Funcion
    Dim veces As Integer = 1
    Dim codusu As New Funcion.Funcion
    Dim MDI As New MDIContabilidad

    Private b As Integer

    ''' <summary>
    ''' These fields are declared without As, so they are typed Object and every property access on
    ''' them in Skin is late-bound.
    ''' </summary>
    Private ImagenEncabezado = New PictureBox
    Private btnMaximizar1 = New PictureBox
    Private btnCerrar = New PictureBox
    Private btnMinimizar = New PictureBox
    Private btnMaximizar2 = New PictureBox
    Private PanBtn = New Panel
    Private lblNombre = New Label
    Private PictureBox6 = New PictureBox
    Private Linea1 = New Label
    Private Linea2 = New Label
    Private Linea3 = New Label


    Dim dr As System.Data.SqlClient.SqlDataReader
    ''' <summary>
    ''' This value is appended to Principal.EmpCodigo in each BuscarCuenta query, so it affects only
    ''' loads made after CargarConoSinAsentables sets it.
    ''' </summary>
    Private ConoSinAsentables As String
    Private Direccion
    Private Tira As String
    ''' <summary>
    ''' Counts the rows added by the latest Cargar_Datos call; it is reset to 0 at the start of each
    ''' load.
    ''' </summary>
    Private items As Integer = 0
    Private encontrado As Boolean ' Bandera que indica si se consiguió el string 
    ''' <summary>
    ''' These hold the colour names taken from the pickers in ColorChanged; BuscarCuenta_Closing
    ''' writes them to ElriVo.xml.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    Private funcionbuscarcuenta As New Funcion.Funcion
    ''' <summary>
    ''' Set to 1 by txtBuscar_TextChanged and to 0 by txtBuscar_KeyUp. While it is 1,
    ''' _SelectedIndexChanged leaves txtBuscar alone, so a selection made by the search does not
    ''' overwrite the partly typed text.
    ''' </summary>
    Private cond As Integer = 0

    ''' <summary>
    ''' Skin must run after InitializeComponent, because it reads Size and configures TopLeftColor
    ''' and BottomRightColor, which are created there.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '«Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        '«Agregue cualquier inicialización después de la llamada a InitializeComponent().
        Skin()
    End Sub

    ''' <summary>
    ''' Builds the custom title bar and border strips, positioning them from the form's current
    ''' Size. Only the controls passed to Controls.Add at the end appear on the form.
    ''' </summary>
    Public Sub Skin()
        ' Images are read from the resources of the Madre type under keys such as
        ' "ImagenEncabezado.Image".
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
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
        ' The header starts at the full form width, and its Left and Right anchors keep it
        ' stretched when the form is resized.
        ImagenEncabezado.Size = New System.Drawing.Size(Size.Width, 19)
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
        ' Placing the 20-pixel-wide close box at Size.Width - 20 puts it flush with the right
        ' edge: a 400-pixel form gives x = 380.
        btnCerrar.Location = New System.Drawing.Point(Size.Width - 20, 0)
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
        PanBtn.Location = New System.Drawing.Point(Size.Width - 19, 0)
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
        lblNombre.Text = "Buscar Cuentas"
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
        ' Linea1, Linea2 and Linea3 are 2-pixel dark strips for the left, right and bottom edges;
        ' their anchors keep them on those edges as the form resizes.
        Linea1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Size.Height)
        Linea1.TabIndex = 272
        '
        'Linea2
        '
        Linea2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        Linea2.Location = New System.Drawing.Point(Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Size.Height)
        Linea2.TabIndex = 273
        '
        'Linea3
        '
        Linea3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Linea3.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        ' At Size.Height - 2 with height 2, the strip covers the last two pixel rows of the form.
        Linea3.Location = New System.Drawing.Point(0, Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Size.Width, 2)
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
        ' Size.Width - 13 for a 12-pixel control leaves a one-pixel margin from the right and
        ' bottom edges.
        BottomRightColor.Location = New System.Drawing.Point(Size.Width - 13, Size.Height - 13)
        BottomRightColor.Name = "BottomRightColor"
        BottomRightColor.Size = New System.Drawing.Size(12, 12)
        BottomRightColor.TabIndex = 278
        BottomRightColor.Text = "ColorPicker1"
        BottomRightColor.TextDisplayed = False
        '
        'Formulario
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(230, 230, 230)
        ' With FormBorderStyle set to None below, the client area is the whole window, so the
        ' custom bar and strips replace the system frame.
        Me.ClientSize = New System.Drawing.Size(Size.Width, Size.Height)
        Me.Controls.Add(Linea3)
        Me.Controls.Add(Linea2)
        Me.Controls.Add(Linea1)
        Me.Controls.Add(TopLeftColor)
        Me.Controls.Add(BottomRightColor)
        Me.Controls.Add(lblNombre)
        Me.Controls.Add(ImagenEncabezado)
        Me.Controls.Add(btnCerrar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Buscar Cuentas"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Refresh repaints the gradient with the new colour right away. The Color.Name values are kept
    ''' for the closing handler; for colours that are not named, Color.Name is the hexadecimal ARGB
    ''' text.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor to BottomRightColor.
    ''' ForwardDiagonal runs from the top-left to the bottom-right corner, so each picker sits on
    ''' its own colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)

        Dim gradientBrush As Brush

        Try
            gradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush( _
            Me.ClientRectangle, TopLeftColor.Color, _
            BottomRightColor.Color, _
            Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(gradientBrush, Me.ClientRectangle)
        Catch
            'Ok, maybe the ClientRectangle was Empty, 
            'or the gradient failed for some other reason.
            'There's not really much that we can do about it so
            'just let the base class handle the painting.
            'This is most likely to occur at design time.
        Finally
            ' gradientBrush stays Nothing when the LinearGradientBrush constructor throws, for
            ' example on an empty ClientRectangle.
            If Not gradientBrush Is Nothing Then
                gradientBrush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The brush is built from the whole ClientRectangle, so a full Refresh is needed after
    ''' resizing. Otherwise only the newly exposed strips would be repainted, and they would not
    ''' match the rest of the gradient.
    ''' </summary>
    Private Sub BuscarCuenta_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Searches only the list that matches the checked order. ListBox.FindString returns the first
    ''' item that starts with the text, ignoring case, so typing "ca" selects the first entry
    ''' beginning with "Ca". Selecting it raises _SelectedIndexChanged, which moves the other three
    ''' lists to the same row. An empty string changes neither the selection nor encontrado.
    ''' </summary>
    Private Sub FindMyString(ByVal searchString As String)

        ' Ensure that a search string has been provided.
        If searchString <> String.Empty Then
            ' Find the first item in the ListBox that matches.
            ' the provided string. Demostracion
            If ordenDescripcion.Checked = True Then
                Dim foundIndex1 As Integer = lstDetalle1.FindString(searchString)
                ' Determine whether a matching item was located.
                If foundIndex1 <> ListBox.NoMatches Then

                    ' Make the located item selected.

                    lstDetalle1.SetSelected(foundIndex1, True)

                    ' A true value lets Enter copy the code into txtResultado, and it makes the
                    ' closing handler report OK.
                    encontrado = True


                Else
                    encontrado = False


                End If

            End If

            If ordenCodigo.Checked = True Then
            Dim foundIndex2 As Integer = lstDetalle2.FindString(searchString)
            ' Determine whether a matching item was located.
            If foundIndex2 <> ListBox.NoMatches Then

                ' Make the located item selected.

                lstDetalle2.SetSelected(foundIndex2, True)


                encontrado = True

            Else
                encontrado = False

            End If
        End If

        If ordenSubCuenta.Checked = True Then
            Dim foundIndex3 As Integer = lstDetalle3.FindString(searchString)
            ' Determine whether a matching item was located.
            If foundIndex3 <> ListBox.NoMatches Then

                ' Make the located item selected.

                lstDetalle3.SetSelected(foundIndex3, True)

                encontrado = True

            Else
                encontrado = False
            End If
        End If
        End If

    End Sub

    ''' <summary>
    ''' Appends the trimmed fields of every row to the four lists in the same order, so index i
    ''' refers to the same account in each list; the other handlers rely on this. The lists are not
    ''' cleared here, which is why callers run limpiar first. The reader must return columns named
    ''' DesCuenta, NumCuenta, SubCuenta and CodCuenta. CStr on a DBNull field throws, and that
    ''' exception passes to the caller after Finally runs. At the end, encontrado is reset to False.
    ''' </summary>
    Sub Cargar_Datos(ByRef dr As System.Data.SqlClient.SqlDataReader)

        Dim Des As String
        Dim num As String
        Dim subcuen As String
        Dim cuenta As String



        Try

            items = 0
            While dr.Read
                Des = CStr(dr("DesCuenta"))
                num = CStr(dr("NumCuenta"))
                subcuen = CStr(dr("SubCuenta"))
                cuenta = CStr(dr("CodCuenta"))
                lstDetalle1.Items.Add(Des.Trim)
                lstDetalle2.Items.Add(num.Trim)
                lstDetalle3.Items.Add(subcuen.Trim)
                lstDetalle4.Items.Add(cuenta.Trim)

                items = items + 1
            End While


        Finally

            ' The Finally block closes the reader even when a conversion in the loop throws.
            dr.Close()


        End Try

        'Se inicializa la operación
        encontrado = False
    End Sub
    ''' <summary>
    ''' Builds a new Parametros from the selected rows of the hidden code list and the number list.
    ''' Because the lists are kept in step, both values belong to the same account.
    ''' </summary>
    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get
            Dim Resultado As New Parametros

            Resultado.CodBuscarCuenta = CStr(lstDetalle4.SelectedItem)
            Resultado.NumBuscarCuenta = CStr(lstDetalle2.SelectedItem)
            Return Resultado
        End Get
    End Property

    ''' <summary>
    ''' This handler is wired to the form and its main controls. Escape, whose key code 27 equals
    ''' the ASCII ESC character, clears encontrado so that closing reports Cancel. A NUL character
    ''' is swallowed.
    ''' </summary>
    Private Sub txtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress, txtResultado.KeyPress, txtBuscar.KeyPress, lstDetalle1.KeyPress, lstDetalle2.KeyPress, lstDetalle3.KeyPress, lstDetalle4.KeyPress, TopLeftColor.KeyPress, BottomRightColor.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Escape Then encontrado = False : Me.Close()
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Copies the sender's index into all four lists; the change in lstDetalle4 updates
    ''' txtResultado through its own handler. When cond is 0, as after arrow keys or a click, the
    ''' selected text of the list for the current order goes into txtBuscar. That raises
    ''' TextChanged, which searches again. Focus returns to txtBuscar so the user can keep typing.
    ''' </summary>
    Private Sub _SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDetalle2.SelectedIndexChanged, lstDetalle1.SelectedIndexChanged, lstDetalle3.SelectedIndexChanged
        Dim obj As Object = sender

        lstDetalle1.SelectedIndex = obj.selectedindex
        lstDetalle2.SelectedIndex = obj.SelectedIndex
        lstDetalle3.SelectedIndex = obj.SelectedIndex
        lstDetalle4.SelectedIndex = obj.SelectedIndex

        If ordenDescripcion.Checked = True Then
            If cond = 0 Then
                txtBuscar.Text = lstDetalle1.SelectedItem
            End If
        ElseIf ordenCodigo.Checked = True Then
            If cond = 0 Then
                txtBuscar.Text = lstDetalle2.SelectedItem
            End If

        ElseIf ordenSubCuenta.Checked = True Then
            If cond = 0 Then
                txtBuscar.Text = lstDetalle3.SelectedItem
            End If
        End If

        txtBuscar.Focus()
    End Sub

    ''' <summary>
    ''' Shows the code of the account in the row the lists are synchronised to.
    ''' </summary>
    Private Sub lstDetalle4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDetalle4.SelectedIndexChanged
        txtResultado.Text = lstDetalle4.SelectedItem

    End Sub

    ''' <summary>
    ''' Copying the selected item of the list for the checked order into txtBuscar raises
    ''' TextChanged, which searches again for that exact text; the clicked row is then selected
    ''' again.
    ''' </summary>
    Private Sub _Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDetalle2.Click, lstDetalle1.Click, lstDetalle3.Click
        Dim obj As Object = sender
        ' The clicked index is saved before the search that the txtBuscar assignment triggers can
        ' move the selection.
        Dim indice As Integer = obj.SelectedIndex
        If ordenDescripcion.Checked = True Then
            obj = lstDetalle1
        ElseIf ordenCodigo.Checked = True Then
            obj = lstDetalle2
        ElseIf ordenSubCuenta.Checked = True Then
            obj = lstDetalle3
        End If
        txtBuscar.Text = obj.SelectedItem
        ' Restoring only lstDetalle1 is enough, because its SelectedIndexChanged moves the other
        ' lists. For example, click row 5 when rows 3 and 5 share a description: the text search
        ' selects row 3, and this line puts the selection back on row 5.
        lstDetalle1.SelectedIndex = indice
        txtBuscar.Focus()

    End Sub

    ''' <summary>
    ''' cond is set to 1 before searching, so the selection change the search causes does not write
    ''' the full item back into txtBuscar and replace what the user typed.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged
        cond = 1
        Me.FindMyString(txtBuscar.Text)
    End Sub

    ''' <summary>
    ''' Both branches close the active form, which is this dialog while it has focus. The only
    ''' difference is that a successful search first copies the code into txtResultado. The
    ''' DialogResult is decided later, in the Closing handler.
    ''' </summary>
    Private Sub lstDetalle1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstDetalle1.KeyUp, lstDetalle2.KeyUp, lstDetalle3.KeyUp
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then

            If encontrado = True Then
                txtResultado.Text = lstDetalle4.SelectedItem
                ActiveForm.Close()
            Else
                ActiveForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' cond is reset to 0 first, so arrow navigation copies the newly selected row into txtBuscar.
    ''' </summary>
    Private Sub txtBuscar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyUp
        cond = 0

        ' The arrows always move lstDetalle1, whatever the order, and the synchronising handler
        ' moves the others. Up does nothing at index 0 or with no selection (-1).
        If e.KeyCode = System.Windows.Forms.Keys.Up Then
            If lstDetalle1.SelectedIndex > 0 Then

                lstDetalle1.SetSelected(lstDetalle1.SelectedIndex - 1, True)

            End If
        End If

        If e.KeyCode = System.Windows.Forms.Keys.Down Then
            ' With no selection the index is -1, so with at least one item Count - 1 > -1 holds
            ' and Down selects row 0. On the last row the test fails and the selection stays.
            If lstDetalle1.Items.Count - 1 > lstDetalle1.SelectedIndex Then

                lstDetalle1.SetSelected(lstDetalle1.SelectedIndex + 1, True)

            End If

        End If

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            If encontrado = True Then
                txtResultado.Text = lstDetalle4.SelectedItem
                ActiveForm.Close()
            Else
                ActiveForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly and scans the add elements under
    ''' configuration/Usuario. For BuscarCuenta, the value "1", "2" or "3" checks the matching order
    ''' button, and that button's CheckedChanged reloads the lists; any other value keeps the order
    ''' set in Load. A missing file makes Load throw. An add element without a key or value
    ''' attribute makes GetNamedItem return Nothing, and reading its Value then throws.
    ''' </summary>
    Sub Configuraciones()

        Dim assem As Assembly = Assembly.GetExecutingAssembly
        Dim path As String = assem.Location
        Dim strdir As String = path
        strdir = System.IO.Path.GetDirectoryName(path)

        Dim fileXML As New FileInfo(strdir & "\ElriVo.xml")


        Dim xmlDoc As New XmlDocument
        ' With no resolver, external resources such as a referenced DTD are not fetched while
        ' loading.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(fileXML.FullName)
        Dim Nodo As XmlNode
        For Each Nodo In xmlDoc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarCuenta" Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        ordenDescripcion.Checked = True
                    End If
                    If Nodo.Attributes.GetNamedItem("value").Value = "2" Then
                        ordenCodigo.Checked = True
                    End If
                    If Nodo.Attributes.GetNamedItem("value").Value = "3" Then
                        ordenSubCuenta.Checked = True
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarCuentaColor1" Then
                    ' ColorDesdeNombre rebuilds the colour from the name the closing handler stored
                    ' from Color.Name.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarCuentaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    
    ''' <summary>
    ''' Sets DialogResult from encontrado, so Enter after a failed search and Escape both give
    ''' Cancel. It then reloads ElriVo.xml and writes the current order ("1", "2" or "3") and the
    ''' stored colour names into the matching add elements before saving the file. These settings
    ''' are saved on every close, whatever the result.
    ''' </summary>
    Private Sub BuscarCuenta_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing

        If encontrado = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        Dim assem As Assembly = Assembly.GetExecutingAssembly
        Dim path As String = assem.Location
        Dim strdir As String = path
        strdir = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As New FileInfo(strdir & "\ElriVo.xml")

        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(fileXML.FullName)
        Dim Nodo As XmlNode
        For Each Nodo In xmlDoc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarCuenta" Then
                    If ordenDescripcion.Checked = True Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    End If
                    If ordenCodigo.Checked = True Then
                        Nodo.Attributes.GetNamedItem("value").Value = "2"
                    End If
                    If ordenSubCuenta.Checked = True Then
                        Nodo.Attributes.GetNamedItem("value").Value = "3"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarCuentaColor1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "BuscarCuentaColor2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save overwrites the same file that Configuraciones reads on the next Load.
        xmlDoc.Save(fileXML.FullName)
    End Sub

    ''' <summary>
    ''' The steps run in this order: clear the text boxes, check the description order (which loads
    ''' the lists if it was not already checked), apply fonts and colours, hide the code list, and
    ''' finally let Configuraciones override the order and colours. If the saved order is "2", the
    ''' lists are loaded by description first and then reloaded by number.
    ''' </summary>
    Private Sub BuscarCuenta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtResultado.Text = ""
        txtBuscar.Text = ""
        ordenDescripcion.Checked = True
        AsignarEventos(Me)
        lstDetalle4.Visible = False
        Configuraciones()

    End Sub
    ''' <summary>
    ''' Visits only the direct children of elControl, without recursing into containers. Each child
    ''' gets the Salir KeyPress handler, plus a font size and colour chosen by its exact runtime
    ''' type name. Sizes are the Principal values plus 0.25 points, and each colour is rebuilt from
    ''' its Principal.CONCOLOR setting through ColorRed, ColorGreen and ColorBlue. Handlers are
    ''' added on every call; Load makes the only call.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFuncion As New Funcion.Funcion
        Dim pTamano1 As Single = Principal.TAMANO1 + 0.25
        Dim pTamano2 As Single = Principal.TAMANO2 + 0.25
        Dim pTamano3 As Single = Principal.TAMANO3 + 0.25
        Dim pTamano4 As Single = Principal.TAMANO4 + 0.25

        For Each elc As Control In elControl.Controls

            AddHandler elc.KeyPress, AddressOf Salir
            ' Matching on GetType.Name means a subclass with a different name gets no styling,
            ' unless it is listed, as TxtConta is.
            If elc.GetType.Name = "TextBox" Or elc.GetType.Name = "RadioButton" Or elc.GetType.Name = "TxtConta" Or elc.GetType.Name = "ComboBox" Then
                elc.Font = New System.Drawing.Font("Microsoft Sans Serif", pTamano1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                elc.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR1), sentFuncion.ColorGreen(Principal.CONCOLOR1), sentFuncion.ColorBlue(Principal.CONCOLOR1))
            End If
            If elc.GetType.Name = "Label" Or elc.GetType.Name = "GroupBox" Then
                elc.Font = New System.Drawing.Font("Microsoft Sans Serif", pTamano2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                elc.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR2), sentFuncion.ColorGreen(Principal.CONCOLOR2), sentFuncion.ColorBlue(Principal.CONCOLOR2))
            End If
            If elc.GetType.Name = "CheckBox" Then
                elc.Font = New System.Drawing.Font("Microsoft Sans Serif", pTamano1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                elc.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR4), sentFuncion.ColorGreen(Principal.CONCOLOR4), sentFuncion.ColorBlue(Principal.CONCOLOR4))
            End If
            If elc.GetType.Name = "Button" Then
                elc.Font = New System.Drawing.Font("Microsoft Sans Serif", pTamano3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                elc.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR3), sentFuncion.ColorGreen(Principal.CONCOLOR3), sentFuncion.ColorBlue(Principal.CONCOLOR3))
            End If


        Next
    End Sub

    ''' <summary>
    ''' Attached to each top-level control by AsignarEventos; it repeats the Escape handling of
    ''' txtBuscar_KeyPress.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then encontrado = False : Me.Close()
    End Sub

    ''' <summary>
    ''' Empties all four lists together so they stay parallel. Clearing txtBuscar raises
    ''' TextChanged, and FindMyString does nothing with an empty string.
    ''' </summary>
    Public Sub limpiar()
        lstDetalle1.Items.Clear()
        lstDetalle2.Items.Clear()
        lstDetalle3.Items.Clear()
        lstDetalle4.Items.Clear()
        txtBuscar.Text = ""
        txtResultado.Text = ""
    End Sub
    ''' <summary>
    ''' Store the suffix before the form loads, because the first query runs during Load.
    ''' </summary>
    Public Sub CargarConoSinAsentables(ByVal ConoSinAsen As String)
        ConoSinAsentables = ConoSinAsen
    End Sub

    ''' <summary>
    ''' CheckedChanged is raised when a button becomes unchecked as well as when it becomes checked,
    ''' so switching order can run two of these handlers. Each starts with limpiar, so only the last
    ''' load remains in the lists.
    ''' </summary>
    Private Sub ordenDescripcion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ordenDescripcion.CheckedChanged
        Dim dr As System.Data.SqlClient.SqlDataReader
        limpiar()

        ' The first argument is the company code plus the optional suffix, and 1 selects
        ' description order. The remaining strings are the column, table and company-key names
        ' passed to BuscarCuenta.
        dr = funcionbuscarcuenta.BuscarCuenta(Principal.EmpCodigo & ConoSinAsentables, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
        Cargar_Datos(dr)
        txtBuscar.Focus()

    End Sub

    Private Sub ordenCodigo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ordenCodigo.CheckedChanged
        Dim dr As System.Data.SqlClient.SqlDataReader
        limpiar()

        ' Order 2 is passed, and the lists are reloaded for searching by account number.
        dr = funcionbuscarcuenta.BuscarCuenta(Principal.EmpCodigo & ConoSinAsentables, 2, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
        Cargar_Datos(dr)
        txtBuscar.Focus()
    End Sub

    Private Sub ordenSubCuenta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ordenSubCuenta.CheckedChanged
        Dim dr As System.Data.SqlClient.SqlDataReader
        limpiar()

        ' Order 3 is passed, and the lists are reloaded for searching by subaccount.
        dr = funcionbuscarcuenta.BuscarCuenta(Principal.EmpCodigo & ConoSinAsentables, 3, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
        Cargar_Datos(dr)

        txtBuscar.Focus()
    End Sub

End Class
