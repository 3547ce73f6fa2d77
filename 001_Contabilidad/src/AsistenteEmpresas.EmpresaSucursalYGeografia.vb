' Handles three groups of text boxes on the AsistenteEmpresas form (emp, suc and geo), and when
' the form closes it writes two values to an XML settings file. For each group, a setup method
' clears or prefills its boxes and renumbers their tab order, and an Estado method shows or hides
' the group's boxes and labels with a single Boolean. KeyDown handlers link a group's boxes
' through the Up and Down arrows, and at both ends of each chain focus goes to cmdSiguiente2.
' KeyPress handlers drop any character outside a whitelist and move focus onward on Enter. The
' three buttons are shared, so their TabIndex values come from whichever setup method ran last.
Partial Public Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the cancelable Closing event, before the form is gone, and rewrites the stored
    ''' values for the keys AsistenteEmpresasColor1 and AsistenteEmpresasColor2 from Color1 and
    ''' Color2.
    ''' </summary>
    Private Sub AsistenteEmpresas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim thisExe As System.Reflection.Assembly
        ' The settings file is located next to the running assembly's file rather than in the
        ' current working directory, so the path does not change with how the program was started.
        thisExe = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = thisExe.Location
        Dim file As New System.IO.FileInfo(System.IO.Path.GetDirectoryName(ruta) + "\ElriVo.xml")
        Dim xmlDoc As New System.Xml.XmlDocument()
        ' Loading needs ElriVo.xml to exist and be well-formed XML, and nothing here handles a
        ' failure, so an error at this point comes out of the Closing handler.
        xmlDoc.Load(file.FullName)

        ' Walks the child nodes of the configuration/Usuario element, which must exist, and only
        ' nodes named add are examined, so comment and text nodes inside Usuario are passed over.
        For Each item As System.Xml.XmlNode In xmlDoc("configuration")("Usuario")
            If item.Name = "add" Then
                ' Every add element needs a key attribute, and a matched one needs a value
                ' attribute, because GetNamedItem is dereferenced without a check. The file is
                ' changed in memory only, and nothing reaches disk until the Save below.
                If item.Attributes.GetNamedItem("key").Value = "AsistenteEmpresasColor1" Then
                    item.Attributes.GetNamedItem("value").Value = Color1
                End If
                If item.Attributes.GetNamedItem("key").Value = "AsistenteEmpresasColor2" Then
                    item.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        'Salva la modificación al archivo de configuración XML
        xmlDoc.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Empties the ten emp boxes and numbers them 1 to 10, so Tab moves through them from top to
    ''' bottom before it reaches the buttons.
    ''' </summary>
    Public Sub EmpresaLimpiar()
        empTextBox1.Text = ""
        empTextBox1.TabIndex = 1
        empTextBox2.Text = ""
        empTextBox2.TabIndex = 2
        empTextBox3.Text = ""
        empTextBox3.TabIndex = 3
        empTextBox4.Text = ""
        empTextBox4.TabIndex = 4
        empTextBox5.Text = ""
        empTextBox5.TabIndex = 5
        empTextBox6.Text = ""
        empTextBox6.TabIndex = 6
        empTextBox7.Text = ""
        empTextBox7.TabIndex = 7
        empTextBox8.Text = ""
        empTextBox8.TabIndex = 8
        empTextBox9.Text = ""
        empTextBox9.TabIndex = 9
        empTextBox10.Text = ""
        empTextBox10.TabIndex = 10

        ' The buttons take the numbers right after the last box (11 to 13). SucTexto sets them to
        ' 5 to 7 and GeografiaTexto sets them to 9 to 11, so the buttons come after whichever
        ' group was set up last.
        cmdAtras.TabIndex = 11
        cmdSiguiente2.TabIndex = 12
        cmdFinalizar.TabIndex = 13
    End Sub

    ''' <summary>
    ''' Shows or hides the ten emp boxes and their ten labels together, so a group can be swapped in
    ''' or out with one call per group.
    ''' </summary>
    Public Sub EmpresaEstado(ByVal ver As Boolean)
        empTextBox1.Visible = ver
        empTextBox2.Visible = ver
        empTextBox3.Visible = ver
        empTextBox4.Visible = ver
        empTextBox5.Visible = ver
        empTextBox6.Visible = ver
        empTextBox7.Visible = ver
        empTextBox8.Visible = ver
        empTextBox9.Visible = ver
        empTextBox10.Visible = ver

        empLabel1.Visible = ver
        empLabel2.Visible = ver
        empLabel3.Visible = ver
        empLabel4.Visible = ver
        empLabel5.Visible = ver
        empLabel6.Visible = ver
        empLabel7.Visible = ver
        empLabel8.Visible = ver
        empLabel9.Visible = ver
        empLabel10.Visible = ver
    End Sub

    ''' <summary>
    ''' Down moves to the next box. Up from the first box goes to cmdSiguiente2, which joins the
    ''' chain into a loop with the Down handler of empTextBox10.
    ''' </summary>
    Private Sub empTextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox1.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox2.Focus()
        If e.KeyCode = Keys.Up Then cmdSiguiente2.Focus()
    End Sub

    Private Sub empTextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox2.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox3.Focus()
        If e.KeyCode = Keys.Up Then empTextBox1.Focus()
    End Sub

    Private Sub empTextBox3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox3.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox4.Focus()
        If e.KeyCode = Keys.Up Then empTextBox2.Focus()
    End Sub

    Private Sub empTextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox4.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox5.Focus()
        If e.KeyCode = Keys.Up Then empTextBox3.Focus()
    End Sub

    Private Sub empTextBox5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox5.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox6.Focus()
        If e.KeyCode = Keys.Up Then empTextBox4.Focus()
    End Sub

    Private Sub empTextBox6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox6.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox7.Focus()
        If e.KeyCode = Keys.Up Then empTextBox5.Focus()
    End Sub

    Private Sub empTextBox7_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox7.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox8.Focus()
        If e.KeyCode = Keys.Up Then empTextBox6.Focus()
    End Sub

    Private Sub empTextBox8_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox8.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox9.Focus()
        If e.KeyCode = Keys.Up Then empTextBox7.Focus()
    End Sub

    Private Sub empTextBox9_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox9.KeyDown
        If e.KeyCode = Keys.Down Then empTextBox10.Focus()
        If e.KeyCode = Keys.Up Then empTextBox8.Focus()
    End Sub

    ''' <summary>
    ''' Down from the last emp box moves to cmdSiguiente2, the same target that Up from empTextBox1
    ''' uses.
    ''' </summary>
    Private Sub empTextBox10_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles empTextBox10.KeyDown
        If e.KeyCode = Keys.Down Then cmdSiguiente2.Focus()
        If e.KeyCode = Keys.Up Then empTextBox9.Focus()
    End Sub

    ''' <summary>
    ''' Filters typed characters. A character is accepted only if it appears in strletras, and v = 0
    ''' stands for rejected because code 0 is never in the list.
    ''' </summary>
    Private Sub empTextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox1.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        ' The list has 27 lowercase letters with ñ, 27 uppercase with Ñ, 10 accented vowels, the
        ' four symbols /&#@ and 10 digits, which is 78 characters. Backspace is at position 79,
        ' Enter at 80 and space at 81. So typing "a" gives InStr 1 and is kept, and typing "-"
        ' gives 0 and is discarded.
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        ' InStr is 1-based and returns 0 only when the character is absent, so any positive result
        ' means the character is allowed.
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            ' Enter (code 13) is in the list, so it passes the filter, moves focus to the next
            ' box, and is not marked handled.
            If v = 13 Then
                empTextBox2.Focus()
            End If
        End If
        ' Setting Handled stops the rejected character from reaching the box. Text set in code
        ' does not raise KeyPress, so it is never filtered this way.
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox2.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox3.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox3.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox4.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox4_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox4.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox5.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox5_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox5.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox6.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox6_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox6.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox7.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox7_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox7.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox8.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox8_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox8.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox9.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox9_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox9.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        ' Unlike the earlier emp boxes, this list also allows the characters "._-". That moves
        ' backspace, Enter and space to positions 82, 83 and 84.
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789._-" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                empTextBox10.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub empTextBox10_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles empTextBox10.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        ' This box allows "-_.:,;" on top of the base list. It is the end of the emp chain, so
        ' Enter sends focus to cmdSiguiente2 instead of another box.
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789-_.:,;" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                cmdSiguiente2.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub


    ''' <summary>
    ''' Empties the four suc boxes, numbers them 1 to 4, and sets their label captions. It is
    ''' Private, unlike the other setup methods, so it can only be called from inside the class.
    ''' </summary>
    Private Sub SucTexto()
        sucTextBox1.Text = ""
        sucTextBox1.TabIndex = 1
        sucTextBox2.Text = ""
        sucTextBox2.TabIndex = 2
        sucTextBox3.Text = ""
        sucTextBox3.TabIndex = 3
        sucTextBox4.Text = ""
        sucTextBox4.TabIndex = 4

        ' The captions are set from code, so whatever labels the designer defines are overwritten
        ' each time this runs.
        sucLabel1.Text = "Código"
        sucLabel2.Text = "Descripción"
        sucLabel3.Text = "Dirección"
        sucLabel4.Text = "Teléfono"

        ' Puts the shared buttons right after the fourth suc box. This replaces whatever tab
        ' positions EmpresaLimpiar or GeografiaTexto had given them.
        cmdAtras.TabIndex = 5
        cmdSiguiente2.TabIndex = 6
        cmdFinalizar.TabIndex = 7
    End Sub

    ''' <summary>
    ''' Shows or hides the four suc boxes and four labels as one unit, matching EmpresaEstado and
    ''' GeografiaEstado.
    ''' </summary>
    Public Sub SucEstado(ByVal ver As Boolean)
        sucTextBox1.Visible = ver
        sucTextBox2.Visible = ver
        sucTextBox3.Visible = ver
        sucTextBox4.Visible = ver

        sucLabel1.Visible = ver
        sucLabel2.Visible = ver
        sucLabel3.Visible = ver
        sucLabel4.Visible = ver
    End Sub

    ''' <summary>
    ''' Up from the first suc box goes to cmdSiguiente2, as in the emp chain.
    ''' </summary>
    Private Sub sucTextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles sucTextBox1.KeyDown
        If e.KeyCode = Keys.Down Then sucTextBox2.Focus()
        If e.KeyCode = Keys.Up Then cmdSiguiente2.Focus()
    End Sub

    Private Sub sucTextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles sucTextBox2.KeyDown
        If e.KeyCode = Keys.Down Then sucTextBox3.Focus()
        If e.KeyCode = Keys.Up Then sucTextBox1.Focus()
    End Sub

    Private Sub sucTextBox3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles sucTextBox3.KeyDown
        If e.KeyCode = Keys.Down Then sucTextBox4.Focus()
        If e.KeyCode = Keys.Up Then sucTextBox2.Focus()
    End Sub

    Private Sub sucTextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles sucTextBox4.KeyDown
        ' Down from the last suc box goes to cmdSiguiente2, which closes the arrow-key loop for
        ' this group.
        If e.KeyCode = Keys.Down Then cmdSiguiente2.Focus()
        If e.KeyCode = Keys.Up Then sucTextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Uses the same whitelist as the first eight emp boxes, so Enter is found at position 80 and
    ''' moves focus to sucTextBox2.
    ''' </summary>
    Private Sub sucTextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles sucTextBox1.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                sucTextBox2.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub sucTextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles sucTextBox2.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                sucTextBox3.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub sucTextBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles sucTextBox3.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                sucTextBox4.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The last suc box keeps the base whitelist with no extra punctuation, and Enter here goes to
    ''' cmdSiguiente2.
    ''' </summary>
    Private Sub sucTextBox4_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles sucTextBox4.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                cmdSiguiente2.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub


    ''' <summary>
    ''' Prefills the eight geo boxes with default code and description pairs instead of clearing
    ''' them. These values are assigned directly, so they are not checked against the KeyPress
    ''' whitelist.
    ''' </summary>
    Public Sub GeografiaTexto()
        geoTextBox1.Text = "PY"
        geoTextBox1.TabIndex = 1
        geoTextBox2.Text = "PARAGUAY"
        geoTextBox2.TabIndex = 2
        geoTextBox3.Text = "CEN"
        geoTextBox3.TabIndex = 3
        geoTextBox4.Text = "CENTRAL"
        geoTextBox4.TabIndex = 4
        geoTextBox5.Text = "ASUN"
        geoTextBox5.TabIndex = 5
        geoTextBox6.Text = "ASUNCIÓN"
        geoTextBox6.TabIndex = 6
        geoTextBox7.Text = "VIS"
        geoTextBox7.TabIndex = 7
        geoTextBox8.Text = "VISTA ALEGRE"
        geoTextBox8.TabIndex = 8

        ' Labels alternate between code and description for country, department, city and zone, so
        ' odd-numbered boxes hold codes and even-numbered boxes hold descriptions.
        geoLabel1.Text = "Código de País"
        geoLabel2.Text = "Descripción de País"
        geoLabel3.Text = "Código de Departamento"
        geoLabel4.Text = "Descripción de Departamento"
        geoLabel5.Text = "Código de Ciudad"
        geoLabel6.Text = "Descripción de Ciudad"
        geoLabel7.Text = "Código de Zona"
        geoLabel8.Text = "Descripción de Zona"

        ' With eight geo boxes numbered 1 to 8, the shared buttons take 9 to 11.
        cmdAtras.TabIndex = 9
        cmdSiguiente2.TabIndex = 10
        cmdFinalizar.TabIndex = 11
    End Sub

    ''' <summary>
    ''' Shows or hides all eight geo boxes and labels together.
    ''' </summary>
    Public Sub GeografiaEstado(ByVal ver As Boolean)
        geoTextBox1.Visible = ver
        geoTextBox2.Visible = ver
        geoTextBox3.Visible = ver
        geoTextBox4.Visible = ver
        geoTextBox5.Visible = ver
        geoTextBox6.Visible = ver
        geoTextBox7.Visible = ver
        geoTextBox8.Visible = ver

        geoLabel1.Visible = ver
        geoLabel2.Visible = ver
        geoLabel3.Visible = ver
        geoLabel4.Visible = ver
        geoLabel5.Visible = ver
        geoLabel6.Visible = ver
        geoLabel7.Visible = ver
        geoLabel8.Visible = ver
    End Sub

    ''' <summary>
    ''' Up from geoTextBox1 goes to cmdSiguiente2, the same loop end used by the emp and suc chains.
    ''' </summary>
    Private Sub geoTextBox1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox1.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox2.Focus()
        If e.KeyCode = Keys.Up Then cmdSiguiente2.Focus()
    End Sub

    Private Sub geoTextBox2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox2.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox3.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox1.Focus()
    End Sub

    Private Sub geoTextBox3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox3.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox4.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox2.Focus()
    End Sub

    Private Sub geoTextBox4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox4.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox5.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox3.Focus()
    End Sub

    Private Sub geoTextBox5_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox5.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox6.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox4.Focus()
    End Sub

    Private Sub geoTextBox6_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox6.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox7.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox5.Focus()
    End Sub

    Private Sub geoTextBox7_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox7.KeyDown
        If e.KeyCode = Keys.Down Then geoTextBox8.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox6.Focus()
    End Sub

    Private Sub geoTextBox8_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles geoTextBox8.KeyDown
        ' Down from the last geo box goes to cmdSiguiente2.
        If e.KeyCode = Keys.Down Then cmdSiguiente2.Focus()
        If e.KeyCode = Keys.Up Then geoTextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Same filter and Enter handling as the suc and emp handlers. Only the box that Enter moves to
    ''' is different.
    ''' </summary>
    Private Sub geoTextBox1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox1.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                geoTextBox2.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub geoTextBox2_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox2.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                geoTextBox3.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub geoTextBox3_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox3.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                geoTextBox4.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub geoTextBox4_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox4.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                geoTextBox5.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub geoTextBox5_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox5.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                geoTextBox6.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub geoTextBox6_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox6.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                geoTextBox7.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub

    Private Sub geoTextBox7_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles geoTextBox7.KeyPress
        Dim v As Short
        v = Asc(e.KeyChar)
        Dim strletras = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" + Chr(8) + Chr(13) + " "
        If InStr(strletras, Chr(v)) = 0 Then
            v = 0
        Else
            If v = 13 Then
                ' Enter in geoTextBox7 moves focus to geoTextBox8, the last box in the geo group.
                geoTextBox8.Focus()
            End If
        End If
        If v = 0 Then e.Handled = True
    End Sub
End Class
