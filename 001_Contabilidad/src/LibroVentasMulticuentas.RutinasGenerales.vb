' Runs the window for a multi-account sales book: it styles the controls, handles Escape, clears
' the header, detail and totals fields, sets captions and button states, and loads the records for
' the company's period. On load, fields are cleared and captions set before AsignarEventos styles
' the controls. CargarDatos is then raised so that VerificarDatos fetches and binds the data set
' just once. CargarLast may then jump to the last record. HabilitarBotones and DeshabilitarBotones
' are exact inverses, switching between browsing and editing. The window background is a
' two-colour gradient that repaints whenever either colour picker changes.
Imports SentLibroVentasMultiCuentas
Imports WinPopup
Imports sentAdecuacion.SentAdecuacion
Imports System.Math
Imports Funcion

Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form


#Region "Rutinas Generales de la Pantalla"

    ''' <summary>
    ''' Walks only the direct children of elControl, not controls nested inside panels or group
    ''' boxes. Each child's font and colour come from its runtime type name, so a derived control
    ''' with another class name keeps its own style. Every child, matched or not, gets the Escape
    ''' handler.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim sentFuncion As New Funcion.Funcion
        ' Each of the four size settings is converted to Single and raised by a quarter point, so
        ' a setting of 8 gives an 8.25 pt font.
        Dim sngTamanoDefault As Single = CSng(TAMANO1) + 0.25
        Dim sngTamanoDefault2 As Single = CSng(TAMANO2) + 0.25
        Dim sngTamanoDefault3 As Single = CSng(TAMANO3) + 0.25
        Dim sngTamanoDefault4 As Single = CSng(TAMANO4) + 0.25

        For Each ctlTextos As Control In elControl.Controls


            Select Case ctlTextos.GetType().Name

                Case "TextBox", "RadioButton", "TxtConta", "ComboBox", "TxtMoneda"
                    ctlTextos.Font = New Font("Microsoft Sans Serif", sngTamanoDefault, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    ' CByte throws OverflowException if a colour component lies outside 0 to 255,
                    ' so the colour settings must give values in that range.
                    ctlTextos.ForeColor = Color.FromArgb(CByte(sentFuncion.ColorRed(CONCOLOR1)), CByte(sentFuncion.ColorGreen(CONCOLOR1)), CByte(sentFuncion.ColorBlue(CONCOLOR1)))

                Case "Label", "GroupBox"
                    ctlTextos.Font = New Font("Microsoft Sans Serif", sngTamanoDefault2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    ctlTextos.ForeColor = Color.FromArgb(CByte(sentFuncion.ColorRed(CONCOLOR2)), CByte(sentFuncion.ColorGreen(CONCOLOR2)), CByte(sentFuncion.ColorBlue(CONCOLOR2)))

                Case "CheckBox"
                    ctlTextos.Font = New Font("Microsoft Sans Serif", sngTamanoDefault4, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    ctlTextos.ForeColor = Color.FromArgb(CByte(sentFuncion.ColorRed(CONCOLOR4)), CByte(sentFuncion.ColorGreen(CONCOLOR4)), CByte(sentFuncion.ColorBlue(CONCOLOR4)))

                Case "Button"
                    ctlTextos.Font = New Font("Microsoft Sans Serif", sngTamanoDefault3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    ctlTextos.ForeColor = Color.FromArgb(CByte(sentFuncion.ColorRed(CONCOLOR3)), CByte(sentFuncion.ColorGreen(CONCOLOR3)), CByte(sentFuncion.ColorBlue(CONCOLOR3)))

            End Select

            ' The handler is added on each call, so calling this twice on the same container would
            ' run Salir twice per key press.
            AddHandler ctlTextos.KeyPress, AddressOf Salir

        Next

    End Sub


    ''' <summary>
    ''' Escape (character code 27) hides Panel1 if it is open; only a second Escape, with the panel
    ''' hidden, closes the form. Other keys pass through untouched.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim intanscii As Short
        intanscii = Asc(e.KeyChar)

        Select Case intanscii
            Case 27
                If Panel1.Visible Then
                    Panel1.Visible = False
                Else
                    Me.Close()
                End If

        End Select
    End Sub


    Private Sub LibroVentasMulticuentas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Texto runs after the clear routines and sets Panel1 hidden and the captions;
        ' AsignarEventos comes after it, so the fonts are applied once the captions are in place.
        Limpiar()
        limpiarDetalle()
        limpiartotales()
        Texto()
        AsignarEventos(Me)
        HabilitarBotones()
        Configuraciones()

        ' Raising the flag here is what lets VerificarDatos query; it lowers the flag itself, so
        ' later calls skip the reload until something raises it again.
        CargarDatos = True
        VerificarDatos()


        CargarLast()
    End Sub
    Private Sub CargarLast()
        ' Only the value 1 checks CheckBox4 and moves to the last record through Ultimo; any other
        ' value just unchecks the box.
        If CargarUltimo = 1 Then
            Me.CheckBox4.Checked = True
            Ultimo()
        Else
            CheckBox4.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Refresh repaints through OnPaintBackground, which reads the pickers directly, so the new
    ''' gradient shows regardless of the order. color1 and color2 keep the colours' names.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' The base background paint is not called; the whole client area is filled with a diagonal
    ''' gradient from the top-left colour to the bottom-right colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim theBrush As Brush = Nothing

        ' The empty Catch lets painting go on silently if the brush cannot be built, for example
        ' when the client area has zero width or height, as on a minimized form. The Finally still
        ' disposes the brush.
        Try
            theBrush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(theBrush, ClientRectangle)
        Catch
        Finally
            If Not theBrush Is Nothing Then theBrush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Resets the header to a blank new-entry state: a fresh empty mIVA table, cleared bindings,
    ''' empty texts, today's date in TextBox6, and the three account counters set to zero.
    ''' </summary>
    Public Sub Limpiar()
        mIVA = New DataTable

        cbTicket.Checked = False
        ' Bindings are removed before the texts are blanked below, so that the empty values are
        ' not tied to a data source's current row.
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda9.DataBindings.Clear()

        TextBox17.DataBindings.Clear()

        TxtConta1.DataBindings.Clear()
        TxtConta2.DataBindings.Clear()
        TextBox18.DataBindings.Clear()
        TextBox19.DataBindings.Clear()

        TextBox22.DataBindings.Clear()
        TextBox23.DataBindings.Clear()
        TextBox24.DataBindings.Clear()

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        CheckBox6.Checked = True
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""

        TextBox17.Text = ""

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TextBox17.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""

        ' The retention amount field and its caption start hidden.
        TxtMoneda7.Visible = False
        Label13.Visible = False



        TextBox11.Text = ""
        Label40.Text = ""
        ' The two counters start at "0" rather than empty.
        TextBox18.Text = "0"
        TextBox19.Text = "0"

        TxtConta1.Reset = True
        TxtConta2.Reset = True
        TextBox1.Visible = False
        TextBox22.Visible = False

        Label18.Text = ""
        Label19.Text = ""
        Label20.Text = ""

        ' The date shown is the current system date from funFecha.
        TextBox6.Text = funFecha()
        CuentaD = 0
        CuentaH = 0
        CuentaI = 0
        CheckBox1.Checked = False


    End Sub
    ''' <summary>
    ''' Readies the detail line for a new entry: the account control is reset, the comment and
    ''' description are blanked, and both amount fields are re-enabled and set to zero.
    ''' </summary>
    Private Sub limpiarDetalle()
        TxtConta3.Reset = True
        TextBox9.Text = ""
        TextBox10.Text = ""
        TxtMoneda13.Enabled = True
        TxtMoneda14.Enabled = True
        TxtMoneda13.Clear()
        TxtMoneda13.Text = 0
        TxtMoneda14.Clear()
        TxtMoneda14.Text = 0
    End Sub
    ''' <summary>
    ''' TxtMoneda13 is zeroed here as well as in limpiarDetalle.
    ''' </summary>
    Private Sub limpiartotales()
        TxtMoneda11.Text = 0
        TxtMoneda13.Text = 0
        TxtMoneda12.Text = 0
        TxtMoneda15.Text = 0
        TxtMoneda16.Text = 0
    End Sub

    ''' <summary>
    ''' Builds a day/month/year string with a zero-padded two-digit day and month and a four-digit
    ''' year, joined by slashes.
    ''' </summary>
    Private Function funFecha() As String
        Dim dia As String
        Dim mes As String
        Dim anho As String

        dia = Format(Now, "dd")
        mes = Format(Now, "MM")
        anho = Format(Now, "yyyy")

        Return dia & "/" & mes & "/" & anho

    End Function

    ''' <summary>
    ''' Sets the captions and decimal places and hides the ticket, line and helper controls. It also
    ''' sets modifica to False, so calling it ends modify mode as well as relabelling.
    ''' </summary>
    Public Sub Texto()


        Label1.Text = "Tipo Comprobante "
        Label2.Text = "Nro. Comprobante"
        Label3.Text = "Cliente"
        Label4.Text = "R.U.C."
        Label5.Text = "Fecha de Comprobante"
        Label6.Text = "Moneda"
        Label7.Text = "Cotizacion 1"
        Label8.Text = "Cotizacion 2"
        Label9.Text = "Total Exento"
        Label10.Text = "Total Gravado"
        Label11.Text = "Total Iva"
        Label12.Text = "Total Factura"
        Label14.Text = "Base Imponible"
        Label13.Text = "Importe Retencion"
        Label56.Text = "Sucursal"
        modifica = False

        Label25.Text = "Desde Nro. Ticket"
        Label26.Text = "Hasta Nro. Ticket"
        Label61.Text = ""
        Label31.Text = "Nro. Libro Venta"
        CheckBox1.Text = "Comprobante Anulado"

        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        ' All the amount fields use the same number of decimals, CANDECIMALESIMPORTE.
        TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda3.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda5.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda9.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda11.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda15.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda16.TxtMonedaDecimales = CANDECIMALESIMPORTE

        CheckBox5.Text = "Controlar Mes de Trabajo"
        CheckBox2.Text = "Guardar los c&omentarios"
        CheckBox2.Checked = True

        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""

        TxtMoneda8.ReadOnly = True

        TxtMoneda11.Text = 0
        TxtMoneda12.Text = 0
        TxtMoneda13.Text = 0
        TxtMoneda15.Text = 0
        TxtMoneda16.Text = 0

        TextBox10.MaxLength = 80

        txtGenerar.Visible = False

        ' The two account controls are shown only when LibroMultiIva is set, the same flag
        ' VerificarDatos uses to choose its query.
        TxtConta1.Visible = LibroMultiIva
        TxtConta2.Visible = LibroMultiIva


        TextBox23.Visible = False
        TextBox24.Visible = False

        Label33.Text = "Exenta"
        Label32.Text = "Gravada"

        Label28.Text = "Comentario"
        Label36.Text = "Cuenta"
        Label35.Text = "Descripción"
        Label34.Text = "Tipo"
        TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE
        TxtMoneda14.TxtMonedaDecimales = CANDECIMALESIMPORTE


        ComboBox1.Text = "Cuentas"
        txtFocus.Visible = False

        Panel1.Visible = False

        lineas()

        Label24.Visible = False
        cbTicket.Enabled = False

    End Sub

    ''' <summary>
    ''' Hides the labels that serve as separator lines; the first and last are marked as horizontal
    ''' lines.
    ''' </summary>
    Private Sub lineas()
        Label38.Visible = False 'linea horizontal
        Label41.Visible = False
        Label48.Visible = False
        Label49.Visible = False
        Label42.Visible = False
        Label43.Visible = False
        Label44.Visible = False
        Label45.Visible = False
        Label50.Visible = False
        Label51.Visible = False
        Label52.Visible = False
        Label53.Visible = False
        Label55.Visible = False
        Label47.Visible = False
        Label46.Visible = False
        Label54.Visible = False 'linea horizontal
    End Sub

    ''' <summary>
    ''' Sets the WinPopup1 title and message and turns on auto show, auto hide and its Gosth effect
    ''' at speed 25; how and when it appears is up to that control.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupGosth = True
        WinPopup1.WinPopupAutoHide = True

    End Sub
