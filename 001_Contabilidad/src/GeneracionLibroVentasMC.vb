' Lets the user turn sales vouchers into journal entries, filtered by branch range, voucher date
' range, sale-number range and optionally one client. On load the form is cleared, today's date
' becomes the entry date, and the default cost center, the default currency and that currency's
' rates for the date are bound into their boxes. cmdGenerar_Click asks for confirmation and checks
' the IVA accounts; Generar then validates the dates, sets the decimal count, has ArmarCondicion
' rebuild the shared condiciones filter and calls one of two generators. The first and last
' entries it returns are kept in DesdeDiario and HastaDiario for cmdDiario_Click. Lookup boxes
' take a typed number that is checked when focus leaves, or a '*' search; for cost center,
' currency and voucher type the search result comes back through buscar_tabla and
' campo_clave_tablas.
Imports System.Reflection.Assembly
Public Class GeneracionLibroVentasMC
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared lookup helper used by nearly every handler to validate codes, fetch descriptions and
    ''' load default records and rates.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Hand-off from buscar_tabla to the key handlers that call it: it holds the chosen code after
    ''' OK and an empty string after cancel, and each caller tests it for "" right after the call
    ''' before rebinding its box.
    ''' </summary>
    Dim campo_clave_tablas As String
    ''' <summary>
    ''' Filled in Generar first with the internal codes of the first and last generated entries,
    ''' then overwritten with their entry numbers; cmdDiario_Click passes these numbers on.
    ''' </summary>
    Dim DesdeDiario, HastaDiario As Long
    ''' <summary>
    ''' Date text for which MonedaCotizacion last loaded rates; TextBox4_Validated compares against
    ''' it so the rates are reloaded only when the entry date text changes.
    ''' </summary>
    Dim FechaCotizacion As String

    ''' <summary>
    ''' In this form it is used just to check, through ControlarCuentasIVA, that the IVA accounts
    ''' exist before generating.
    ''' </summary>
    Dim sentGenerarMC As New sentGenerarMC.GenerarMC
    ''' <summary>
    ''' Decimal count passed to the generator; DecimalMoneda sets it right before each generation.
    ''' </summary>
    Dim CanDecimales As Integer
    ''' <summary>
    ''' SQL filter text rebuilt from scratch by ArmarCondicion; each clause it adds begins with "
    ''' AND ", so an empty string adds no filter and the clauses can be chained in any combination.
    ''' </summary>
    Dim condiciones As String = ""

    ''' <summary>
    ''' AsignarEventos walks the form's Controls collection, so it has to run after
    ''' InitializeComponent has created and added them; called earlier it would style and hook
    ''' nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'asignamos todos los eventos a los controles
        AsignarEventos(Me)
    End Sub

    ''' <summary>
    ''' Shows a self-hiding popup for tiempo milliseconds; a message of exactly "0" shows nothing,
    ''' and the client and branch Validated handlers pass the helper's return text here unchanged,
    ''' so a "0" from it stays silent.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String, ByVal tiempo As Integer)

        If mensaje_desplegar <> "0" Then
            ' Brought to the front before its properties are set so the popup is not drawn behind
            ' other controls of the form.
            WinPopup1.BringToFront()
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupAutoHideSpeed = tiempo
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
            '1 segundo = 1000, etc
        End If

    End Sub
    ''' <summary>
    ''' Today's date as two-digit day, two-digit month and four-digit year joined by slashes, built
    ''' from three separate Format calls on Now; used as the default entry date and by the '*'
    ''' shortcut in the date boxes.
    ''' </summary>
    Private Function funFecha() As String
        Dim Fecha_Local As String
        Fecha_Local = Format(Now, "dd")
        Fecha_Local = Fecha_Local & "/" & Format(Now, "MM")
        Fecha_Local = Fecha_Local & "/" & Format(Now, "yyyy")
        funFecha = Fecha_Local
    End Function

    ''' <summary>
    ''' Resets every input and hides the options this screen does not expose; the cost-center entry
    ''' is the one grouped field left in view.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""
        Label2.Text = ""
        Label12.Text = ""
        Label13.Text = ""
        Label14.Text = ""
        Label20.Text = ""
        Label21.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        ' Zero in either sale-number box means that end of the range is open in ArmarCondicion.
        NumericUpDown1.Value = 0
        NumericUpDown2.Value = 0

        ' The rate boxes get the global amount decimals here; rate values are later written into
        ' them as text through TextoSQL.
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        ' Checking the grouping boxes fires their CheckedChanged handlers only if they were
        ' unchecked before, so the explicit Visible assignments below are still needed for the
        ' already-checked case.
        todos.Checked = True
        agruparCC.Checked = True
        agruparTC.Checked = True
        agruparM.Checked = True
        agruparFC.Checked = True

        ' Focus goes to the first branch box, which starts the Enter and arrow-key chain through
        ' the filters.
        TextBox9.Focus()

        ' The agruparCC box is hidden, but its cost-center fields are forced visible again,
        ' undoing what its CheckedChanged handler does when the box is checked above.
        agruparCC.Visible = False
        Label8.Visible = True
        TextBox7.Visible = True
        Label13.Visible = True

        agruparTC.Visible = False

        agruparFC.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False
        TxtMoneda1.Visible = False
        TxtMoneda2.Visible = False
        Label10.Visible = False
        Label11.Visible = False

        agruparM.Visible = False
        Label9.Visible = False
        Label10.Visible = False
        TextBox6.Visible = False
        Label12.Visible = False
        TxtMoneda1.Visible = False
        TxtMoneda2.Visible = False
        Label11.Visible = False
        Label12.Visible = False
        TextBox3.Visible = False
        TextBox4.Visible = False
        TextBox5.Visible = False
        TextBox8.Visible = False

        Label14.Visible = False

        Label2.Visible = False
        Label5.Visible = False
        Label6.Visible = False
        Label7.Visible = False
        Label16.Visible = False

        ' Hidden and checked, so ArmarCondicion skips the client filter while this state holds.
        todos.Visible = False

        todos.Checked = True

    End Sub
    ''' <summary>
    ''' Applies the shared look and the Escape-to-close handler to the direct children of elControl
    ''' only; the loop does not recurse, so controls placed inside panels or group boxes are not
    ''' matched by the type checks below and get no Escape handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim funcion As New Funcion.Funcion
        ' Each size is the global size plus a quarter point, e.g. a TAMANO1 of 8 gives 8.25-point
        ' text.
        Dim fuente1 As Single = TAMANO1 + 0.25
        Dim fuente2 As Single = TAMANO2 + 0.25
        Dim fuente3 As Single = TAMANO3 + 0.25
        Dim fuente4 As Single = TAMANO4 + 0.25

        Dim rowControl As Control
        ' Every direct child gets the KeyPress hook, whatever its type, before the type checks
        ' decide its font and colour.
        For Each rowControl In elControl.Controls


            'Asignamos los método a cada control que tenga el formulario 
            AddHandler rowControl.KeyPress, AddressOf Salir

            '*************************************************************
            'Cambiamos el tamaño de fuente
            '*************************************************************

            If rowControl.GetType.Name = "TextBox" Or rowControl.GetType.Name = "RadioButton" Or rowControl.GetType.Name = "TxtConta" Or rowControl.GetType.Name = "ComboBox" Or rowControl.GetType.Name = "TxtMoneda" Then
                ' Matching is on the exact runtime class name, so a control of a derived class
                ' with another name falls through every branch and keeps its current font and
                ' colour.
                rowControl.Font = New Font("Microsoft Sans Serif", fuente1, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                ' Colour components come from the global CONCOLOR values through the helper's
                ' ColorRed, ColorGreen and ColorBlue; CByte raises an overflow error if any
                ' component is outside 0 to 255.
                rowControl.ForeColor = Color.FromArgb(CByte(funcion.ColorRed(CONCOLOR1)), CByte(funcion.ColorGreen(CONCOLOR1)), CByte(funcion.ColorBlue(CONCOLOR1)))
            ElseIf rowControl.GetType.Name = "Label" Or rowControl.GetType.Name = "GroupBox" Then
                ' Labels and group boxes use the second size and colour, check boxes the first
                ' size with the fourth colour, buttons the third size and colour.
                rowControl.Font = New Font("Microsoft Sans Serif", fuente2, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                rowControl.ForeColor = Color.FromArgb(CByte(funcion.ColorRed(CONCOLOR2)), CByte(funcion.ColorGreen(CONCOLOR2)), CByte(funcion.ColorBlue(CONCOLOR2)))
            ElseIf rowControl.GetType.Name = "CheckBox" Then
                rowControl.Font = New Font("Microsoft Sans Serif", fuente1, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                rowControl.ForeColor = Color.FromArgb(CByte(funcion.ColorRed(CONCOLOR4)), CByte(funcion.ColorGreen(CONCOLOR4)), CByte(funcion.ColorBlue(CONCOLOR4)))
            ElseIf rowControl.GetType.Name = "Button" Then
                rowControl.Font = New Font("Microsoft Sans Serif", fuente3, FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                rowControl.ForeColor = Color.FromArgb(CByte(funcion.ColorRed(CONCOLOR3)), CByte(funcion.ColorGreen(CONCOLOR3)), CByte(funcion.ColorBlue(CONCOLOR3)))
            End If

        Next
    End Sub
    ''' <summary>
    ''' Attached to each top-level control by AsignarEventos, so Escape (character 27) closes the
    ''' form from wherever focus is; it runs alongside each control's own KeyPress handler.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        'salir si se presiones unas teclas
        Dim key As Short = Asc(e.KeyChar)
        Select Case key
            Case 27 : Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Order matters: Limpiar empties TextBox4, so the date must be set after it, and the default
    ''' currency step loads rates for TextBox4's date, so it must come after the date is set.
    ''' </summary>
    Private Sub GeneracionLibroVentasMC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The entry-control button stays hidden until a generation returns entries.
        cmdDiario.Visible = False

        Limpiar()
        TextBox4.Text = funFecha()

        Call CentroCostoPredeterminado()

        Call MonedaPredeterminada()

    End Sub


    Private Sub CheckBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
        "abcdefghijklmnñopqrstuvwxyz" & _
        "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
        "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " *"
        If InStr(Validos, Chr(key)) = 0 Then
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then
                TextBox4.Focus()
            End If
        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub CheckBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.Down Then
            TextBox4.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox3.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Loads the default currency record for the company and binds its number to TextBox6.Text, its
    ''' internal code to TextBox6.Tag and its description to Label12; the Tag is what DecimalMoneda
    ''' and MonedaCotizacion look up.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Dim ds As New DataSet

        Try
            ds = sentFuncion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD")
            ' Bindings are cleared first because adding a second binding for the same property of
            ' a control raises an error.
            TextBox6.DataBindings.Clear()
            Label12.DataBindings.Clear()
            Label12.DataBindings.Add(New Binding("Text", ds, "Table.DESMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Text", ds, "Table.NUMMONEDA"))
            TextBox6.DataBindings.Add(New Binding("Tag", ds, "Table.CODMONEDA"))

            ' Rates are loaded only when the bindings succeed; any exception jumps to the empty
            ' Catch and skips this call.
            MonedaCotizacion()

        Catch

        Finally
            ' Runs whether or not the lookup failed, so an empty currency number always yields the
            ' warning.
            If TextBox6.Text.Trim() = "" Then
                Mensaje("No existe una moneda predeterminada, por favor ingrese una", 5000)
            End If

        End Try

    End Sub


    ''' <summary>
    ''' Same pattern for the default cost center: Tag gets the internal code, Text the number and
    ''' Label13 the description; the warning tests Tag because TextBox7.Tag is what cmdGenerar_Click
    ''' checks and what the generator receives.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Dim consulta As String
        Dim ds As New DataSet

        Try
            TextBox7.DataBindings.Clear()
            Label13.DataBindings.Clear()

            ds = sentFuncion.Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")
            TextBox7.DataBindings.Add(New Binding("Tag", ds, "Table.CODCENTRO"))
            TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMCENTRO"))
            Label13.DataBindings.Add(New Binding("Text", ds, "Table.DESCENTRO"))

        Catch
        Finally
            If TextBox7.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga", 5000)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Loads the four rates for the currency in TextBox6.Tag on the date in TextBox4 and keeps them
    ''' in the Tags of the four rate radio buttons; the purchase rates are then shown in TxtMoneda1
    ''' and TxtMoneda2.
    ''' </summary>
    Private Sub MonedaCotizacion()
        ' Stored before the lookup, so even a failed load counts as done for this date text in
        ' TextBox4_Validated.
        FechaCotizacion = TextBox4.Text

        Dim dr As SqlClient.SqlDataReader
        Dim ds As New DataSet

        Try
            ds = sentFuncion.Moneda_Cotizacion(EmpCodigo, TextBox6.Tag, TextBox4.Text)
            TxtMoneda1.DataBindings.Clear()
            TxtMoneda2.DataBindings.Clear()
            rbCotizacion2Venta.DataBindings.Clear()
            rbCotizacion1Venta.DataBindings.Clear()
            rbCotizacion1Compra.DataBindings.Clear()
            rbCotizacion2Compra.DataBindings.Clear()


            ' Each rate is bound to a radio button's Tag, so switching buttons later only copies
            ' an already loaded value, without another query.
            rbCotizacion1Compra.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion1Compra"))
            rbCotizacion1Venta.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion1Venta"))
            rbCotizacion2Compra.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion2Compra"))
            rbCotizacion2Venta.DataBindings.Add(New Binding("Tag", ds, "Table.Cotizacion2Venta"))
            ' Checking the purchase buttons raises their CheckedChanged handlers, which copy the
            ' same Tag; the explicit copies here still refresh the boxes when the buttons were
            ' already checked and no event fires.
            rbCotizacion1Compra.Checked = True
            TxtMoneda1.Text = rbCotizacion1Compra.Tag
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            rbCotizacion1Compra.Checked = True
            TxtMoneda2.Text = rbCotizacion2Compra.Tag
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)
            rbCotizacion2Compra.Checked = True

        Catch
            ' On any error both rate boxes are emptied, which makes the Finally check below show
            ' the missing-rate warning.
            TxtMoneda1.Text = ""
            TxtMoneda1.TextoSQL(TxtMoneda1.Text)
            TxtMoneda2.Text = ""
            TxtMoneda2.TextoSQL(TxtMoneda2.Text)

        Finally
            ' Either box being empty is enough for the warning; the message names the date that
            ' was looked up.
            If TxtMoneda1.Text.Length = 0 Or TxtMoneda2.Text.Length = 0 Then
                Mensaje("No existe una cotización cargada para la fecha " & TextBox4.Text & " , por favor ingrese una", 5000)
            End If

        End Try

    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the generic search form. On OK, the chosen code is written to TextBox8 and to
    ''' campo_clave_tablas for whatever table was searched. On cancel, TextBox8 keeps its value and
    ''' campo_clave_tablas is emptied.
    ''' </summary>
    Public Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

        Dim frmBuscar As New Buscar
        Dim sentFunciones As New Funcion.Funcion
        Dim dr As SqlClient.SqlDataReader
        Dim campo As String
        Dim cadena_Busqueda As String
        campo = campo_para_busqueda
        frmBuscar.Text = nombre_tabla

        ' The reader returned by the helper's search fills the dialog's list before the dialog is
        ' shown.
        dr = sentFunciones.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, campo, nombre_tabla, EmpCodigo, 1, "")
        frmBuscar.Cargar_Datos(dr)
        frmBuscar.ShowDialog()
        campo_clave_tablas = ""
        If frmBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim result As Parametros
            result = frmBuscar.ResultadoBusqueda
            TextBox8.Text = result.CodBuscar


            campo_clave_tablas = result.CodBuscar

        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
        ' explicitly.
        frmBuscar.Dispose()

    End Sub


    ''' <summary>
    ''' Decides the decimal count for the generator from the currency's DECIMALES column: only the
    ''' text "0" gives 0; any other value, e.g. "2" or an empty result, gives CANDECIMALESIMPORTE.
    ''' </summary>
    Private Sub DecimalMoneda()

        Dim dato As String

        dato = sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox6.Tag, EmpCodigo)
        If dato = "0" Then
            CanDecimales = 0
        Else
            CanDecimales = CANDECIMALESIMPORTE
        End If

    End Sub


    ''' <summary>
    ''' Runs one generation: checks the optional date bounds, sets the decimals, builds the filter,
    ''' calls one of two generators and reports the range of entries created; an empty date box is
    ''' allowed and leaves that side of the range open.
    ''' </summary>
    Public Sub Generar()

        If TextBox1.Text.Trim() <> "" Then
            If Not IsDate(TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha Desde correcta", 5000)
                TextBox1.Focus()
                Exit Sub

            Else
                ' Writing the Date back through CDate rewrites the text in the current culture's
                ' short date form, which is the text ArmarCondicion later puts inside the SQL
                ' CAST.
                TextBox1.Text = CDate(TextBox1.Text)


            End If
        End If

        If TextBox2.Text.Trim() <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha Hasta correcta", 5000)
                TextBox2.Focus()
                Exit Sub

            Else
                TextBox2.Text = CDate(TextBox2.Text)


            End If
        End If

        ' Must come before the generator call, which receives CanDecimales.
        Call DecimalMoneda()

        Dim PrimerItem(999999) As String
        Dim Cont As Integer = 1
        Dim MonedasDistintas As Boolean = True
        Dim Con As String
        Dim Generacion As New sentGenerar.Generar
        Dim MONEDA As Long

        ' With generarUNO checked the entries are built by the Uno variant without a currency
        ' argument; otherwise the currency code for the global MONEDA1 number is looked up and
        ' passed to the PorFecha variant.
        If generarUNO.Checked = True Then

            ' Both branches rebuild condiciones right before calling the generator, so the filter
            ' matches the current field values.
            Call ArmarCondicion()

            PrimerItem = Generacion.GenerarAsientosLibroVentasMIvaMCuentaUno(UsuCodigo, EmpCodigo, SucCodigo, TextBox7.Tag, CanDecimales, condiciones)


        Else

            MONEDA = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo)

            Call ArmarCondicion()

            PrimerItem = Generacion.GenerarAsientosLibroVentasMIvaMCuentaPorFecha(UsuCodigo, EmpCodigo, SucCodigo, TextBox7.Tag, CanDecimales, condiciones, MONEDA)
        End If


        ' The generator returns an array in which index 1 holds the first entry code and index 2
        ' the last; index 0 is not read here.
        DesdeDiario = PrimerItem(1)
        HastaDiario = PrimerItem(2)

        ' -1 in the first slot reports a failure whatever the second slot holds; (1)=0 together
        ' with (2)=0 means nothing matched, and only then is the entry-control button hidden
        ' again.
        If DesdeDiario = -1 Then
            Mensaje("Ha ocurrido un error durante la Generación...Intentelo de Nuevo", 5000)


        Else
            If (DesdeDiario = 0) And (HastaDiario = 0) Then
                Mensaje("No hay Asientos para Generar", 5000)
                cmdDiario.Visible = False

            Else
                ' Entry codes are translated to their NUMASIENTO numbers, and these numbers are
                ' both shown in the message and handed on by cmdDiario_Click.
                DesdeDiario = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", DesdeDiario, EmpCodigo)
                HastaDiario = sentFuncion.Descripcion_Tabla("NUMASIENTO", "ASIENTOS", "CODASIENTO", HastaDiario, EmpCodigo)
                ' Shown for 30 seconds so the range can be read.
                Mensaje("Se han Generado asientos a partir del Numero " & DesdeDiario & " Hasta " & HastaDiario & " ", 30000)
                cmdDiario.Visible = True
            End If

        End If

    End Sub
    ''' <summary>
    ''' Builds condiciones from the filter fields; each pair of from/to boxes yields a two-sided
    ''' range, a single-sided bound, or nothing when both are empty. The S and V aliases must exist
    ''' in whichever query receives this text.
    ''' </summary>
    Private Sub ArmarCondicion()

        condiciones = ""
        ' A blank NumericUpDown is reset to 0 so the Value tests below treat it as no bound.
        If NumericUpDown1.Text = "" Then
            NumericUpDown1.Value = 0
        End If

        If NumericUpDown2.Text = "" Then
            NumericUpDown2.Value = 0
        End If
        'SUCURSALES
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Trim.Length <> 0 Then
            ' Branch numbers are compared as quoted text with single quotes doubled; the from box
            ' is tested without Trim, so a from value of only spaces still counts as given. E.g. 3
            ' and 7 give " AND S.NUMSUCURSAL >= '3' AND S.NUMSUCURSAL <= '7'".
            condiciones = condiciones + " AND S.NUMSUCURSAL >= '" + TextBox9.Text.Replace("'", "''") + "'" + " AND S.NUMSUCURSAL <= '" + TextBox10.Text.Replace("'", "''") + "'"
        End If
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND S.NUMSUCURSAL >= '" + TextBox9.Text.Replace("'", "''") + "'"
        End If
        If TextBox9.Text.Length = 0 And TextBox10.Text.Trim.Length <> 0 Then
            condiciones = condiciones + " AND S.NUMSUCURSAL <= '" + TextBox10.Text.Replace("'", "''") + "'"
        End If


        If TextBox1.Text.Trim.Length > 0 And TextBox2.Text.Trim.Length > 0 Then
            ' BETWEEN includes both ends; with only the Hasta date filled, a single "<=" clause on
            ' V.FECCOMPROBANTE is added instead.
            condiciones = condiciones + " AND V.FECCOMPROBANTE BETWEEN CAST('" + TextBox1.Text.Trim + "' AS DATETIME)" + " AND CAST('" + TextBox2.Text.Trim + "' AS DATETIME)"
        End If

        If TextBox1.Text.Trim.Length = 0 And TextBox2.Text.Trim.Length > 0 Then
            condiciones = condiciones + " AND V.FECCOMPROBANTE <= CAST('" + TextBox2.Text.Trim + "' AS DATETIME)"
        End If

        If TextBox1.Text.Trim.Length > 0 And TextBox2.Text.Trim.Length = 0 Then
            condiciones = condiciones + " AND V.FECCOMPROBANTE >=  CAST('" + TextBox1.Text.Trim + "' AS DATETIME)"
        End If

        ' Sale numbers use 0 as "not given"; e.g. from 100 and to 0 gives " AND V.NUMVENTA >=
        ' CONVERT(NUMERIC, '100')".
        If NumericUpDown1.Value > 0 And NumericUpDown2.Value > 0 Then
            condiciones = condiciones + " AND V.NUMVENTA BETWEEN CONVERT(NUMERIC, '" & NumericUpDown1.Value & "') AND CONVERT(NUMERIC, '" & NumericUpDown2.Value & "')"
        End If
        If NumericUpDown1.Value = 0 And NumericUpDown2.Value > 0 Then
            condiciones = condiciones + " AND V.NUMVENTA <= CONVERT(NUMERIC, '" & NumericUpDown2.Value & "')"
        End If
        If NumericUpDown1.Value > 0 And NumericUpDown2.Value = 0 Then
            condiciones = condiciones + " AND V.NUMVENTA >= CONVERT(NUMERIC, '" & NumericUpDown1.Value & "')"
        End If

        If Not todos.Checked Then
            If TextBox3.Text.Trim().Length > 0 Then
                condiciones = condiciones + " AND V.CODCLIENTE =" & TextBox3.Tag & " "
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handler for the Generar button: requires a cost center, asks for confirmation, checks the
    ''' IVA accounts and only then runs Generar with the form disabled.
    ''' </summary>
    Private Sub cmdGenerar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerar.Click

        Dim f As New frmMensaje
        Dim codigo_moneda_pais_emp As Long
        Dim codigo_moneda_cotizacion2 As Long

        ' A Tag of 0 means no valid cost center; Limpiar then resets the whole form, so every
        ' filter the user entered is lost.
        If TextBox7.Tag = 0 Then
            MsgBox("Ingrese Centro de costo")
            Limpiar()
            Exit Sub

        Else

            codigo_moneda_pais_emp = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA1, EmpCodigo)
            codigo_moneda_cotizacion2 = sentFuncion.Descripcion_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", MONEDA2, EmpCodigo)

            f.lblMensaje.Text = "Desea Generar los Asientos?"
            ' Only a Yes answer from the confirmation dialog continues; any other result just
            ' disposes it.
            f.ShowDialog()

            If f.DialogResult = Windows.Forms.DialogResult.Yes Then

                If sentGenerarMC.ControlarCuentasIVA(EmpCodigo) Then
                    ' Refresh paints pending changes before the form is disabled for the long
                    ' call; the Finally re-enables it and restores the cursor even if Generar
                    ' throws.
                    Me.Refresh()
                    Me.Enabled = False
                    Me.Cursor = Cursors.WaitCursor
                    Try
                        Call Generar()
                    Finally
                        Me.Enabled = True
                        Me.Cursor = Cursors.Default
                    End Try
                Else
                    Mensaje("Tiene que cargar las cuentas contables en IVA", 5000)
                End If


            End If
            f.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Date mask for the Desde box: accepts digits, slash, Backspace, Enter and '*', and drops any
    ''' other key by marking it handled.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = "0123456789/" & vbBack & vbCr & "*"
        If InStr(Validos, Chr(key)) = 0 Then
            'Supimos algo que en el teclado ni estaba
            key = 0
        Else
            'Controlamos los slash
            If key <> 8 Then
                'Limitamos a 2 el número de digitos
                If TextBox1.Text.Length = 2 Or TextBox1.Text.Length = 5 Then
                    ' When two or five characters are already typed, a slash is appended before
                    ' the new character lands, so typing 1, 2, 3 gives "12/3".
                    TextBox1.AppendText("/")
                End If
            End If

            'Controlamos el enter
            If key = 13 Then
                TextBox2.Focus()
            End If

            'Lo ultizamos para que con un * se cargue la fecha de Hoy. 
            If key = 42 Then
                ' '*' replaces the whole text with today's date and is itself suppressed.
                TextBox1.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Desde", 5000)
                e.Handled = True
            End If

        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    

    ''' <summary>
    ''' Copies the generated range into a new entry-control form with its first list item checked
    ''' and selected, closes this screen, then shows that form modally and disposes it.
    ''' </summary>
    Private Sub cmdDiario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiario.Click


        Dim frmRangoControlDeAsientos As New RangoControlDeAsientos()
        frmRangoControlDeAsientos.Text = "Control de Asientos."

        frmRangoControlDeAsientos.CheckedListBox1.SetItemChecked(0, True)
        frmRangoControlDeAsientos.CheckedListBox1.SelectedIndex = 0
        frmRangoControlDeAsientos.TextBox1.Text = DesdeDiario
        frmRangoControlDeAsientos.TextBox2.Text = HastaDiario
        Me.Close()
        frmRangoControlDeAsientos.ShowDialog()
        frmRangoControlDeAsientos.Dispose()

    End Sub

    ''' <summary>
    ''' Unchecked shows the rate panels and both rate boxes, checked hides them; agruparM toggles
    ''' some of the same controls, so whichever handler ran last decides their visibility.
    ''' </summary>
    Private Sub agruparFC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparFC.CheckedChanged

        If agruparFC.Checked = False Then
            Panel1.Visible = True
            Panel2.Visible = True
            TxtMoneda1.Visible = True
            TxtMoneda2.Visible = True
            Label10.Visible = True
            Label11.Visible = True
        Else
            Panel1.Visible = False
            Panel2.Visible = False
            TxtMoneda1.Visible = False
            TxtMoneda2.Visible = False
            Label10.Visible = False
            Label11.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Unchecked shows the currency number, its description and the rate boxes; checked hides them.
    ''' Label12 is also re-evaluated by its TextChanged handler.
    ''' </summary>
    Private Sub agruparM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparM.CheckedChanged

        If agruparM.Checked = False Then
            Label9.Visible = True
            Label10.Visible = True
            TextBox6.Visible = True
            Label12.Visible = True
            TxtMoneda1.Visible = True
            TxtMoneda2.Visible = True
            Label11.Visible = True
            Label12.Visible = True
        Else
            Label10.Visible = False
            Label9.Visible = False

            TextBox6.Visible = False
            TxtMoneda1.Visible = False
            TxtMoneda2.Visible = False
            Label11.Visible = False
            Label12.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Shows the cost-center entry only while its grouping box is unchecked.
    ''' </summary>
    Private Sub agruparCC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles agruparCC.CheckedChanged
        If agruparCC.Checked = False Then
            Label8.Visible = True
            TextBox7.Visible = True
            Label13.Visible = True
        Else
            Label8.Visible = False
            TextBox7.Visible = False
            Label13.Visible = False

        End If
    End Sub
   
    ''' <summary>
    ''' Client validation is delegated to the helper together with TextBox3, Label14 and the client
    ''' columns, with a new unattached Button as first argument; the returned text is shown for half
    ''' a second.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Dim Verif As String
        Dim boton As New Button


        Verif = sentFuncion.validacion_codigo_tabla_dependiente(boton, TextBox3, Label14, "CODCLIENTE", "CLIENTES", "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "NUMCLIENTE", EmpCodigo)

        Me.Mensaje(Verif, 500)

    End Sub

    ''' <summary>
    ''' An empty box sets Tag to 0, which makes cmdGenerar_Click refuse to generate.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Dim verif As Long

        If TextBox7.Text.Length = 0 Then
            TextBox7.Tag = 0
            Label13.Text = ""
            Exit Sub
        End If

        Label13.Text = ""
        ' Validar_Tabla maps the typed number to the internal code; 0 means no match, so focus is
        ' sent back and the description stays empty.
        verif = sentFuncion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "NUMCENTRO", TextBox7.Text, EmpCodigo)
        TextBox7.Tag = verif
        If TextBox7.Tag = 0 Then
            Me.Mensaje("El Codigo de Centro de Costos no existe...Verifique!!!", 5000)
            Label13.Text = ""
            TextBox7.Focus()
        Else


            ' The description is fetched by the internal code now held in Tag.
            Label13.Text = sentFuncion.Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", Val(TextBox7.Tag), EmpCodigo)

        End If

    End Sub

    ''' <summary>
    ''' An empty box exits without touching Tag, so the previously chosen currency code stays in
    ''' effect.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If TextBox6.Text.Length = 0 Then
            Exit Sub
        End If

        Dim verif As Boolean

        Label12.Text = ""
        ' A found currency also gets its rates reloaded for the current entry date.
        TextBox6.Tag = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)
        If TextBox6.Tag = 0 Then
            Mensaje("El Código de Moneda no existe...Verifique!!!", 5000)
            TextBox6.Focus()
        Else
            ' Here the description is fetched by the currency number rather than by the code.
            Label12.Text = sentFuncion.Descripcion_Tabla("DESMONEDA", "MONEDA", "NUMMONEDA", TextBox6.Text, EmpCodigo)

            MonedaCotizacion()

        End If



    End Sub

    Private Sub cmdDiario_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDiario.MouseMove

        cmdDiario.ForeColor = Color.LightSeaGreen

    End Sub
    Private Sub cmdDiario_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiario.MouseLeave

        cmdDiario.ForeColor = Color.Black

    End Sub


    Private Sub cmdSalir_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdSalir.MouseMove

        cmdSalir.ForeColor = Color.LightSeaGreen

    End Sub

    Private Sub cmdSalir_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalir.MouseLeave

        cmdSalir.ForeColor = Color.Black

    End Sub

    Private Sub cmdGenerar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGenerar.MouseLeave

        cmdGenerar.ForeColor = Color.Black

    End Sub


    ''' <summary>
    ''' Entry-date check: the text must parse as a date and fall inside the current fiscal period;
    ''' if either test fails the message is shown and focus is returned to the box.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Dim i As Integer

        If Not IsDate(TextBox4.Text) Then
            Mensaje("No ha ingresado una fecha correcta", 5000)
            TextBox4.Focus()
        Else
            TextBox4.Text = CDate(TextBox4.Text)

            'Controlamos que la fecha del asiento se encuentre dentro del periodo fiscal
            If Not sentFuncion.FechaEnPeriodo(TextBox4.Text, EmpCodigo) Then
                Mensaje("La Fecha del Asiento está fuera del Periodo Fiscal Actual", 5000)
                TextBox4.Focus()
            Else
                ' The comparison is on text, so a date only reformatted by CDate, e.g. from
                ' funFecha's form to the culture's short date, also triggers a reload.
                If TextBox4.Text <> FechaCotizacion Then MonedaCotizacion()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Empty is accepted as an open upper bound; a valid date is rewritten in the short date form
    ''' that ArmarCondicion inserts into the filter.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        If TextBox2.Text.Trim() <> "" Then
            If Not IsDate(TextBox2.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox2.Focus()

            Else
                TextBox2.Text = CDate(TextBox2.Text)

                ' No hacemos nada
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same as the Hasta box: empty leaves the lower bound open, a valid date is rewritten in short
    ''' date form.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If TextBox1.Text.Trim() <> "" Then

            If Not IsDate(TextBox1.Text) Then
                Mensaje("No ha ingresado una fecha correcta", 5000)
                TextBox1.Focus()

            Else
                TextBox1.Text = CDate(TextBox1.Text)

                ' No hacemos nada
            End If
        End If
    End Sub

    ''' <summary>
    ''' The four rate handlers run whenever Checked changes in either direction and copy their own
    ''' button's Tag without testing Checked; rate 1 buttons feed TxtMoneda1 and rate 2 buttons feed
    ''' TxtMoneda2.
    ''' </summary>
    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged
        TxtMoneda2.Text = rbCotizacion2Venta.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged
        TxtMoneda2.Text = rbCotizacion2Compra.Tag
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
    End Sub

    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged
        TxtMoneda1.Text = rbCotizacion1Venta.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    Private Sub rbCotizacion1Compra_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCotizacion1Compra.CheckedChanged
        TxtMoneda1.Text = rbCotizacion1Compra.Tag
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
    End Sub

    ''' <summary>
    ''' The client description is hidden only when it is empty while the cost-center box is visible;
    ''' in every other case it is shown.
    ''' </summary>
    Private Sub Label14_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.TextChanged
        If Label14.Text = "" And TextBox7.Visible = True Then
            Label14.Visible = False
        Else
            Label14.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Visible only while it has text and the currency box itself is visible.
    ''' </summary>
    Private Sub Label12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.TextChanged

        If Label12.Text = "" Then
            Label12.Visible = False
        Else
            Label12.Visible = True
        End If


        If TextBox6.Visible = False Then
            Label12.Visible = False
        End If
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown

        If e.KeyCode = Keys.Down Then
            cmdGenerar.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TxtMoneda2.Focus()
        End If

    End Sub
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown

        If e.KeyCode = Keys.Down Then
            TextBox7.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TxtMoneda1.Focus()
        End If

    End Sub
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown

        If e.KeyCode = Keys.Down Then
            TxtMoneda2.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox6.Focus()
        End If

    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown

        If e.KeyCode = Keys.Down Then
            TxtMoneda1.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox5.Focus()
        End If

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown

        If e.KeyCode = Keys.Down Then
            TextBox6.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox4.Focus()
        End If

    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown

        If e.KeyCode = Keys.Down Then
            TextBox5.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            todos.Focus()
        End If

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown

        If e.KeyCode = Keys.Down Then

            todos.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            NumericUpDown2.Focus()
        End If

    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        If e.KeyCode = Keys.Down Then
            NumericUpDown1.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox1.Focus()
        End If

    End Sub
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        If e.KeyCode = Keys.Down Then
            TextBox2.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox10.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Enter moves to the Generar button; '*' opens the cost-center search and, when a code comes
    ''' back, rebinds the text to the number read for that code. Tag and description are refreshed
    ''' later by TextBox7_Validated when focus leaves.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim key As Short = Asc(e.KeyChar)
        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
       "abcdefghijklmnñopqrstuvwxyz" & _
       "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
       "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " "
        If InStr(Validos, Chr(key)) = 0 Then
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then

                cmdGenerar.Focus()
            End If
            'Si se presiona un * 
            If key = 42 Then
                'buscamos un código
                Dim ds As New DataSet
                buscar_tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO")
                If campo_clave_tablas <> "" Then
                    TextBox7.DataBindings.Clear()
                    ds.Dispose()
                    ds.Clear()
                    ds = sentFuncion.DsRecorrerTabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(campo_clave_tablas), EmpCodigo)

                    ' The bound column is NUMCODIGO from the helper's result, not NUMCENTRO.
                    TextBox7.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
                End If

                ' Marking the key handled keeps the '*' out of the box.
                e.Handled = True
            End If
        End If

        If key = 0 Then
            e.Handled = True

        End If

    End Sub
    ''' <summary>
    ''' Enter passes on to the cost center; keys outside the accepted list are dropped.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress


        Dim key As Short = Asc(e.KeyChar)
        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
       "abcdefghijklmnñopqrstuvwxyz" & _
       "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
       "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " "
        If InStr(Validos, Chr(key)) = 0 Then
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then


                TextBox7.Focus()
            End If
        End If

        If key = 0 Then
            e.Handled = True

        End If
    End Sub
    ''' <summary>
    ''' Enter passes on to the second rate box; keys outside the accepted list are dropped.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
        "abcdefghijklmnñopqrstuvwxyz" & _
        "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
        "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " "
        If InStr(Validos, Chr(key)) = 0 Then
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then
                TxtMoneda2.Focus()
            End If
           
        End If

        If key = 0 Then
            e.Handled = True

        End If
    End Sub
    ''' <summary>
    ''' '*' opens the currency search; after rebinding, the text is trimmed, and code, description
    ''' and rates are refreshed by TextBox6_Validated when focus leaves.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
        "abcdefghijklmnñopqrstuvwxyz" & _
        "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
        "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " "

        If InStr(Validos, Chr(key)) = 0 Then
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then
                TxtMoneda1.Focus()
            End If
            'Si se presiona un * 
            If key = 42 Then
                'buscamos un código
                Dim ds As New DataSet

                buscar_tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA")
                If campo_clave_tablas <> "" Then
                    TextBox6.DataBindings.Clear()

                    ds.Dispose()
                    ds.Clear()
                    ds = sentFuncion.DsRecorrerTabla("NUMMONEDA", "MONEDA", "CODMONEDA", Val(campo_clave_tablas), EmpCodigo)
                    TextBox6.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
                End If

                TextBox6.Text = TextBox6.Text.Trim

                e.Handled = True
            End If
        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the currency box.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
        "abcdefghijklmnñopqrstuvwxyz" & _
        "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
        "áéíóúÁÉÍÓÚ@0123456789" & "*" & vbBack & vbCr & " "
        If InStr(Validos, Chr(key)) = 0 Then
            'Supimos algo que en el teclado ni estaba
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then
                TextBox6.Focus()
            End If
          
        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same slash insertion and '*' shortcut as the Desde box, but the accepted set also includes
    ''' letters and symbols; the result is checked by TextBox4_Validated.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
        "abcdefghijklmnñopqrstuvwxyz" & _
        "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
        "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " *"
        If InStr(Validos, Chr(key)) = 0 Then
            'Supimos algo que en el teclado ni estaba
            key = 0
        Else
            'Controlamos los slash
            If key <> 8 Then
                'Limitamos a 2 el número de digitos
                If TextBox4.Text.Length = 2 Or TextBox4.Text.Length = 5 Then
                    TextBox4.AppendText("/")
                End If
            End If

            'Controlamos el enter
            If key = 13 Then
                TextBox5.Focus()
            End If

            'Lo ultizamos para que con un * se cargue la fecha de Hoy. 
            If key = 42 Then
                TextBox4.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha del Asiento", 5000)
                e.Handled = True
            End If

        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' '*' opens the generic code search; the four global search settings must be assigned before
    ''' ShowDialog, since they are the only inputs the dialog gets here.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = ",.-;:_´ç¨Ç`+^*¡ºª!·$%&/()=?¿¡\|@#~€¬[]{}<>" & _
      "abcdefghijklmnñopqrstuvwxyz" & _
      "ABCDEFGHIJKLMNÑOPQRSTUVWXYZ" & _
      "áéíóúÁÉÍÓÚ@0123456789" & vbBack & vbCr & " *"
        If InStr(Validos, Chr(key)) = 0 Then
            key = 0
        Else
            'Controlamos el enter
            If key = 13 Then
                TextBox4.Focus()
            End If
            'Si se presiona un * 
            If key = 42 Then
                'buscamos un código
                Dim frmBuscarCodigo As New BuscarCodigo
                Dim res As Parametros
                CodigoBus = "CODCLIENTE"
                NumCodigoBus = "NUMCLIENTE"
                DescripcionBus = "RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)"
                NombreTablaBus = "CLIENTES"
                frmBuscarCodigo.ShowDialog()
                If frmBuscarCodigo.DialogResult = Windows.Forms.DialogResult.OK Then
                    res = frmBuscarCodigo.ResultadoBusqueda
                    ' Tag receives the internal client code used by ArmarCondicion, Text the
                    ' client number and Label14 the surname and name.
                    TextBox3.Tag = res.CodBuscar
                    TextBox3.Text = sentFuncion.Descripcion_Tabla("NUMCLIENTE", "CLIENTES", "CODCLIENTE", res.CodBuscar, EmpCodigo)
                    Label14.Text = sentFuncion.Descripcion_Tabla("RTRIM(APELLIDO) + ' ' + RTRIM(NOMBRE)", "CLIENTES", "CODCLIENTE", res.CodBuscar, EmpCodigo)

                End If
                frmBuscarCodigo.Dispose()
                e.Handled = True
            End If
        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves on to the cost center.
    ''' </summary>
    Private Sub NumericUpDown2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown2.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = "0123456789/" & vbBack & vbCr & "*"
        If InStr(Validos, Chr(key)) = 0 Then
            'Supimos algo que en el teclado ni estaba
            key = 0
        Else

            'Controlamos el enter
            If key = 13 Then
                TextBox7.Focus()
            End If

        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Enter moves to the upper sale number.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = "0123456789/" & vbBack & vbCr & "*"
        If InStr(Validos, Chr(key)) = 0 Then
            'Supimos algo que en el teclado ni estaba
            key = 0
        Else

            'Controlamos el enter
            If key = 13 Then
                NumericUpDown2.Focus()
            End If
        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Same mask as the Desde box; Enter moves to the lower sale number.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress

        Dim key As Short = Asc(e.KeyChar)

        Dim Validos = "0123456789/" & vbBack & vbCr & "*"
        If InStr(Validos, Chr(key)) = 0 Then
            'Supimos algo que en el teclado ni estaba
            key = 0
        Else
            'Controlamos los slash
            If key <> 8 Then
                'Limitamos a 2 el número de digitos
                If TextBox2.Text.Length = 2 Or TextBox2.Text.Length = 5 Then
                    TextBox2.AppendText("/")
                End If
            End If

            'Controlamos el enter
            If key = 13 Then
                NumericUpDown1.Focus()
            End If

            'Lo ultizamos para que con un * se cargue la fecha de Hoy. 
            If key = 42 Then
                TextBox2.Text = funFecha()
                Mensaje("Fecha de hoy cargada como fecha Hasta", 5000)
                e.Handled = True
            End If

        End If

        If key = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' No key filtering here: Enter goes to the currency box if it is visible, otherwise to
    ''' agruparCC; '*' searches voucher types and rebinds the text to the chosen type's number.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        'Controlamos el enter
        If key = 13 Then
            If TextBox6.Visible = True Then
                TextBox6.Focus()
            Else
                agruparCC.Focus()
            End If
        End If
        'Si se presiona un * 
        If key = 42 Then
            'buscamos un código
            Dim ds As New DataSet

            buscar_tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO")
            If campo_clave_tablas <> "" Then
                TextBox8.DataBindings.Clear()
                ds.Dispose()
                ds.Clear()
                ds = sentFuncion.DsRecorrerTabla("NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "CODCOMPROBANTE", Val(campo_clave_tablas), EmpCodigo)
                TextBox8.DataBindings.Add(New Binding("Text", ds, "Table.NUMCODIGO"))
            End If

            TextBox8.Text = TextBox8.Text.Trim
            e.Handled = True
        End If

        If key = 0 Then
            e.Handled = True
        End If

    End Sub


    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown

        If e.KeyCode = Keys.Down Then

        End If

        If e.KeyCode = Keys.Up Then

        End If

    End Sub

    ''' <summary>
    ''' Maps the voucher-type number to its internal code in Tag; 0 means unknown and sends focus
    ''' back.
    ''' </summary>
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated

        If TextBox8.Text.Length = 0 Then
            Exit Sub
        End If

        Dim verif As Boolean

        Label2.Text = ""
        TextBox8.Tag = sentFuncion.Validar_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)

        If TextBox8.Tag = 0 Then
            Me.Mensaje("Codigo no existe...Verifique!!!", 5000)
            Label2.Text = ""
            TextBox8.Focus()
        Else

            Label2.Text = sentFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox8.Text, EmpCodigo)

        End If
    End Sub

    ''' <summary>
    ''' No key filtering: Enter moves to TextBox10; '*' searches branches through the global search
    ''' settings and fills Tag, number and Label20.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        'Controlamos el enter
        If key = 13 Then
            TextBox10.Focus()

        End If
        'Si se presiona un * 
        If key = 42 Then
            'buscamos un código
            Dim frmBuscarCodigo As New BuscarCodigo
            Dim Res As Parametros
            CodigoBus = "CODSUCURSAL"
            NumCodigoBus = "NUMSUCURSAL"
            DescripcionBus = "DESSUCURSAL"
            NombreTablaBus = "SUCURSAL"
            frmBuscarCodigo.ShowDialog()
            If frmBuscarCodigo.DialogResult = Windows.Forms.DialogResult.OK Then
                Res = frmBuscarCodigo.ResultadoBusqueda
                TextBox9.Tag = Res.CodBuscar

                TextBox9.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Res.CodBuscar, EmpCodigo)
                Label20.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Res.CodBuscar, EmpCodigo)
            End If
            frmBuscarCodigo.Dispose()
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same as TextBox9 for the upper branch, with Label21, and Enter moves to TextBox1.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim key As Short = Asc(e.KeyChar)

        'Controlamos el enter
        If key = 13 Then
            TextBox1.Focus()

        End If
        'Si se presiona un * 
        If key = 42 Then
            'buscamos un código
            Dim frmBuscarCodigo As New BuscarCodigo
            Dim Res As Parametros
            CodigoBus = "CODSUCURSAL"
            NumCodigoBus = "NUMSUCURSAL"
            DescripcionBus = "DESSUCURSAL"
            NombreTablaBus = "SUCURSAL"
            frmBuscarCodigo.ShowDialog()
            If frmBuscarCodigo.DialogResult = Windows.Forms.DialogResult.OK Then
                Res = frmBuscarCodigo.ResultadoBusqueda
                TextBox10.Tag = Res.CodBuscar

                TextBox10.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Res.CodBuscar, EmpCodigo)
                Label21.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Res.CodBuscar, EmpCodigo)
            End If
            frmBuscarCodigo.Dispose()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Branch validation goes through the same helper as the client box, with the result shown for
    ''' half a second.
    ''' </summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Dim Verif As String
        Dim boton As New Button


        Verif = sentFuncion.validacion_codigo_tabla_dependiente(boton, TextBox9, Label20, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo)

        Me.Mensaje(Verif, 500)
    End Sub

    ''' <summary>
    ''' Same validation for the upper branch, describing it in Label21.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated

        Dim Verif As String
        Dim boton As New Button


        Verif = sentFuncion.validacion_codigo_tabla_dependiente(boton, TextBox10, Label21, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo)

        Me.Mensaje(Verif, 500)

    End Sub


    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown

        If e.KeyCode = Keys.Down Then
            TextBox10.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox8.Focus()
        End If

    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown

        If e.KeyCode = Keys.Down Then
            TextBox1.Focus()
        End If

        If e.KeyCode = Keys.Up Then
            TextBox9.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Closes the screen without generating.
    ''' </summary>
    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

    Private Sub NumericUpDown2_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDown2.ValueChanged

    End Sub

    Private Sub TextBox7_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub imgPie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgPie.Click

    End Sub


End Class
