#Region " Informes de Asientos "

''' <summary>
''' Window that deletes a year-end closing or reopening entry chosen within the current period, and
''' keeps its gradient colours in ElriVo.xml.
''' </summary>
Public Class EliminarCierre
    Inherits System.Windows.Forms.Form

#Region " Codigo generado por el Diseñador de Windows Forms "

#End Region
    ''' <summary>
    ''' sentFuncion serves the period dates, lookups and validation across the form, and
    ''' sentAsientos carries out the deletion in Eliminar.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    Private sentAsientos As New SentAsientos.Asientos
    Private codSucursal As Long
    Private dtDetalle As DataTable
    Private dtCobranza As DataTable
    ''' <summary>
    ''' color1 and color2 hold the colour names that ColorChanged captures and that _Closing writes
    ''' back into ElriVo.xml.
    ''' </summary>
    Private color1 As String
    Private color2 As String
    Private sucursal As Long
    ''' <summary>
    ''' moneda holds the currency code of the selected entry, read from ASIENTOS, so its amount is
    ''' shown either with no decimals or with CANDECIMALESIMPORTE decimals.
    ''' </summary>
    Private moneda As Long

#Region " COLOR MADRE "
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        'Refresh the background & status bar
        Me.Refresh()
        ' The colour names kept here are what _Closing writes back and Configuraciones reads with
        ' ColorDesdeNombre, by name, or as hex ARGB when the name is not a known colour.
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub

    'This paints the background of the current form
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' brush starts as Nothing so the Finally block disposes it only when construction
        ' succeeded; the empty Catch swallows any painting error, leaving the background unpainted
        ' instead of breaking the paint cycle.
        Dim brush As Drawing.Brush = Nothing
        Try
            'Create a new linear gradient brush, passing it the dimensions of the client area of 
            'the form and the two selected colors from the colour pickers
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            ' The gradient covers the whole client area, and _Resize calls Refresh so the diagonal
            ' is recomputed for the new size.
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If (Not brush Is Nothing) Then
                brush.Dispose()
            End If
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' AsignarEventos walks only the direct children of elControl, with no recursion into
    ''' containers. It hooks Salir to each child's KeyPress so Escape closes the form from any of
    ''' them. It also restyles each child by runtime type name: text-like inputs get the TAMANO1
    ''' size with CONCOLOR1, labels and group boxes TAMANO2 with CONCOLOR2, check boxes the TAMANO1
    ''' size with CONCOLOR4, and buttons the TAMANO3 size with CONCOLOR3.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim setControl As Control
        Dim ObjFuncion As New Funcion.Funcion
        Dim TamanoTextBox, TamanoLabel, TamanoCheckBox, TamanoButton As Single
        ' Each configured size gets 0.25 points added, so a TAMANO1 of 8 gives 8.25-point text.
        TamanoTextBox = CDbl(TAMANO1) + 0.25
        TamanoLabel = CDbl(TAMANO2) + 0.25
        TamanoCheckBox = CDbl(TAMANO3) + 0.25
        TamanoButton = CDbl(TAMANO4) + 0.25
        For Each setControl In elControl.Controls
            AddHandler setControl.KeyPress, AddressOf Salir
            ' The match is on the exact type name, so a derived control whose name is not in these
            ' lists keeps its own font and colour.
            If setControl.GetType().Name = "TextBox" Or setControl.GetType().Name = "RadioButton" Or _
                setControl.GetType().Name = "TxtConta" Or setControl.GetType().Name = "ComboBox" Then
                setControl.Font = New Font("Microsoft Sans Serif", TamanoTextBox, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                setControl.ForeColor = System.Drawing.Color.FromArgb(ObjFuncion.ColorRed(CONCOLOR1), ObjFuncion.ColorGreen(CONCOLOR1), ObjFuncion.ColorBlue(CONCOLOR1))
            End If
            If setControl.GetType().Name = "Label" Or setControl.GetType().Name = "GroupBox" Then
                setControl.Font = New Font("Microsoft Sans Serif", TamanoLabel, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                setControl.ForeColor = System.Drawing.Color.FromArgb(ObjFuncion.ColorRed(CONCOLOR2), ObjFuncion.ColorGreen(CONCOLOR2), ObjFuncion.ColorBlue(CONCOLOR2))
            End If
            If setControl.GetType().Name = "CheckBox" Then
                setControl.Font = New Font("Microsoft Sans Serif", TamanoTextBox, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                setControl.ForeColor = System.Drawing.Color.FromArgb(ObjFuncion.ColorRed(CONCOLOR4), ObjFuncion.ColorGreen(CONCOLOR4), ObjFuncion.ColorBlue(CONCOLOR4))
            End If
            If setControl.GetType().Name = "Button" Then
                setControl.Font = New Font("Microsoft Sans Serif", TamanoCheckBox, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                setControl.ForeColor = System.Drawing.Color.FromArgb(ObjFuncion.ColorRed(CONCOLOR3), ObjFuncion.ColorGreen(CONCOLOR3), ObjFuncion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub


    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The order matters: AsignarEventos styles every control first, Texto then overrides the
    ''' headline controls with 12-point bold, Limpiar fills the period dates, and Configuraciones
    ''' loads the saved gradient colours before focus goes to the entry number box.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Call Texto()
        Call Limpiar()
        Call Configuraciones()
        TextBox4.Focus()
    End Sub
    Private Sub Texto()
        dtDetalle = New DataTable("DETALLE")
        dtCobranza = New DataTable("COBRANZA")

        Label3.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox4.ForeColor = Color.IndianRed
        Label4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label5.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda4.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

        ' Salir is also hooked on the form itself, in addition to each child wired in
        ' AsignarEventos.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Limpiar resets the selection, and Tag 0 on the number box marks that no entry is chosen,
    ''' which TextBox4_Validated checks. The period boxes are refilled with the company's current
    ''' period start and end for EmpCodigo, so after a deletion the search range returns to the
    ''' current period.
    ''' </summary>
    Private Sub Limpiar()
        TextBox3.Tag = 0
        TextBox3.Text = ""
        TextBox4.Tag = 0
        TextBox4.Text = ""
        TextBox1.Tag = 0
        TextBox1.Text = ""
        Label4.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TextBox3.Text = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
        TextBox1.Text = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)
        codSucursal = 0
    End Sub
    ''' <summary>
    ''' "0" is the no-message sentinel; TextBox4_Validated passes the validator's result straight
    ''' in, so a "0" result shows no popup.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_a_desplegar As String)
        If mensaje_a_desplegar <> "0" Then
            'Enviamos el mensaje
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_a_desplegar
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupGosth = True
            WinPopup1.WinPopupAutoHide = True
        End If
    End Sub
    ''' <summary>
    ''' Configuraciones loads ElriVo.xml from the folder of the executing assembly and scans the add
    ''' nodes under configuration/Usuario. The values keyed MadreColor1 and MadreColor2 become the
    ''' top-left and bottom-right picker colours, and other keys are ignored.
    ''' </summary>
    Sub Configuraciones()
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Ruta As String = ensamblado.Location
        Dim carpeta As String = Ruta
        carpeta = System.IO.Path.GetDirectoryName(Ruta)
        Dim fi As New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim documentoXml As New System.Xml.XmlDocument
        documentoXml.Load(fi.FullName)
        Dim xmlRoot As System.Xml.XmlNode
        Dim xmlNodo As System.Xml.XmlNode
        xmlRoot = documentoXml("configuration").Item("Usuario")
        For Each xmlNodo In xmlRoot
            If xmlNodo.Name = "add" Then
                If xmlNodo.Attributes.GetNamedItem("key").Value = "MadreColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre((xmlNodo.Attributes.GetNamedItem("value").Value).ToString)
                End If
                If xmlNodo.Attributes.GetNamedItem("key").Value = "MadreColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre((xmlNodo.Attributes.GetNamedItem("value").Value).ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' _Closing walks the same configuration/Usuario add nodes as Configuraciones and overwrites
    ''' only the values of MadreColor1 and MadreColor2 with color1 and color2. It then saves the
    ''' file in place, and a key absent from the file is not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ensamblado As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Ruta As String = ensamblado.Location
        Dim carpeta As String = Ruta
        carpeta = System.IO.Path.GetDirectoryName(Ruta)
        Dim fi As New System.IO.FileInfo(carpeta & "\ElriVo.xml")
        Dim documentoXml As New System.Xml.XmlDocument
        documentoXml.Load(fi.FullName)
        Dim xmlRoot As System.Xml.XmlNode
        Dim xmlNodo As System.Xml.XmlNode
        xmlRoot = documentoXml("configuration").Item("Usuario")
        For Each xmlNodo In xmlRoot
            If xmlNodo.Name = "add" Then
                If xmlNodo.Attributes.GetNamedItem("key").Value = "MadreColor1" Then
                    xmlNodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If xmlNodo.Attributes.GetNamedItem("key").Value = "MadreColor2" Then
                    xmlNodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        'Grabamos los cambios.
        documentoXml.Save(fi.FullName)
    End Sub

    ''' <summary>
    ''' Salir closes the form only on Escape (character code 27) and leaves every other key
    ''' untouched.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then Close()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub
    ''' <summary>
    ''' Eliminar requires the two period boxes and the entry number, stopping at the first empty one
    ''' with a popup and focus on it. After a Yes confirmation it deletes by the CODASIENTO stored
    ''' in TextBox4.Tag, not by the number typed.
    ''' </summary>
    Private Sub Eliminar()
        If TextBox3.Text = "" Then
            Mensaje("Ingrese un Inicio de Periodo")
            TextBox3.Focus()
            Exit Sub
        End If
        If TextBox1.Text = "" Then
            Mensaje("Ingrese un Fin de Periodo")
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox4.Text = "" Then
            Mensaje("Ingrese un Número de Asiento")
            TextBox4.Focus()
            Exit Sub
        End If
        Dim ret As Boolean = (MsgBox("¿Está seguro de eliminar este Asiento?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Asiento de Cierre") = MsgBoxResult.Yes)
        If ret = True Then
            ' A nonzero result from EliminarAsiento counts as success, and Limpiar then clears the
            ' selection. A zero result keeps the selection on screen so the user can try again.
            If sentAsientos.EliminarAsiento(CLng(TextBox4.Tag), UsuCodigo, EmpCodigo, 0) <> 0 Then
                Mensaje("Registro Eliminado")
                Limpiar()
            Else
                Mensaje("Registro no fue eliminado")
            End If
        End If
        TextBox4.Focus()
    End Sub
    ''' <summary>
    ''' Enter moves to the delete button, '*' (code 42) opens the entry search, and character 0 is
    ''' marked handled and dropped.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If Tecla = 13 Then
            cmdEliminar.Focus()
        End If
        ' The search lists the company's entries dated between the two period boxes that are
        ' either closing entries (MARCACIERRE nonzero) or generated entries with a detail line
        ' commented 'ASIENTO DE REAPERTURA'. Single quotes in the dates are doubled so each date
        ' stays inside its SQL literal.
        If Tecla = 42 Then
            Dim Titulo As String = "ASIENTOS A "
            Dim Descripcion As String = "(SELECT RTRIM(COMENTARIO) FROM DETASIENTO D WHERE D.CODASIENTO = A.CODASIENTO AND D.CODDETASIENTO = 1)"
            Dim Campo_Descripcion As String = "A.CODASIENTO"
            Dim Campo_Condicion As String = "CONVERT(VARCHAR(25), A.NUMASIENTO)"
            Dim Orden As String = "Buscar Asiento"
            Call Buscar_Tabla(Titulo, Descripcion, Campo_Descripcion, Campo_Condicion, Orden, "A.FECHAASIENTO BETWEEN CAST('" & Replace(TextBox3.Text.Trim, "'", "''") & "' AS DATETIME) AND CAST('" & Replace(TextBox1.Text.Trim, "'", "''") & "' AS DATETIME) AND  (A.MARCACIERRE <> 0 OR (A.GENERADO = 1 AND (SELECT COUNT(D.CODDETASIENTO) FROM DETASIENTO D WHERE D.CODASIENTO = A.CODASIENTO AND D.COMENTARIO = 'ASIENTO DE REAPERTURA') > 0)) AND A.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), A.FECHAASIENTO, 103)", "Fecha", "", "", "", "", "", "", "")
            ' Buscar_Tabla returns its choice in Campo_clave_tablas and Campo_descripcion_tablas,
            ' and a key of "0" means nothing was picked, so the number box is emptied.
            If Campo_clave_tablas = "0" Then
                TextBox4.Text = ""
            Else
                ' The chosen CODASIENTO goes into Tag while the box shows that entry's NUMASIENTO,
                ' and Label4 takes the search's description column, the first detail line's
                ' comment.
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", Campo_clave_tablas, EmpCodigo)
                Label4.Text = Campo_descripcion_tablas
                TxtMoneda4.ResetText()
                TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("''), SUM(IMPORTED", "DETASIENTO D INNER JOIN ASIENTOS A  ON D.CODASIENTO = A.CODASIENTO", "A.CODASIENTO", Val(TextBox4.Tag), EmpCodigo)
                moneda = sentFuncion.Validar_Tabla("CODMONEDA", "ASIENTOS", "CODASIENTO", TextBox4.Tag, EmpCodigo)
                ' A currency whose DECIMALES is 0 shows whole amounts, for example
                ' TxtMonedaDecimales "0"; any other currency uses CANDECIMALESIMPORTE.
                If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", moneda, EmpCodigo) = 0 Then
                    TxtMoneda4.TxtMonedaDecimales = "0"
                Else
                    TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
                End If
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
            End If
            ' Marking the key handled keeps the '*' out of the box's text.
            e.Handled = True
        End If
        If Tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Up or Down in the start-date box jumps straight to the entry number, skipping the end-date
    ''' box.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                TextBox4.Focus()
            Case Keys.Up
                TextBox4.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Up or Down from the entry number moves to the delete button.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                cmdEliminar.Focus()
            Case Keys.Up
                cmdEliminar.Focus()
        End Select
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Dim labelResultado As New Label
        Dim Mensaje As String
        ' Accepts a typed number only if its date falls within the shown period and it is a
        ' closing or generated reopening entry.
        Mensaje = sentFuncion.validacion_codigo_tabla_dependiente(cmdEliminar, TextBox4, labelResultado, "CODASIENTO", "ASIENTOS", "NUMASIENTO", "FECHAASIENTO >= CAST('" & Replace(TextBox3.Text.Trim, "'", "''") & "' AS DATETIME) AND FECHAASIENTO <= CAST('" & Replace(TextBox1.Text.Trim, "'", "''") & "' AS DATETIME) AND (MARCACIERRE <> 0 OR (GENERADO = 1 AND (SELECT COUNT(D.CODDETASIENTO) FROM DETASIENTO D WHERE D.CODASIENTO = ASIENTOS.CODASIENTO AND D.COMENTARIO = 'ASIENTO DE REAPERTURA') > 0)) AND NUMASIENTO", EmpCodigo)
        ' Me. is required because the local string Mensaje hides the method of the same name.
        Call Me.Mensaje(Mensaje)
        ' When validation leaves a nonzero key in Tag, the description, amount and currency
        ' decimals are reloaded the same way as in the '*' search path.
        If Val(TextBox4.Tag) <> 0 Then
            Label4.Text = sentFuncion.Descripcion_Tabla("COMENTARIO", "DETASIENTO", "CODASIENTO", Val(TextBox4.Tag) & "' ---", EmpCodigo)
            TxtMoneda4.Text = sentFuncion.Descripcion_Tabla("''), SUM(IMPORTED", "DETASIENTO D INNER JOIN ASIENTOS A  ON D.CODASIENTO = A.CODASIENTO", "A.CODASIENTO", Val(TextBox4.Tag), EmpCodigo)
            moneda = sentFuncion.Validar_Tabla("CODMONEDA", "ASIENTOS", "CODASIENTO", TextBox4.Tag, EmpCodigo)
            If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", moneda, EmpCodigo) = 0 Then
                TxtMoneda4.TxtMonedaDecimales = "0"
            Else
                TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
            End If
            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        Else
            ' Limpiar also refills the period boxes, so a rejected number discards any dates the
            ' user had typed.
            Call Limpiar()
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub
End Class
#End Region
