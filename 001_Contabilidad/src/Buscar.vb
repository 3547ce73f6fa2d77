' Shows a borderless dialog for picking an account. Rows from a SqlDataReader go into three list
' boxes that are filled in step, so one index names the same row in each: lstDetalle1 holds the
' description, lstDetalle2 holds NumCodigo and lstDetalle3 holds Codigo. As the user types, the
' first description starting with the typed text is selected, and the selection flows lstDetalle1
' → lstDetalle2 → lstDetalle3 → txtResultado. The caller must run Cargar_Datos before showing the
' form and reads ResultadoBusqueda afterwards. On load, window state and the two gradient colors
' come from ElriVo.xml, and on closing they are written back there.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Xml

Friend Class Buscar
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reset to 0 at the start of each Cargar_Datos and raised once per row read. The lists are
    ''' never cleared, so after a second load it counts only the new rows while the lists hold both
    ''' batches.
    ''' </summary>
    Private items As Integer = 0

    ''' <summary>
    ''' InitializeComponent must run before Skin, because Skin styles TopLeftColor and
    ''' BottomRightColor and places every chrome control from the Me.Size that InitializeComponent
    ''' sets.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        Call Skin()

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' These chrome controls are typed As Object, so every property set in Skin is resolved at run
    ''' time through late binding. Only Linea1-3, lblNombre, ImagenEncabezado and btnCerrar are
    ''' added to the form; the others are configured but never placed in Controls.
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


    Sub Skin()
        ' Images are looked up under names such as "ImagenEncabezado.Image" in the resources of
        ' type Madre, not in this form's own resources, so those keys must exist there.
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))


        ' Layout is suspended so the many size and position changes below do not each trigger a
        ' layout pass. The form is resumed with ResumeLayout(False) at the end, which skips an
        ' immediate layout.
        PanBtn.SuspendLayout()
        Me.SuspendLayout()

        'ImagenEncabezado
        ImagenEncabezado.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
        ImagenEncabezado.Cursor = System.Windows.Forms.Cursors.Default
        ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
        ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
        ImagenEncabezado.Name = "ImagenEncabezado"
        ' Takes the form width at construction time. The Top/Left/Right anchor then keeps the
        ' header stretched across the form as it resizes.
        ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
        ImagenEncabezado.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        ImagenEncabezado.TabIndex = 5
        ImagenEncabezado.TabStop = False

        'btnMaximizar1 
        btnMaximizar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar1.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar1.Image = CType(resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
        btnMaximizar1.Location = New System.Drawing.Point(18, 0)
        btnMaximizar1.Name = "btnMaximizar1"
        btnMaximizar1.Size = New System.Drawing.Size(19, 19)
        btnMaximizar1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMaximizar1.TabIndex = 13
        btnMaximizar1.TabStop = False

        'btnCerrar
        btnCerrar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnCerrar.Cursor = System.Windows.Forms.Cursors.Default
        btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
        ' Sits flush with the right edge; for example, a 400-pixel-wide form gives x = 380 with
        ' width 20. It keeps the default Top/Left anchor, so it does not follow the edge when the
        ' form is resized.
        btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
        btnCerrar.Name = "btnCerrar"
        btnCerrar.Size = New System.Drawing.Size(20, 19)
        btnCerrar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnCerrar.TabIndex = 12
        btnCerrar.TabStop = False

        'btnMinimizar
        btnMinimizar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMinimizar.Cursor = System.Windows.Forms.Cursors.Arrow
        btnMinimizar.Image = CType(resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
        btnMinimizar.Location = New System.Drawing.Point(0, 0)
        btnMinimizar.Name = "btnMinimizar"
        btnMinimizar.Size = New System.Drawing.Size(19, 19)
        btnMinimizar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        btnMinimizar.TabIndex = 10
        btnMinimizar.TabStop = False

        'btnMaximizar2
        btnMaximizar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        btnMaximizar2.Cursor = System.Windows.Forms.Cursors.Default
        btnMaximizar2.Image = CType(resources.GetObject("btnMaximizar2.Image"), System.Drawing.Image)
        btnMaximizar2.Location = New System.Drawing.Point(18, 0)
        btnMaximizar2.Name = "btnMaximizar2"
        btnMaximizar2.Size = New System.Drawing.Size(19, 19)
        btnMaximizar2.TabIndex = 9
        btnMaximizar2.TabStop = False
        ' Shares position (18, 0) with btnMaximizar1 but starts hidden.
        btnMaximizar2.Visible = False

        'PanBtn
        PanBtn.Anchor = (CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
        PanBtn.Cursor = System.Windows.Forms.Cursors.Default
        ' Anchored Top/Right, so it keeps its place at the top-right corner as the width changes.
        PanBtn.Location = New System.Drawing.Point(Me.Size.Width - 19, 0)
        PanBtn.Name = "PanBtn"
        PanBtn.Size = New System.Drawing.Size(19, 19)
        PanBtn.TabIndex = 14

        'lblNombre
        lblNombre.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNombre.ForeColor = System.Drawing.Color.White
        lblNombre.Image = CType(resources.GetObject("lblNombre.Image"), System.Drawing.Image)
        lblNombre.Location = New System.Drawing.Point(20, 1)
        lblNombre.Name = "lblNombre"
        lblNombre.Size = New System.Drawing.Size(180, 16)
        lblNombre.TabIndex = 16
        lblNombre.Text = "ElriVo Buscar"

        'PictureBox6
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

        ' Linea1, Linea2 and Linea3 draw a 2-pixel dark gray (64, 64, 64) border on the left,
        ' right and bottom, since the form has no border of its own. Their anchors keep them on
        ' those edges during resizes.
        Linea1.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles))
        Linea1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea1.Cursor = System.Windows.Forms.Cursors.Default
        Linea1.Location = New System.Drawing.Point(0, 0)
        Linea1.Name = "Linea1"
        Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea1.TabIndex = 272

        Linea2.Anchor = (CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
        Linea2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea2.Cursor = System.Windows.Forms.Cursors.SizeWE
        ' For a 400-pixel-wide form, x = 398, so the line covers the last two columns. The SizeWE
        ' cursor here and the SizeNS cursor on Linea3 only change the pointer shape; no resize
        ' handling is attached to them.
        Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
        Linea2.Name = "Linea2"
        Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
        Linea2.TabIndex = 273

        Linea3.Anchor = (CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))
        Linea3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Linea3.Cursor = System.Windows.Forms.Cursors.SizeNS
        Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
        Linea3.Name = "Linea3"
        Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
        Linea3.TabIndex = 274

        ' The two color pickers feed OnPaintBackground: TopLeftColor is the gradient start and
        ' BottomRightColor the end. SteelBlue and PapayaWhip apply until Configuraciones finds
        ' BuscarColor1 or BuscarColor2 entries.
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
        ' Placed 13 pixels in from the bottom-right corner and anchored there; for a 400×300 form
        ' this gives (387, 287).
        Me.BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
        Me.BottomRightColor.Name = "BottomRightColor"
        Me.BottomRightColor.Size = New System.Drawing.Size(12, 12)
        Me.BottomRightColor.TabIndex = 278
        Me.BottomRightColor.Text = "ColorPicker1"
        Me.BottomRightColor.TextDisplayed = False

        '
        'Form
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ' Light gray (230, 230, 230). OnPaintBackground never paints BackColor because it fills
        ' the whole area with the gradient instead, but changing this value still forces a repaint
        ' through Buscar_BackColorChanged.
        Me.BackColor = System.Drawing.Color.FromArgb((CType(CType(230, Byte), Integer)), CType(CType(230, Byte), _
            Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
        ' Controls added earlier sit higher in the z-order, so the three border lines draw over
        ' the header image and the close button.
        Me.Controls.Add(Me.Linea3)
        Me.Controls.Add(Me.Linea2)
        Me.Controls.Add(Me.Linea1)
        Me.Controls.Add(Me.TopLeftColor)
        Me.Controls.Add(Me.BottomRightColor)
        Me.Controls.Add(Me.lblNombre)
        Me.Controls.Add(Me.ImagenEncabezado)
        Me.Controls.Add(Me.btnCerrar)

        ' With no border and no system title bar, the header image, name label and close button
        ' above stand in for the window frame.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Text = "Buscar Cuentas"
        Me.ResumeLayout(False)

    End Sub

#Region "Variables Lacales "
    Private Direccion As Object
    ''' <summary>
    ''' color1 and color2 hold the Color.Name strings recorded by ColorChanged, and
    ''' frmMensaje_Closing writes them back to ElriVo.xml.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String
    Dim Tira As String
