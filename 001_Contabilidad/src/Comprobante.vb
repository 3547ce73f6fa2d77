' Maintains the voucher types of the current company in a Windows form: it lists their codes,
' shows one record at a time with its account and eight 0/1 category flags, and lets the user add,
' change, delete, browse and look up records. ds holds the list of codes and its BindingContext
' position marks the current record, while DsMover holds the detail row for the code shown;
' AsignarDataBinds rebinds the controls to DsMover after each move. Hidden text boxes carry the
' flags, which poner_check turns into check boxes and Ver_Check turns back into fields before
' Grabar saves. The Grabar button caption doubles as the insert-or-modify mode, and CargarDatos
' decides whether VerificarDatos reloads ds. Window state and background gradient colours are read
' from an XML settings file on load and written back on closing.
Imports System.Math
Imports TxtMoneda.TxtMoneda
Imports System.Xml
Imports System.Reflection
Imports System.IO

Public Class Comprobante
    ''' <summary>
    ''' Helper used by the Validated handlers for code and account checks; several methods declare a
    ''' local of the same name that hides this field.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Data access for voucher types: loads the code list and the detail row, and performs the
    ''' insert, update and delete calls.
    ''' </summary>
    Dim sentTipoComprobante As New SentComprobante.Comprobante
    ''' <summary>
    ''' Edit mode marker: Limpiar sets 1, Nuevo then sets 0, and Modificar sets 2; Grabar runs the
    ''' update only when it is 2 and the caption reads "&amp;Grabar Mod.".
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' Result of the last lookup window: the selected code, or zero when the window was not
    ''' confirmed, which TextBox4_KeyPress tests before using it.
    ''' </summary>
    Dim campo_clave_tablas As String
    Private conectar As New Funcion.Funcion
    Private cnn As New SqlClient.SqlConnection
    Private sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' Starts True so the first VerificarDatos call on load fills ds; set back to True wherever the
    ''' list must be reloaded after a change.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' One row per voucher code of the company; its position in the form's BindingContext is the
    ''' current record for navigation.
    ''' </summary>
    Dim ds As New DataSet
    ''' <summary>
    ''' Detail row for the code currently shown, replaced on every rebind.
    ''' </summary>
    Dim DsMover As New DataSet
    ''' <summary>
    ''' Flags passed to Insertar and Modificar; Ver_Check sets eight of them to 1 or 0 from
    ''' CheckBox1 to CheckBox8.
    ''' </summary>
    Dim Compras, Ventas, Cobros, Pagos, Inventario, Conventas,
        Concompras, Ncredito, Ndebito, Otros As Integer

    ''' <summary>
    ''' Applies fonts and colours to named controls by role: text inputs use TAMANO1 and CONCOLOR1,
    ''' labels and the group box TAMANO2 and CONCOLOR2, check boxes TAMANO1 and CONCOLOR4, and
    ''' buttons TAMANO3 and CONCOLOR3, the same pairing AsignarEventos uses by type.
    ''' </summary>
    Sub Config()
        Dim sentFuncion As New Funcion.Funcion
        ' Each size is the configured value plus a quarter point; for example a TAMANO1 of 8 gives
        ' an 8.25-point font.
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
         System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ' The colour is rebuilt from its red, green and blue parts, each taken from the stored
        ' CONCOLOR value by the helper.
        TextBox1.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
        TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
         System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextBox2.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
        TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
         System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TextBox3.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
        TxtConta1.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
            System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        TxtConta1.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
             System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
        Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
            System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label2.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
        Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
           System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label3.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
        Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
         System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label4.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
        GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
         System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GroupBox1.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
        CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox1.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox2.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox3.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox4.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox5.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox6.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox7.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
        CheckBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CheckBox8.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))

        ' Action and navigation buttons use the third size and colour pair.
        cmdNuevo.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdNuevo.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdModificar.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdModificar.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdGrabar.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdGrabar.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdCancelar.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdEliminar.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdEliminar.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdPrimero.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdPrimero.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdAnterior.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdSiguiente.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdSiguiente.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
    System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdUltimo.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
        cmdBuscarCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
      System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdBuscarCodigo.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
    End Sub
    ''' <summary>
    ''' Walks only the direct children of elControl, not nested ones, which is why Panel1 and
    ''' GroupBox1 get their own calls from their Layout handlers. Each child gets the Escape
    ''' handler, then a font and colour chosen by its exact runtime type name.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFuncion As New Funcion.Funcion
        Dim Tam1 As Single = TAMANO1 + 0.25
        Dim Tam2 As Single = TAMANO2 + 0.25
        Dim Tam3 As Single = TAMANO3 + 0.25
        Dim Tam4 As Single = TAMANO4 + 0.25
        Dim Ctrl As Control
        'ORGANIZANDO TODOS LO CONTROLES
        For Each Ctrl In elControl.Controls
            'ASIGNANDO EVENTOS GENERALES
            AddHandler Ctrl.KeyPress, AddressOf Salir
            'ASIGNANDO COLORES
            If Ctrl.GetType.Name = "TextBox" Or Ctrl.GetType.Name = "RadioButton" Or _
                Ctrl.GetType.Name = "TxtConta" Or Ctrl.GetType.Name = "ComboBox" Then
                ' Matching is by the exact class name, so a control of a derived class with
                ' another name keeps its designer font and colour.
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
  System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
            End If
            If Ctrl.GetType.Name = "Label" Or Ctrl.GetType.Name = "GroupBox" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam2, _
   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
            End If
            If Ctrl.GetType.Name = "CheckBox" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam1, _
   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
            End If
            If Ctrl.GetType.Name = "Button" Then
                Ctrl.Font = New System.Drawing.Font("Microsoft Sans Serif", Tam3, _
   System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Ctrl.ForeColor = System.Drawing.Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
            End If

        Next
    End Sub
    ''' <summary>
    ''' Hooked to every reached control's KeyPress by AsignarEventos: character code 27, Escape,
    ''' closes the form, which raises the Closing handler that saves the settings file.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim key As Short = Asc(e.KeyChar)
        If key = 27 Then Close()

    End Sub

    ''' <summary>
    ''' Startup order: handlers and styles first, then the form is cleared and captioned, buttons
    ''' set to browse mode, the saved window state and colours applied, and finally the code list
    ''' loaded and bound to its first row because CargarDatos starts True.
    ''' </summary>
    Private Sub Comprobante_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Call Limpiar()
        Call texto()
        Call HabilitarBotones()
        Call Configuraciones()
        Call VerificarDatos()
        cmdNuevo.Focus()

    End Sub
    ''' <summary>
    ''' Shows a passing notice through WinPopup1: the text is set and the popup is told to show on
    ''' its own and hide again, with the Gosth options turned on at speed 25.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub
    ''' <summary>
    ''' Paints the form background as a diagonal gradient from TopLeftColor to BottomRightColor over
    ''' the whole client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Brush = Nothing
        ' Any drawing error is swallowed, for example the exception the gradient brush throws for
        ' an empty client rectangle while minimised, so painting never stops the form; the brush
        ' is released in Finally either way.
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                                                                    TopLeftColor.Color, _
                                                                    BottomRightColor.Color, _
                                                                    System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If brush IsNot Nothing Then brush.Dispose()
        End Try
    End Sub
    Dim color1, color2 As String
    ''' <summary>
    ''' color1 and color2 hold the names that the Closing handler writes back to the XML file.
    ''' Configuraciones restores the colours with ColorDesdeNombre, so a named or a custom colour
    ''' comes back as the same colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Repaints at once so the new gradient shows before the names are recorded.
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Reloads the code list only when CargarDatos is set, binds the first row of the new list and
    ''' clears the flag, so the navigation calls that follow reuse ds without another database
    ''' query.
    ''' </summary>
    Public Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ' DsRecorrerCodigo returns the codes for the company in EmpCodigo; a new DataSet gets
            ' a fresh BindingContext entry, which starts at row 0.
            ds = sentTipoComprobante.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    ''' <summary>
    ''' Rebinds every field for the record at ds's current position. TextBox1 is bound to the code
    ''' in ds first, and its text is then read to fetch the matching detail row into DsMover, so
    ''' this order must be kept; all other controls are bound to DsMover. Afterwards the account box
    ''' is unbound and the hidden flag boxes are copied into the check boxes.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        ' Bindings are cleared before being added again, because adding a second binding for the
        ' same property of a control throws.
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        CheckBox9.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        Label4.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODCOMPROBANTE"))
        DsMover.Dispose()
        DsMover.Clear()
        ' Val turns the bound code text into a number; an empty text gives 0.
        DsMover = sentTipoComprobante.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMTIPOCOMPRO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
        TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTA"))
        ' Text carries the account number and Tag the account's internal code, which Grabar sends
        ' to the database.
        TxtConta1.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPLANCUENTA"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.COMPRAS"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.VENTAS"))
        TextBox7.DataBindings.Add(New Binding("Text", DsMover, "Table.COBROS"))
        TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.PAGOS"))
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.INVENTARIO"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.NCREDITO"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.NDEBITO"))
        TextBox12.DataBindings.Add(New Binding("Text", DsMover, "Table.OTROS"))
        Label4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTA"))
        ' CheckBox9's Checked and TextBox4's Text and Tag come from the same detail row;
        ' TextBox4's Tag holds the linked code and its Text the description shown.
        CheckBox9.DataBindings.Add(New Binding("Checked", DsMover, "TABLE.TXT"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "TABLE.COMPROBANTESET"))
        TextBox4.DataBindings.Add(New Binding("Tag", DsMover, "TABLE.CODCOMPROBANTESET"))
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        ' A zero account resets the box to empty; otherwise the bound number is passed through
        ' SetText.
        If TxtConta1.Cuenta = 0 Then
            TxtConta1.Reset = True
        Else
            TxtConta1.SetText(TxtConta1.Text)
        End If
        ' Removing the binding after reading keeps the number and Tag just set while detaching the
        ' box from DsMover, so typing a new account does not write into the detail row.
        TxtConta1.DataBindings.Clear()
        ' Must run after the flag boxes are bound, since it reads their text.
        poner_check()

    End Sub

    ''' <summary>
    ''' Opens the code lookup for the TIPOCOMPROBANTE table; the table and column names are handed
    ''' over through the shared CodigoBus, DescripcionBus, NumCodigoBus and NombreTablaBus variables
    ''' before the dialog is shown. On OK the chosen code is shown in TextBox1 and its record
    ''' loaded; on any other result nothing changes.
    ''' </summary>
    Public Sub Buscar()
        Dim VentanaBusqueda As New BuscarCodigo
        Dim sentFuncion As New Funcion.Funcion
        CodigoBus = "CODCOMPROBANTE"
        DescripcionBus = "DESCOMPROBANTE"
        NumCodigoBus = "NUMTIPOCOMPRO"
        NombreTablaBus = "TIPOCOMPROBANTE"
        VentanaBusqueda.Text = "Comprobante"
        VentanaBusqueda.ShowDialog()
        If VentanaBusqueda.DialogResult = Windows.Forms.DialogResult.OK Then
            With VentanaBusqueda.ResultadoBusqueda
                TextBox1.Text = .CodBuscar
                ' CLng throws if the returned code is not numeric.
                AsignarDataBindsBuscarCodigo(CLng(.CodBuscar))
            End With
        End If
        VentanaBusqueda.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the account lookup restricted by the "and asentable = 1" condition and filled with
    ''' this company's accounts from BuscarCuenta. On OK the account's internal code goes into
    ''' TxtConta1.Tag and its number into Cuenta and the displayed text, matching how the Validated
    ''' handler fills them.
    ''' </summary>
    Public Sub BuscarCodigoCuenta()
        Dim VentanaBusqueda As New BuscarCuenta
        Dim sentFuncion As New Funcion.Funcion
        VentanaBusqueda.Text = "Buscar Cuenta Contable"
        VentanaBusqueda.CargarConoSinAsentables("  and asentable = 1")
        With VentanaBusqueda
            .Cargar_Datos(sentFuncion.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA"))
        End With
        VentanaBusqueda.ShowDialog()
        If VentanaBusqueda.DialogResult = Windows.Forms.DialogResult.OK Then
            With VentanaBusqueda.ResultadoBusqueda
                TxtConta1.Tag = Val(.CodBuscarCuenta)
                TxtConta1.Cuenta = .NumBuscarCuenta
                TxtConta1.SetText(.NumBuscarCuenta)
            End With
        End If
        VentanaBusqueda.Dispose()
    End Sub
    ''' <summary>
    ''' Loads the record for a code chosen in the lookup. Unlike AsignarDataBinds, TextBox1 is not
    ''' rebound, because the caller already put the code there, and the detail row is fetched for
    ''' parametro_busqueda directly.
    ''' </summary>
    Private Sub AsignarDataBindsBuscarCodigo(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        CheckBox9.DataBindings.Clear()
        Label4.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentTipoComprobante.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMTIPOCOMPRO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCOMPROBANTE"))
        TxtConta1.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPLANCUENTA"))
        TxtConta1.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODPLANCUENTA"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.COMPRAS"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.VENTAS"))
        TextBox7.DataBindings.Add(New Binding("Text", DsMover, "Table.COBROS"))
        TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.PAGOS"))
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.INVENTARIO"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.NCREDITO"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.NDEBITO"))
        TextBox12.DataBindings.Add(New Binding("Text", DsMover, "Table.OTROS"))
        Label4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPLANCUENTA"))
        CheckBox9.DataBindings.Add(New Binding("Checked", DsMover, "Table.TXT"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.COMPROBANTESET"))
        TextBox4.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCOMPROBANTESET"))
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        If TxtConta1.Cuenta = 0 Then
            TxtConta1.Reset = True
        Else
            TxtConta1.SetText(TxtConta1.Text)
        End If
        TxtConta1.DataBindings.Clear()
        ' The list position is then moved to the row with the same code so that Siguiente and
        ' Anterior continue from the record found; if no row matches, the position stays where it
        ' was. For example, with codes 3, 7 and 9 in ds and a search for 7, the position becomes
        ' 1.
        For i As Integer = 0 To ds.Tables("Table").Rows.Count - 1
            If Val(ds.Tables("Table").Rows(i)("CODCOMPROBANTE").ToString) = parametro_busqueda Then
                Me.BindingContext.Item(ds, "Table").Position = i
                Exit For
            End If
        Next
        poner_check()

    End Sub


#Region " Métodos "
    ''' <summary>
    ''' Sets the captions; the ampersand in each button caption makes the next letter an Alt
    ''' shortcut. cmdGrabar's caption is later compared in Grabar and cancelar, so "&amp;Grabar"
    ''' here must stay identical to those checks.
    ''' </summary>
    Public Sub texto()
        'Configurando controles 
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Cuenta Contable"
        Label4.Text = ""
        CheckBox1.Text = "Compras"
        CheckBox2.Text = "Ventas"
        CheckBox3.Text = "Cobros"
        CheckBox4.Text = "Pagos"
        CheckBox5.Text = "Inventario"
        CheckBox6.Text = "Nota de Credito"
        CheckBox7.Text = "Nota de Debito"
        CheckBox8.Text = "Otros"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscarCodigo.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
        Call HabilitarBotones()
    End Sub
    ''' <summary>
    ''' Empties the visible fields, unticks all nine check boxes and removes the bindings of the
    ''' text boxes, the account box and CheckBox9 so later typing is not tied to ds or DsMover.
    ''' TextBox1 and the flag boxes TextBox5 to TextBox12 are hidden, as they only carry the code
    ''' and the 0/1 flags for poner_check. It leaves estado at 1 and does not touch the buttons.
    ''' </summary>
    Public Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TxtConta1.Text = ""
        TxtConta1.Reset = True
        Label4.Text = ""
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        CheckBox9.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox6.Checked = False
        CheckBox7.Checked = False
        CheckBox8.Checked = False
        CheckBox9.DataBindings.Clear()
        CheckBox9.Checked = False
        TextBox1.Visible = False
        TextBox5.Visible = False
        TextBox6.Visible = False
        TextBox7.Visible = False
        TextBox8.Visible = False
        TextBox9.Visible = False
        TextBox10.Visible = False
        TextBox11.Visible = False
        TextBox12.Visible = False
        estado = 1
    End Sub
    ''' <summary>
    ''' Single-table lookup: publishes the table and column names through the shared search
    ''' variables, shows BuscarCodigo, and leaves the chosen code in campo_clave_tablas, or "0" when
    ''' the dialog is not confirmed.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String,
                            ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)
        Dim VentanaBusqueda As New BuscarCodigo
        Dim sentFuncion As New Funcion.Funcion
        campo_clave_tablas = 0
        CodigoBus = nombre_campo_codigo
        DescripcionBus = campo_para_busqueda
        NumCodigoBus = nombre_campo_numcodigo
        NombreTablaBus = nombre_tabla
        campo_clave_tablas = "0"
        VentanaBusqueda.Text = nombre_tabla
        VentanaBusqueda.ShowDialog()
        If VentanaBusqueda.DialogResult = Windows.Forms.DialogResult.OK Then
            With VentanaBusqueda.ResultadoBusqueda
                campo_clave_tablas = .CodBuscar
            End With
        End If
        VentanaBusqueda.Dispose()
    End Sub

    ''' <summary>
    ''' Grid lookup with an optional filter, grouping, having clause, title and up to four extra
    ''' columns. All result variables are zeroed before the dialog opens, so after a cancel each of
    ''' them reads 0 and callers can test campo_clave_tablas for that. On OK the code, number,
    ''' description and the four extra columns are copied out of ResultadoBusqueda.
    ''' </summary>
    Public Sub Buscar_Tabla2(ByVal nombre_tabla As String, ByVal nombre_campo_descripcion As String,
                            ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String,
                            Optional ByVal Titulo_Buscador As String = "", Optional ByVal sentencia_where As String = "",
                            Optional ByVal group_by As String = "", Optional ByVal having As String = "",
                            Optional ByVal opCampo1 As String = "", Optional ByVal opCampo1Text As String = "",
                            Optional ByVal opCampo2 As String = "", Optional ByVal opCampo2Text As String = "",
                            Optional ByVal opCampo3 As String = "", Optional ByVal opCampo3Text As String = "",
                            Optional ByVal opCampo4 As String = "", Optional ByVal opCampo4Text As String = "",
                            Optional ByVal PrimerasPalabras As String = "")
        Dim VentanaBusqueda As New BuscadoresGrilla
        campo_clave_tablas = 0
        Campo_numero_tablas = 0
        Campo_descripcion_tablas = 0
        Campo1_clave = 0
        Campo2_clave = 0
        Campo3_clave = 0
        Campo4_clave = 0
        'parametros
        CodigoBus = nombre_campo_codigo
        NumCodigoBus = nombre_campo_numcodigo
        DescripcionBus = nombre_campo_descripcion
        NombreTablaBus = nombre_tabla
        'datos para buscar
        VentanaBusqueda.Titulo_Buscador = Titulo_Buscador
        VentanaBusqueda.sentencia_where = sentencia_where
        VentanaBusqueda.group_by = group_by
        VentanaBusqueda.having = having
        VentanaBusqueda.opCampo1 = opCampo1
        VentanaBusqueda.opCampo2 = opCampo2
        VentanaBusqueda.opCampo3 = opCampo3
        VentanaBusqueda.opCampo4 = opCampo4
        VentanaBusqueda.opCampo1Text = opCampo1Text
        VentanaBusqueda.opCampo2Text = opCampo2Text
        VentanaBusqueda.opCampo3Text = opCampo3Text
        VentanaBusqueda.opCampo4Text = opCampo4Text
        VentanaBusqueda.PrimerasPalabras = PrimerasPalabras
        VentanaBusqueda.ShowDialog()
        If VentanaBusqueda.DialogResult = Windows.Forms.DialogResult.OK Then
            With VentanaBusqueda.ResultadoBusqueda
                campo_clave_tablas = .CodigoBuscar
                Campo_numero_tablas = .NumeroBuscar
                Campo_descripcion_tablas = .DescripcionBuscar
                Campo1_clave = .Campo1
                Campo2_clave = .Campo2
                Campo3_clave = .Campo3
                Campo4_clave = .Campo4
            End With
        End If
        VentanaBusqueda.Dispose()
    End Sub
    ''' <summary>
    ''' Each button handler only forwards to the public method of the same action.
    ''' </summary>
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscarCodigo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscarCodigo.Click
        Call Me.Buscar()
    End Sub
    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub
    ''' <summary>
    ''' Moves one row forward in ds and rebinds; VerificarDatos first reloads the list if a change
    ''' flagged it. The currency manager keeps Position inside 0 to Count - 1, so on a list of 5
    ''' rows, Position 4 plus 1 is held at 4 and the last record stays shown.
    ''' </summary>
    Public Sub Siguiente()
        VerificarDatos()
        With Me.BindingContext.Item(ds, "Table")
            .Position = .Position + 1
        End With
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Same as Siguiente backwards; at row 0 the position stays at 0.
    ''' </summary>
    Public Sub Anterior()
        VerificarDatos()
        With Me.BindingContext.Item(ds, "Table")
            .Position = .Position - 1
        End With
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Jumps to Count - 1, for example row 4 of a 5-row list.
    ''' </summary>
    Public Sub Ultimo()
        VerificarDatos()
        With Me.BindingContext.Item(ds, "Table")
            .Position = .Count - 1
        End With
        AsignarDataBinds(ds)
    End Sub
    Public Sub Primero()
        VerificarDatos()
        With Me.BindingContext.Item(ds, "Table")
            .Position = 0
        End With
        AsignarDataBinds(ds)
    End Sub
    ''' <summary>
    ''' Leaves add or modify mode: restores the insert caption, clears the form, returns the buttons
    ''' to browse mode and reloads the list by setting CargarDatos before VerificarDatos, which
    ''' rebinds the first row.
    ''' </summary>
    Public Sub cancelar()
        ' The caption is reset first because Grabar tests it to choose between insert and update.
        If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
        Call Limpiar()
        cmdNuevo.Focus()
        Call HabilitarBotones()
        CargarDatos = True
        Call VerificarDatos()
        ' TextBox2 becomes editable again after Modificar locked it.
        TextBox2.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Enters modify mode on the record shown: estado 2 and the "&amp;Grabar Mod." caption are the
    ''' two conditions Grabar checks for the update. The code in TextBox2 is locked because the
    ''' update keys on TextBox1 and does not send a new code.
    ''' </summary>
    Public Sub Modificar()
        Try
            estado = 2
            TextBox2.ReadOnly = True
            TextBox3.Focus()
            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Asks for confirmation in frmMensaje; only a Yes result deletes the record whose code is in
    ''' TextBox1. After a successful delete the form is cleared and the list reloaded, which shows
    ''' the first row; on failure the form stays as it was.
    ''' </summary>
    Public Sub Eliminar()
        'con una ventana emergente de mensaje pregutamos si esta seguro de eliminarlo
        Dim msg As New frmMensaje
        msg.lblMensaje.Text = "Desea eliminar el Tipo de Comprobante " + TextBox2.Text + "?"
        msg.ShowDialog()
        If msg.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentTipoComprobante.Eliminar(TextBox1.Text) Then
                Call Limpiar()
                CargarDatos = True
                VerificarDatos()
                Call Mensaje("Registro Eliminado")
            Else
                Call Mensaje("Registro no fue Eliminado")
            End If
        End If
        msg.Dispose()
    End Sub
    ''' <summary>
    ''' Saves the form in the mode that cmdGrabar's caption names: "&amp;Grabar" inserts a new
    ''' voucher type, "&amp;Grabar Mod." together with estado 2 updates the one shown. Ver_Check
    ''' runs first so the flag fields match the check boxes. An empty code stops here with a message
    ''' and leaves the form in edit mode.
    ''' </summary>
    Private Sub Grabar()
        Ver_Check()
        If TextBox2.Text.Length = 0 Then
            Call Mensaje("Ingrese Codigo del Tipo de Comprobante")
            TextBox2.Focus()
            Exit Sub
        End If
        ' CheckBox9 is sent as 1 when ticked and 0 otherwise.
        Dim txt_value As Integer = 0
        If CheckBox9.Checked = True Then txt_value = 1
        Dim txt As String
        ' Without a linked entry the literal text NULL is sent; otherwise the linked code kept in
        ' TextBox4.Tag.
        If TextBox4.Text.Length = 0 Then
            txt = "NULL"
        Else
            txt = TextBox4.Tag

        End If
        If cmdGrabar.Text = "&Grabar" Then
            ' The insert counts as done when Insertar returns a value above zero; the account is
            ' passed as TxtConta1.Tag, the internal code, not the displayed number.
            If sentTipoComprobante.Insertar(UsuCodigo, EmpCodigo, TextBox2.Text, TextBox3.Text, Compras, Ventas, Cobros, Pagos, Inventario, Conventas, Concompras, Ncredito, Ndebito, Otros, TxtConta1.Tag, txt, txt_value) > 0 Then
                Call Mensaje("Registro guardado correctamente")
            Else
                Call Mensaje("El registro no se ha guardado")
            End If
        End If
        If cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            ' The update keys on the code in TextBox1 and sends the description, flags, account
            ' and linked entry; the code in TextBox2 is not sent.
            If sentTipoComprobante.Modificar(TextBox1.Text, UsuCodigo, TextBox3.Text, Compras, Ventas, Cobros, Pagos, Inventario, Conventas, Concompras, Ncredito, Ndebito, Otros, TxtConta1.Tag, txt, txt_value) Then
                Call Mensaje("Registro Modificado")
            Else
                Call Mensaje("Registro no se ha modificado")
            End If
        End If

        ' Both paths return the form to browse mode, even when the save failed.
        TextBox2.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        ' After an update the shown record stays bound and no reload is made, as CargarDatos is
        ' set back to False; after an insert the form is cleared, the list reloaded and the last
        ' row shown.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            CargarDatos = False
        Else
            Call Limpiar()
            Call VerificarDatos()
            With Me.BindingContext.Item(ds, "Table")
                .Position = .Count - 1
            End With
            AsignarDataBinds(ds)
        End If
    End Sub
    ''' <summary>
    ''' Clears the form and switches to edit mode for a new record; estado is set to 0 after
    ''' Limpiar's 1, and cmdGrabar keeps the "&amp;Grabar" caption, which is what makes Grabar
    ''' insert.
    ''' </summary>
    Public Sub Nuevo()
        Try
            Call Limpiar()
            Call DeshabilitarBotones()
            estado = 0
            TextBox2.Focus()
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Browse mode: every button except Grabar and Cancelar is enabled.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscarCodigo.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar are enabled, so the user cannot navigate away from or
    ''' delete while a record is being edited.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscarCodigo.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    ''' <summary>
    ''' Copies the eight hidden flag boxes into CheckBox1 to CheckBox8. A box is ticked only when
    ''' its text evaluates to exactly 1: "1" and " 1.0 " tick it, while an empty text, "0" or "2"
    ''' leave it clear.
    ''' </summary>
    Public Sub poner_check()
        If Val(TextBox5.Text.Trim()) = 1 Then
            CheckBox1.Checked = True
        Else
            CheckBox1.Checked = False
        End If
        If Val(TextBox6.Text.Trim()) = 1 Then
            CheckBox2.Checked = True
        Else
            CheckBox2.Checked = False
        End If
        If Val(TextBox7.Text.Trim()) = 1 Then
            CheckBox3.Checked = True
        Else
            CheckBox3.Checked = False
        End If
        If Val(TextBox8.Text.Trim()) = 1 Then
            CheckBox4.Checked = True
        Else
            CheckBox4.Checked = False
        End If
        If Val(TextBox9.Text.Trim()) = 1 Then
            CheckBox5.Checked = True
        Else
            CheckBox5.Checked = False
        End If
        If Val(TextBox10.Text.Trim()) = 1 Then
            CheckBox6.Checked = True
        Else
            CheckBox6.Checked = False
        End If
        If Val(TextBox11.Text.Trim()) = 1 Then
            CheckBox7.Checked = True
        Else
            CheckBox7.Checked = False
        End If
        If Val(TextBox12.Text.Trim()) = 1 Then
            CheckBox8.Checked = True
        Else
            CheckBox8.Checked = False
        End If

    End Sub
    ''' <summary>
    ''' Reverse of poner_check: each of CheckBox1 to CheckBox8 sets its field to 1 when ticked and 0
    ''' otherwise, in the order Compras, Ventas, Cobros, Pagos, Inventario, Ncredito, Ndebito,
    ''' Otros, the same order the flag boxes are bound in.
    ''' </summary>
    Public Sub Ver_Check()
        If CheckBox1.Checked = True Then
            Compras = 1
        Else
            Compras = 0
        End If
        If CheckBox2.Checked = True Then
            Ventas = 1
        Else
            Ventas = 0
        End If
        If CheckBox3.Checked = True Then
            Cobros = 1
        Else
            Cobros = 0
        End If
        If CheckBox4.Checked = True Then
            Pagos = 1
        Else
            Pagos = 0
        End If
        If CheckBox5.Checked = True Then
            Inventario = 1
        Else
            Inventario = 0
        End If
        If CheckBox6.Checked = True Then
            Ncredito = 1
        Else
            Ncredito = 0
        End If
        If CheckBox7.Checked = True Then
            Ndebito = 1
        Else
            Ndebito = 0
        End If
        If CheckBox8.Checked = True Then
            Otros = 1
        Else
            Otros = 0
        End If
    End Sub
#End Region

#Region "Metodos evento keypress"
    ''' <summary>
    ''' Lets through only characters in the Cadena list, which holds punctuation, letters including
    ''' accented ones, digits, backspace, Enter and space; anything else is swallowed by setting
    ''' Handled. For example an apostrophe is not listed and is dropped. Enter moves focus on to the
    ''' description.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        Dim Cadena As Object = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" _
                                             & "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMN" _
                                             & "ÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@" _
                                             & "0123456789*" & Chr(8) & Chr(13) & " "
        ' InStr returns 0 when the character is absent from the list.
        If InStr(Cadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then TextBox3.Focus()
        End If
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Same filter as the code box; Enter moves on to the first category check box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        Dim Cadena As Object = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" _
                                             & "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMN" _
                                             & "ÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ@" _
                                             & "0123456789*" & Chr(8) & Chr(13) & " "
        If InStr(Cadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then CheckBox1.Focus()
        End If
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Enter walks the category check boxes in order, CheckBox1 to CheckBox8 and then the account
    ''' box; a NUL character is discarded.
    ''' </summary>
    Private Sub CheckBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox1.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox2.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub CheckBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox2.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox3.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub CheckBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox3.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox4.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub CheckBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox4.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox5.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub CheckBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox5.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox6.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub CheckBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox6.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox7.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    Private Sub CheckBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox7.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then CheckBox8.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' The last check box hands Enter on to the account field.
    ''' </summary>
    Private Sub CheckBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox8.KeyPress

        Dim key As Short = Asc(e.KeyChar)
        If key = 13 Then TxtConta1.Focus()
        If key = 0 Then
            e.Handled = True
        End If

    End Sub
#End Region

#Region "Metodos Get Focus"
    ''' <summary>
    ''' While a category check box has focus its text turns red, and black when focus leaves, which
    ''' replaces the CONCOLOR4 colour set at load after the first visit.
    ''' </summary>
    Private Sub CheckBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.GotFocus
        CheckBox1.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.LostFocus
        CheckBox1.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.GotFocus
        CheckBox2.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.LostFocus
        CheckBox2.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.GotFocus
        CheckBox3.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.LostFocus
        CheckBox3.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.GotFocus
        CheckBox4.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox4.LostFocus
        CheckBox4.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.GotFocus
        CheckBox5.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox5.LostFocus
        CheckBox5.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox6.GotFocus
        CheckBox6.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox6.LostFocus
        CheckBox6.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox7_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox7.GotFocus
        CheckBox7.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox7_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox7.LostFocus
        CheckBox7.ForeColor = Color.Black
    End Sub
    Private Sub CheckBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox8.GotFocus
        CheckBox8.ForeColor = Color.Red
    End Sub
    Private Sub CheckBox8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox8.LostFocus
        CheckBox8.ForeColor = Color.Black
    End Sub
#End Region

    ''' <summary>
    ''' Window state and gradient colours are read from ElriVo.xml beside the executing assembly,
    ''' from the "add" entries under configuration/Usuario. A missing file makes Load throw. An
    ''' "add" element without a key attribute fails with a null reference, because GetNamedItem
    ''' returns Nothing.
    ''' </summary>
    Sub Configuraciones()
        'variables 
        Dim stRuta As String
        'ruta de la carpeta del xml
        Dim fi As FileInfo
        'objeto archivo para verificar si existe
        Dim xmlDoc As XmlDocument
        'objeto xml 
        Dim xmlNod As XmlNode
        'nodo xml para recorre el archivo
        'asignaciones
        Dim stAssemblyLocation As String = Assembly.GetExecutingAssembly().Location
        ' ubicación del ensamblado
        Dim stPath As String = stAssemblyLocation
        'direccion de la carpeta contenedor
        stPath = System.IO.Path.GetDirectoryName(stAssemblyLocation)
        'Obtener propiedades del archivo de configuración 
        fi = New FileInfo(stPath & "\ElriVo.xml")

        'Crear nuevo XmlDocument
        xmlDoc = New XmlDocument()
        ' Cargar las propiedades del archivo XML
        xmlDoc.Load(fi.FullName)
        ' Recorremos todos los nodos de la aplicación
        For Each xmlNod In xmlDoc("configuration")("Usuario")
            ' Only "add" elements are read; each one is compared with all three keys, so if a key
            ' appears twice the later entry wins.
            If xmlNod.Name = "add" Then
                If xmlNod.Attributes.GetNamedItem("key").Value = "ComprobanteEstado" Then
                    ' Any value other than "1", including an empty one, opens the window in normal
                    ' state.
                    If xmlNod.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If xmlNod.Attributes.GetNamedItem("key").Value = "ComprobanteColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xmlNod.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If xmlNod.Attributes.GetNamedItem("key").Value = "ComprobanteColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xmlNod.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    Private Sub Label5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label5.Click

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' Writes the window state and the two gradient colour names back into the same settings file
    ''' on closing. The file is reloaded and only the values of the three Comprobante keys are
    ''' replaced, so every other entry stays as it was. A missing file makes Load throw here as
    ''' well.
    ''' </summary>
    Private Sub Comprobante_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim stRuta As String
        'ruta de la carpeta del xml
        Dim fi As FileInfo
        'objeto archivo para verificar si existe
        Dim xmlDoc As XmlDocument
        'objeto xml 
        Dim xmlNod As XmlNode
        'nodo xml para recorre el archivo
        'asignaciones
        Dim stAssemblyLocation As String = Assembly.GetExecutingAssembly().Location
        ' ubicación del ensamblado
        Dim stPath As String = stAssemblyLocation
        'direccion de la carpeta contenedor
        stPath = System.IO.Path.GetDirectoryName(stAssemblyLocation)
        'Obtener propiedades del archivo de configuración 
        fi = New FileInfo(stPath & "\ElriVo.xml")

        'Crear nuevo XmlDocument
        xmlDoc = New XmlDocument()
        ' Cargar las propiedades del archivo XML
        xmlDoc.Load(fi.FullName)
        ' Recorremos todos los nodos de la aplicación
        For Each xmlNod In xmlDoc("configuration")("Usuario")
            If xmlNod.Name = "add" Then
                If xmlNod.Attributes.GetNamedItem("key").Value = "ComprobanteEstado" Then
                    ' Maximised is saved as "1" and any other state, minimised included, as "0",
                    ' which Configuraciones reads back as a normal window.
                    If Me.WindowState = FormWindowState.Maximized Then
                        xmlNod.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xmlNod.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If

                ' color1 and color2 hold the names recorded by ColorChanged.
                If xmlNod.Attributes.GetNamedItem("key").Value = "ComprobanteColor1" Then
                    xmlNod.Attributes.GetNamedItem("value").Value = color1
                End If

                If xmlNod.Attributes.GetNamedItem("key").Value = "ComprobanteColor2" Then
                    xmlNod.Attributes.GetNamedItem("value").Value = color2
                End If

            End If
        Next
        ' Guardar los cambios
        xmlDoc.Save(fi.FullName)
    End Sub

    ''' <summary>
    ''' A resize repaints the whole form because the gradient is computed from the client rectangle.
    ''' </summary>
    Private Sub Comprobante_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Hides the account description when it reads "0" and shows it for any other text, including
    ''' an empty one.
    ''' </summary>
    Private Sub Label4_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Label4.TextChanged
        If Label4.Text.Trim = "0" Then
            Label4.Visible = False
        Else
            Label4.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' The asterisk, character 42, opens the account lookup restricted by "and asentable = 1"; on
    ''' OK the internal code goes into Tag and the number through SetText, and Handled keeps the
    ''' asterisk out of the box. Enter moves focus to Grabar in edit mode and to Nuevo otherwise.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        If key = 42 Then
            Dim VentanaBusqueda As New BuscarCuenta
            Dim sentFuncion As New Funcion.Funcion
            VentanaBusqueda.Text = "BuscarCodigo cuenta contable"
            VentanaBusqueda.CargarConoSinAsentables("  and asentable = 1")
            VentanaBusqueda.ShowDialog()
            If VentanaBusqueda.DialogResult = Windows.Forms.DialogResult.OK Then
                With VentanaBusqueda.ResultadoBusqueda
                    TxtConta1.Tag = Val(.CodBuscarCuenta)
                    TxtConta1.SetText(.NumBuscarCuenta)
                End With
            End If
            VentanaBusqueda.Dispose()
            e.Handled = True
        End If
        If key = 13 Then
            If cmdGrabar.Enabled Then
                cmdGrabar.Focus()
            Else
                cmdNuevo.Focus()
            End If
        End If
        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks a typed account when leaving the box. Validar_Tabla looks up the CODPLANCUENTA for
    ''' the number, with "and asentable = 1" appended after the company code; a non-zero result is
    ''' the internal code, stored in Tag, with the description shown in Label4. Zero means not
    ''' found: the user is told, the box is reset, Tag set to 0 and focus returned. An account of
    ''' "0" only clears Tag.
    ''' </summary>
    Private Sub TxtConta1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtConta1.Validated
        If TxtConta1.Cuenta <> "0" Then
            Dim bandera As Long = sentFuncion.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", TxtConta1.Cuenta, EmpCodigo & "  and asentable = 1")
            If bandera <> 0 Then
                Label4.Text = sentFuncion.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", bandera.ToString, EmpCodigo)
                TxtConta1.Tag = bandera
            Else
                Mensaje("La cuenta contable no existe, ingrese otra")
                TxtConta1.Cuenta = "0"
                TxtConta1.Reset = True
                TxtConta1.Mask = TxtConta1.Mask
                TxtConta1.Tag = 0
                TxtConta1.Focus()
            End If
        Else
            TxtConta1.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Make sure each container's children get their handlers and styles only once, since Layout is
    ''' raised repeatedly and a second AddHandler would attach Salir twice.
    ''' </summary>
    Dim Panel1Asignado, GroupBox1Asignado As Boolean

    ''' <summary>
    ''' The first Layout of Panel1 styles and hooks its children, which AsignarEventos on the form
    ''' does not reach.
    ''' </summary>
    Private Sub Panel1_Layout(ByVal sender As Object, ByVal e As LayoutEventArgs) Handles Panel1.Layout
        If Not Panel1Asignado Then
            Panel1Asignado = True
            AsignarEventos(Panel1)
        End If
    End Sub

    Private Sub GroupBox1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles GroupBox1.Layout
        If Not GroupBox1Asignado Then
            GroupBox1Asignado = True
            AsignarEventos(GroupBox1)
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' In insert mode, that is Grabar enabled with the "&amp;Grabar" caption, a non-blank code is
    ''' checked against TIPOCOMPROBANTE for this company. A result of 0 means the code is free and
    ''' focus moves to the description; any other value means it exists, so the form is cleared and
    ''' focus returned to the code, while the buttons stay in edit mode.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" And TextBox2.Text.Trim <> "" Then
            Dim bandera As Long = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text.Trim, EmpCodigo)
            If bandera = 0 Then
                Mensaje("Código Nuevo!!!")
                TextBox3.Focus()
            Else
                Mensaje("Código Existe..!!!")
                Limpiar()
                TextBox2.Focus()

            End If
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TxtConta1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtConta1.TextChanged


    End Sub

    ''' <summary>
    ''' Filters against the shared StringCadena list; a character not in it becomes 0 and is
    ''' swallowed, and Enter keeps focus on this box. The asterisk opens the grid lookup on
    ''' comprobanteset only if StringCadena contains it, because an unlisted asterisk is already 0
    ''' by then. A confirmed choice stores the code in Tag and the description in Text for Grabar; a
    ''' cancel leaves both as they were, and the asterisk itself is never typed.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(key)) = 0 Then
            key = 0
        Else
            If key = 13 Then
                TextBox4.Focus()
            End If
        End If
        If key = 42 Then
            Buscar_Tabla2("comprobanteset", "DEScomprobante", "CODcomprobanteset", "codcomprobanteset", "Buscar ")
            If campo_clave_tablas <> 0 Then
                TextBox4.Tag = campo_clave_tablas
                TextBox4.Text = Campo_descripcion_tablas
            End If
            key = 0
        End If
        If key = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