#End Region


#Region "Rutinas de Botones"

    ''' <summary>
    ''' Browsing state: navigation, search, new, modify and delete are enabled, while save and
    ''' cancel are disabled. DeshabilitarBotones sets every one of these buttons to the opposite
    ''' value.
    ''' </summary>
    Public Sub HabilitarBotones()

        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
        cmdBuscarX.Enabled = True
    End Sub

    ''' <summary>
    ''' Editing state: only save and cancel stay usable, so the user cannot move to another record
    ''' or start another action mid-edit.
    ''' </summary>
    Public Sub DeshabilitarBotones()

        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
        cmdBuscarX.Enabled = False
    End Sub

#End Region

#Region "Botones Globales de Filtro"

    ''' <summary>
    ''' Loads the records only while CargarDatos is True, then lowers the flag so repeated calls do
    ''' not query again.
    ''' </summary>
    Public Sub VerificarDatos()
        Dim FechaI As String
        Dim FechaL As String

        If CargarDatos Then
            ' ds must already reference a DataSet here, since calling Clear on Nothing throws. The
            ' old set is emptied before the variable is replaced by the query result.
            ds.Clear()

            ' The period start and end dates for the company EmpCodigo bound the query.
            FechaI = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
            FechaL = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)


            ' The multi-IVA query is used when LibroMultiIva is set, otherwise the multi-account
            ' one; either result is bound to the controls next.
            ds = If(LibroMultiIva, LibroVentasMC.DsRecorrerCodigoMIVA(EmpCodigo, FechaI, FechaL), LibroVentasMC.DsRecorrerCodigoMC(EmpCodigo, FechaI, FechaL))

            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
#End Region

End Class