#End Region '" Variables Lacales "


    ''' <summary>
    ''' Fills the whole client area with a forward-diagonal gradient from TopLeftColor at the
    ''' top-left to BottomRightColor at the bottom-right. The base method is not called, so
    ''' BackColor is never painted. The empty Catch swallows the error LinearGradientBrush raises on
    ''' a zero-width or zero-height rectangle, such as a minimized window. Finally disposes the
    ''' brush on every path.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lgBrush As Drawing.Brush = Nothing
        Try
            lgBrush = New Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                                                                Me.TopLeftColor.Color, _
                                                                Me.BottomRightColor.Color, _
                                                                Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lgBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not lgBrush Is Nothing Then lgBrush.Dispose()
        End Try

    End Sub

    Private Sub Buscar_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' The gradient spans the whole client rectangle, so a new size changes the color of every
    ''' pixel. Without this full Refresh, only newly exposed areas would repaint and the old
    ''' gradient would show in bands.
    ''' </summary>
    Private Sub Buscar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Repaints with the new gradient, then records each color's Name. A known color gives its
    ''' name, such as "SteelBlue", and any other color gives its ARGB value in hex. These strings
    ''' are what frmMensaje_Closing saves and Configuraciones later passes to ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) _
     Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        Me.Refresh()

        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name

    End Sub

    ''' <summary>
    ''' True when the last non-empty search matched a row. Cargar_Datos and Escape set it to False,
    ''' and an empty search leaves it unchanged. It decides whether Enter copies a code and whether
    ''' closing reports OK.
    ''' </summary>
    Dim encontrado As Boolean
    ''' <summary>
    ''' ListBox.FindString returns the first item that begins with the text, ignoring case. For
    ''' example, with items "Bancos" and "Caja", typing "ca" selects index 1. That selection fires
    ''' lstDetalle1_SelectedIndexChanged, which fills txtResultado through the other two lists.
    ''' </summary>
    Private Sub FindMyString(ByVal searchString As String)
        ' Determine whether the text in the TextBox control is in 
        ' the ListBox.
        Dim index As Integer
        If searchString <> String.Empty Then
            index = lstDetalle1.FindString(searchString)
            ' Determine whether a valid index is returned. If the index 
            ' is not equal to -1, then the string was found in the ListBox.
            If index <> -1 Then
                ' Select the found string in the ListBox.
                lstDetalle1.SetSelected(index, True)
                encontrado = True
            Else
                encontrado = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Every edit, including text set from code, runs the search again.
    ''' </summary>
    Private Sub txtBuscar_TextChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles txtBuscar.TextChanged

        ' Put code that looks for text in the ListBox here.
        FindMyString(txtBuscar.Text)
    End Sub

    ''' <summary>
    ''' Lets the arrow keys move the list selection while focus stays in the search box. Moving the
    ''' selection this way does not change encontrado.
    ''' </summary>
    Private Sub txtBuscar_KeyUp(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyUp

        If e.KeyCode = Keys.Up Then
            ' Determine if the Up Arrow key was pressed during 
            ' the text change.
            If lstDetalle1.SelectedIndex > 0 Then
                ' Ensure that the currently selected item is 
                ' not the first one.
                ' Move up one item from the currently selected item.
                lstDetalle1.SetSelected(lstDetalle1.SelectedIndex - 1, True)
            End If
        End If

        ' With nothing selected, SelectedIndex is -1, so Down selects index 0 when the list has
        ' items, while Up does nothing. With 5 items, Down stops at index 4 because 4 > 4 fails.
        If e.KeyCode = Keys.Down Then
            ' Determine if the Down Arrow key was pressed during
            ' the text change.
            If lstDetalle1.Items.Count - 1 > lstDetalle1.SelectedIndex Then
                ' Ensure that the currently selected item is not
                ' the last one.
                ' Move down one item from the currently selected item.
                lstDetalle1.SetSelected(lstDetalle1.SelectedIndex + 1, True)
            End If
        End If
        ' On a match, the code of the selected row is copied into txtResultado before closing;
        ' otherwise the form just closes. In both cases Buscar_Closing then sets DialogResult from
        ' encontrado. Form.ActiveForm is the form that has focus, which is this dialog while the
        ' key is handled here.
        If e.KeyCode = Keys.Enter Then
            If encontrado Then
                txtResultado.Text = CStr(lstDetalle3.SelectedItem)
                System.Windows.Forms.Form.ActiveForm.Close()
            Else
                System.Windows.Forms.Form.ActiveForm.Close()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Handles Enter the same way txtBuscar_KeyUp does, for when focus is in the description list.
    ''' </summary>
    Private Sub lstDetalle1_KeyUp(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstDetalle1.KeyUp

        If e.KeyCode = Keys.Enter Then
            If encontrado Then
                txtResultado.Text = CStr(lstDetalle3.SelectedItem)
                System.Windows.Forms.Form.ActiveForm.Close()
            Else
                System.Windows.Forms.Form.ActiveForm.Close()
            End If

        End If

    End Sub


    ''' <summary>
    ''' The reader must supply Descripcion, NumCodigo and Codigo columns. Each row adds one entry to
    ''' each of the three lists, which keeps the shared-index rule the SelectedIndexChanged handlers
    ''' rely on. The reader is closed in Finally even when a read fails; in that case the exception
    ''' propagates and encontrado is not reset.
    ''' </summary>
    Public Sub Cargar_Datos(ByRef dr As SqlClient.SqlDataReader)
        Try
            items = 0

            While dr.Read()
                Dim creg As String = CStr(dr.Item("Descripcion"))
                creg = creg.TrimStart()
                creg = creg.TrimEnd()

                Try
                    ' Drops a leading ", " after trimming; for example, "  , Caja  " becomes ",
                    ' Caja" and then "Caja". For strings shorter than two characters, Substring
                    ' throws and the empty Catch lets them through unchanged, so "" and "A" are
                    ' added as they are.
                    If creg.Substring(0, 2) = ", " Then
                        creg = creg.Remove(0, 2)
                    End If


                Catch ex As Exception

                End Try

                Dim CodCuenta As String = CStr(dr.Item("NumCodigo"))
                Dim codigo As String = CStr(dr.Item("Codigo"))
                lstDetalle1.Items.Add(creg.Trim)
                lstDetalle2.Items.Add(CodCuenta.Trim)
                lstDetalle3.Items.Add(codigo.Trim)

                items = items + 1
            End While
        Finally
            dr.Close()
        End Try
        ' Cleared after loading so that a match from before the load cannot make the dialog report
        ' OK.
        encontrado = False


    End Sub

    ''' <summary>
    ''' Closing reports OK only when the last search found a match; Escape clears the match first,
    ''' so it returns Cancel.
    ''' </summary>
    Private Sub Buscar_Closing(ByVal sender As Object, _
   ByVal e As System.ComponentModel.CancelEventArgs) _
   Handles MyBase.Closing

        If encontrado Then

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    ''' <summary>
    ''' Builds a new Parametros on each read and sets only CodBuscar, taken from txtResultado.
    ''' Selection changes alone also write txtResultado, so it can hold a code even when the dialog
    ''' closed with Cancel; DialogResult, not this value, tells whether a match was accepted.
    ''' </summary>
    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get

            Dim Resultado As Parametros

            Resultado = New Parametros

            Resultado.CodBuscar = txtResultado.Text

            Return Resultado

        End Get
    End Property

    Private Sub txtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBuscar.KeyPress
        ' In a single-line If, the statements after the colon belong to Then. Escape (27)
        ' therefore both clears encontrado, so Closing reports Cancel, and closes the form. A NUL
        ' character (0) is marked handled and dropped.
        Dim vkey As Short = Asc(e.KeyChar)

        If vkey = 27 Then encontrado = False : Me.Close()
        If vkey = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Setting lstDetalle2 fires its own handler, which sets lstDetalle3 and txtResultado. The next
    ''' line then sets lstDetalle3 again to the same index, so all three lists end on one row.
    ''' </summary>
    Private Sub lstDetalle1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDetalle1.SelectedIndexChanged
        Me.lstDetalle2.SelectedIndex = Me.lstDetalle1.SelectedIndex
        Me.lstDetalle3.SelectedIndex = Me.lstDetalle1.SelectedIndex
    End Sub

    Private Sub lstDetalle2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDetalle2.SelectedIndexChanged
        Me.lstDetalle3.SelectedIndex = Me.lstDetalle2.SelectedIndex
        Me.txtResultado.Text = CStr(lstDetalle3.SelectedItem)
    End Sub

    ''' <summary>
    ''' Copying the description back fires TextChanged, after which the clicked row is selected
    ''' again.
    ''' </summary>
    Private Sub lstDetalle1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDetalle1.Click
        ' The index is saved first because assigning the text runs FindMyString, which selects the
        ' first item starting with that text. With duplicate descriptions, such as "Caja" at index
        ' 2 and index 5, clicking index 5 would jump to 2; restoring indice puts it back on 5. The
        ' search also sets encontrado to True.
        Dim indice As Integer = lstDetalle1.SelectedIndex
        Me.txtBuscar.Text = CStr(lstDetalle1.SelectedItem)
        lstDetalle1.SelectedIndex = indice
        ' Returns focus to the search box, so the arrow keys and Enter are handled by
        ' txtBuscar_KeyUp.
        Me.txtBuscar.Focus()
    End Sub

    Private Sub lstDetalle3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDetalle3.SelectedIndexChanged
        txtResultado.Text = CStr(lstDetalle3.SelectedItem)
    End Sub

    ''' <summary>
    ''' Visits only the direct children of elControl, not controls inside containers. It matches the
    ''' exact runtime type name, so a subclass with another name is not styled. Each visited control
    ''' gets Salir on KeyPress. Font size is Principal.TAMANOn + 0.25; for example, 8 gives 8.25.
    ''' TextBox, RadioButton, TxtConta and ComboBox use set 1; Label and GroupBox use set 2; Button
    ''' uses set 3; CheckBox uses set 4. The forecolor for each set is built from
    ''' Funciones.ColorRed, ColorGreen and ColorBlue applied to Principal.CONCOLORn.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim Funciones As Funcion.Funcion

        Funciones = New Funcion.Funcion

        Dim tamLETRA As Single
        Dim tamLABEL As Single
        Dim tamBUTTON As Single
        Dim tamCHECK As Single

        Dim UnControl As Control

        tamLETRA = Principal.TAMANO1 + 0.25
        tamLABEL = Principal.TAMANO2 + 0.25
        tamBUTTON = Principal.TAMANO3 + 0.25
        tamCHECK = Principal.TAMANO4 + 0.25


        For Each UnControl In elControl.Controls

            ' Lets Escape close the form from any visited control. Calling this method again would
            ' attach the handler a second time.
            AddHandler UnControl.KeyPress, AddressOf Salir

            If UnControl.GetType().Name = "TextBox" Or UnControl.GetType().Name = "RadioButton" Or UnControl.GetType().Name = "TxtConta" Or UnControl.GetType().Name = "ComboBox" Then
                UnControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamLETRA, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                UnControl.ForeColor = System.Drawing.Color.FromArgb(Funciones.ColorRed(Principal.CONCOLOR1), Funciones.ColorGreen(Principal.CONCOLOR1), Funciones.ColorBlue(Principal.CONCOLOR1))
            End If

            If UnControl.GetType().Name = "Label" Or UnControl.GetType().Name = "GroupBox" Then
                UnControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamLABEL, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                UnControl.ForeColor = System.Drawing.Color.FromArgb(Funciones.ColorRed(Principal.CONCOLOR2), Funciones.ColorGreen(Principal.CONCOLOR2), Funciones.ColorBlue(Principal.CONCOLOR2))
            End If
            If UnControl.GetType().Name = "CheckBox" Then
                UnControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamCHECK, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                UnControl.ForeColor = System.Drawing.Color.FromArgb(Funciones.ColorRed(Principal.CONCOLOR4), Funciones.ColorGreen(Principal.CONCOLOR4), Funciones.ColorBlue(Principal.CONCOLOR4))
            End If
            If UnControl.GetType().Name = "Button" Then
                UnControl.Font = New System.Drawing.Font("Microsoft Sans Serif", tamBUTTON, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                UnControl.ForeColor = System.Drawing.Color.FromArgb(Funciones.ColorRed(Principal.CONCOLOR3), Funciones.ColorGreen(Principal.CONCOLOR3), Funciones.ColorBlue(Principal.CONCOLOR3))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Same key rules as txtBuscar_KeyPress, attached to other controls by AsignarEventos.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim vkey As Short = Asc(e.KeyChar)

        If vkey = 27 Then encontrado = False : Me.Close()
        If vkey = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Clearing txtBuscar leaves encontrado alone, because FindMyString ignores an empty string.
    ''' Styling runs before the configuration is read, and the final Refresh paints the gradient
    ''' with any colors loaded from the file.
    ''' </summary>
    Private Sub Buscar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtResultado.Text = ""
        txtBuscar.Text = ""
        AsignarEventos(Me)
        Configuraciones()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly, and Load throws when the file
    ''' is missing. Every add entry under configuration/Usuario must carry key and value attributes.
    ''' Key Buscar with value "1" opens the form maximized.
    ''' </summary>
    Public Sub Configuraciones()
        Dim myAssembly As Assembly
        Dim strExeFilePath As String
        Dim strWorkPath As String
        myAssembly = Assembly.GetExecutingAssembly
        strExeFilePath = myAssembly.Location
        strWorkPath = strExeFilePath
        ' The configuration file is looked up in the folder of the running assembly, not in the
        ' current working directory.
        strWorkPath = Path.GetDirectoryName(strExeFilePath)


        Dim fi As New System.IO.FileInfo(strWorkPath & "\ElriVo.xml")

        Dim doc As New System.Xml.XmlDocument()

        doc.Load(fi.FullName)


        Dim node As XmlNode

        ' XmlNode.Item returns the first child element with that name, or Nothing. If the root is
        ' not configuration or it has no Usuario child, the For Each fails on Nothing.
        For Each node In doc.Item("configuration").Item("Usuario")

            If node.Name = "add" Then

                If node.Attributes.GetNamedItem("key").Value = "Buscar" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        ' Any value other than "1" gives a normal window.
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "BuscarColor1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If node.Attributes.GetNamedItem("key").Value = "BuscarColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Runs on every close, alongside Buscar_Closing. Rewrites ElriVo.xml in place. The window
    ''' state goes under key BuscarEstado as "1" or "0", and the two colors go in as the names
    ''' recorded by ColorChanged. Only add entries that already exist are updated; none are created.
    ''' </summary>
    Private Sub frmMensaje_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        Dim myAssembly As Assembly
        Dim strExeFilePath As String
        Dim strWorkPath As String
        myAssembly = Assembly.GetExecutingAssembly
        strExeFilePath = myAssembly.Location
        strWorkPath = strExeFilePath
        strWorkPath = Path.GetDirectoryName(strExeFilePath)


        Dim fi As New System.IO.FileInfo(strWorkPath & "\ElriVo.xml")

        Dim doc As New System.Xml.XmlDocument()

        ' The file is reloaded from disk, so entries this form does not touch are saved back as
        ' they are.
        doc.Load(fi.FullName)


        Dim node As XmlNode

        For Each node In doc.Item("configuration").Item("Usuario")

            If node.Name = "add" Then

                If node.Attributes.GetNamedItem("key").Value = "BuscarEstado" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "BuscarColor1" Then
                    node.Attributes.GetNamedItem("value").Value = color1
                End If

                If node.Attributes.GetNamedItem("key").Value = "BuscarColor2" Then
                    node.Attributes.GetNamedItem("value").Value = color2
                End If

            End If

        Next

        ' Overwrites ElriVo.xml with the whole updated document.
        doc.Save(fi.FullName)

    End Sub

    ''' <summary>
    ''' Empty handler; it is attached to Layout but changes nothing, like the Layout handlers below.
    ''' </summary>
    Private Sub lstDetalle1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles lstDetalle1.Layout


    End Sub

    Private Sub lstDetalle2_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles lstDetalle2.Layout


    End Sub

    Private Sub Frame2_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Frame2.Layout

    End Sub

    Private Sub txtBuscar_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles txtBuscar.Layout

    End Sub

    Private Sub Frame1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Frame1.Layout

    End Sub

End Class
