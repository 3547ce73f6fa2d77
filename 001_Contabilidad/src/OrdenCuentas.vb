' A form that assigns an account number to each of six account categories, such as assets and
' liabilities, chosen from a checked list. On load it styles the direct child controls, hides the
' eight display text boxes, and restores the window state and gradient colours from an XML
' settings file. It then copies the shared category variables into those boxes. Checking a list
' item loads that category's current account into the input, and Establecer writes the input back
' to the variable, shows a popup and updates or inserts the company's record. Closing writes the
' window state and colour names back to the same XML file.
Imports sentOrdenPlanDeCuentas.OrdenPlanDeCuentas
Imports Funcion.Funcion
Imports Principal
Imports WinPopup.WinPopup
Public Class OrdenCuentas
    ''' <summary>
    ''' Colour names captured whenever either picker changes, so the closing handler can write them
    ''' to the settings file.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Persists the category accounts, while sentFuncion checks whether the current company already
    ''' has a stored row.
    ''' </summary>
    Private sentOrdenCuentas As New sentOrdenPlanDeCuentas.OrdenPlanDeCuentas
    Private sentFuncion As New Funcion.Funcion

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only sets the popup's title, text, auto-show, auto-hide and fade speed of 25; the display
    ''' itself is left to the WinPopup control.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    ''' <summary>
    ''' Builds today's date from three separate Format calls joined by slashes; for example, day 5
    ''' of month 3 gives "05/03/" followed by the four-digit year.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha As String
        Fecha = Format(Now, "dd")
        Fecha = Fecha & "/" & Format(Now, "MM")
        Fecha = Fecha & "/" & Format(Now, "yyyy")
        Return Fecha
    End Function
    ''' <summary>
    ''' Refresh repaints right away, because OnPaintBackground reads the picker colours directly
    ''' rather than Color1 and Color2.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Fills the client area with a diagonal gradient from the top-left picker colour to the
    ''' bottom-right one; any exception from building or filling is swallowed, leaving the
    ''' background unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush stays Nothing if its constructor threw, so it is disposed only when it was
            ' created.
            If Not IsNothing(brush) Then brush.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The ampersands make E and S keyboard accelerators, and the display boxes are hidden but are
    ''' still filled on load.
    ''' </summary>
    Sub Texto()
        cmdEstablecer.Text = "&Establecer"
        cmdSalir.Text = "&Salir"
        txtConta1.Reset = True
        txtActivo.Visible = False
        txtPasivo.Visible = False
        txtIngresos.Visible = False
        txtEgresos.Visible = False
        txtResultado.Visible = False
        txtPatrimonio.Visible = False
        txtFuturo1.Visible = False
        txtFuturo2.Visible = False
    End Sub
    ''' <summary>
    ''' Walks only the direct children of elControl, with no recursion into containers, and matches
    ''' exact runtime type names, so a subclass with another name is not styled. Each font size is
    ''' the matching constant plus 0.25 point, and colours are split into red, green and blue by
    ''' Funcion.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim oFuncion1 As New Funcion.Funcion
        Dim mTamaño1, mTamaño2, mTamaño3, mTamaño4 As Single
        Dim c As Control

        mTamaño1 = TAMANO1 + 0.25
        mTamaño2 = TAMANO2 + 0.25
        mTamaño3 = TAMANO3 + 0.25
        mTamaño4 = TAMANO4 + 0.25
        For Each c In elControl.Controls
            ' Every direct child gets the Escape handler, whatever its type.
            AddHandler c.KeyPress, AddressOf Salir
            If c.GetType.Name = "TextBox" Or c.GetType.Name = "RadioButton" Or c.GetType.Name = "TxtConta" Or c.GetType.Name = "ComboBox" Or _
            c.GetType.Name = "CheckedListBox" Then
                c.Font = New Font("Microsoft Sans Serif", mTamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(oFuncion1.ColorRed(CONCOLOR1), oFuncion1.ColorGreen(CONCOLOR1), oFuncion1.ColorBlue(CONCOLOR1))
            End If
            If c.GetType.Name = "Label" Or c.GetType.Name = "GroupBox" Then
                c.Font = New Font("Microsoft Sans Serif", mTamaño2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(oFuncion1.ColorRed(CONCOLOR2), oFuncion1.ColorGreen(CONCOLOR2), oFuncion1.ColorBlue(CONCOLOR2))
            End If
            If c.GetType.Name = "CheckBox" Then
                c.Font = New Font("Microsoft Sans Serif", mTamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(oFuncion1.ColorRed(CONCOLOR4), oFuncion1.ColorGreen(CONCOLOR4), oFuncion1.ColorBlue(CONCOLOR4))
            End If
            If c.GetType.Name = "Button" Then
                c.Font = New Font("Microsoft Sans Serif", mTamaño3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(oFuncion1.ColorRed(CONCOLOR3), oFuncion1.ColorGreen(CONCOLOR3), oFuncion1.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Closes the form when the key pressed is Escape, ASCII 27.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Texto runs after styling so its reset of the input and hiding of the boxes is not undone.
    ''' Configuraciones then restores the window state before the shared category values are copied
    ''' into the boxes.
    ''' </summary>
    Private Sub OrdenCuentas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Configuraciones()
        txtActivo.Text = Activo
        txtPasivo.Text = Pasivo
        txtIngresos.Text = Ingresos
        txtEgresos.Text = Egresos
        txtResultado.Text = Resultados
        txtPatrimonio.Text = Patrimonio
        txtFuturo1.Text = Futuro1
        txtFuturo2.Text = Futuro2
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly, taking "add" entries under
    ''' configuration/Usuario. A value of "1" maximizes the form and any other value leaves it
    ''' normal. Colours are restored by name through ColorDesdeNombre.
    ''' </summary>
    Sub Configuraciones()
        Dim mFicheroXml As System.IO.FileInfo
        Dim mRuta As String
        Dim ensamblado As System.Reflection.Assembly
        Dim Node As System.Xml.XmlNode
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        mRuta = ensamblado.Location
        Dim mRutaDir As String
        mRutaDir = mRuta
        mRutaDir = System.IO.Path.GetDirectoryName(mRuta)
        mFicheroXml = New System.IO.FileInfo(mRutaDir & "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        ' With no resolver, external resources such as DTDs referenced by the file are not fetched
        ' while loading.
        xmlDocument.XmlResolver = Nothing
        xmlDocument.Load(mFicheroXml.FullName)
        ' Visits the children of configuration/Usuario; nodes not named "add" are skipped.
        For Each Node In xmlDocument("configuration")("Usuario")
            If Node.Name = "add" Then
                If Node.Attributes.GetNamedItem("key").Value = "OrdenCuentas" Then
                    If Node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Node.Attributes.GetNamedItem("key").Value = "OrdenCuentasColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Node.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If Node.Attributes.GetNamedItem("key").Value = "OrdenCuentasColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Node.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
Fin:

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: the same keys are matched, but values are written instead of read.
    ''' A maximized window stores "1", and a normal or minimized one stores "0". Only existing "add"
    ''' nodes are changed, so a missing key is not created.
    ''' </summary>
    Private Sub OrdenCuentas_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim mFicheroXml As System.IO.FileInfo
        Dim mRuta As String
        Dim ensamblado As System.Reflection.Assembly
        Dim Node As System.Xml.XmlNode
        ensamblado = System.Reflection.Assembly.GetExecutingAssembly
        mRuta = ensamblado.Location
        Dim mRutaDir As String
        mRutaDir = mRuta
        mRutaDir = System.IO.Path.GetDirectoryName(mRuta)
        mFicheroXml = New System.IO.FileInfo(mRutaDir & "\ElriVo.xml")
        Dim xmlDocument As New System.Xml.XmlDocument
        xmlDocument.XmlResolver = Nothing
        xmlDocument.Load(mFicheroXml.FullName)
        For Each Node In xmlDocument("configuration")("Usuario")
            If Node.Name = "add" Then
                If Node.Attributes.GetNamedItem("key").Value = "OrdenCuentas" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Node.Attributes.GetNamedItem("key").Value = "OrdenCuentasColor1" Then
                    Node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Node.Attributes.GetNamedItem("key").Value = "OrdenCuentasColor2" Then
                    Node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saves the whole document back over the same file, keeping every other setting unchanged.
        xmlDocument.Save(mFicheroXml.FullName)
