' Implements a borderless lookup dialog that loads rows from a database reader into three parallel
' list boxes: descriptions, displayed codes and a hidden internal code. Typing in txtBuscar
' selects the first item whose description or code begins with the text, depending on the chosen
' order. The selection handlers keep all three lists on the same row, so the hidden code reaches
' txtResultado and, through ResultadoBusqueda, the caller. Enter or Escape closes the form.
' Closing turns the encontrado flag into the DialogResult and writes the order and gradient colors
' back to ElriVo.xml, which Configuraciones reads during Load.
Imports System.Reflection

Public Class BuscarCodigo

	Private sentFuncion As New Funcion.Funcion
	Private veces As Integer = 1
	Private codusu As New Funcion.Funcion
	Private b As Integer
	''' <summary>
	''' These overlay controls are typed as Object, so every property assignment made on them in
	''' Skin is bound at run time rather than checked when compiling.
	''' </summary>
	Private ImagenEncabezado As Object = New PictureBox
	Private btnMaximizar1 As Object = New PictureBox
	Private btnCerrar As Object = New PictureBox
	Private btnMinimizar As Object = New PictureBox
	Private btnMaximizar2 As Object = New PictureBox
	Private PanBtn As Object = New Panel
	Private lblNombre As Object = New Label
	Private PictureBox6 As Object = New PictureBox
	Private Linea1 As Object = New Label
	Private Linea2 As Object = New Label
	Private Linea3 As Object = New Label
    Private dr As SqlClient.SqlDataReader
    Private ConoSinAsentables As String
    ''' <summary>
    ''' Passed unchanged to Buscar_Where on every reload from the order handlers, so it must be set
    ''' before those handlers first fire.
    ''' </summary>
    Public sentencia_where As String = ""
	'CLASES INSTANCIADAS DEL PROYECTO 
	Dim Direccion
	Private Tira As String
	''' <summary>
	''' Number of rows loaded by the latest Cargar_Datos call; it is reset to zero at the start of
	''' each load.
	''' </summary>
	Private items As Integer = 0
	''' <summary>
	''' True only while the last search matched an item; Enter uses it to decide whether to copy the
	''' code, and Closing maps it to OK or Cancel.
	''' </summary>
	Private encontrado As Boolean
    ''' <summary>
    ''' Color1 and Color2 hold the color names last reported by the corner pickers; Closing writes
    ''' them into the configuration file.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

	''' <summary>
	''' Skin must run after InitializeComponent because it reads Me.Size and configures TopLeftColor
	''' and BottomRightColor, which the designer code creates.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		Skin()

	End Sub

	Public Sub Skin()
		' The header images come from the resources of the Madre type, not from this form's own
		' resources.
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Madre))
		PanBtn.SuspendLayout()
		Me.SuspendLayout()
		'
		'ImagenEncabezado
		'
		ImagenEncabezado.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
		ImagenEncabezado.Cursor = Cursors.Default
		ImagenEncabezado.Image = CType(resources.GetObject("ImagenEncabezado.Image"), System.Drawing.Image)
		ImagenEncabezado.Location = New System.Drawing.Point(0, 0)
		ImagenEncabezado.Name = "ImagenEncabezado"
		' Widths and positions here are taken from Me.Size at this moment; the Anchor settings
		' then keep the strips aligned with the edges when the form is resized.
		ImagenEncabezado.Size = New System.Drawing.Size(Me.Size.Width, 19)
		ImagenEncabezado.SizeMode = PictureBoxSizeMode.StretchImage
		ImagenEncabezado.TabIndex = 5
		ImagenEncabezado.TabStop = False
		'
		'btnMaximizar1
		'
		btnMaximizar1.BorderStyle = BorderStyle.FixedSingle
		btnMaximizar1.Cursor = Cursors.Default
		btnMaximizar1.Image = CType(resources.GetObject("btnMaximizar1.Image"), System.Drawing.Image)
		btnMaximizar1.Location = New System.Drawing.Point(18, 0)
		btnMaximizar1.Name = "btnMaximizar1"
		btnMaximizar1.Size = New System.Drawing.Size(19, 19)
		btnMaximizar1.SizeMode = PictureBoxSizeMode.AutoSize
		btnMaximizar1.TabIndex = 13
		btnMaximizar1.TabStop = False
		'
		'btnCerrar
		'
		btnCerrar.BorderStyle = BorderStyle.FixedSingle
		btnCerrar.Cursor = Cursors.Default
		btnCerrar.Image = CType(resources.GetObject("btnCerrar.Image"), System.Drawing.Image)
		' With a form 400 wide, the close button sits at x = 380, so its 20-pixel width ends
		' exactly at the right edge.
		btnCerrar.Location = New System.Drawing.Point(Me.Size.Width - 20, 0)
		btnCerrar.Name = "btnCerrar"
		btnCerrar.Size = New System.Drawing.Size(20, 19)
		btnCerrar.SizeMode = PictureBoxSizeMode.AutoSize
		btnCerrar.TabIndex = 12
		btnCerrar.TabStop = False
		'
		'btnMinimizar
		'
		btnMinimizar.BorderStyle = BorderStyle.FixedSingle
		btnMinimizar.Cursor = Cursors.Arrow
		btnMinimizar.Image = CType(resources.GetObject("btnMinimizar.Image"), System.Drawing.Image)
		btnMinimizar.Location = New System.Drawing.Point(0, 0)
		btnMinimizar.Name = "btnMinimizar"
		btnMinimizar.Size = New System.Drawing.Size(19, 19)
		btnMinimizar.SizeMode = PictureBoxSizeMode.AutoSize
		btnMinimizar.TabIndex = 10
		btnMinimizar.TabStop = False
		'
		'btnMaximizar2
		'
		btnMaximizar2.BorderStyle = BorderStyle.FixedSingle
		btnMaximizar2.Cursor = Cursors.Default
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
		PanBtn.Anchor = AnchorStyles.Top Or AnchorStyles.Right
		PanBtn.Cursor = Cursors.Default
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
		lblNombre.Text = "Buscar"
		'
		'PictureBox6
		'
		PictureBox6.BackColor = System.Drawing.Color.Transparent
		PictureBox6.BorderStyle = BorderStyle.FixedSingle
		PictureBox6.Cursor = Cursors.Default
		PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
		PictureBox6.Location = New System.Drawing.Point(0, 0)
		PictureBox6.Name = "PictureBox6"
		PictureBox6.Size = New System.Drawing.Size(19, 19)
		PictureBox6.SizeMode = PictureBoxSizeMode.StretchImage
		PictureBox6.TabIndex = 15
		PictureBox6.TabStop = False
		'
		'Linea1
		'
		Linea1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left
		Linea1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Linea1.Cursor = Cursors.Default
		Linea1.Location = New System.Drawing.Point(0, 0)
		Linea1.Name = "Linea1"
		Linea1.Size = New System.Drawing.Size(2, Me.Size.Height)
		Linea1.TabIndex = 272
		'
		'Linea2
		'
		Linea2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
		Linea2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Linea2.Cursor = Cursors.SizeWE
		Linea2.Location = New System.Drawing.Point(Me.Size.Width - 2, 0)
		Linea2.Name = "Linea2"
		Linea2.Size = New System.Drawing.Size(2, Me.Size.Height)
		Linea2.TabIndex = 273
		'
		'Linea3
		'
		Linea3.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
		Linea3.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
		Linea3.Cursor = Cursors.SizeNS
		' Linea1, Linea2 and Linea3 are 2-pixel dark strips that stand in for the border removed
		' further down; the bottom one starts 2 pixels above the form's height.
		Linea3.Location = New System.Drawing.Point(0, Me.Size.Height - 2)
		Linea3.Name = "Linea3"
		Linea3.Size = New System.Drawing.Size(Me.Size.Width, 2)
		Linea3.TabIndex = 274
		'
		'TopLeftColor
		'
		TopLeftColor.Color = System.Drawing.Color.SteelBlue
		' The two 12×12 pickers sit in opposite corners, and their colors are the start and end of
		' the background gradient.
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
		BottomRightColor.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
		BottomRightColor.Color = System.Drawing.Color.PapayaWhip
		BottomRightColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
		BottomRightColor.Location = New System.Drawing.Point(Me.Size.Width - 13, Me.Size.Height - 13)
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
		Me.ClientSize = New System.Drawing.Size(Me.Size.Width, Me.Size.Height)
		Me.Controls.Add(Linea3)
		Me.Controls.Add(Linea2)
		Me.Controls.Add(Linea1)
		Me.Controls.Add(TopLeftColor)
		Me.Controls.Add(BottomRightColor)
		Me.Controls.Add(lblNombre)
		Me.Controls.Add(ImagenEncabezado)
		Me.Controls.Add(btnCerrar)
		' With no system border, the only frame is the one drawn by the strips added above.
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.ResumeLayout(False)
	End Sub

