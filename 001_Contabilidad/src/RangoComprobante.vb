''' <summary>
''' A form for choosing a range of branch numbers and a range of PC IPs, which then opens a report
''' filtered by those ranges. Pressing Mostrar runs Validaciones, then ArmarCondicion builds the SQL
''' fragment in condicion, then infRangoComprobante passes it with the four description labels to
''' the report query. The background is a diagonal gradient between the TopLeftColor and
''' BottomRightColor pickers. Window state and both colours are read from ElriVo.xml on Load and
''' written back to the same entries on Closing. In the four boxes, Enter moves forward, Up/Down
''' wrap around, asterisk opens a lookup and Escape closes the form.
''' </summary>
Public Class RangoComprobante
    Dim newRow1 As DataRow
    Dim i As Integer
    ''' <summary>
    ''' condicion is rebuilt from empty on every Mostrar click, so an earlier filter never leaks
    ''' into the next report.
    ''' </summary>
    Dim condicion, orden As String
    ''' <summary>
    ''' Colour names kept in step with the pickers so _Closing can save them without reading the
    ''' pickers again.
    ''' </summary>
    Dim Color1, Color2 As String


    ''' <summary>
    ''' Refresh forces OnPaintBackground to redraw the gradient with the new colour; the names are
    ''' stored for the save on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, _
       BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a gradient running from TopLeftColor at the top-left corner
    ''' to BottomRightColor at the bottom-right. Any drawing exception is swallowed, so the form
    ''' simply keeps its previous background, and the brush is disposed in Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush
        Try
            b = New Drawing2D.LinearGradientBrush( _
            Me.ClientRectangle, TopLeftColor.Color, _
                BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If Not b Is Nothing Then b.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so the whole form must repaint after a resize or
    ''' the old gradient would show stretched or in pieces.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Settings come from ElriVo.xml beside the executing assembly, read as
    ''' configuration/Usuario/add entries. The key equal to the form Name holds "1" for maximised.
    ''' Name &amp; "Color1" and Name &amp; "Color2" hold colour names for ColorDesdeNombre. A missing
    ''' file or section throws.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Asm As Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Ruta As String = Asm.Location
        Dim filename As String = Ruta
        filename = System.IO.Path.GetDirectoryName(Ruta)
        Dim fileXML As System.IO.FileInfo
        Dim Nodo As System.Xml.XmlNode
        fileXML = New System.IO.FileInfo(filename & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument
        doc.Load(fileXML.FullName)
        ' Every child of Usuario is visited; only add nodes are read, and each must carry key and
        ' value attributes, since GetNamedItem returns Nothing when one is absent.
        For Each Nodo In doc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
        ' Setting the names here means _Closing writes back the loaded colours even when the user
        ' never changes a picker.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Reloads the file and overwrites only the values of add entries that already exist; no node
    ''' is ever created, so a key missing from the file is never saved. It writes "1" when maximised
    ''' and "0" otherwise, the same values Configuraciones reads.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Asm As Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Ruta As String = Asm.Location
        Dim filename As String = Ruta
        filename = System.IO.Path.GetDirectoryName(Ruta)
        Dim fileXML As System.IO.FileInfo
        Dim Nodo As System.Xml.XmlNode
        fileXML = New System.IO.FileInfo(filename & "\ElriVo.xml")
        Dim doc As New System.Xml.XmlDocument
        doc.Load(fileXML.FullName)
        For Each Nodo In doc.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If

                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If
        Next
        doc.Save(fileXML.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Keys.Escape has the value 27, the character code of Escape, so comparing the typed
        ' character's code with it detects the key.
        Dim ascii As Short = Asc(e.KeyChar)
        If ascii = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        Label2.Text = ""
        Label4.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        ' Focus returns to the first box so entry always starts at the branch range.
        TextBox1.Focus()
    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"
        Label5.Text = "Desde Ip"
        Label7.Text = "Hasta Ip"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "Li&mpiar"
        Me.Tool1.SetToolTip(cmdMostrar, "Muestra el Informe en Formato de Impresion")
        Me.Tool1.SetToolTip(cmdLimpiar, "Limpia la pantalla")
        ' Texto runs once from Load, so the Escape handler is attached only once.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    Private Sub RangoComprobante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Texto()
        Limpiar()
        AsignarEventos(Me)
        ' Configuraciones runs last, after captions, clearing and event wiring; a missing settings
        ' file throws from here on every load.
        Me.Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The condition is only built and the report only opened when both ranges are in order.
        If Validaciones() = True Then
            ArmarCondicion()
            infRangoComprobante()
        End If
    End Sub


    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Characters not found in StringCadena are discarded by forcing ascii to 0, which sets
    ''' Handled. Because that check runs first, the asterisk lookup only works if StringCadena
    ''' contains "*".
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim ascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(ascii)) = 0 Then
            ascii = 0
        Else
            If ascii = 13 Then 'ENTER
                TextBox2.Focus()
            End If
        End If
        ' Opens the branch lookup; a nonzero Campo_clave_tablas means a row was chosen, and its
        ' key, number and description fill the box tag, text and label. The asterisk itself is
        ' never typed into the box.
        If ascii = 42 Then 'ASTERISCO
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = Campo_numero_tablas
                Label2.Text = Campo_descripcion_tablas
            End If
            ascii = 0
        End If
        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filtering and branch lookup as TextBox1, for the upper end of the branch range; Enter
    ''' moves to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim ascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(ascii)) = 0 Then
            ascii = 0
        Else
            If ascii = 13 Then 'ENTER
                TextBox3.Focus()
            End If
        End If
        If ascii = 42 Then 'ASTERISCO
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = Campo_numero_tablas
                Label4.Text = Campo_descripcion_tablas
            End If
            ascii = 0
        End If
        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the lower IP, looking up the PC table; Enter moves to TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim ascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(ascii)) = 0 Then
            ascii = 0
        Else
            If ascii = 13 Then 'ENTER
                TextBox4.Focus()
            End If
        End If
        If ascii = 42 Then 'ASTERISCO
            Buscar_Tabla("PC", "NOMBRE", "IP", "IP", "Buscar PC", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = Campo_numero_tablas
                Label6.Text = Campo_descripcion_tablas
            End If
            ascii = 0
        End If
        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper IP box; Enter moves to the Mostrar button so a second Enter can run the report.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim ascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(ascii)) = 0 Then
            ascii = 0
        Else
            If ascii = 13 Then 'ENTER
                Me.cmdMostrar.Focus()
            End If
        End If
        If ascii = 42 Then 'ASTERISCO
            Buscar_Tabla("PC", "NOMBRE", "IP", "IP", "Buscar PC", "", "", "", "", "", "", "", "", "", "", "", "")

            If Campo_clave_tablas <> 0 Then
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = Campo_numero_tablas
                Label8.Text = Campo_descripcion_tablas
            End If
            ascii = 0
        End If
        If ascii = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Up and Down cycle through the four boxes in a ring: Up from TextBox1 wraps to TextBox4.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                ' Down from the last box wraps back to TextBox1.
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' After focus leaves the box, it passes the box, its label, the column and table names and
        ' EmpCodigo to funcion.descripcion_rango, and shows whatever text comes back through
        ' Mensaje.
        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated 'pc
        Mensaje(funcion.descripcion_rango(TextBox3, Label6, "IP", "PC", "NOMBRE", EmpCodigo))
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated 'pc
        Mensaje(funcion.descripcion_rango(TextBox4, Label8, "IP", "PC", "NOMBRE", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Each range is checked only when both ends are filled, and the ends are compared as strings,
    ''' not numbers. For example, "9" to "10" is rejected because "10" sorts before "9" character by
    ''' character.
    ''' </summary>
    Function Validaciones() As Boolean

        If (TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0) Then
            If (TextBox2.Text < TextBox1.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If

        If (TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0) Then
            If (TextBox4.Text < TextBox3.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' Each filled end adds a fragment beginning with AND, so the result is either empty or starts
    ''' with AND. Single quotes are doubled so typed text stays inside the SQL literal. For example,
    ''' TextBox1 "01" with TextBox2 empty gives "AND  S.NUMSUCURSAL &gt;= '01'".
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""

        If (TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0) Then
            condicion = condicion & "AND S.NUMSUCURSAL >= '" + Replace(TextBox1.Text, "'", "''") + "' AND S.NUMSUCURSAL <= '" + Replace(TextBox2.Text, "'", "''") + "' "
        End If

        If (TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0) Then
            condicion = condicion & "AND  S.NUMSUCURSAL >= '" + Replace(TextBox1.Text, "'", "''") + "'"
        End If

        If (TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0) Then
            condicion = condicion & "AND  S.NUMSUCURSAL <= '" + Replace(TextBox2.Text, "'", "''") + "' "
        End If
        ' IP bounds use the same one-sided or two-sided logic as the branch bounds. They are
        ' compared as text in SQL, so ordering follows the characters, not the numeric address.
        If (TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0) Then
            condicion = condicion & "AND PC.IP >= '" + Replace(TextBox3.Text, "'", "''") + "' AND PC.IP <= '" + Replace(TextBox4.Text, "'", "''") + "' "
        End If

        If (TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0) Then
            condicion = condicion & "AND PC.IP >= '" + Replace(TextBox3.Text, "'", "''") + "'"
        End If

        If (TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0) Then
            condicion = condicion & "AND PC.IP <= '" + Replace(TextBox4.Text, "'", "''") + "' "
        End If

    End Sub


    Private Sub infRangoComprobante()
        ' A new viewer and a new report are created on each click, so repeated clicks open
        ' separate windows.
        Ver = New VerInformes
        reporte = New Reportes.infRangoComprobante
        ' The label descriptions of all four ends and the built condition go to
        ' informe.infRangoComprobante, and what it returns becomes the report's data source.
        reporte.SetDataSource(informe.infRangoComprobante((Label2.Text), (Label4.Text), (Label6.Text), (Label8.Text), condicion))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

End Class
