''' <summary>
''' A Windows Forms dialog that takes a from/to range of expense-type codes and, after checking the
''' range, builds a SQL filter fragment and calls infRangoTipoGasto. On load it styles the child
''' controls from global font-size and colour settings, clears the fields, sets captions and
''' restores window state and gradient colours from ElriVo.xml beside the executable. On closing it
''' writes the same keys back. The two code boxes accept only characters found in StringCadena, open
''' a lookup on '*', and check the code against TIPOGASTO when focus leaves.
''' </summary>
Public Class RangoTipoGasto
    ''' <summary>
    ''' Shared helper instance used for the lookups, description fetches and code checks below.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    Private newRow1 As System.Data.DataRow
    Private i As Integer
    ''' <summary>
    ''' SQL fragment built by ArmarCondicion and reset by Limpiar; every clause it holds begins with
    ''' "AND ".
    ''' </summary>
    Private condicion As String
    ''' <summary>
    ''' Colour names kept in step with the gradient pickers so _Closing can save them.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh repaints the form so OnPaintBackground draws the new gradient.
        Me.Refresh()

        ' Stored as colour names so _Closing can write them and Configuraciones can read them back
        ' with ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Fills the client area with a diagonal gradient from TopLeftColor to BottomRightColor. If the
    ''' client rectangle has zero size, as when the form is minimised, the brush constructor throws.
    ''' The empty Catch then skips painting and b stays Nothing, which is why Dispose is guarded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim b As Brush

        Try
            b = New Drawing2D.LinearGradientBrush( _
              Me.ClientRectangle, TopLeftColor.Color, _
              BottomRightColor.Color, _
              Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            If b IsNot Nothing Then

                b.Dispose()
            End If
        End Try

    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Invalidate the form and force a repaint.
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Styles only the direct children of elControl, since it does not recurse into containers, and
    ''' hooks Salir to each child's KeyPress. Types are matched by exact runtime name, so a derived
    ''' control with another name gets no styling. Each size is a global TAMANO value plus 0.25
    ''' points: a TAMANO1 of 8 gives 8.25.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim oFunc As New Funcion.Funcion
        Dim fuente1, fuente2, fuente3, fuente4 As Single
        fuente1 = CDbl(TAMANO1) + 0.25
        fuente2 = CDbl(TAMANO2) + 0.25
        fuente3 = CDbl(TAMANO3) + 0.25
        fuente4 = CDbl(TAMANO4) + 0.25
        For Each Control As Control In elControl.Controls
            ' Entry controls get size 1 and CONCOLOR1, labels and group boxes size 2 and
            ' CONCOLOR2, check boxes size 1 and CONCOLOR4, and buttons size 3 and CONCOLOR3.
            If Control.GetType.Name = "TextBox" Or Control.GetType.Name = "RadioButton" Or Control.GetType.Name = "TxtConta" Or Control.GetType.Name = "ComboBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' The colour is rebuilt from red, green and blue parts that Funcion extracts from
                ' the stored setting.
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR1), oFunc.ColorGreen(CONCOLOR1), oFunc.ColorBlue(CONCOLOR1))
            End If
            If Control.GetType.Name = "Label" Or Control.GetType.Name = "GroupBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente2, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR2), oFunc.ColorGreen(CONCOLOR2), oFunc.ColorBlue(CONCOLOR2))
            End If
            If Control.GetType.Name = "CheckBox" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente1, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR4), oFunc.ColorGreen(CONCOLOR4), oFunc.ColorBlue(CONCOLOR4))
            End If
            If Control.GetType.Name = "Button" Then
                Control.Font = New System.Drawing.Font("Microsoft Sans Serif", fuente3, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = System.Drawing.Color.FromArgb(oFunc.ColorRed(CONCOLOR3), oFunc.ColorGreen(CONCOLOR3), oFunc.ColorBlue(CONCOLOR3))
            End If
            AddHandler Control.KeyPress, AddressOf Salir
        Next
    End Sub
    ''' <summary>
    ''' Scans the add elements under configuration/Usuario. A key equal to the form's Name sets the
    ''' window state, where "1" means maximised and any other value means normal. The keys Name
    ''' &amp; "Color1" and Name &amp; "Color2" set the two gradient colours.
    ''' </summary>
    Private Sub Configuraciones()
        Dim path As String
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        path = ensamblado.Location
        Dim carpeta As String = path
        carpeta = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        xmlDocument.Load(fileXML.FullName)
        For Each xNode As System.Xml.XmlNode In xmlDocument.Item("configuration").Item("Usuario")
            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If xNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
        ' Taking the names again here means that, when no colour key matched, _Closing still
        ' writes the designer colours rather than empty fields.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones on the same file and keys, overwriting their value attributes with
    ''' the current state and colour names before saving. Only keys that already exist are updated;
    ''' none are added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim path As String
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        path = ensamblado.Location
        Dim carpeta As String = path
        carpeta = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As New System.IO.FileInfo(carpeta + "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        xmlDocument.Load(fileXML.FullName)
        For Each xNode As System.Xml.XmlNode In xmlDocument.Item("configuration").Item("Usuario")
            If xNode.Name = "add" Then
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        xNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xNode.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    xNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        xmlDocument.Save(fileXML.FullName)
    End Sub
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Escape is character 27; any other key is ignored.
        Dim KeyAscii As Int16 = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' A text of "0" counts as nothing to show, so the Validated handlers can pass the check result
    ''' straight in. Any other text shows a popup that appears on its own and then fades away.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Clears both criteria and their description labels, and empties condicion.
    ''' </summary>
    Private Sub Limpiar()
        condicion = ""
        Label2.Text = ""
        Label4.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Tipo de Gasto"
        Label3.Text = "Hasta Tipo de Gasto"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
        ' Also lets Escape pressed on the form itself close it.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Styling comes first and Configuraciones last, so saved window state and colours override
        ' the designer defaults.
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The filter is built only after the range passes the check, and the report call follows
        ' it.
        If Validaciones() Then
            ArmarCondicion()
            Call infRangoTipoGasto()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Any character not in StringCadena is swallowed. Enter and '*' reach the branches below
        ' only if StringCadena contains them.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus()
            ' '*' (42) opens the Buscar_Tabla lookup on TIPOGASTO. The box is then rebound to
            ' NUMCODIGO in the DataSet that DsRecorrerTabla returns for the global
            ' Campo_clave_tablas, and Label2 gets the matching description.
            If KeyAscii = 42 Then
                Dim ds As New DataSet
                Buscar_Tabla("TIPOGASTO", "RTRIM(DESTIPOGASTO)", "CODTIPOGASTO", "NUMTIPOGASTO", 1, "", "", "", "", "", "", "", "", "", "", "", "")
                ' Clearing first is required, because WinForms throws when a second binding
                ' targets the same Text property.
                TextBox1.DataBindings.Clear()
                ds.Dispose()
                ds.Clear()
                ds = sentFuncion.DsRecorrerTabla("NUMTIPOGASTO", "TIPOGASTO", "CODTIPOGASTO", Campo_clave_tablas, EmpCodigo)
                TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
                Label2.Text = sentFuncion.Descripcion_Tabla("RTRIM(DESTIPOGASTO)", "TIPOGASTO", "CODTIPOGASTO", Campo_clave_tablas, EmpCodigo)
                ' "0" signals that no description was found, so the label is shown blank.
                If Label2.Text = "0" Then Label2.Text = ""
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True

    End Sub
    ''' <summary>
    ''' Same filtering and '*' lookup as TextBox1_KeyPress, but Enter moves to cmdMostrar and the
    ''' description goes to Label4.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdMostrar.Focus()
            If KeyAscii = 42 Then
                Dim ds As New DataSet
                Buscar_Tabla("TIPOGASTO", "RTRIM(DESTIPOGASTO)", "CODTIPOGASTO", "NUMTIPOGASTO", 1, "", "", "", "", "", "", "", "", "", "", "", "")
                TextBox2.DataBindings.Clear()
                ds.Dispose()
                ds.Clear()
                ds = sentFuncion.DsRecorrerTabla("NUMTIPOGASTO", "TIPOGASTO", "CODTIPOGASTO", Campo_clave_tablas, EmpCodigo)
                TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", ds, "Table.NUMCODIGO"))
                Label4.Text = sentFuncion.Descripcion_Tabla("RTRIM(DESTIPOGASTO)", "TIPOGASTO", "CODTIPOGASTO", Campo_clave_tablas, EmpCodigo)
                If Label4.Text = "0" Then Label4.Text = ""
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' With only two fields, Up and Down both just switch focus to the other box.
        If e.KeyCode = Windows.Forms.Keys.Down Then
            TextBox2.Focus()
        ElseIf e.KeyCode = Windows.Forms.Keys.Up Then
            TextBox2.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Down Then
            TextBox1.Focus()
        ElseIf e.KeyCode = Windows.Forms.Keys.Up Then
            TextBox1.Focus()
        End If
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Checks the entered code against TIPOGASTO for the current company and updates Label2;
        ' the result is shown through Mensaje.
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox1, Label2, "CODTIPOGASTO", "TIPOGASTO", "DESTIPOGASTO", "NUMTIPOGASTO", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox2, Label4, "CODTIPOGASTO", "TIPOGASTO", "DESTIPOGASTO", "NUMTIPOGASTO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Checks the order only when both boxes are filled, so one empty bound always passes. If
    ''' neither is numeric, the texts are compared as strings. Otherwise Val is used: "10" against
    ''' "9" gives 10 &gt; 9 and is rejected. With one non-numeric side, Val turns "A1" into 0.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            If Not IsNumeric(TextBox1.Text) And Not IsNumeric(TextBox2.Text) Then
                If TextBox1.Text > TextBox2.Text Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                    TextBox2.Focus()
                    Return False
                End If
            Else
                If Val(TextBox1.Text) > Val(TextBox2.Text) Then
                    Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                    TextBox2.Focus()
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds an inclusive range on TG.NUMTIPOGASTO with both bounds as quoted literals and
    ''' embedded single quotes doubled. For example, 5 and 12 give "AND TG.NUMTIPOGASTO &gt;= '5'
    ''' AND TG.NUMTIPOGASTO &lt;= '12' ". Only one bound filled gives one clause, and both empty
    ''' leave condicion empty.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Trim <> "" And TextBox2.Text.Trim <> "" Then condicion = condicion & "AND TG.NUMTIPOGASTO >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' AND TG.NUMTIPOGASTO <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' "
        If TextBox1.Text.Trim <> "" And TextBox2.Text.Trim = "" Then condicion = condicion & "AND TG.NUMTIPOGASTO >= '" & TextBox1.Text.Trim.Replace("'", "''") & "'"
        If TextBox1.Text.Trim = "" And TextBox2.Text.Trim <> "" Then condicion = condicion & "AND TG.NUMTIPOGASTO <= '" & TextBox2.Text.Trim.Replace("'", "''") & "'"
    End Sub

End Class