#Region " ASIGNACION AUTOMATICA COLORES DE FUENTE "

    ''' <summary>
    ''' Refresh repaints the gradient right away, and the stored names are what Closing persists for
    ''' the next session.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from the top-left picker color to the
    ''' bottom-right one.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground( _
        ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim gradientBrush As Brush = Nothing
        ' The empty Catch swallows failures from creating the brush, for example
        ' LinearGradientBrush rejecting a zero-width or zero-height rectangle. The Finally block
        ' still disposes whatever brush was created.
        Try
            gradientBrush = _
            New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, _
                     TopLeftColor.Color, BottomRightColor.Color, _
                     Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(gradientBrush, ClientRectangle)
        Catch
        Finally
            If Not gradientBrush Is Nothing Then
                gradientBrush.Dispose()
            End If
        End Try
    End Sub
#End Region

	''' <summary>
	''' A full Refresh is needed because the gradient is computed from ClientRectangle, so any
	''' change in size changes every pixel.
	''' </summary>
	Private Sub BuscarCodigo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

		Refresh()

	End Sub

	''' <summary>
	''' Updates encontrado from the list that matches the chosen order. On an empty string, or when
	''' neither option is checked, encontrado keeps its previous value.
	''' </summary>
	Private Sub FindMyString(ByVal searchString As String)

		' ListBox.FindString matches the start of an item and ignores case. An empty search text is
		' skipped.
		If searchString <> String.Empty Then
			' For example, with descriptions "Bancos" and "Caja", typing "ca" selects index 1. The
			' SelectedIndexChanged handlers then move the other two lists to row 1 and fill
			' txtResultado.
			If ordenDescripcion.Checked = True Then
				Dim myIndex As Integer
				'Find the index of the first entry containing myString.
				myIndex = lstDetalle1.FindString(searchString)
				If myIndex <> -1 Then
					'   Select the found entry in the ListBox.
					lstDetalle1.SetSelected(myIndex, True)
					encontrado = True
				Else
					encontrado = False
				End If
			End If
		' This check is independent of the one above, so the last checked option decides
		' encontrado.
		If ordenCodigo.Checked = True Then
			Dim myIndex As Integer
			'Find the index of the first entry containing myString.
			myIndex = lstDetalle2.FindString(searchString)
			If myIndex <> -1 Then
				'   Select the found entry in the ListBox.
				lstDetalle2.SetSelected(myIndex, True)
				encontrado = True
			Else
				encontrado = False
			End If
		End If
		End If

	End Sub

    ''' <summary>
    ''' Appends one entry to each of the three lists per row, without clearing them first (limpiar
    ''' does that), and always closes the reader.
    ''' </summary>
    Public Sub Cargar_Datos(ByRef dr As SqlClient.SqlDataReader)
        Try
            items = 0
            Do While dr.Read = True
                Dim nombre As String = dr("Descripcion")
                Try
                    ' Removes a leading ", ", so ", Caja" becomes "Caja". Substring throws on text
                    ' shorter than two characters, and the inner Catch leaves such names
                    ' unchanged.
                    If nombre.Substring(0, 2) = ", " Then
                        nombre = nombre.Remove(0, 2)
                    End If
                Catch ex As Exception

                End Try
                Dim numcodigo As String = dr("NumCodigo")
                Dim codigo As String = dr("Codigo")
                ' All three values are read before any list is touched, so a failing conversion
                ' aborts the row without leaving the lists out of step.
                lstDetalle1.Items.Add(nombre.Trim)
                lstDetalle2.Items.Add(numcodigo.Trim)
                lstDetalle4.Items.Add(codigo.Trim)
                items = items + 1
            Loop
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            dr.Close()
        End Try
        ' Reset so that pressing Enter before any successful search closes with Cancel.
        encontrado = False

    End Sub

    ' Definimos la propiedad ResultadoBusqueda para obtener el resultado de la 
    ' busqueda al cerrar este formulario. Devuelve un tipo Parametros.
    ' Lo utilizaremos como una variable normal en el formulario que lo carga.
    Public ReadOnly Property ResultadoBusqueda() As Parametros
        Get
            Dim res As New Parametros

            ' The value returned is the hidden internal code taken from lstDetalle4, not the code
            ' shown in lstDetalle2; it is empty if nothing was picked.
            res.CodBuscar = txtResultado.Text

            Return res
        End Get
    End Property
	''' <summary>
	''' Escape, ASCII 27, is the same number as Keys.Escape. Clearing encontrado first makes Closing
	''' report Cancel.
	''' </summary>
	Private Sub txtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress, txtBuscar.KeyPress, txtResultado.KeyPress, lstDetalle1.KeyPress, lstDetalle2.KeyPress, lstDetalle4.KeyPress, TopLeftColor.KeyPress, BottomRightColor.KeyPress
		Dim KeyAscii As Short
		KeyAscii = Asc(e.KeyChar)
		If KeyAscii = System.Windows.Forms.Keys.Escape Then
			encontrado = False
			Me.Close()
		End If
		' A NUL character is marked handled so it never reaches the control.
		If KeyAscii = 0 Then e.Handled = True
	End Sub


	''' <summary>
	''' Keeps all three lists on the row chosen in either visible list; this relies on Cargar_Datos
	''' filling them in parallel.
	''' </summary>
	Private Sub _SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstDetalle2.SelectedIndexChanged,lstDetalle1.SelectedIndexChanged
        lstDetalle1.SelectedIndex = sender.selectedindex
        lstDetalle2.SelectedIndex = sender.SelectedIndex
		lstDetalle4.SelectedIndex = sender.SelectedIndex
	End Sub

	Private Sub lstDetalle4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstDetalle4.SelectedIndexChanged
		' An index of -1 gives a Nothing item, which leaves the result box empty.
		txtResultado.Text = lstDetalle4.SelectedItem
	End Sub

	''' <summary>
	''' Copying the clicked item into the search box reruns the search through TextChanged, after
	''' which the clicked row is selected again.
	''' </summary>
	Private Sub _Click(ByVal sender As Object, ByVal e As EventArgs) Handles lstDetalle2.Click,lstDetalle1.Click
		' The index is saved first because setting txtBuscar reruns FindMyString, which selects
		' the first prefix match. When two items share that text, the match can be a different row
		' from the one clicked.
		Dim indice As Integer = sender.SelectedIndex
		If ordenCodigo.Checked Then
			txtBuscar.Text = lstDetalle2.SelectedItem
		Else
			txtBuscar.Text = lstDetalle1.SelectedItem
		End If
		lstDetalle1.SelectedIndex = indice
		txtBuscar.Focus()
	End Sub

	Private Sub txtBuscar_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBuscar.TextChanged

		FindMyString(txtBuscar.Text)

	End Sub

	''' <summary>
	''' Enter always closes the dialog, but copies the hidden code only after a successful search.
	''' </summary>
	Private Sub lstDetalle1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstDetalle2.KeyUp, lstDetalle1.KeyUp
		If e.KeyCode = System.Windows.Forms.Keys.Enter And encontrado Then
			txtResultado.Text = lstDetalle4.SelectedItem
			' Form.ActiveForm is the application's active form, which is this dialog while it
			' holds focus.
			Me.ActiveForm.Close()
		ElseIf e.KeyCode = System.Windows.Forms.Keys.Enter Then
			Me.ActiveForm.Close()
		End If
	End Sub

	''' <summary>
	''' Arrow keys move through lstDetalle1 even in code order; the synchronizing handler moves
	''' lstDetalle2 with it, and the text copied back comes from the list that matches the order.
	''' </summary>
	Private Sub txtBuscar_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyUp

		' First Up step: from index 3 this selects 2, and the later Up block then copies row 2
		' into txtBuscar.
		If e.KeyCode = System.Windows.Forms.Keys.Up Then
			If lstDetalle1.SelectedIndex > 0 Then
				lstDetalle1.SetSelected(lstDetalle1.SelectedIndex - 1, True)
			End If
		End If
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			' Down from no selection (-1) selects row 0 whenever the list has items; on the last
			' row nothing happens.
			If lstDetalle1.Items.Count - 1 > lstDetalle1.SelectedIndex Then
				lstDetalle1.SetSelected(lstDetalle1.SelectedIndex + 1, True)

				If ordenCodigo.Checked Then
					txtBuscar.Text = lstDetalle2.SelectedItem
				Else
					txtBuscar.Text = lstDetalle1.SelectedItem
				End If
			End If
		End If
		' Runs after the move above and copies the now-selected row into txtBuscar, which triggers
		' a new search. At row 0 only the copy happens, and at -1 nothing does.
		If e.KeyCode = System.Windows.Forms.Keys.Up Then
			If lstDetalle1.SelectedIndex > 0 Then
				lstDetalle1.SetSelected(lstDetalle1.SelectedIndex, True)
				If ordenCodigo.Checked Then
					txtBuscar.Text = lstDetalle2.SelectedItem
				Else
					txtBuscar.Text = lstDetalle1.SelectedItem
				End If
			ElseIf (lstDetalle1.SelectedIndex = 0) Then
				lstDetalle1.SetSelected(lstDetalle1.SelectedIndex, True)
				If ordenCodigo.Checked Then
					txtBuscar.Text = lstDetalle2.SelectedItem
				Else
					txtBuscar.Text = lstDetalle1.SelectedItem
				End If
			End If

		End If

		' Enter behaves as in the list boxes: close, copying the hidden code only when encontrado
		' is true.
		If e.KeyCode = System.Windows.Forms.Keys.Enter Then
			If encontrado Then
				txtResultado.Text = lstDetalle4.SelectedItem
				Me.ActiveForm.Close()
			Else
				Me.ActiveForm.Close()
			End If
		End If

	End Sub
	
	''' <summary>
	''' Reads the user section of ElriVo.xml to restore the search order and the two gradient
	''' colors.
	''' </summary>
	Public Sub Configuraciones()

        Dim myAsm As Assembly = Assembly.GetExecutingAssembly()
        Dim MiPath As String = myAsm.Location
        Dim DirectorioActual As String = MiPath
        DirectorioActual = System.IO.Path.GetDirectoryName(MiPath)
        ' The file is looked up beside the executing assembly. If it is absent, xml.Load throws,
        ' and nothing here catches it.
        Dim fichero As New IO.FileInfo(DirectorioActual & "\ElriVo.xml")
        Dim xml As New Xml.XmlDocument
        xml.Load(fichero.FullName)
        Dim nodo As Xml.XmlNode
        ' Every add element under configuration/Usuario must have key and value attributes,
        ' because GetNamedItem results are used without checking.
        For Each nodo In xml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarCodigo" Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        ' Checking an option raises its CheckedChanged handler, which reloads the
                        ' lists in that order.
                        ordenDescripcion.Checked = True
                    End If

                    If nodo.Attributes.GetNamedItem("value").Value = "2" Then
                        ordenCodigo.Checked = True
                    End If

                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The result depends only on encontrado: the last search, Enter or Escape decided it, not the current
    ''' selection.
    ''' </summary>
    Private Sub BuscarCodigo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Escape and unmatched searches leave encontrado false, which gives Cancel.
        If encontrado Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If

        Dim myAsm As Assembly = Assembly.GetExecutingAssembly()
        Dim MiPath As String = myAsm.Location
        Dim DirectorioActual As String = MiPath
        DirectorioActual = System.IO.Path.GetDirectoryName(MiPath)
        Dim fichero As New IO.FileInfo(DirectorioActual & "\ElriVo.xml")
        Dim xml As New Xml.XmlDocument
        xml.Load(fichero.FullName)
        Dim nodo As Xml.XmlNode
        ' Only add entries that already exist are updated; missing keys are not created.
        For Each nodo In xml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarCodigo" Then
                    If ordenDescripcion.Checked = True Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    End If

                    If ordenCodigo.Checked = True Then
                        nodo.Attributes.GetNamedItem("value").Value = "2"
                    End If

                End If
                If nodo.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "BuscarCodigoColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        ' Saving rewrites the whole file at the path it was loaded from.
        xml.Save(fichero.FullName)
    End Sub
	
	''' <summary>
	''' Prepares the form: clear the boxes, pick description order, style the controls, hide the
	''' code list, then apply saved settings.
	''' </summary>
	Private Sub BuscarCodigo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		txtResultado.Text = ""
		txtBuscar.Text = ""
		' Raises CheckedChanged only if this changes the state, and that handler performs the
		' first query.
		ordenDescripcion.Checked = True
		AsignarEventos(Me)
		lstDetalle4.Visible = False
        ' Runs last, so a saved code order or saved colors override the defaults set above.
        Configuraciones()
	End Sub


	''' <summary>
	''' Styles each direct child of elControl by its runtime type name and attaches the Escape
	''' handler. Controls nested inside containers are not visited.
	''' </summary>
	Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)


		Dim sentFuncion As New Funcion.Funcion
		Dim unControl As System.Windows.Forms.Control
		Dim Tam1, Tam2, Tam3, Tam4 As Single
		' Every size is the configured Principal value plus 0.25 points.
		Tam1 = Principal.TAMANO1 + 0.25
		Tam2 = Principal.TAMANO2 + 0.25
		Tam3 = Principal.TAMANO3 + 0.25
		Tam4 = Principal.TAMANO4 + 0.25

		For Each unControl In elControl.Controls

			' Gives each direct child the same Escape behavior as txtBuscar_KeyPress.
			AddHandler unControl.KeyPress, AddressOf Salir

			' The comparison is on the exact type name, so a subclass with any other name keeps
			' its designer font and color.
			If unControl.GetType.Name = "TextBox" Or unControl.GetType.Name = "RadioButton" Or unControl.GetType.Name = "TxtConta" Or unControl.GetType.Name = "ComboBox" Or unControl.GetType.Name = "CheckedListBox" Then
				unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR1), sentFuncion.ColorGreen(Principal.CONCOLOR1), sentFuncion.ColorBlue(Principal.CONCOLOR1))
			End If

			If unControl.GetType.Name = "Label" Or unControl.GetType.Name = "GroupBox" Then
				unControl.Font = New Font("Microsoft Sans Serif", Tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR2), sentFuncion.ColorGreen(Principal.CONCOLOR2), sentFuncion.ColorBlue(Principal.CONCOLOR2))
			End If

			If unControl.GetType.Name = "CheckBox" Then
				unControl.Font = New Font("Microsoft Sans Serif", Tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR4), sentFuncion.ColorGreen(Principal.CONCOLOR4), sentFuncion.ColorBlue(Principal.CONCOLOR4))
			End If

			If unControl.GetType.Name = "Button" Then
				unControl.Font = New Font("Microsoft Sans Serif", Tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
				unControl.ForeColor = Color.FromArgb(sentFuncion.ColorRed(Principal.CONCOLOR3), sentFuncion.ColorGreen(Principal.CONCOLOR3), sentFuncion.ColorBlue(Principal.CONCOLOR3))
			End If
		Next
	End Sub
	''' <summary>
	''' Closes the dialog as a cancellation when Escape is pressed in any control AsignarEventos
	''' reached.
	''' </summary>
	Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		Dim keyAscii As Short
		keyAscii = Asc(e.KeyChar)
		If keyAscii = System.Windows.Forms.Keys.Escape Then
			encontrado = False
			Me.Close()
		End If
	End Sub

	''' <summary>
	''' All three lists are cleared together to keep them parallel. Clearing txtBuscar reruns
	''' FindMyString, which skips empty text.
	''' </summary>
	Public Sub limpiar()

		lstDetalle1.Items.Clear()
		lstDetalle2.Items.Clear()
		lstDetalle4.Items.Clear()
		txtBuscar.Text = ""
		txtResultado.Text = ""
	End Sub

	Public Sub CargarConoSinAsentables(ByVal ConoSinAsentables As String)
		Me.ConoSinAsentables = ConoSinAsentables
	End Sub

    Dim funcionbuscarcuenta As New Funcion.Funcion

    ''' <summary>
    ''' Runs on any change of Checked, whether it turned on or off, each time clearing the lists and
    ''' querying again.
    ''' </summary>
    Private Sub ordenDescripcion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ordenDescripcion.CheckedChanged
        limpiar()
        Dim dr As SqlClient.SqlDataReader
        ' Table and column names come from the shared Principal settings. The last argument is 1
        ' here and 0 in the code-order handler, and Cargar_Datos closes the returned reader.
        dr = funcionbuscarcuenta.Buscar_Where(Principal.CodigoBus, Principal.NumCodigoBus, Principal.DescripcionBus, Principal.NombreTablaBus, sentencia_where, Principal.EmpCodigo, 1)
        Cargar_Datos(dr)
        txtBuscar.Focus()
    End Sub

    Private Sub ordenCodigo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ordenCodigo.CheckedChanged
        limpiar()
        Dim dr As SqlClient.SqlDataReader
        dr = funcionbuscarcuenta.Buscar_Where(Principal.CodigoBus, Principal.NumCodigoBus, Principal.DescripcionBus, Principal.NombreTablaBus, sentencia_where, Principal.EmpCodigo, 0)
        Cargar_Datos(dr)
        txtBuscar.Focus()
    End Sub

End Class
