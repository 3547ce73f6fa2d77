''' <summary>
''' Collects a VAT breakdown for an operation as one row per VAT code in mIvaTipoOperacion, shows it
''' in DataGrid1 and keeps running totals that callers read through ImporteTotal. A code reaches
''' TextBox1 by typing, which TextBox1_Validated checks and expands into description, rate
''' (TxtMoneda5) and coefficient (TxtMoneda6), or by the search dialog opened with '*' or
''' CmdBuscar1. Enter on TxtMoneda3 or CmdDeshacer1 passes the entry to MakeDataSet, which adds a
''' row, adds to an existing row or overwrites it when Estado is 2. After a successful commit,
''' CalcularTotal refreshes the totals and Limpiar clears the entry. A click on a grid row loads it
''' for editing or deletion. Gradient colours come from an XML settings file at load and are written
''' back, together with the maximized state, on every close.
''' </summary>
Public Class DetalleTipoOperacion
    Inherits System.Windows.Forms.Form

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

    ''' <summary>
    ''' Filled only by ColorChanged and written to the settings file by _Closing; if ColorChanged
    ''' never ran they are still Nothing when saved.
    ''' </summary>
    Dim color1 As String
    Dim color2 As String
    ''' <summary>
    ''' Shared lookup helper used by validation, commit and tax preview; every lookup passes a
    ''' column, the IVA table, NUMIVA as key, the typed code and EmpCodigo.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion

    ''' <summary>
    ''' Recomputed from zero by CalcularTotal after each commit or delete; public, and also copied
    ''' into the Parametros returned by ImporteTotal.
    ''' </summary>
    Public TotalImporte As Decimal
    Public TotalImpuesto As Decimal
    Public TotalGrabada As Decimal

    ''' <summary>
    ''' One-based index of the grid row picked with the mouse, so 0 means no row is selected;
    ''' EliminarDetalle and CargarLinea subtract 1 to reach the DataTable row.
    ''' </summary>
    Private Linea As Integer

    ''' <summary>
    ''' 1 means a commit adds a new row or accumulates into the row for the same code; 2 means a row
    ''' was loaded from the grid and a commit overwrites it.
    ''' </summary>
    Private Estado As Integer = 1
    ''' <summary>
    ''' Set by MakeDataSet; callers return early when it is False, so totals stay as they were and
    ''' the entry boxes keep the data for correction.
    ''' </summary>
    Private LineaGrabada As Boolean
    ''' <summary>
    ''' Public so a caller can hand in existing rows before the form loads; MakeTable keeps any
    ''' table that already has columns and only builds one when there are none.
    ''' </summary>
    Public mIvaTipoOperacion As New DataTable


    ''' <summary>
    ''' Every validation failure and error in this form is reported through this popup, which shows
    ''' itself and hides again automatically.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupGosth = True
        WinPopup1.WinPopupAutoHide = True
    End Sub


    ''' <summary>
    ''' Replaces the normal background with a diagonal gradient from TopLeftColor to
    ''' BottomRightColor over the whole client area; a failure while painting is swallowed, and the
    ''' brush is disposed in Finally whether or not painting succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lscBrush As System.Drawing.Brush
        Try
            lscBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lscBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not lscBrush Is Nothing Then
                lscBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient depends on the colours and the client size, so colour and size changes force a
    ''' full repaint.
    ''' </summary>
    Private Sub _BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged
        Me.Refresh()
    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Besides repainting, keeps the colour names that _Closing later saves to the settings file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        color1 = Me.TopLeftColor.Color.Name
        color2 = Me.BottomRightColor.Color.Name

    End Sub

    ''' <summary>
    ''' Styles only the direct children of elControl, because there is no recursion, so controls
    ''' inside panels or group boxes keep their designer look. Matching uses the exact runtime type
    ''' name, so a subclass with another name is left alone. Each size is a global plus a quarter
    ''' point; for example, a TAMANO1 of 8 gives 8.25 pt.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)

        Dim Objeto As System.Windows.Forms.Control
        Dim Funcion As New Funcion.Funcion
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        Dim Tam4 As Single = TAMANO4 + 0.25

        For Each Objeto In elControl.Controls

            ' Every direct child gets the Escape handler, so Escape closes the form from any of
            ' these controls.
            AddHandler Objeto.KeyPress, AddressOf Salir

            ' Input controls (TextBox, RadioButton, TxtConta, ComboBox, TxtMoneda) get size
            ' TAMANO1 and colour CONCOLOR1.
            If (Objeto.GetType().Name = "TextBox" Or _
                    Objeto.GetType().Name = "RadioButton" Or _
                    Objeto.GetType().Name = "TxtConta" Or _
                    Objeto.GetType().Name = "ComboBox" Or _
                    Objeto.GetType().Name = "TxtMoneda") Then
                Objeto.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
                        System.Drawing.FontStyle.Regular, _
                        System.Drawing.GraphicsUnit.Point, _
                        CType(0, Byte))
                Objeto.ForeColor = System.Drawing.Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR1), Byte), CType(Funcion.ColorGreen(CONCOLOR1), Byte), CType(Funcion.ColorBlue(CONCOLOR1), Byte))
            End If

            ' Labels and group boxes get size TAMANO2 and colour CONCOLOR2.
            If (Objeto.GetType().Name = "Label" Or _
                    Objeto.GetType().Name = "GroupBox") Then
                Objeto.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
                        System.Drawing.FontStyle.Regular, _
                        System.Drawing.GraphicsUnit.Point, _
                        CType(0, Byte))
                Objeto.ForeColor = System.Drawing.Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR2), Byte), CType(Funcion.ColorGreen(CONCOLOR2), Byte), CType(Funcion.ColorBlue(CONCOLOR2), Byte))
            End If

            ' Check boxes share the input font size but take colour CONCOLOR4.
            If (Objeto.GetType().Name = "CheckBox") Then
                Objeto.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
                       System.Drawing.FontStyle.Regular, _
                       System.Drawing.GraphicsUnit.Point, _
                       CType(0, Byte))
                Objeto.ForeColor = System.Drawing.Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR4), Byte), CType(Funcion.ColorGreen(CONCOLOR4), Byte), CType(Funcion.ColorBlue(CONCOLOR4), Byte))
            End If

            ' Buttons get size TAMANO3 and colour CONCOLOR3.
            If (Objeto.GetType().Name = "Button") Then
                Objeto.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
                        System.Drawing.FontStyle.Regular, _
                        System.Drawing.GraphicsUnit.Point, _
                        CType(0, Byte))
                Objeto.ForeColor = System.Drawing.Color.FromArgb(CType(Funcion.ColorRed(CONCOLOR3), Byte), CType(Funcion.ColorGreen(CONCOLOR3), Byte), CType(Funcion.ColorBlue(CONCOLOR3), Byte))

            End If

        Next

    End Sub

    ''' <summary>
    ''' Key code 27 is Escape; closing runs _Closing, which saves settings and sets DialogResult to
    ''' OK.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the XML settings file that sits next to the executing assembly and applies the two
    ''' frmMensajeColor keys under configuration/Usuario to the gradient corners. A missing file or
    ''' a missing configuration or Usuario element raises an exception to the caller, which here is
    ''' _Load.
    ''' </summary>
    Public Sub Configuraciones()
        Dim thisAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = thisAssembly.Location()
        ruta = System.IO.Path.GetDirectoryName(ruta)

        Dim fileinfo2 As New System.IO.FileInfo(ruta + "\ElriVo.xml")

        '// Crear elemento documento
        Dim doc As New System.Xml.XmlDocument()
        ' With no resolver, loading the document does not fetch external DTDs or entities.
        doc.XmlResolver = Nothing
        doc.Load(fileinfo2.FullName)

        ' Only "add" children are read; any other node type is skipped. An "add" element without a
        ' key attribute makes GetNamedItem return Nothing and throws.
        For Each node As System.Xml.XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "frmMensajeColor1" Then Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString())
                If node.Attributes.GetNamedItem("key").Value = "frmMensajeColor2" Then Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString())

            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every close, including Escape. It reloads the same settings file, writes "1" or "0"
    ''' for the maximized state and the two recorded colour names, then saves the whole document
    ''' back.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim thisAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim ruta As String = thisAssembly.Location()
        ruta = System.IO.Path.GetDirectoryName(ruta)

        Dim fileinfo2 As New System.IO.FileInfo(ruta + "\ElriVo.xml")

        '// Crear elemento documento
        Dim doc As New System.Xml.XmlDocument()
        doc.XmlResolver = Nothing
        doc.Load(fileinfo2.FullName)

        For Each node As System.Xml.XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = "frmMensajeEstado" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                ' color1 and color2 hold whatever ColorChanged last recorded. Color.Name
                ' is a colour's name or, for other colours, its hex ARGB; ColorDesdeNombre reads
                ' both back.
                If node.Attributes.GetNamedItem("key").Value = "frmMensajeColor1" Then node.Attributes.GetNamedItem("value").Value = color1
                If node.Attributes.GetNamedItem("key").Value = "frmMensajeColor2" Then node.Attributes.GetNamedItem("value").Value = color2
            End If
        Next
        doc.Save(fileinfo2.FullName)

        ' Set in every close that gets this far, so a caller that checks DialogResult after
        ' ShowDialog sees OK however the form was closed.
        Me.DialogResult = DialogResult.OK

    End Sub


    ''' <summary>
    ''' Draws a frame of six LineaV controls around the focused field, all placed relative to its
    ''' location and size. For a control at (100,50) that is 120x20, LineaV1 is at (98,25) 3x45,
    ''' LineaV2 at (98,69) 124x3, LineaV3 at (219,48) 3x22, LineaV4 at (204,48) 15x3, LineaV5 at
    ''' (202,25) 3x25 and LineaV6 at (98,25) 104x3. Objeto is late-bound, so any control works.
    ''' </summary>
    Public Sub MoverLinea(ByVal Objeto As Object, ByVal Mostrar As Boolean)
        ' Brought to the front so the lines draw over the field they surround rather than behind
        ' it.
        Me.LineaV1.BringToFront()
        Me.LineaV2.BringToFront()
        Me.LineaV3.BringToFront()
        Me.LineaV4.BringToFront()
        Me.LineaV5.BringToFront()
        Me.LineaV6.BringToFront()

        Me.LineaV1.Visible = Mostrar
        Me.LineaV2.Visible = Mostrar
        Me.LineaV3.Visible = Mostrar
        Me.LineaV4.Visible = Mostrar
        Me.LineaV5.Visible = Mostrar
        Me.LineaV6.Visible = Mostrar


        ' Bounds are updated even when hiding, so hiding needs no separate path.
        Me.LineaV1.SetBounds(Objeto.Location.X - 2, Objeto.Location.Y - 25, 3, 45)
        Me.LineaV2.SetBounds(Objeto.Location.X - 2, Objeto.Location.Y + 19, Objeto.Width + 4, 3)
        Me.LineaV3.SetBounds(Objeto.Location.X + Objeto.Width - 1, Objeto.Location.Y - 2, 3, Objeto.Height + 2)
        Me.LineaV4.SetBounds(Objeto.Location.X + Objeto.Width - 16, Objeto.Location.Y - 2, 15, 3)
        Me.LineaV5.SetBounds(Objeto.Location.X + Objeto.Width - 18, Objeto.Location.Y - 25, 3, 25)
        Me.LineaV6.SetBounds(Objeto.Location.X - 2, Objeto.Location.Y - 25, Objeto.Width - 16, 3)
    End Sub

    ''' <summary>
    ''' The four entry fields show the frame on focus and hide it on leaving.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        MoverLinea(sender, False)
    End Sub
    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub TxtMoneda1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TxtMoneda1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.LostFocus
        MoverLinea(sender, False)
    End Sub
    Private Sub TxtMoneda3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TxtMoneda3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.LostFocus
        MoverLinea(sender, False)
    End Sub

    ''' <summary>
    ''' Resets the entry area. Rate and coefficient go to "0" and Tag to 0, which means no valid
    ''' code, so the tax formula needs TextBox1_Validated to run again for the next code. Estado and
    ''' Linea are not touched.
    ''' </summary>
    Public Sub Limpiar()
        Me.TxtMoneda5.Text = "0"
        Me.TxtMoneda6.Text = "0"

        Me.TextBox1.Tag = 0
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda3.Text = ""
        ' Tab order follows the entry sequence code, description, amount, tax.
        Me.TextBox1.TabIndex = 1
        Me.TextBox2.TabIndex = 2
        Me.TxtMoneda1.TabIndex = 3
        Me.TxtMoneda3.TabIndex = 4
    End Sub

    ''' <summary>
    ''' Sets label captions and gives all six money boxes the same decimal count that Math.Round
    ''' uses for the stored tax.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Sub-Total"
        Label9.Text = "Impuesto"

        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE

    End Sub

    ''' <summary>
    ''' Order matters: the table must exist with its columns before it is bound to the grid. The
    ''' style built by MakeDataStyle maps to "IVA", so it applies only when the table is named IVA,
    ''' which a caller-supplied table may not be. CalcularTotal at the end shows totals for any rows
    ''' the caller passed in.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        Texto()
        Me.TxtMoneda2.Text = ""

        AsignarEventos(Me)
        Me.Configuraciones()

        MakeTable()
        MakeDataStyle()
        Me.DataGrid1.DataSource = mIvaTipoOperacion
        Me.TextBox1.Focus()
        CalcularTotal()

    End Sub

    ''' <summary>
    ''' Back to add mode; Linea and the grid highlight are left as they were.
    ''' </summary>
    Private Sub CmdNuevo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdNuevo1.Click
        Limpiar()
        Estado = 1
        Me.TextBox1.Focus()
    End Sub

    Private Sub cmdCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub



    ''' <summary>
    ''' Allows only uppercase A–Z, Ñ, digits, backspace, Enter and '*'; any other key sets tecla to
    ''' 0 and is swallowed at the end.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        Dim Lista As Object
        Lista = "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ0123456789" + Chr(8) + Chr(13) + Chr(42)
        If InStr(Lista, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            ' Enter moves focus to TextBox2, and leaving TextBox1 fires TextBox1_Validated, which
            ' fills description, rate and coefficient.
            If tecla = 13 Then

                Me.TextBox2.Focus()

            End If
            ' '*' opens the search dialog on the IVA table; on OK the chosen code goes into Tag
            ' before the text lookup, so Tag is set even if that lookup then fails.
            If tecla = 42 Then
                Dim button As New Buscar
                Dim Funcion As New Funcion.Funcion
                button.Text = "Iva"
                button.Cargar_Datos(Funcion.Buscar("CODIVA", "NUMIVA", "DESIVA", "IVA", EmpCodigo, 0))
                button.ShowDialog()
                If button.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim temporal As Parametros
                    temporal = button.ResultadoBusqueda
                    Me.TextBox1.Tag = temporal.CodBuscar
                    Try

                        Dim objIva As New SentIva.IVA

                        Dim dt As New DataTable
                        dt.Rows.Clear()
                        dt = objIva.DsRecorrerDescripcion(temporal.CodBuscar)
                        Me.TextBox1.DataBindings.Clear()
                        Me.TextBox2.DataBindings.Clear()

                        ' Adding a binding pushes the first row's NUMIVA and DESIVA into the
                        ' boxes. Clearing the bindings right away keeps those texts but detaches
                        ' the boxes, so later typing is not written into dt.
                        Me.TextBox1.DataBindings.Add(New Binding("Text", dt, "NUMIVA"))
                        Me.TextBox2.DataBindings.Add(New Binding("Text", dt, "DESIVA"))


                        Me.TextBox1.DataBindings.Clear()
                        Me.TextBox2.DataBindings.Clear()
                    Catch
                    Finally

                        ' Runs after any outcome, including a swallowed exception, and reports
                        ' when no code text arrived.
                        If Me.TextBox1.Text = "" Then
                            Mensaje("No existe un IVA Predeterminado, por favor ingrese uno")
                        End If

                    End Try
                End If

                button.Dispose()

                ' Marks the '*' as handled so it never reaches the box.
                e.Handled = True
            End If
        End If

        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' An empty box is skipped and Tag keeps its value. Otherwise the code is checked against the
    ''' IVA table for EmpCodigo; a Tag of 0 means not found.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Me.TextBox1.Text.Length = 0 Then

        Else

            ' Cleared first so that a failed lookup leaves the description empty, which makes the
            ' commit checks reject the entry.
            Me.TextBox2.Text = ""
            Me.TextBox1.Tag = sentFuncion.Validar_Tabla("CODIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
            If Me.TextBox1.Tag = 0 Then
                Mensaje("Código no existe...Verifique!!!")
                Me.TextBox1.Focus()
            Else
                Me.TextBox2.Text = sentFuncion.Descripcion_Tabla("DESIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
                ' Rate and coefficient for the code are stored in TxtMoneda5 and TxtMoneda6, the
                ' inputs of every tax calculation in this form.
                Me.TxtMoneda5.TextoSQL(sentFuncion.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo))
                Me.TxtMoneda6.TextoSQL(sentFuncion.Descripcion_Tabla("COHEFICIENTE", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filters keys against StringCadena; Enter moves on to the amount field.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        Dim Lista As Object
        Lista = StringCadena

        If InStr(Lista, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then
                Me.TxtMoneda1.Focus()
            End If

        End If


        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter on the amount moves to the tax field only when a valid code, a code text, a
    ''' description and a nonzero amount are present. Because it uses Or, every condition is
    ''' evaluated.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        Dim Lista As Object
        Lista = StringCadena

        If InStr(Lista, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then

                If Me.TextBox1.Tag = 0 Or Me.TextBox1.Text.Trim = "" Or Me.TextBox2.Text.Trim = "" Or Me.TxtMoneda1.TxtMonedaBase = 0 Then
                    Mensaje("Debe completar todos los datos")
                    Me.TextBox1.Focus()
                    Exit Sub
                End If
                Me.TxtMoneda3.Focus()

            End If

        End If


        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter on the tax field commits the entry. Unlike the amount-field check, a zero amount
    ''' passes when the tax box holds a nonzero value, although MakeDataSet then stores a tax
    ''' computed from the amount.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress

        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        Dim Lista As Object
        Lista = StringCadena

        If InStr(Lista, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = 13 Then

                If Me.TextBox1.Tag = 0 OrElse Me.TextBox1.Text.Trim = "" OrElse Me.TextBox2.Text.Trim = "" OrElse (Me.TxtMoneda1.TxtMonedaBase = 0 AndAlso (Me.TxtMoneda3.Text.Trim = "" OrElse Convert.ToDecimal(Me.TxtMoneda3.Text) = 0)) Then
                    Mensaje("Debe completar todos los datos")
                    Me.TextBox1.Focus()
                    Exit Sub
                End If

                ' Totals and clearing happen only when the row was saved; otherwise the entry
                ' stays for correction.
                MakeDataSet()
                If Not LineaGrabada Then Exit Sub
                Me.CalcularTotal()
                Limpiar()
                Me.TextBox1.Focus()

            End If

        End If


        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' existeTabla is True when the table has no columns, or when reading Columns threw; only then
    ''' is a fresh "IVA" table with the five columns created.
    ''' </summary>
    Private Sub MakeTable()

        Dim existeTabla As Boolean
        Dim x As Exception
        Try
            If mIvaTipoOperacion.Columns.Count > 0 Then
                existeTabla = False
            Else
                existeTabla = True
            End If
        Catch ex As Exception
            x = ex
            existeTabla = True
        End Try

        If existeTabla = True Then
            mIvaTipoOperacion = New DataTable("IVA")

            mIvaTipoOperacion = New DataTable("IVA")

            ' Creamos cada columna por separado
            Dim Id As New DataColumn("CODIGO", GetType(Int32))
            mIvaTipoOperacion.Columns.Add(Id)

            Dim NumIVA As New DataColumn("NUMIVA", GetType(String))
            mIvaTipoOperacion.Columns.Add(NumIVA)

            Dim Descripcion As New DataColumn("DESCRIPCION", GetType(String))
            mIvaTipoOperacion.Columns.Add(Descripcion)

            Dim Importe As New DataColumn("IMPORTE", GetType(Decimal))
            mIvaTipoOperacion.Columns.Add(Importe)

            Dim Impuesto As New DataColumn("IMPUESTO", GetType(Decimal))
            mIvaTipoOperacion.Columns.Add(Impuesto)
        End If
    End Sub

    ''' <summary>
    ''' Bundles the three totals with mIvaTipoOperacion itself; DataTable is a reference type, so
    ''' the caller gets the same table object, not a copy.
    ''' </summary>
    Public ReadOnly Property ImporteTotal() As Parametros
        Get
            Dim temporal As New Parametros
            temporal.TotalImporte = Me.TotalImporte
            temporal.TotalGrabada = Me.TotalGrabada
            temporal.TotalImpuesto = Me.TotalImpuesto
            temporal.TipoOperacionIVATable = mIvaTipoOperacion
            Return temporal
        End Get
    End Property

    ''' <summary>
    ''' Commits the entry boxes into mIvaTipoOperacion, one row per VAT code. The stored tax is
    ''' always recomputed from the amount, and a value typed into TxtMoneda3 is never stored. Any
    ''' exception ends the step with a message and removes a row it had just added; changes to an
    ''' existing row are kept, and LineaGrabada stays False.
    ''' </summary>
    Private Sub MakeDataSet()
        ' Remembers a row added in this call so the Catch can take it out again.
        Dim FilaNueva As DataRow = Nothing
        LineaGrabada = False
        Try

            Dim ImporteIVATABLA As Decimal

            ' Row index of the existing line for this code, or -1 when the code has no row yet.
            ImporteIVATABLA = BuscarIVAIgual(TextBox1.Tag)

            ' Negative entries are flipped to positive, so "-150" becomes 150 before anything is
            ' stored.
            If TxtMoneda1.TxtMonedaBase < 0 Then TxtMoneda1.Text = TxtMoneda1.Text * -1
            If TxtMoneda3.TxtMonedaBase < 0 Then TxtMoneda3.Text = TxtMoneda3.Text * -1

            If ImporteIVATABLA = -1 Then
                ' The index of the row about to be appended equals the current row count, so later
                ' lines can address it by that index.
                ImporteIVATABLA = mIvaTipoOperacion.Rows.Count
                Dim temporal1 As DataRow
                temporal1 = mIvaTipoOperacion.NewRow()
                mIvaTipoOperacion.Rows.Add(temporal1)
                FilaNueva = temporal1
                mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPORTE") = Me.TxtMoneda1.Text

                Dim Pct As String
                Dim Coh As String
                Dim I As Decimal = 0
                Pct = sentFuncion.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
                Coh = sentFuncion.Descripcion_Tabla("COHEFICIENTE", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)

                ' Val of an empty or non-numeric lookup result is 0; when both rate and
                ' coefficient are 0, the row stores zero tax.
                If (Val(Pct) = 0 And Val(Coh) = 0) Then
                    mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") = 0
                Else
                    ' Tax = amount / coefficient * rate / 100. Math.Round rounds to
                    ' CANDECIMALESIMPORTE digits, sending halves to the even neighbour.
                    ' Example: 1210 / 1.21 * 21 / 100 = 210. Rate and
                    ' coefficient are read from TxtMoneda5 and TxtMoneda6, which only
                    ' TextBox1_Validated fills, so it must have run for the current code.
                    I = (((Convert.ToDecimal(Me.TxtMoneda1.Text) / Convert.ToDecimal(TxtMoneda6.Text)) * Convert.ToDecimal(TxtMoneda5.Text)) / 100)
                    mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") = Math.Round(I, CInt(CANDECIMALESIMPORTE))
                End If
            Else

                ' Edit mode overwrites amount and tax of the row found by code, which is not
                ' necessarily the row loaded from the grid if the code was changed. A code with no
                ' row goes to the add branch, and Estado stays 2 there.
                If Estado = 2 Then
                    Estado = 1
                    ' Removes the grid highlight of the row loaded for editing.
                    DataGrid1.UnSelect(Linea - 1)
                    Linea = 0
                    mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPORTE") = Me.TxtMoneda1.Text
                    Dim P As Decimal = 0
                    Dim Pct As String
                    Dim Coh As String
                    Pct = sentFuncion.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
                    Coh = sentFuncion.Descripcion_Tabla("COHEFICIENTE", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)

                    If (Val(Pct) = 0 And Val(Coh) = 0) Then
                        mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") = 0
                    Else
                        P = (((Convert.ToDecimal(Me.TxtMoneda1.Text) / Convert.ToDecimal(TxtMoneda6.Text)) * Convert.ToDecimal(TxtMoneda5.Text)) / 100)
                        mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") = Math.Round(P, CInt(CANDECIMALESIMPORTE))
                    End If
                Else
                    ' Same code in add mode accumulates: the row value plus the typed amount,
                    ' added numerically. The new tax part is added to the stored tax and then
                    ' rounded. Example: a row with 1000 and 210 plus 121 at coefficient 1.21 and
                    ' rate 21 gives 1121 and 210 + 21 = 231.
                    mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPORTE") = mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPORTE") + Me.TxtMoneda1.Text
                    Dim Pct As String
                    Dim Coh As String
                    Dim P As Decimal = 0
                    Pct = sentFuncion.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
                    Coh = sentFuncion.Descripcion_Tabla("COHEFICIENTE", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
                    If (Val(Pct) = 0 And Val(Coh) = 0) Then
                        mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") = 0
                    Else
                        P = mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") + (((Convert.ToDecimal(Me.TxtMoneda1.Text) / Convert.ToDecimal(TxtMoneda6.Text)) * Convert.ToDecimal(TxtMoneda5.Text)) / 100)
                        mIvaTipoOperacion.Rows(ImporteIVATABLA)("IMPUESTO") = Math.Round(P, CInt(CANDECIMALESIMPORTE))
                    End If

                End If
            End If
            ' Key and text columns are written in every branch; for a new row this is what fills
            ' them.
            mIvaTipoOperacion.Rows(ImporteIVATABLA)("CODIGO") = TextBox1.Tag
            mIvaTipoOperacion.Rows(ImporteIVATABLA)("NUMIVA") = Me.TextBox1.Text
            mIvaTipoOperacion.Rows(ImporteIVATABLA)("DESCRIPCION") = Me.TextBox2.Text.Trim
            LineaGrabada = True

        Catch ex As Exception
            If Not FilaNueva Is Nothing Then mIvaTipoOperacion.Rows.Remove(FilaNueva)
            Mensaje("No se pudo grabar el detalle del IVA, verifique los datos")
        End Try
    End Sub

    ' BUSCAMOS SI EXISTE EL IVA EN LA TABLA PARA AUMENTAR LA LINEA EN EL PRODUCTO ANTERIOR, SI HUBIESE
    Private Function BuscarIVAIgual(ByVal Codigo_Del_IVA As Integer) As Integer
        Dim i As Decimal = 0
        For i = 0 To mIvaTipoOperacion.Rows.Count - 1
            If mIvaTipoOperacion.Rows(i)("CODIGO") = Codigo_Del_IVA Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Rebuilds the totals from every row. Amounts are treated as tax-inclusive, so the taxable
    ''' base per row is amount minus tax. Example: rows 1210/210 and 500/0 give importe 1710,
    ''' impuesto 210 and grabada 1500. Only importe and impuesto are shown on screen.
    ''' </summary>
    Private Sub CalcularTotal()
        Me.TotalImporte = 0
        Me.TotalImpuesto = 0
        Me.TotalGrabada = 0
        For i As Integer = 0 To mIvaTipoOperacion.Rows.Count - 1
            Me.TotalImporte = Me.TotalImporte + mIvaTipoOperacion.Rows(i)("IMPORTE")
            Me.TotalImpuesto = Me.TotalImpuesto + mIvaTipoOperacion.Rows(i)("IMPUESTO")
            Me.TotalGrabada = Me.TotalGrabada + (mIvaTipoOperacion.Rows(i)("IMPORTE") - mIvaTipoOperacion.Rows(i)("IMPUESTO"))
        Next
        Me.TxtMoneda2.TextoSQL(Me.TotalImporte)
        Me.TxtMoneda4.TextoSQL(Me.TotalImpuesto)
    End Sub

    ''' <summary>
    ''' Shows four columns; CODIGO is kept in the table but hidden. The grid is read-only, so
    ''' changes go through the entry boxes and MakeDataSet.
    ''' </summary>
    Private Sub MakeDataStyle()

        Dim tablePrinc As New DataGridTableStyle
        tablePrinc.MappingName = "IVA"
        tablePrinc.AlternatingBackColor = Color.LightGray
        Dim column As New DataGridTextBoxColumn
        column = New DataGridTextBoxColumn
        column.MappingName = "NUMIVA"
        column.HeaderText = "Código"
        column.Width = 64
        tablePrinc.GridColumnStyles.Add(column)
        column = New DataGridTextBoxColumn
        column.MappingName = "DESCRIPCION"
        column.HeaderText = "Descripción"
        column.Width = 225
        tablePrinc.GridColumnStyles.Add(column)
        column = New DataGridTextBoxColumn
        column.MappingName = "IMPORTE"
        column.HeaderText = "Importe"
        column.Width = 105
        tablePrinc.GridColumnStyles.Add(column)
        column = New DataGridTextBoxColumn
        column.MappingName = "IMPUESTO"
        column.HeaderText = "Impuesto"
        column.Width = 105
        tablePrinc.GridColumnStyles.Add(column)
        tablePrinc.SelectionBackColor = Color.PaleTurquoise
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.TableStyles.Clear()
        Me.DataGrid1.TableStyles.Add(tablePrinc)

    End Sub

    ''' <summary>
    ''' HitTest gives the row under the pointer. A click off the rows gives Row -1, so Linea becomes
    ''' 0, and one of the following calls throws; the empty Catch ends the handler.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        Try
            Dim grid As DataGrid = CType(sender, DataGrid)
            ' I want the x and y of the click on a cell
            Dim pt As System.Windows.Forms.DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
            Me.Linea = pt.Row + 1
            Me.DataGrid1.Select(pt.Row)
            Me.CargarLinea()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Copies the selected row into the entry boxes. Limpiar leaves rate and coefficient at 0 and
    ''' they are not reloaded here, so they come back only when TextBox1_Validated runs as focus
    ''' leaves TextBox1.
    ''' </summary>
    Private Sub CargarLinea()
        Limpiar()

        Me.TextBox1.Tag = mIvaTipoOperacion.Rows(Linea - 1)("CODIGO")
        Me.TextBox1.Text = mIvaTipoOperacion.Rows(Linea - 1)("NUMIVA")
        Me.TextBox2.Text = mIvaTipoOperacion.Rows(Linea - 1)("DESCRIPCION")
        Me.TxtMoneda1.TextoText(mIvaTipoOperacion.Rows(Linea - 1)("IMPORTE"))
        Me.TxtMoneda3.TextoText(mIvaTipoOperacion.Rows(Linea - 1)("IMPUESTO"))

        ' The edit branch of MakeDataSet, New and a confirmed delete set Estado back to 1; Limpiar does not.
        Estado = 2

        Me.TextBox1.Focus()

    End Sub


    ''' <summary>
    ''' Commits the current entry like Enter on the tax field, but with the stricter check that
    ''' requires a nonzero amount.
    ''' </summary>
    Private Sub CmdDeshacer1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDeshacer1.Click

        If Me.TextBox1.Tag = 0 Or Me.TextBox1.Text.Trim = "" Or Me.TextBox2.Text.Trim = "" Or Me.TxtMoneda1.TxtMonedaBase = 0 Then
            Mensaje("Debe completar todos los datos")
            Me.TextBox1.Focus()
            Exit Sub
        End If

        MakeDataSet()
        If Not LineaGrabada Then Exit Sub
        Me.CalcularTotal()

        Limpiar()
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Clears the entry, then lets the user pick a code in the search dialog and copies its code
    ''' text and description in. Rate and coefficient are filled only later, when TextBox1 is
    ''' validated. Estado is not changed.
    ''' </summary>
    Private Sub CmdBuscar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdBuscar1.Click
        Me.TextBox1.Focus()
        Me.Limpiar()

        Dim button As New Buscar
        Dim Funcion As New Funcion.Funcion

        button.Text = "Iva"
        button.Cargar_Datos(Funcion.Buscar("CODIVA", "NUMIVA", "DESIVA", "IVA", EmpCodigo, 0))
        button.ShowDialog()
        If button.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim temporal As Parametros
            temporal = button.ResultadoBusqueda
            Me.TextBox1.Tag = temporal.CodBuscar
            Try

                Dim objIva As New SentIva.IVA
                Dim ds As New DataSet

                Dim dt As New DataTable
                dt.Rows.Clear()
                dt = objIva.DsRecorrerDescripcion(temporal.CodBuscar)
                Me.TextBox1.DataBindings.Clear()
                Me.TextBox2.DataBindings.Clear()

                Me.TextBox1.DataBindings.Add(New Binding("Text", dt, "NUMIVA"))
                Me.TextBox2.DataBindings.Add(New Binding("Text", dt, "DESIVA"))


                Me.TextBox1.DataBindings.Clear()
                Me.TextBox2.DataBindings.Clear()
            Catch
            Finally

                If Me.TextBox1.Text = "" Then
                    Mensaje("No existe un IVA Predeterminado, por favor ingrese uno")
                End If

            End Try
        End If

        button.Dispose()
    End Sub

    Private Sub CmdBorrar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdBorrar1.Click
        EliminarDetalle()
    End Sub

    ''' <summary>
    ''' Acts only when a grid row is selected. Rows added by this form are still in Added state, so
    ''' Delete removes them at once and the rows after them move up one index. Linea is reset and
    ''' totals are recomputed whether or not the user confirmed; the entry boxes keep their text.
    ''' </summary>
    Private Sub EliminarDetalle()
        If Not Me.Linea = 0 Then
            Try
                Dim x As New frmMensaje
                x.lblMensaje.Text = "Desea eliminar el detalle del IVA " + Me.TextBox2.Text.Trim + "? "
                x.ShowDialog()
                If x.DialogResult = DialogResult.Yes Then
                    mIvaTipoOperacion.Rows(Linea - 1).Delete()
                    Estado = 1
                End If
                x.Dispose()
                Me.Linea = 0
                CalcularTotal()
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows move focus around the ring TextBox1, TextBox2, TxtMoneda1, TxtMoneda3 and
    ''' back to TextBox1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TxtMoneda3.Focus()
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TxtMoneda1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TextBox1.Focus()
        End If
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TxtMoneda3.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TextBox2.Focus()
        End If
    End Sub

    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        If e.KeyCode = Keys.Down Then
            Me.TextBox1.Focus()
        End If
        If e.KeyCode = Keys.Up Then
            Me.TxtMoneda1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shows a preview of the tax for the typed amount in TxtMoneda3, using the same formula as
    ''' MakeDataSet. Example: 605 at coefficient 1.21 and rate 21 gives 605 / 1.21 * 21 / 100 = 105.
    ''' Errors such as an empty amount or a zero coefficient are swallowed and leave TxtMoneda3 as
    ''' it was.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        Try

            Dim Pct As String
            Dim Coh As String
            Dim IMP As Decimal = 0
            Pct = sentFuncion.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)
            Coh = sentFuncion.Descripcion_Tabla("COHEFICIENTE", "IVA", "NUMIVA", Me.TextBox1.Text, EmpCodigo)

            If (Val(Pct) = 0 And Val(Coh) = 0) Then
                Me.TxtMoneda3.Text = 0
            Else
                IMP = (((Convert.ToDecimal(Me.TxtMoneda1.Text) / Convert.ToDecimal(TxtMoneda6.Text)) * Convert.ToDecimal(TxtMoneda5.Text)) / 100)
                Me.TxtMoneda3.Text = Math.Round(IMP, CInt(CANDECIMALESIMPORTE))
            End If


        Catch ex As Exception

        End Try
    End Sub
End Class
