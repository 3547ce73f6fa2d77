' A form that collects a from/to date range, checks it, turns it into an SQL condition fragment
' and then calls infVentasContabilidad to show the sales report. The form paints its background as
' a diagonal gradient between two colour pickers. Window state and both colours are read on Load
' from ElriVo.xml beside the executing assembly and written back to it on Closing. On Load, child
' controls get fonts and colours from Principal settings, Esc is wired to close the form, and both
' date boxes are filled with today. Keyboard handlers filter date input, fill in today with an
' asterisk and move focus between the boxes and the show button.
Imports System
Imports System.Xml
Imports System.IO
Imports System.Reflection
Imports Funcion

Partial Public Class VentasContabilidad
    'DESCRIPCION DE VARIABLES
    Dim TalnoTec As New TalnoTec.Informes
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Colour names kept by ColorChanged and written into the settings file by
    ''' VentasContabilidad_Closing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    'JUEGO DE CONDICIONES QUE SE VA A ARMAR Y ENVIAR POR EL DATASET
    Dim condiciones As String = ""
    Dim tipoFecha As String
    Dim canDecimales As Integer

    ''' <summary>
    ''' One handler serves both pickers, so changing either colour repaints the gradient and records
    ''' both current names.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaint the background with the new color
        Me.Refresh()
        ' Color1 and Color2 are set only here, so Closing saves whatever this handler last
        ' recorded.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ' Repaint the background on demand, overriding OnPaintBackground in
    ' the base class (the parent Form).
    ' Each time the form is resized or un-obscured.
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Called each time the background needs to be repainted
        ' Create a brush for the background
        Dim aBrush As System.Drawing.Brush
        Try
            ' The gradient runs from the top-left colour to the bottom-right colour across the
            ' client area. The empty Catch swallows any exception, such as the one
            ' LinearGradientBrush throws for a zero-width or zero-height rectangle when the form
            ' is minimized, so that paint is skipped instead of crashing.
            aBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            ' Draw the brush in the background
            e.Graphics.FillRectangle(aBrush, Me.ClientRectangle)
        Catch
        Finally
            ' Finally disposes the brush whether or not the fill succeeded.
            If Not aBrush Is Nothing Then
                aBrush.Dispose()
            End If
        End Try
    End Sub

    Private Sub VentasContabilidad_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is sized to ClientRectangle, so it must be redrawn whenever the size
        ' changes.
        Me.Refresh()
    End Sub

    Sub Configuraciones()
        'Cargar Config Usuario
        'CONFIGURACION PERSONAL
        'LEE EL ARCHIVO DE CONFIGURACION
        Dim Ensamblado As System.Reflection.Assembly
        Dim ArchivoEXE As String
        Dim carpeta As String

        ' The settings file is located from the folder of the running assembly, not the current
        ' directory.
        Ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        ArchivoEXE = Ensamblado.Location
        carpeta = ArchivoEXE
        carpeta = System.IO.Path.GetDirectoryName(ArchivoEXE)

        Dim fic As System.IO.FileInfo

        ' Settings live in ElriVo.xml beside the executing assembly. Load throws if the file is
        ' missing.
        fic = New System.IO.FileInfo(carpeta & "\ElriVo.xml")

        Dim doc As System.Xml.XmlDocument
        doc = New System.Xml.XmlDocument()
        doc.Load(fic.FullName)

        Dim nodo As System.Xml.XmlNode
        ' Walks the children of configuration/Usuario and acts only on add elements whose key
        ' matches one of this form's three keys. A missing Usuario node, or an add element without
        ' key or value attributes, raises an exception because the code uses Nothing.
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "VentasContabilidad" Then
                    ' Only the exact value "1" maximizes the form; any other value gives a normal
                    ' window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentasContabilidadColor1" Then
                    ' The stored colour name is passed to ColorDesdeNombre, and its result is
                    ' assigned as the picker colour.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentasContabilidadColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub

    Private Sub VentasContabilidad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Styling and tooltips are applied first, then the default dates, and the saved window
        ' state and colours last; focus starts on the show button.
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        cmdMostrar.Focus()
    End Sub

    ''' <summary>
    ''' Reloads the file and overwrites only the values of keys that already exist, so a key missing
    ''' from the file is never added.
    ''' </summary>
    Private Sub VentasContabilidad_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Ensamblado As System.Reflection.Assembly
        Dim ArchivoEXE As String
        Dim carpeta As String

        Ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        ArchivoEXE = Ensamblado.Location
        carpeta = ArchivoEXE
        carpeta = System.IO.Path.GetDirectoryName(ArchivoEXE)

        Dim fic As System.IO.FileInfo

        fic = New System.IO.FileInfo(carpeta & "\ElriVo.xml")

        Dim doc As System.Xml.XmlDocument
        doc = New System.Xml.XmlDocument()
        doc.Load(fic.FullName)

        Dim nodo As System.Xml.XmlNode
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "VentasContabilidad" Then
                    If WindowState = System.Windows.Forms.FormWindowState.Maximized Then
                        ' Writes "1"/"0", the same values Configuraciones reads back.
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentasContabilidadColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "VentasContabilidadColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next

        ' Saves over the same file, keeping every other setting as it was loaded.
        doc.Save(fic.FullName)
    End Sub

    ''' <summary>
    ''' Goes through only the direct children of elControl, without recursion, so controls inside a
    ''' GroupBox get neither the styling nor the Esc handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)
        Dim sentFuncion As New Funcion.Funcion
        ' Each base size is raised by a quarter point; for example, TAMANO1 = 8 gives a font size
        ' of 8.25.
        Dim CONFUENTE1 As Single = CDbl(Principal.TAMANO1) + 0.25
        Dim CONFUENTE2 As Single = CDbl(Principal.TAMANO2) + 0.25
        Dim CONFUENTE3 As Single = CDbl(Principal.TAMANO3) + 0.25
        Dim CONFUENTE4 As Single = CDbl(Principal.TAMANO4) + 0.25
        Dim ctl As Windows.Forms.Control

        For Each ctl In elControl.Controls
            AddHandler ctl.KeyPress, AddressOf Salir

            ' Matching uses the exact runtime type name, so a subclass with another name is left
            ' unstyled.
            If ctl.GetType.Name = "TextBox" Or ctl.GetType.Name = "RadioButton" Or ctl.GetType.Name = "TxtConta" Or ctl.GetType.Name = "FlatComboBox" Or ctl.GetType.Name = "CheckedListBox" Or ctl.GetType.Name = "TxtMoneda" Then
                ctl.Font = New Font("Microsoft Sans Serif", CONFUENTE1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The colour setting is split into red, green and blue by sentFuncion, and each
                ' part is cast to Byte, so a component above 255 throws OverflowException.
                ctl.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR1), Byte), Integer))
            End If
            If ctl.GetType.Name = "Label" Or ctl.GetType.Name = "GroupBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", CONFUENTE2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR2), Byte), Integer))
            End If
            If ctl.GetType.Name = "CheckBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", CONFUENTE1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR4), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR4), Byte), Integer))
            End If
            If ctl.GetType.Name = "Button" Then
                ctl.Font = New Font("Microsoft Sans Serif", CONFUENTE3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ctl.ForeColor = Color.FromArgb(CType(CType(sentFuncion.ColorRed(Principal.CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorGreen(Principal.CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorBlue(Principal.CONCOLOR3), Byte), Integer))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Character code 27 is Escape; because every styled child also has this handler, Esc
        ' closes the form from any of them.
        If KeyAscii = 27 Then Me.Close()
    End Sub

    Sub Mensaje(ByVal mensaje_desplegar As String)
        ' The string "0" means show nothing; any other text appears in a popup that shows itself
        ' and fades out.
        If mensaje_desplegar <> "0" Then
            WinPopup2.WinPopupTitulo = "ElriVo"
            WinPopup2.WinPopupMensaje = mensaje_desplegar
            WinPopup2.WinPopupAutoHide = True
            WinPopup2.WinPopupGosthSpeed = 25
            WinPopup2.WinPopupAutoShow = True
            WinPopup2.WinPopupGosth = True
        End If
    End Sub

    Private Sub Texto()
        Label1.Text = "Desde Fecha"
        Label2.Text = "Hasta Fecha"
        ToolTip1.SetToolTip(cmdMostrar, "Muestra el Informe")
        ToolTip1.SetToolTip(cmdLimpiar, "Limpia todos los criterios de seleccion")
    End Sub

    Private Sub Limpiar()
        TextBox1.Text = funFecha()
        TextBox2.Text = funFecha()
    End Sub

    ''' <summary>
    ''' Builds a dd/MM/yyyy string from Now; for day 5 of month 3, it gives "05/03/" followed by the
    ''' four-digit year.
    ''' </summary>
    Private Function funFecha() As String
        Dim cadena As String
        cadena = Format(Now, "dd")
        cadena = cadena & "/" & Format(Now, "MM")
        cadena = cadena & "/" & Format(Now, "yyyy")
        funFecha = cadena
    End Function

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim sinMascara As Object
        ' Allowed keys are the digits, slash, backspace (8), Enter (13), space and asterisk (42).
        sinMascara = "0123456789/" & Chr(8) & vbCr & " *"
        ' A rejected key sets KeyAscii to 0, and the final check marks it Handled so that it never
        ' reaches the box.
        If InStr(sinMascara, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves on to the Hasta box.
            If KeyAscii = 13 Then TextBox2.Focus()
            If KeyAscii = 42 Then
                'Pone la fecha de hoy en el textobox1 cuando presiona el asterisco
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde")
                ' Marked Handled so the asterisk itself is not typed after the date is filled in.
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim sinMascara As Object
        sinMascara = "0123456789/" & Chr(8) & vbCr & " *"
        If InStr(sinMascara, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves from the Hasta box to the show button, so the keyboard path is Desde,
            ' Hasta, show.
            If KeyAscii = 13 Then cmdMostrar.Focus()
            If KeyAscii = 42 Then
                'Pone la fecha de hoy en el textobox2 cuando presiona el asterisco
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta")
                e.Handled = True
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Up and Down both jump to the other date box, because only two boxes take part.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
            Case Keys.Down
                TextBox2.Focus()
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
            Case Keys.Down
                TextBox1.Focus()
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' An empty box is allowed here; only non-empty text that IsDate rejects under the current
        ' culture is cleared, and focus goes back to that box.
        If TextBox1.Text.Trim() <> "" Then
            If IsDate(TextBox1.Text) = False Then
                Mensaje("La fecha está mal escrita")
                TextBox1.Text = ""
                TextBox1.Focus()
            End If
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim() <> "" Then
            If IsDate(TextBox2.Text) = False Then
                Mensaje("La fecha está mal escrita")
                TextBox2.Text = ""
                TextBox2.Focus()
            End If
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The condition is rebuilt and the report is run only after validation passes, so
        ' condiciones always matches the boxes as normalized by Validaciones.
        If Validaciones() = True Then
            ArmarCondicion()
            infVentasContabilidad()
        End If
    End Sub

    Private Function Validaciones() As Boolean
        ' The Hasta date is required and the Desde date is optional.
        If TextBox2.Text = "" Then
            Mensaje("Ingrese una fecha")
            TextBox2.Focus()
            Return False
        Else
            'VALIDACION PARA EL PRIMER RANGO
            If TextBox1.Text.Trim().Length <> 0 Or TextBox2.Text.Trim().Length <> 0 Then
                'VALIDACION PARA EL PRIMER RANGO FECHA
                If TextBox1.Text.Trim().Length <> 0 Then
                    Try
                        ' Assigning the Date back to Text rewrites the entry in the current
                        ' culture's date form; this normalized string is what ArmarCondicion
                        ' embeds.
                        TextBox1.Text = CDate(TextBox1.Text)
                    Catch e As Exception
                        Mensaje("La Fecha Desde esta mal escrita")
                        TextBox1.Text = ""
                        TextBox1.Focus()
                        Return False
                    Finally

                    End Try
                End If
                'VALIDACION PARA EL SEGUNDO RANGO FECHA
                If TextBox2.Text.Trim().Length <> 0 Then
                    Try
                        TextBox2.Text = CDate(TextBox2.Text)
                    Catch e As Exception
                        Mensaje("La Fecha Hasta esta mal escrita")
                        TextBox2.Text = ""
                        TextBox2.Focus()
                        Return False
                    End Try
                End If
            End If
            ' The order check runs only when both boxes hold dates, so an empty Desde skips it;
            ' equal dates pass.
            If IsDate(TextBox1.Text.Trim()) And IsDate(TextBox2.Text.Trim()) Then
                If CDate(TextBox2.Text) < CDate(TextBox1.Text) Then
                    Mensaje("La fecha desde debe ser Menor")
                    TextBox1.Focus()
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Clears condiciones and rebuilds it from the boxes. Each fragment starts with AND so it can
    ''' be appended to an existing WHERE clause on alias V. The three cases exclude each other, and
    ''' two empty boxes give an empty string.
    ''' </summary>
    Public Sub ArmarCondicion()
        condiciones = ""
        If TextBox1.Text.Trim().Length <> 0 And TextBox2.Text.Trim().Length <> 0 Then
            ' BETWEEN includes both ends, and the text goes in unchanged for the database's CAST
            ' to parse. For example, boxes "01/02/2020" and "28/02/2020" give AND V.FECHAVENTA
            ' BETWEEN CAST('01/02/2020' AS DATETIME) AND CAST('28/02/2020' AS DATETIME).
            condiciones += "AND V.FECHAVENTA BETWEEN CAST('" & TextBox1.Text.Trim() & "' AS DATETIME) AND CAST('" & TextBox2.Text.Trim() & "' AS DATETIME) "
        End If
        If TextBox1.Text.Trim().Length <> 0 And TextBox2.Text.Trim().Length = 0 Then
            ' Used only when the Desde date alone is given; that cannot happen through cmdMostrar,
            ' because Validaciones requires a Hasta date.
            condiciones += "AND V.FECHAVENTA >= CAST('" & TextBox1.Text.Trim() & "' AS DATETIME) "
        End If
        If TextBox1.Text.Trim().Length = 0 And TextBox2.Text.Trim().Length <> 0 Then
            ' With only the Hasta date, every sale up to and including that moment matches.
            condiciones += "AND V.FECHAVENTA <= CAST('" & TextBox2.Text.Trim() & "' AS DATETIME) "
        End If
    End Sub

End Class