Fin:

    End Sub

    ''' <summary>
    ''' Keeps exactly one item checked by clearing all items and then checking the selected one.
    ''' </summary>
    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim i, iInd As Integer

        iInd = CheckedListBox1.SelectedIndex
        For i = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(i, False)
        Next
        ' Each state change here raises ItemCheck, but that handler reads SelectedIndex rather
        ' than e.Index, so every call loads the same selected category.
        CheckedListBox1.SetItemChecked(iInd, True)
    End Sub

    ''' <summary>
    ''' Enter is accepted with no action, and only a key translated to character 0 is suppressed.
    ''' </summary>
    Private Sub CheckedListBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckedListBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Index order is Activo, Pasivo, Ingresos, Egresos, Resultados, Patrimonio; Futuro1 and
    ''' Futuro2 have no list entry. Any other index leaves the input just reset.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        txtConta1.Reset = True
        txtConta1.Focus()
        Select Case CheckedListBox1.SelectedIndex
            Case 0 ' Activo
                txtConta1.SetText(Activo)
            Case 1 ' Pasivo
                txtConta1.SetText(Pasivo)
            Case 2 ' Ingresos
                txtConta1.SetText(Ingresos)
            Case 3 ' Egresos
                txtConta1.SetText(Egresos)
            Case 4 ' Resultados
                txtConta1.SetText(Resultados)
            Case 5 ' Patrimonio
                txtConta1.SetText(Patrimonio)
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same index-to-category mapping as ItemCheck. After the select, all eight shared
    ''' values are persisted even when no case matched.
    ''' </summary>
    Private Sub cmdEstablecer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEstablecer.Click
        Select Case CheckedListBox1.SelectedIndex
            Case 0
                Activo = txtConta1.Cuenta
                txtActivo.Text = Activo
                Mensaje("Definido Activo  como " & txtConta1.Cuenta & "")
            Case 1
                Pasivo = txtConta1.Cuenta
                Mensaje("Definido Pasivo  como " & txtConta1.Cuenta & "")
                txtPasivo.Text = Pasivo
            Case 2
                Ingresos = txtConta1.Cuenta
                Mensaje("Definido Ingresos  como " & txtConta1.Cuenta & "")
                txtIngresos.Text = Ingresos
            Case 3
                Egresos = txtConta1.Cuenta
                Mensaje("Definido Egresos  como " & txtConta1.Cuenta & "")
                txtEgresos.Text = Egresos
            Case 4
                Resultados = txtConta1.Cuenta
                Mensaje("Definido Resultados  como " & txtConta1.Cuenta & "")
                txtResultado.Text = Resultados
            Case 5
                Patrimonio = txtConta1.Cuenta
                Mensaje("Definido Patrimonio  como " & txtConta1.Cuenta & "")
                txtPatrimonio.Text = Patrimonio
        End Select
        ' Looks for an ORDENPLANDECUENTAS row whose CODEMPRESA equals the current company; if one
        ' exists it is modified, otherwise a new row is inserted.
        If sentFuncion.ExisteResgistroParaMiEmpresa("ORDENPLANDECUENTAS", EmpCodigo, "CODEMPRESA") Then
            sentOrdenCuentas.Modificar(UsuCodigo, EmpCodigo, CLng(Activo), Pasivo, Ingresos, Egresos, Resultados, Patrimonio, Futuro1, Futuro2)
        Else
            sentOrdenCuentas.Insertar(UsuCodigo, EmpCodigo, CStr(Activo), CStr(Pasivo), CStr(Ingresos), CStr(Egresos), CStr(Resultados), CStr(Patrimonio), CStr(Futuro1), CStr(Futuro2))
        End If
    End Sub

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps cmdSalir two pixels overlapping the bottom of cmdEstablecer; for example, at Y 100
    ''' with height 30, cmdSalir moves to Y 128.
    ''' </summary>
    Private Sub cmdEstablecer_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEstablecer.Resize
        cmdSalir.SetBounds(cmdSalir.Location.X, cmdEstablecer.Location.Y + cmdEstablecer.Height - 2, cmdSalir.Width, cmdSalir.Height)
    End Sub

    ''' <summary>
    ''' Accepts only digits, backspace, Enter and asterisk. Enter moves focus to Establecer, and
    ''' asterisk opens the account search.
    ''' </summary>
    Private Sub txtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtConta1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        Dim Valores_Validos As Object = "0123456789" & vbBack & vbCr & "*"
        If InStr(Valores_Validos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then cmdEstablecer.Focus()
            If KeyAscii = 42 Then
                Dim Buscador As New BuscarCuenta
                Dim sent As New Funcion.Funcion
                Buscador.Text = "Buscar cuenta contable"
                ' Fills the search dialog with the current company's chart of accounts, and an OK
                ' result copies the chosen account number into the input.
                Buscador.Cargar_Datos(sent.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
                Buscador.ShowDialog()
                If Buscador.DialogResult = Windows.Forms.DialogResult.OK Then
                    txtConta1.SetText(Buscador.ResultadoBusqueda.NumBuscarCuenta)
                End If
                Buscador.Dispose()
            End If
        End If
        ' Zeroing the local KeyAscii alone does not block the key; setting e.Handled is what
        ' suppresses it.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
