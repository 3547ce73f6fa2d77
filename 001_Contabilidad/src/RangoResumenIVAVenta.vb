' Collects range criteria for a VAT sales summary (branch, date, client, currency and voucher
' type, plus an all/cash/credit sale filter), validates them, and turns them into a SQL condition
' string. It then either shows the report in a viewer window or writes the same data to a
' spreadsheet file. Each criterion box accepts a typed number, checked against its table when
' validated, or '*' to open a lookup whose chosen key comes back through the shared
' Campo_clave_tablas. The report currency in TextBox7 carries shared state: its Tag holds the
' currency code that MonedaCotizacion, DecimalMoneda and SimboloMoneda read, so they must run
' after that Tag changes. Both output buttons run Validaciones, then ArmarCondicion to refill
' condiciones, then the output routine. Window state and the two background gradient colours are
' read from ElriVo.xml at load and written back on close.
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports Funcion
Imports Reportes
Imports sentAdecuacion
Imports LaMarvin.Windows.Forms
Imports System.Reflection
Imports system.xml
Imports system.IO
Imports System.Resources
Imports Contabilidad.Parametros
Imports WinPopup
Imports TalnoTec
Imports BD

Public Class RangoResumenIVAVenta
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Data provider whose infResumenVentasIVATIENDAS call returns the data source handed to the
    ''' report in infResumenIVA.
    ''' </summary>
    Dim TalnoTec As New Informes
    ''' <summary>
    ''' Helper used for every table lookup on this form. Descripcion_Tabla reads one column by key,
    ''' and the code treats 0 from Validar_Tabla as "number not found". Predeterminado and
    ''' Moneda_Cotizacion return DataSets whose first table is bound to controls.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    Private ann As New Sistema
    ''' <summary>
    ''' Names of the two gradient colours. Configuraciones and ColorChanged keep them in step with
    ''' the colour controls, and the Closing handler writes them back to the settings file.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' SQL fragment rebuilt by ArmarCondicion and read by infResumenIVA and Exportar, so it must be
    ''' rebuilt before each output run or it carries the previous criteria.
    ''' </summary>
    Private condiciones As String = ""
    ''' <summary>
    ''' Set by DecimalMoneda when the default currency is loaded or a currency or rate box is validated.
    ''' </summary>
    Dim canDecimales As Integer
    Dim orden As String = ""
    Dim ordenforma As String
    Private num As Integer

    ''' <summary>
    ''' Currency symbol looked up by SimboloMoneda for the currency code in TextBox7.Tag.
    ''' </summary>
    Dim SimbolosMoneda As String
    ''' <summary>
    ''' Full path of DsBalance.xsd, worked out once in Load and passed to both the report data call
    ''' and the export data call.
    ''' </summary>
    Dim Direccion As String
    ''' <summary>
    ''' Used only in Load, to get the application path from which Direccion is derived.
    ''' </summary>
    Dim sentSistema As New Sistema

    ''' <summary>
    ''' Shows text in the auto-hiding popup. The text "0" shows nothing, so callers can pass the
    ''' result of a date control's Mensaje or of validacion_codigo_tabla_dependiente straight
    ''' through without checking it first.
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
    ''' Repaints with the new colours and keeps their names in Color1 and Color2, which the Closing
    ''' handler writes back to ElriVo.xml.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of a flat background. An exception from building the brush or filling is swallowed,
    ''' leaving that pass unpainted; LinearGradientBrush throws on a zero-size rectangle, as happens
    ''' when the form is minimized. The Finally disposes the brush on every path.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim brush As Brush = Nothing
        Try
            brush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not (brush Is Nothing) Then
                brush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is stretched over ClientRectangle, so any size change needs a full repaint;
    ''' without it, newly exposed strips would keep the old gradient.
    ''' </summary>
    Private Sub RangoResumenIVAVenta_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml next to the executing assembly and applies the window state and the two
    ''' gradient colours. These are stored as add nodes with key and value under
    ''' configuration/Usuario. A missing file, Usuario element, or key or value attribute throws to
    ''' the caller.
    ''' </summary>
    Public Sub Configuraciones()
        ' The settings file is found beside the executing assembly, not in the working directory,
        ' so this method and the Closing handler always open the same file.
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim path As String = asm.Location
        Dim dir As String = path
        dir = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As FileInfo = New FileInfo(dir & "\ElriVo.xml")
        Dim documentoXml As XmlDocument = New XmlDocument
        documentoXml.Load(fileXML.FullName)
        Dim nodo As XmlNode
        ' Every add node is tested against all three keys independently, so their order in the
        ' file doesn't matter, and a missing key leaves the designer's value in place. Nodes not
        ' named add, such as XML comments, are skipped. Every add node must carry a key attribute.
        For Each nodo In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    ' Only the exact text "1" maximizes the form; any other value, "0" included,
                    ' gives the normal state.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    ' Colours are stored by name and read back with ColorDesdeNombre.
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
        ' Color1 and Color2 are refreshed from the controls afterwards, so even when the file
        ' lacks a colour key, the Closing handler writes back the colour currently shown.
        Color1 = Me.TopLeftColor.Color.Name
        Color2 = Me.BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Writes the current window state and colour names into the existing add nodes of ElriVo.xml
    ''' and saves the file. A key missing from the file is not created, so that setting is simply
    ''' not kept. An error while loading or saving is not caught here and leaves this handler.
    ''' </summary>
    Private Sub RangoResumenIVAVenta_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        Dim path As String = asm.Location
        Dim dir As String = path
        dir = System.IO.Path.GetDirectoryName(path)
        Dim fileXML As FileInfo = New FileInfo(dir & "\ElriVo.xml")
        Dim documentoXml As XmlDocument = New XmlDocument
        documentoXml.Load(fileXML.FullName)
        Dim nodo As XmlNode
        For Each nodo In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturas" Then
                    ' Only Maximized is stored as "1"; Normal and Minimized are both stored as
                    ' "0", so a form closed while minimized reopens in the normal state.
                    If Me.WindowState = Windows.Forms.FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "RangoResumenFacturasColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole document as loaded, so every other node under configuration
        ' keeps its value.
        documentoXml.Save(fileXML.FullName)
    End Sub
    ''' <summary>
    ''' KeyPress handler attached to the form in Texto and to each direct child control in
    ''' AsignarEventos. Escape (character 27) closes the form, which runs the Closing handler that
    ''' saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets captions and tooltips at run time and hooks Salir to the form's own KeyPress. Each call
    ''' adds one more handler; Load calls it once.
    ''' </summary>
    Public Sub Texto()
        Label2.Text = "Desde Sucursal"
        Label1.Text = "Hasta Sucursal"
        Label16.Text = "Desde Fecha"
        Label14.Text = "Hasta Fecha "

        Label3.Text = "Desde Cliente"
        Label4.Text = "Hasta Cliente"
        Label20.Text = "Desde Moneda"
        Label22.Text = "Hasta Moneda"
        Label11.Text = "Moneda"
        Label12.Text = "Cotización"
        Label8.Text = "Desde Tipo Comprobante"
        Label9.Text = "Hasta Tipo Comprobante"

        GroupBox1.Text = "Venta"
        FlatRadioButton1.Text = "Todos"
        FlatRadioButton2.Text = "Contado"
        FlatRadioButton3.Text = "Crédito"

        Me.Tool.SetToolTip(Me.cmdMostrar, "Muestra el Informe")
        Me.Tool.SetToolTip(Me.cmdLimpiar, "Limpia todos los criterios de seleccion")
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Resets every criterion to its empty state, with the end date defaulting to today's short
    ''' date. Tags are not cleared, but ArmarCondicion reads a voucher Tag only when the matching
    ''' Text is non-empty, so leftover codes in TextBox5 and TextBox6 have no effect. The report
    ''' currency is refilled from the default and its rate reloaded, because TextBox7 has just been
    ''' blanked.
    ''' </summary>
    Public Sub limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox8.Text = ""
        TextBox7.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        Fecha1.Text = ""
        Fecha2.Text = Now.ToShortDateString
        TextBox12.Text = ""
        TextBox13.Text = ""
        TxtMoneda1.Text = ""
        Label7.Text = ""
        Label17.Text = ""
        Label21.Text = ""
        Label23.Text = ""
        Label15.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        MonedaPredeterminada()
        MonedaCotizacion()
        TextBox2.Focus()
        Label13.Text = ""
        Label10.Text = ""
        Me.FlatRadioButton1.Checked = True
    End Sub
    ''' <summary>
    ''' Loads the default currency through Predeterminado and binds its description, number and code
    ''' to Label15.Text, TextBox7.Text and TextBox7.Tag, so the controls show the first row of the
    ''' returned table. Existing bindings are cleared first, because adding a second binding for the
    ''' same property throws. Rate and decimals are loaded only after the Tag binding exists, since
    ''' both read TextBox7.Tag. Any exception is swallowed; the Finally warns when no currency
    ''' number ended up in TextBox7.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try

            Dim dsMoneda As New DataSet
            dsMoneda = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            Me.TextBox7.DataBindings.Clear()
            Me.Label15.DataBindings.Clear()
            Me.Label15.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoneda, "Table.DESMONEDA"))
            Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsMoneda, "Table.NUMMONEDA"))
            Me.TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dsMoneda, "Table.CODMONEDA"))
            MonedaCotizacion()
            DecimalMoneda()
        Catch
        Finally
            If Me.TextBox7.Text = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try

    End Sub
    Private Sub SimboloMoneda()
        Dim simbolo As String
        simbolo = sentFuncion.Descripcion_Tabla("SIMBOLO", "MONEDA", "CODMONEDA", Me.TextBox7.Tag, EmpCodigo)
        SimbolosMoneda = simbolo
    End Sub
    ''' <summary>
    ''' Fetches the rate for today for the currency in TextBox7.Tag and takes its Cotizacion1Venta
    ''' value into TxtMoneda1 through a binding that is removed again at once, so later edits to the
    ''' box aren't tied to the DataSet. Assigning the text to a Decimal throws on empty or
    ''' non-numeric text. The Catch then skips TextoSQL, and the Finally asks the user to enter a
    ''' rate.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim cotizacion1_Compra As Decimal
            Dim dsCotizacion As New DataSet
            dsCotizacion = sentFuncion.Moneda_Cotizacion(EmpCodigo, Me.TextBox7.Tag, Now.ToShortDateString)
            Me.TxtMoneda1.DataBindings.Clear()
            Me.TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dsCotizacion, "Table.Cotizacion1Venta"))
            Me.TxtMoneda1.DataBindings.Clear()
            cotizacion1_Compra = Me.TxtMoneda1.Text
            Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)

        Catch ex As Exception

        Finally
            If Me.TxtMoneda1.Text.Length = 0 Then
                Me.Mensaje("No existe una cotización cargada para la fecha " & Now.ToShortDateString & " , por favor ingrese una")
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Chooses how many decimals amounts get in the report: 0 when the currency's DECIMALES column
    ''' is exactly "0", otherwise the global CANDECIMALESIMPORTE. For example, a currency stored
    ''' with "2" gets CANDECIMALESIMPORTE, not 2, so the column acts only as a
    ''' with-or-without-decimals switch.
    ''' </summary>
    Private Sub DecimalMoneda()
        Dim decimales As String
        decimales = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", Me.TextBox7.Tag, EmpCodigo)
        If decimales = "0" Then
            canDecimales = 0
        Else : canDecimales = CANDECIMALESIMPORTE
        End If
    End Sub
    ''' <summary>
    ''' Selects the whole text before focusing, so the user can retype at once the bound that
    ''' Validaciones rejected.
    ''' </summary>
    Private Sub SeleccionaTexto(ByRef textbox As System.Windows.Forms.TextBox)
        textbox.SelectionStart = 0
        textbox.SelectionLength = Len(textbox.Text)
        textbox.Focus()
    End Sub
    ''' <summary>
    ''' Order matters. AsignarEventos styles the controls and hooks Escape, Texto sets the captions,
    ''' and limpiar resets the criteria and loads the default currency and rate;
    ''' MonedaPredeterminada then runs once more. Direccion is computed before any report can run.
    ''' Configuraciones comes last, so an error reading ElriVo.xml is raised only after the form is
    ''' otherwise ready.
    ''' </summary>
    Private Sub RangoResumenIVAVenta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TextBox2.Focus()
        AsignarEventos(Me)
        Texto()
        limpiar()
        MonedaPredeterminada()
        Direccion = sentSistema.AppPath(False)
        Try
            Dim dato As String
            ' Strips a trailing bin folder so the schema is found one level up. For example,
            ' "C:\App\bin" loses its last four characters, "\bin", and with the Finally step
            ' becomes "C:\App\DsBalance.xsd". A path shorter than three characters makes Substring
            ' throw; the Catch ignores that, and the Finally still appends the file name.
            dato = Direccion.Substring(Direccion.Length - 3, 3)
            If dato = "bin" Then
                Direccion = Direccion.Substring(0, Direccion.Length - 4)
            End If
        Catch ex As Exception
        Finally
            Direccion &= "\DsBalance.xsd"
        End Try
        Me.Configuraciones()
    End Sub
    ''' <summary>
    ''' Applies the configured font sizes and colours by exact runtime type name and attaches Salir
    ''' to each control. It walks only the direct children of the control passed in, with no
    ''' recursion, so controls inside GroupBox1 or other containers are neither restyled nor hooked
    ''' here. A control whose class name is not in these lists matches no branch and keeps its
    ''' designer look.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As System.Windows.Forms.Control)
        'prepara la doma visual en el formulario
        Dim objFuncion As New Funcion.Funcion
        ' Each TAMANO setting is raised by a quarter point before use. For example, a TAMANO1 of 8
        ' gives 8.25-point text in the entry controls.
        Dim tamanoTexto As Single = CDbl(TAMANO1) + 0.25
        Dim tamanoEtiqueta As Single = CDbl(TAMANO2) + 0.25
        Dim tamanoBoton As Single = CDbl(TAMANO3) + 0.25
        Dim tamanoOtro As Single = CDbl(TAMANO4) + 0.25
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In elControl.Controls
            AddHandler ctl.KeyPress, AddressOf Salir
            If ctl.GetType().Name = "TextBox" Or ctl.GetType().Name = "RadioButton" _
               Or ctl.GetType().Name = "TxtConta" Or ctl.GetType().Name = "ComboBox" Or ctl.GetType().Name = "TxtMoneda" Or ctl.GetType().Name = "DataGrid" Then
                ctl.Font = New Font("Microsoft Sans Serif", tamanoTexto, FontStyle.Regular, GraphicsUnit.Point, 0)
                ' ColorRed, ColorGreen and ColorBlue split the stored CONCOLOR setting into the
                ' three channels that Color.FromArgb needs, each in the range 0 to 255.
                ctl.ForeColor = Color.FromArgb(objFuncion.ColorRed(CONCOLOR1), objFuncion.ColorGreen(CONCOLOR1), objFuncion.ColorBlue(CONCOLOR1))
            End If
            If ctl.GetType().Name = "Label" Or ctl.GetType().Name = "GroupBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", tamanoEtiqueta, FontStyle.Regular, GraphicsUnit.Point, 0)
                ctl.ForeColor = Color.FromArgb(objFuncion.ColorRed(CONCOLOR2), objFuncion.ColorGreen(CONCOLOR2), objFuncion.ColorBlue(CONCOLOR2))
            End If
            If ctl.GetType().Name = "CheckBox" Then
                ctl.Font = New Font("Microsoft Sans Serif", tamanoTexto, FontStyle.Regular, GraphicsUnit.Point, 0)
                ctl.ForeColor = Color.FromArgb(objFuncion.ColorRed(CONCOLOR4), objFuncion.ColorGreen(CONCOLOR4), objFuncion.ColorBlue(CONCOLOR4))
            End If
            If ctl.GetType().Name = "Button" Then
                ctl.Font = New Font("Microsoft Sans Serif", tamanoBoton, FontStyle.Regular, GraphicsUnit.Point, 0)
                ctl.ForeColor = Color.FromArgb(objFuncion.ColorRed(CONCOLOR3), objFuncion.ColorGreen(CONCOLOR3), objFuncion.ColorBlue(CONCOLOR3))
            End If
        Next
        'Fin rutina de mascara de todos los controles
    End Sub
    ''' <summary>
    ''' ArmarCondicion must run after Validaciones and before infResumenIVA, because the report
    ''' reads the condiciones field and would otherwise use the criteria of the previous run.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            infResumenIVA()
        End If
    End Sub
    Private Sub cmdlimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        limpiar()
    End Sub
    ''' <summary>
    ''' Filters keys for the lower client bound: letters including ñ and accented vowels, digits, /
    ''' &amp; # @, space, Backspace, Enter and '*'. Enter moves to TextBox4. '*' (code 42) opens the
    ''' client lookup, which leaves the chosen key in the shared Campo_clave_tablas. A key of 0
    ''' means nothing was chosen and clears the box, its Tag and Label7; otherwise the client number
    ''' and name are read back by that key.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim strPermitidos As Object
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        strPermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " " & "*"
        ' InStr gives 0 when the character is not in the allowed list. Setting iKeyAscii to 0 only
        ' marks the key for the Handled step at the end, since changing this local never alters
        ' e.KeyChar.
        If InStr(strPermitidos, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = Keys.Enter Then
                Me.TextBox4.Focus()
            End If
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("CLIENTES", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox3.Tag = 0
                TextBox3.Text = ""
                Label7.Text = ""
            Else
                TextBox3.Tag = Campo_clave_tablas
                TextBox3.Text = sentFuncion.Descripcion_Tabla("NUMCLIENTE", "CLIENTES", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
                Label7.Text = sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Publishes the table and column names through Principal's shared fields, then opens the
    ''' BuscarCodigo dialog modally. Campo_clave_tablas is reset to 0 first, so a cancelled dialog
    ''' leaves 0, the same "nothing chosen" value the lookups test for. The dialog is disposed after
    ''' its result is read.
    ''' </summary>
    Sub Buscar(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, Optional ByVal orden As Long = 0)
        Dim f As New BuscarCodigo()
        Dim ObjFunciones As New Funcion.Funcion()

        Campo_clave_tablas = 0
        Principal.CodigoBus = nombre_campo_codigo
        Principal.NumCodigoBus = nombre_campo_numcodigo
        Principal.DescripcionBus = nombre_campo_descripcion
        Principal.NombretablaBus = nombre_tabla
        f.Text = nombre_tabla
        f.ShowDialog()
        If f.DialogResult = DialogResult.OK Then
            Dim result As Parametros
            result = f.ResultadoBusqueda
            Campo_clave_tablas = result.CodBuscar
        End If
        f.Dispose()

    End Sub
    ''' <summary>
    ''' Same filtering and lookup as TextBox3_KeyPress, for the upper client bound. Enter moves to
    ''' TextBox12, and a lookup fills TextBox4, its Tag and Label17.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim strPermitidos As Object
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        strPermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " " & "*"
        If InStr(strPermitidos, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = Keys.Enter Then
                Me.TextBox12.Focus()
            End If
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("CLIENTES", "RTRIM(APELLIDO)+ ' '+ RTRIM(NOMBRE)", "CODCLIENTE", "NUMCLIENTE", "Buscar Cliente", "", "", "", "RUC", "Ruc", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox4.Tag = 0
                TextBox4.Text = ""
                Label17.Text = ""
            Else
                TextBox4.Tag = Campo_clave_tablas
                TextBox4.Text = sentFuncion.Descripcion_Tabla("NUMCLIENTE", "CLIENTES", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
                Label17.Text = sentFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+'  '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", Campo_clave_tablas, EmpCodigo)
            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' No character filter here; only Enter, which moves to TxtMoneda1, and '*' are handled. A
    ''' currency picked in the lookup sets Tag, number and description, but the rate and decimals
    ''' are refreshed only when the box is validated on leaving.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            Me.TxtMoneda1.Focus()
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox7.Tag = 0
                TextBox7.Text = ""
                Label15.Text = ""
            Else
                TextBox7.Tag = Campo_clave_tablas
                TextBox7.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label15.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)

            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' '*' shows the date control's own message. Unlike in the lookup boxes, the key is not marked
    ''' as handled, so the control still receives it.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            Me.Fecha2.Focus()
        End If
        If iKeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            Me.TextBox5.Focus()
        End If
        If iKeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Currency lookup for the lower currency bound, in the same pattern as TextBox7_KeyPress. The
    ''' result goes to TextBox12 and Label21, and Enter moves to TextBox13.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            Me.TextBox13.Focus()
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox12.Tag = 0
                TextBox12.Text = ""
                Label21.Text = ""
            Else
                TextBox12.Tag = Campo_clave_tablas
                TextBox12.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label21.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)

            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Currency lookup for the upper currency bound; the result goes to TextBox13 and Label23, and
    ''' Enter moves on to the report currency box.
    ''' </summary>
    Private Sub TextBox13_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            Me.TextBox7.Focus()
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox13.Tag = 0
                TextBox13.Text = ""
                Label23.Text = ""
            Else
                TextBox13.Tag = Campo_clave_tablas
                TextBox13.Text = sentFuncion.Descripcion_Tabla("NUMMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)
                Label23.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", Campo_clave_tablas, EmpCodigo)

            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the Mostrar button; every other character reaches the TxtMoneda control
    ''' unchanged.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            Me.cmdMostrar.Focus()
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The arrow-key handlers form one ring of twelve stops: TextBox2, TextBox1, Fecha1, Fecha2,
    ''' TextBox5, TextBox6, TextBox3, TextBox4, TextBox12, TextBox13, TextBox7, TxtMoneda1 and back
    ''' to TextBox2. Enter follows the same order but ends at cmdMostrar. A new field needs its
    ''' neighbours' Up and Down targets changed too.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
            Case Keys.Down
                Me.TextBox4.Focus()
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
            Case Keys.Down
                Me.TextBox12.Focus()
        End Select
    End Sub
    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox13.Focus()
            Case Keys.Down
                Me.TxtMoneda1.Focus()
        End Select
    End Sub
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
            Case Keys.Down
                Me.Fecha2.Focus()
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
            Case Keys.Down
                Me.TextBox5.Focus()
        End Select
    End Sub
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
            Case Keys.Down
                Me.TextBox13.Focus()
        End Select
    End Sub
    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox12.Focus()
            Case Keys.Down
                Me.TextBox7.Focus()
        End Select
    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox7.Focus()
            Case Keys.Down
                Me.TextBox2.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Checks a typed client number against CLIENTES. An unknown number clears the box and name,
    ''' warns, and sends focus back. An empty box only clears the name, leaving that side of the
    ''' range open. The Tag is not updated here, which is fine because ArmarCondicion filters
    ''' clients by the number in Text.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If TextBox3.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox3.Text, EmpCodigo) = 0 Then
                Label7.Text = ""
                Mensaje("Cliente no esta definido")
                TextBox3.Text = ""
                TextBox3.Focus()
            Else
                Label7.Text = sentFuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "CLIENTES", "NUMCLIENTE", TextBox3.Text, EmpCodigo)
            End If
        Else
            Label7.Text = ""
        End If
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        If TextBox4.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODCLIENTE", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo) = 0 Then
                Label17.Text = ""
                Mensaje("Cliente no esta definido")
                TextBox4.Text = ""
                TextBox4.Focus()
            Else
                Label17.Text = sentFuncion.Descripcion_Tabla("(RTRIM(NOMBRE)+' '+RTRIM(APELLIDO))", "CLIENTES", "NUMCLIENTE", TextBox4.Text, EmpCodigo)
            End If
        Else
            Label17.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' An unknown or empty currency falls back to the default currency, whose binding refills
    ''' TextBox7, its Tag and Label15, and then reloads the rate. A known currency gets its code
    ''' into Tag from the typed number, and then the rate for that code. DecimalMoneda runs on every
    ''' path, after the Tag is settled.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If TextBox7.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo) = 0 Then
                Label15.Text = ""
                Mensaje("Moneda no esta definida")
                TextBox7.Text = ""
                TextBox7.Focus()
                Label15.Text = ""
                MonedaPredeterminada()
                MonedaCotizacion()
            Else
                TextBox7.Tag = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                Label15.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox7.Text, EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            TextBox7.Text = ""
            Label15.Text = ""
            MonedaPredeterminada()
            MonedaCotizacion()
        End If
        DecimalMoneda()
    End Sub
    ''' <summary>
    ''' Passes on whatever message the date control holds after validation; Mensaje shows nothing
    ''' for "0".
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub
    ''' <summary>
    ''' MonedaCotizacion reads TextBox7.Tag, so a valid lower currency here reloads the rate of the
    ''' report currency, not a rate for this bound.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo) = 0 Then
                Label21.Text = ""
                Mensaje("Moneda no esta definida")
                TextBox12.Text = ""
                TextBox12.Focus()
            Else
                Label21.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox12.Text, EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            Label21.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Same check as TextBox12_Validated, for the upper currency bound and its description in
    ''' Label23.
    ''' </summary>
    Private Sub TextBox13_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox13.Validated
        If TextBox13.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, EmpCodigo) = 0 Then
                Label23.Text = ""
                Mensaje("Moneda no esta definida")
                TextBox13.Text = ""
                TextBox13.Focus()
            Else
                Label23.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox13.Text, EmpCodigo)
                MonedaCotizacion()
            End If
        Else
            Label23.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Refills only what the user left blank. With no report currency, the default currency and its
    ''' rate come back; with a currency but an empty rate, only the rate is reloaded. A rate the
    ''' user typed is kept.
    ''' </summary>
    Private Sub TxtMoneda1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda1.Validated
        If TextBox7.Text.Trim.Length = 0 Then
            MonedaPredeterminada()
            MonedaCotizacion()
        ElseIf Me.TxtMoneda1.Text.Trim.Length = 0 Then
            MonedaCotizacion()
        End If
        DecimalMoneda()
    End Sub

    ''' <summary>
    ''' Returns True only when every filled pair is in order; a pair with one side empty is open and
    ''' passes. Branches use TextBox2 as the lower bound and TextBox1 as the upper, matching
    ''' ArmarCondicion. Branch, client and currency numbers are compared as strings, and the voucher
    ''' types in TextBox5 and TextBox6 are not checked. The first failure shows a message, focuses
    ''' the offending box and stops.
    ''' </summary>
    Function Validaciones()
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            If Me.TextBox1.Text.Trim < Me.TextBox2.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique...")
                SeleccionaTexto(Me.TextBox1)
                Return (False)
            End If
        End If

        ' FechaCadena is checked for both dates first, so FechaDate is compared only when neither
        ' date is empty.
        If Not Me.Fecha1.FechaCadena = "" And Not Me.Fecha2.FechaCadena = "" Then
            If Me.Fecha2.FechaDate < Me.Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return (False)
            End If
        End If

        If Me.TextBox3.Text.Trim.Length <> 0 And Me.TextBox4.Text.Trim.Length <> 0 Then
            If Me.TextBox3.Text.Trim > Me.TextBox4.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(Me.TextBox4)
                Return (False)
            End If
        End If

        If Me.TextBox12.Text.Trim.Length <> 0 And Me.TextBox13.Text.Trim.Length <> 0 Then
            If Me.TextBox12.Text.Trim > Me.TextBox13.Text.Trim Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                SeleccionaTexto(Me.TextBox13)
                Return (False)
            End If
        End If
        Return (True)
    End Function
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example, AB'C
    ''' becomes AB''C.
    ''' </summary>
    Private Function SinComillas(ByVal valor As String) As String
        Return valor.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Rebuilds condiciones from scratch on each call. For each criterion pair it adds both bounds,
    ''' the lower only, the upper only, or nothing, so an empty side leaves the range open. Every
    ''' clause starts with AND, so the text can only follow an existing condition. The aliases CL,
    ''' M, S, TC and V must match the query that receives it.
    ''' </summary>
    Public Sub ArmarCondicion()
        condiciones = ""

        If Me.TextBox3.Text.Trim.Length <> 0 And Me.TextBox4.Text.Trim.Length <> 0 Then
            ' With TextBox3 "100" and TextBox4 "250", this adds " AND CL.NUMCLIENTE >= '100' AND
            ' CL.NUMCLIENTE <= '250' ", and the bounds compare as text in SQL as well.
            condiciones &= " AND CL.NUMCLIENTE >= '" & SinComillas(Me.TextBox3.Text.Trim) & "' AND CL.NUMCLIENTE <= '" & SinComillas(Me.TextBox4.Text.Trim) & "' "
        End If
        If Me.TextBox3.Text.Trim.Length <> 0 And Me.TextBox4.Text.Trim.Length = 0 Then
            condiciones &= " AND CL.NUMCLIENTE >= '" & SinComillas(Me.TextBox3.Text.Trim) & "' "
        End If
        If Me.TextBox3.Text.Trim.Length = 0 And Me.TextBox4.Text.Trim.Length <> 0 Then
            condiciones &= " AND CL.NUMCLIENTE <= '" & SinComillas(Me.TextBox4.Text.Trim) & "' "
        End If
        If Me.TextBox12.Text.Trim.Length <> 0 And Me.TextBox13.Text.Trim.Length <> 0 Then
            condiciones &= " AND M.NUMMONEDA >= '" & SinComillas(Me.TextBox12.Text.Trim) & "' AND M.NUMMONEDA <= '" & SinComillas(Me.TextBox13.Text.Trim) & "' "
        End If
        If Me.TextBox12.Text.Trim.Length <> 0 And Me.TextBox13.Text.Trim.Length = 0 Then
            condiciones &= " AND M.NUMMONEDA >= '" & SinComillas(Me.TextBox12.Text.Trim) & "' "
        End If
        If Me.TextBox12.Text.Trim.Length = 0 And Me.TextBox13.Text.Trim.Length <> 0 Then
            condiciones &= " AND M.NUMMONEDA <= '" & SinComillas(Me.TextBox13.Text.Trim) & "' "
        End If
        If Me.TextBox1.Text.Trim.Length <> 0 And Me.TextBox2.Text.Trim.Length <> 0 Then
            ' TextBox2 is the lower branch bound and TextBox1 the upper, the reverse of the box
            ' numbering and the same as in Validaciones.
            condiciones &= " AND S.NUMSUCURSAL >= '" & SinComillas(Me.TextBox2.Text.Trim) & "' AND S.NUMSUCURSAL <= '" & SinComillas(Me.TextBox1.Text.Trim) & "' "
        End If
        If Me.TextBox2.Text.Trim.Length <> 0 And Me.TextBox1.Text.Trim.Length = 0 Then
            condiciones &= " AND S.NUMSUCURSAL >= '" & SinComillas(Me.TextBox2.Text.Trim) & "' "
        End If
        If Me.TextBox2.Text.Trim.Length = 0 And Me.TextBox1.Text.Trim.Length <> 0 Then
            condiciones &= " AND S.NUMSUCURSAL <= '" & SinComillas(Me.TextBox1.Text.Trim) & "' "
        End If

        If Me.TextBox5.Text.Trim <> "" And Me.TextBox6.Text.Trim <> "" Then
            ' Voucher types filter on the CODCOMPROBANTE code held in each box's Tag, which the
            ' lookup sets, rather than on the typed number.
            condiciones = condiciones & " AND TC.CODCOMPROBANTE >= '" & Me.TextBox5.Tag & "' AND TC.CODCOMPROBANTE <= '" & Me.TextBox6.Tag & "' "
        End If
        If Me.TextBox5.Text.Trim <> "" And Me.TextBox6.Text.Trim = "" Then
            condiciones = condiciones & " AND TC.CODCOMPROBANTE >= '" & Me.TextBox5.Tag & "' "
        End If
        If Me.TextBox5.Text.Trim = "" And Me.TextBox6.Text.Trim <> "" Then
            condiciones = condiciones & " AND TC.CODCOMPROBANTE  <= '" & Me.TextBox6.Tag & "' "
        End If


        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
            ' Dates go in as the controls' FechaCadena text cast to DATETIME, and BETWEEN includes
            ' both end dates.
            condiciones &= " AND V.FECCOMPROBANTE BETWEEN CAST('" & Me.Fecha1.FechaCadena & "' AS DATETIME) AND CAST('" & Me.Fecha2.FechaCadena & "' AS DATETIME) "
        End If

        If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
            condiciones &= " AND V.FECCOMPROBANTE >= CAST('" & Me.Fecha1.FechaCadena & "' AS DATETIME) "
        End If

        If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
            condiciones &= " AND V.FECCOMPROBANTE <= CAST('" & Me.Fecha2.FechaCadena & "' AS DATETIME) "
        End If



    End Sub

    Sub infResumenIVA()
        Dim objFunciones As New Funcion.Sistema
        Dim verInforme As New VerInformes
        Dim mventa As Byte
        ' The report currency falls back to the default when TxtMoneda1 reports a TxtMonedaBase of
        ' 0 or its rate text is empty, so the data call always has a currency to work with.
        If TxtMoneda1.TxtMonedaBase = 0 Or Me.TxtMoneda1.Text = "" Then MonedaPredeterminada()
        If Me.FlatRadioButton1.Checked = True Then
            mventa = 0
        ElseIf Me.FlatRadioButton2.Checked = True Then
            mventa = 1
        ElseIf Me.FlatRadioButton3.Checked = True Then
            mventa = 2
        End If

        ' Refreshes SimbolosMoneda for the currency now in TextBox7.Tag, after any fallback above.
        SimboloMoneda()
        Ver = New VerInformes
        reporte = New Reportes.InfVentasIVA
        reporte.SetDataSource(Me.TalnoTec.infResumenVentasIVATIENDAS(Direccion, EmpCodigo, EmpDescripcion, Me.Label6.Text, Me.Label5.Text, Me.Label7.Text, Me.Label17.Text, Me.Fecha1.Text, Me.Fecha2.Text, Me.Label21.Text, Me.Label23.Text, Me.TextBox7.Tag, Me.TextBox7.Text, Me.Label15.Text, TxtMoneda1.Text, canDecimales, condiciones, Me.Label10.Text, Me.Label13.Text, mventa))
        Ver.CrystalReportViewer1.DisplayGroupTree = False
        Ver.CrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
    ''' <summary>
    ''' Lets the user pick the export folder, starting from My Computer, with new folders allowed. A
    ''' cancelled dialog keeps whatever path TextBox8 already had, and the warning appears only when
    ''' the box is still empty.
    ''' </summary>
    Private Sub BuscarDireccion()

        dlExportar.Description = "Exportar a: "
        dlExportar.RootFolder = Environment.SpecialFolder.MyComputer
        dlExportar.ShowNewFolderButton = True

        If dlExportar.ShowDialog() = DialogResult.OK Then
            TextBox8.Text = dlExportar.SelectedPath
        End If
        If String.IsNullOrEmpty(TextBox8.Text) Then
            Mensaje("No ha Seleccionado directorio para exportar")
        Else

        End If
    End Sub
    ''' <summary>
    ''' Builds the date part of the export file name, the year followed by the month (yyyyMM),
    ''' with explicit format patterns, whatever the machine's short date format is.
    ''' </summary>
    Function FechaExportacion()
        ' The MM pattern pads to two digits, so the month always adds exactly two characters after
        ' the four-digit year.
        Dim mes As String = Now.ToString("MM")
        Dim ano As String = Now.ToString("yyyy")
        Dim fecha As String
        fecha = ano & mes
        Return (fecha)
    End Function
    ''' <summary>
    ''' Writes the report data to a spreadsheet named LIBRO_VENTA_ followed by FechaExportacion, in
    ''' the folder from TextBox8, and then opens it for the user. It uses the same criteria,
    ''' currency fallback and sale filter as infResumenIVA, but gets a DataTable from informe
    ''' instead of feeding a report. The spreadsheet application is driven through late-bound Object
    ''' variables, so its member names are checked only at run time.
    ''' </summary>
    Private Sub Exportar()
        Dim mventa As Byte
        If TxtMoneda1.TxtMonedaBase = 0 Or Me.TxtMoneda1.Text = "" Then MonedaPredeterminada()
        If Me.FlatRadioButton1.Checked = True Then
            mventa = 0
        ElseIf Me.FlatRadioButton2.Checked = True Then
            mventa = 1
        ElseIf Me.FlatRadioButton3.Checked = True Then
            mventa = 2
        End If

        Dim dt As New DataTable
        Dim columnas, ruta_archivo As String
        ' Adds a separator only when the folder lacks one: "D:\Out" and "D:\Out\" both give
        ' "D:\Out\LIBRO_VENTA_" plus yyyyMM plus ".xlsx".
        If Microsoft.VisualBasic.Right(TextBox8.Text.Trim, 1) = "\" Then
            ruta_archivo = TextBox8.Text.Trim & "LIBRO_VENTA_" & Me.FechaExportacion & ".xlsx"
        Else
            ruta_archivo = TextBox8.Text.Trim & "\" & "LIBRO_VENTA_" & Me.FechaExportacion & ".xlsx"
        End If
        Dim xlapp As Object = CreateObject("Excel.Application")
        Dim xlcolumn As Integer
        Dim xlWb As Object = xlapp.Workbooks.Add
        Dim xlWs As Object = xlWb.ActiveSheet

        xlcolumn = 0
        Dim xlfila As Integer = 0

        ' condiciones must already have been rebuilt by ArmarCondicion; cmdExportar_Click does
        ' that just before calling this method.
        dt = informe.infResumenVentasIVATIENDASexcel(Direccion, EmpCodigo, EmpDescripcion, Me.Label6.Text, Me.Label5.Text, Me.Label7.Text, Me.Label17.Text, Me.Fecha1.Text, Me.Fecha2.Text, Me.Label21.Text, Me.Label23.Text, Me.TextBox7.Tag, Me.TextBox7.Text, Me.Label15.Text, TxtMoneda1.Text, canDecimales, condiciones, Me.Label10.Text, Me.Label13.Text, mventa)

        ' No rows gives a message box and no file is written.
        If dt.Rows.Count = 0 Then
            MsgBox("No hay datos para exportar")
        Else
            ' Row 1 holds the column names, and data row n goes to sheet row n + 1, which is why
            ' xlfila is incremented first and then offset by one. With three columns and two rows,
            ' the names fill A1 to C1 and the data fills A2 to C3.
            For Each clmColumn As DataColumn In dt.Columns
                xlcolumn = xlcolumn + 1
                xlapp.Cells(1, xlcolumn) = clmColumn.ColumnName
            Next

            For Each clmRow As DataRow In dt.Rows

                xlfila += 1
                xlcolumn = 0

                For Each clmColumn As DataColumn In dt.Columns
                    xlcolumn = xlcolumn + 1

                    xlapp.Cells(xlfila + 1, xlcolumn) = clmRow.Item(clmColumn.ColumnName)
                Next
            Next
            xlWs.Columns.AutoFit()

            Dim FileName, strFileName As String
            Dim FileExists As Boolean

            strFileName = ruta_archivo

            FileExists = False
            Try
                ' File.OpenWrite opens the file or creates it if absent, and the stream is closed
                ' at once; an exception here, such as another program holding the file, is
                ' swallowed.
                Dim FS As System.IO.FileStream = System.IO.File.OpenWrite(strFileName)
                FS.Close()
            Catch ex As Exception
                FileExists = False
            End Try
            ' Any file now at the path is deleted, so SaveAs always writes to a path with no
            ' existing file.
            If System.IO.File.Exists(strFileName) Then
                System.IO.File.Delete(strFileName)
            End If
            xlWb.SaveAs(strFileName)

            ' The saved file is opened again and the application made visible, leaving the
            ' workbook on screen.
            xlapp.Workbooks.Open(strFileName, , , , , , , , , , , , , , )
            xlapp.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Lower branch bound, with the same filtering as the client boxes. Enter moves to TextBox1,
    ''' and '*' opens the branch lookup that fills TextBox2, its Tag and Label6.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim strPermitidos As Object
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        strPermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " " & "*"
        If InStr(strPermitidos, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = Keys.Enter Then
                Me.TextBox1.Focus()
            End If
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox2.Tag = 0
                TextBox2.Text = ""
                Label6.Text = ""
            Else
                TextBox2.Tag = Campo_clave_tablas
                TextBox2.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Label6.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper branch bound. Enter moves to Fecha1, and a lookup fills TextBox1, its Tag and Label5.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim strPermitidos As Object
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        strPermitidos = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & " " & "*"
        If InStr(strPermitidos, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = Keys.Enter Then
                Me.Fecha1.Focus()
            End If
        End If
        If iKeyAscii = 42 Then
            Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
            If Campo_clave_tablas = 0 Then
                TextBox1.Tag = 0
                TextBox1.Text = ""
                Label5.Text = ""
            Else
                TextBox1.Tag = Campo_clave_tablas
                TextBox1.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                Label5.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
            End If
            iKeyAscii = 0
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TxtMoneda1.Focus()
            Case Keys.Down
                Me.TextBox1.Focus()
        End Select
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
            Case Keys.Down
                Me.Fecha1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' An unknown branch number is cleared with a warning; unlike in the client boxes, focus is not
    ''' sent back to the box.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, EmpCodigo) = 0 Then
                Label6.Text = ""
                Mensaje("Sucursal no esta definido")
                TextBox2.Text = ""
            Else
                Label6.Text = sentFuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, EmpCodigo)
            End If
        Else
            Label6.Text = ""
        End If
    End Sub
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim.Length > 0 Then
            If sentFuncion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, EmpCodigo) = 0 Then
                Label5.Text = ""
                Mensaje("Sucursal no esta definido")
                TextBox1.Text = ""
            Else
                Label5.Text = sentFuncion.Descripcion_Tabla("RTRIM(DESSUCURSAL)", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, EmpCodigo)
            End If
        Else
            Label5.Text = ""
        End If
    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
            Case Keys.Down
                Me.TextBox6.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Voucher-type boxes accept only digits, Backspace, Enter and '*'. After the lookup, the
    ''' number and description come from the shared Campo_numero_tablas and Campo_descripcion_tablas
    ''' along with the key, with no second query. A cancelled lookup (key 0) leaves the box as it
    ''' was.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim strPermitidos As Object
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        strPermitidos = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(strPermitidos, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = Keys.Enter Then
                Me.TextBox6.Focus()
            End If
            If iKeyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo Comprobantes", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = Campo_numero_tablas
                    Label10.Text = Campo_descripcion_tablas
                End If
                iKeyAscii = 0
            End If
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

        ' The helper gets cmdMostrar, the box, its label and the TIPOCOMPROBANTE column names, and
        ' its result goes straight to Mensaje, which shows nothing for "0".
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox5, Label10, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
            Case Keys.Down
                Me.TextBox3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Upper voucher-type bound, with the same rules as TextBox5_KeyPress. Enter moves to TextBox3,
    ''' and a lookup fills TextBox6, its Tag and Label13.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim strPermitidos As Object
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        strPermitidos = "0123456789" & Chr(Keys.Back) & Chr(Keys.Enter) & "*"
        If InStr(strPermitidos, Chr(iKeyAscii)) = 0 Then
            iKeyAscii = 0
        Else
            If iKeyAscii = Keys.Enter Then
                Me.TextBox3.Focus()
            End If
            If iKeyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo Comprobantes", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label13.Text = Campo_descripcion_tablas
                End If
                iKeyAscii = 0
            End If
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        ' Same dependent-code check as for TextBox5, with Label13 receiving the description.
        Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(cmdMostrar, TextBox6, Label13, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo))

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox5_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TxtMoneda1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda1.TextChanged

    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged

    End Sub

    ''' <summary>
    ''' Enter moves to the export button; the folder can also be typed by hand instead of picked.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim iKeyAscii As Short = Asc(e.KeyChar)
        If iKeyAscii = Keys.Enter Then
            cmdExportar.Focus()
        End If
        If iKeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F9 opens the same folder picker as cmdDirección.
    ''' </summary>
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        If e.KeyCode = Keys.F9 Then
            BuscarDireccion()
        End If
    End Sub

    ''' <summary>
    ''' The folder is required before anything else. After that comes the same validate-then-build
    ''' order as in cmdMostrar_Click, because Exportar reads condiciones.
    ''' </summary>
    Private Sub cmdExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportar.Click
        If TextBox8.Text = "" Then
            Mensaje("Ingrese la direccion para exportar el archivo")
        Else
            If Validaciones() = True Then
                ArmarCondicion()
                Exportar()
            End If
        End If

    End Sub

    Private Sub Label18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label18.Click

    End Sub

    Private Sub cmdDirección_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDirección.Click
        BuscarDireccion()
    End Sub

    Private Sub cmdDirección_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmdDirección.KeyDown

    End Sub

    Private Sub TextBox8_SystemColorsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.SystemColorsChanged

    End Sub
End Class
