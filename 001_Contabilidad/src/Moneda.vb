' Maintains the currency records of the current company and their buy and sell quotations, in a
' Windows form that shows one record at a time. The list of currency codes is loaded into ds
' whenever the CargarDatos flag is set. Navigation moves the binding position over that list, and
' each move rebinds the detail boxes to a second single-record query keyed by the code shown. The
' caption of cmdGrabar also marks the edit mode: "&Grabar" inserts and "&Grabar Mod." modifies,
' and Grabar, Cancelar and Eliminar raise CargarDatos so the next VerificarDatos reloads. Window
' state and gradient colours are read from an XML settings file beside the executable on load and
' written back on closing.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports System.IO


''' <summary>
''' Inherits Form so that OnPaintBackground can be overridden to draw the gradient behind every
''' control.
''' </summary>
Public Class Moneda
    Inherits System.Windows.Forms.Form
#Region " Código generado por el Diseñador de Windows Forms "


    ''' <summary>
    ''' Helper used for colour components, the company decimals setting, code validation and lookup
    ''' rows; Buscar and AsignarEventos create their own local instances instead of using this one.
    ''' </summary>
    Private sentFuncion As New Funcion.Funcion
    ''' <summary>
    ''' Data access for currency rows: the list of codes, a single record by code, insert, modify
    ''' and delete.
    ''' </summary>
    Private sentMoneda As New SentMoneda.Moneda
    Private estado As Integer = 0
    ''' <summary>
    ''' 1 or 0, sent as the decimals flag on insert and modify; kept in step with CheckBox1 and with
    ''' the bound DECIMALES text in TextBox9.
    ''' </summary>
    Private decimales As Integer = 1
    ''' <summary>
    ''' Digit count for quotation amounts, fixed once in texto: CANDECIMALESIMPORTE when the company
    ''' uses decimals, otherwise 0.
    ''' </summary>
    Private canDecimales As Integer
    Private sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' When True, the next VerificarDatos reloads ds; it starts True so that the first load happens
    ''' during Moneda_Load.
    ''' </summary>
    Private CargarDatos As Boolean = True
    ''' <summary>
    ''' Currency codes used for navigation; its BindingContext position is the current record. Each
    ''' reload replaces the object rather than refilling it.
    ''' </summary>
    Private ds As New DataSet
    Private ds2 As New DataSet
    ''' <summary>
    ''' Detail of the one currency being shown, fetched again on every move or search.
    ''' </summary>
    Private DsMover As New DataSet
    ''' <summary>
    ''' 1 when the Si radio is checked at save time, else 0.
    ''' </summary>
    Private predeterminado As Integer
    ''' <summary>
    ''' Data access for the quotations of a currency: load, existence check by date, insert, modify
    ''' and delete.
    ''' </summary>
    Private sentCotizacion As New sentCotizacion.Cotizacion
    ''' <summary>
    ''' Names of the two gradient colours, written back to the settings file by Moneda_Closing.
    ''' </summary>
    Private color1 As String
    Private color2 As String
    Private da As SqlClient.SqlDataAdapter
    Private ser As New BD.ABD
    Private sql As String

#End Region

    ''' <summary>
    ''' Reads the settings XML beside the executable. The file needs a configuration element with a
    ''' Usuario child, and each add entry under it is matched by its key attribute. MonedaEstado "1"
    ''' maximizes the form and any other value leaves it normal. MonedaColor1 and MonedaColor2 set
    ''' the two gradient colours, and entries with other keys are ignored.
    ''' </summary>
    Public Sub Configuraciones()
        Dim thisExe As System.Reflection.Assembly
        Dim file As System.IO.FileInfo
        Dim CurrentDirectory As String

        thisExe = System.Reflection.Assembly.GetExecutingAssembly()
        CurrentDirectory = thisExe.Location
        CurrentDirectory = System.IO.Path.GetDirectoryName(thisExe.Location)
        file = New System.IO.FileInfo(CurrentDirectory & "\" & "ElriVo.xml")


        Dim doc As XmlDocument = New XmlDocument()
        doc.Load(file.FullName)

        Dim nodo As XmlNode
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "MonedaEstado" Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = "MonedaColor1" Then
                    ' ColorDesdeNombre reads a known colour name or a custom colour's hexadecimal
                    ' ARGB; any other name yields a colour whose ARGB components are all zero.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "MonedaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Gives each direct child of elControl the Escape-to-close key handler and sets its font and
    ''' fore colour by type. Input controls get size TAMANO1 and CONCOLOR1, labels and group boxes
    ''' TAMANO2 and CONCOLOR2, check boxes TAMANO1 and CONCOLOR4, buttons TAMANO3 and CONCOLOR3, and
    ''' each size is a quarter point larger. Only elControl.Controls is walked, so controls nested
    ''' inside a container are not reached.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim sentFuncion As New Funcion.Funcion
        Dim tam1, tam2, tam3, tam4 As Single
        tam1 = TAMANO1 + 0.25
        tam2 = TAMANO2 + 0.25
        tam3 = TAMANO3 + 0.25
        tam4 = TAMANO4 + 0.25

        For Each c As Control In elControl.Controls
            AddHandler c.KeyPress, AddressOf Salir
            ' GetType().Name compares the exact class name, so a derived control whose class has
            ' another name keeps its designer font and colour.
            If c.GetType().Name = "TextBox" Or c.GetType().Name = "RadioButton" _
                Or c.GetType.Name = "TxtConta" Or c.GetType().Name = "ComboBox" _
                Or c.GetType().Name = "TxtMoneda" Or c.GetType().Name = "DataGrid" Then
                c.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))
            End If
            If c.GetType().Name = "Label" Or c.GetType().Name = "GroupBox" Then
                c.Font = New Font("Microsoft Sans Serif", tam2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
            End If
            If c.GetType().Name = "CheckBox" Then
                c.Font = New Font("Microsoft Sans Serif", tam1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))
            End If
            If c.GetType().Name = "Button" Then
                c.Font = New Font("Microsoft Sans Serif", tam3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                c.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes the form on Escape; Keys.Escape has the same numeric value as the escape character,
    ''' so the character code can be compared with it directly.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Handlers and fonts come first, then Limpiar and texto set captions and
    ''' hide the unused boxes, Configuraciones applies the saved state and colours, and
    ''' VerificarDatos loads and binds the first currency because CargarDatos starts True. The
    ''' quotation grid starts hidden and the form opens in browse mode with Nuevo focused.
    ''' </summary>
    Private Sub Moneda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)

        Try
            Me.ResizeRedraw = True

        Catch exc As Exception
            MsgBox(exc.ToString, MsgBoxStyle.Exclamation)
        End Try

        Me.BackColor = System.Drawing.Color.FromArgb(CType(230, Byte), CType(230, Byte), CType(230, Byte))
        Me.Limpiar()
        Me.texto()
        Me.Configuraciones()
        Me.VerificarDatos()
        Me.dGCotizacion.Visible = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Releases the form's resources once it has closed; Moneda_Closing has already written the
    ''' settings by then.
    ''' </summary>
    Private Sub Moneda_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Dispose(True)
    End Sub


    ''' <summary>
    ''' Shows the text in the WinPopup1 popup, set to appear and fade out on its own. The string "0"
    ''' counts as no message and shows nothing.
    ''' </summary>
    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        'Metodo que se encarga de mostrar mensajes
        If mensaje_desplegar = "0" Then Exit Sub
        WinPopup1.WinPopupTitulo = "ElriVo Stock"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    ''' <summary>
    ''' Loads the currency codes of Principal.EmpCodigo and binds the current record, but only when
    ''' CargarDatos is set. It then clears the flag, so navigation keeps reusing the same ds and its
    ''' binding position. A reload assigns a new DataSet, which gets a new binding manager from the
    ''' BindingContext, so after a reload the first row is shown again.
    ''' </summary>
    Public Sub VerificarDatos()

        If CargarDatos Then
            ds.Clear()
            ds = sentMoneda.DsRecorrerCodigo(Principal.EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = 0
        End If
    End Sub
    ''' <summary>
    ''' Binds TextBox1 to CODMONEDA at the current position of ds, then uses that shown code to
    ''' fetch the single record into DsMover and binds the remaining boxes to it. Existing bindings
    ''' are cleared first because adding a second Text binding to the same box throws. Blanking
    ''' TextBox4 and TextBox9 fires their TextChanged handlers, which set Predeterminado to No and
    ''' decimales to 0 until the bound values arrive. For example, PRIORIDAD 1 and DECIMALES True
    ''' then check Si and CheckBox1.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        Me.TextBox4.Text = ""
        Me.TextBox9.Text = ""
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()

        Me.TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODMONEDA"))
        DsMover.Dispose()
        DsMover.Clear()
        ' Val turns an empty code, as when the list has no rows, into 0.
        DsMover = sentMoneda.DsRecorrerDescripcion(Val(Me.TextBox1.Text), Principal.EmpCodigo)
        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESMONEDA"))
        Me.TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.DECIMALES"))
        Me.TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.SIMBOLO"))
        ' Removes surrounding spaces from the values now shown in the boxes.
        Me.TextBox1.Text = Me.TextBox1.Text.Trim()
        Me.TextBox2.Text = Me.TextBox2.Text.Trim()
        Me.TextBox3.Text = Me.TextBox3.Text.Trim()
        Me.TextBox4.Text = Me.TextBox4.Text.Trim()
        Me.TextBox5.Text = Me.TextBox5.Text.Trim()

    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()

    End Sub

    ''' <summary>
    ''' Each move first checks for a pending reload, then shifts the position of ds. It rebinds
    ''' because the detail boxes read from DsMover rather than from ds, and it refreshes the
    ''' quotation grid. The binding manager keeps Position inside the rows, so Next on the last
    ''' record stays there.
    ''' </summary>
    Public Sub Siguiente()
        Dim moneda As BindingManagerBase

        VerificarDatos()
        ' The table name "Table" has to match the one in the binding paths of AsignarDataBinds, so
        ' that both use the same position.
        moneda = Me.BindingContext(ds, "Table")
        moneda.Position += 1
        AsignarDataBinds(ds)
        CargarGrilla()
    End Sub

    ''' <summary>
    ''' Mirror of Siguiente; Previous on the first record stays on it.
    ''' </summary>
    Public Sub Anterior()
        Dim moneda As BindingManagerBase
        VerificarDatos()
        moneda = Me.BindingContext(ds, "Table")
        moneda.Position -= 1
        AsignarDataBinds(ds)
        CargarGrilla()
    End Sub

    ''' <summary>
    ''' Moves to Count minus 1; with five codes that is position 4.
    ''' </summary>
    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
        CargarGrilla()
    End Sub

    ''' <summary>
    ''' Moves to the first code of the list.
    ''' </summary>
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
        CargarGrilla()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

#Region " Codigo del programador "

    ''' <summary>
    ''' Enters edit mode with blank boxes. The "&amp;Grabar" caption marks an insert, both for
    ''' Grabar and for the duplicate check in TextBox2_Validated.
    ''' </summary>
    Public Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        cmdGrabar.Text = "&Grabar"
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Edit mode on the record shown. The caption "&amp;Grabar Mod." makes Grabar modify, and
    ''' TextBox2 stays read-only so the currency number cannot change until Grabar or Cancelar
    ''' releases it.
    ''' </summary>
    Public Sub Modificar()
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.ReadOnly = True
        TextBox3.Focus()
    End Sub

    ''' <summary>
    ''' Saves according to the mode held in cmdGrabar's caption. The insert block leaves the caption
    ''' unchanged, so only one of the two blocks runs per call. A modify sends the shown code and
    ''' then restores the insert caption. Either way CargarDatos is raised so that the next
    ''' navigation reloads the list, and the form returns to browse mode.
    ''' </summary>
    Public Sub Grabar()

        If Si.Checked Then
            predeterminado = 1
        Else
            predeterminado = 0
        End If

        If Me.cmdGrabar.Text = "&Grabar" Then
            ' Insertar returns the new code, which is shown in TextBox1.
            Me.TextBox1.Text = sentMoneda.Insertar(1, Principal.UsuCodigo, Principal.EmpCodigo, TextBox2.Text, TextBox3.Text, predeterminado, decimales, TextBox5.Text)
            ' TextBox1 holds text, and the comparison with 0 converts it to a number: a returned
            ' code of 12 counts as saved, and 0 or less reports failure and clears the boxes.
            If Me.TextBox1.Text > 0 Then
                Mensaje("Registro grabado correctamente")
            Else
                Mensaje("El registro no se ha grabado")
                Limpiar()
            End If
        End If

        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            If sentMoneda.Modificar(Me.TextBox1.Text, Principal.UsuCodigo, Principal.EmpCodigo, TextBox2.Text, TextBox3.Text, predeterminado, decimales, TextBox5.Text) Then
                Mensaje("Registro modificado correctamente")
            Else
                Mensaje("Registro no se ha modificado")
            End If
            cmdGrabar.Text = "&Grabar"
        End If
        CargarDatos = True
        HabilitarBotones()
        TextBox2.ReadOnly = False
        CargarGrilla()
    End Sub

    ''' <summary>
    ''' Leaves edit mode without saving by forcing a reload, which rebinds the first currency and
    ''' discards whatever was typed.
    ''' </summary>
    Public Sub Cancelar()
        TextBox2.ReadOnly = False
        cmdGrabar.Text = "&Grabar"
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        CargarGrilla()
    End Sub

    ''' <summary>
    ''' Acts only when TextBox1 holds a numeric code, so nothing happens right after Limpiar or
    ''' Nuevo. A confirmation dialog names the currency. On Yes the record is deleted, the boxes are
    ''' cleared and the list is reloaded, so the first remaining currency is shown. The dialog is
    ''' disposed whether or not anything was deleted.
    ''' </summary>
    Public Sub Eliminar()

        If IsNumeric(Me.TextBox1.Text) Then

            Dim opcion As New frmMensaje
            opcion.lblMensaje.Text = "Desea eliminar la moneda " + TextBox3.Text + "?"
            opcion.ShowDialog()
            If opcion.DialogResult = DialogResult.Yes Then
                If sentMoneda.Eliminar(TextBox1.Text) Then
                    Me.Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                    CargarGrilla()
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
            opcion.Dispose()
        End If


    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    ''' <summary>
    ''' Fills the shared search fields with the currency table and column names and loads the
    ''' company's lookup rows into a BuscarCodigo dialog. On OK it shows the chosen code. Only the
    ''' detail boxes are rebound and the position in ds stays unchanged, so a later Next or Previous
    ''' moves from the record shown before the search.
    ''' </summary>
    Public Sub Buscar()
        Dim buscador As New BuscarCodigo
        Dim sentFuncion As New Funcion.Funcion


        CodigoBus = "CODMONEDA"
        DescripcionBus = "DESMONEDA"
        NumCodigoBus = "NUMMONEDA"
        NombreTablaBus = "MONEDA"

        buscador.Text = "Moneda"
        With buscador
            .Cargar_Datos( _
            sentFuncion.Buscar("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, 0, ""))
            buscador.ShowDialog()
            If buscador.DialogResult = DialogResult.OK Then
                Dim resultadoBusqueda As Parametros
                resultadoBusqueda = buscador.ResultadoBusqueda
                Me.TextBox1.Text = resultadoBusqueda.CodBuscar
                AsignarDataBindsBuscarCodigo(CLng(resultadoBusqueda.CodBuscar))
            End If


            buscador.Dispose()

        End With

    End Sub

    ''' <summary>
    ''' Works like AsignarDataBinds but is keyed by the chosen code. TextBox1 stays unbound and
    ''' keeps the text Buscar put there. Only TextBox4 is blanked first, so TextBox9's handler fires
    ''' only when the bound DECIMALES text differs from what it showed.
    ''' </summary>
    Private Sub AsignarDataBindsBuscarCodigo(ByVal parametro_busqueda As Long)

        Me.TextBox4.Text = ""
        Me.TextBox1.DataBindings.Clear()
        Me.TextBox2.DataBindings.Clear()
        Me.TextBox3.DataBindings.Clear()
        Me.TextBox4.DataBindings.Clear()
        Me.TextBox9.DataBindings.Clear()
        Me.TextBox5.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()

        DsMover = sentMoneda.DsRecorrerDescripcion(Val(parametro_busqueda), Principal.EmpCodigo)

        Me.TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMMONEDA"))
        Me.TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESMONEDA"))
        Me.TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))
        Me.TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.DECIMALES"))
        Me.TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.SIMBOLO"))
        Me.TextBox1.Text = Me.TextBox1.Text.Trim()
        Me.TextBox2.Text = Me.TextBox2.Text.Trim()
        Me.TextBox3.Text = Me.TextBox3.Text.Trim()
        Me.TextBox4.Text = Me.TextBox4.Text.Trim()
        Me.TextBox5.Text = Me.TextBox5.Text.Trim()
    End Sub

    ''' <summary>
    ''' Sets the captions and hides the priority and decimals boxes, which remain only as binding
    ''' targets that feed the radio buttons and CheckBox1. The quotation entry fields stay hidden
    ''' until NuevoCotizacion. It also fixes canDecimales, which is used by both amount boxes and by
    ''' the quotation query; a company without decimals gets 0 digits.
    ''' </summary>
    Public Sub texto()
        Me.TextBox4.Visible = False
        Me.TextBox9.Visible = False
        Me.Label1.Text = "Código"
        Me.Label2.Text = "Descripcion"
        Me.Label3.Text = "Predeterminado"
        Me.Label11.Text = "Decimales"
        Me.Label4.Text = "Simbolo"
        Me.CheckBox1.Text = "Maneja"
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        Me.cmdCancelar.Text = "&Cancelar"
        Me.cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        Me.cmdPrimero.Text = "&Primero"
        Me.cmdAnterior.Text = "&Anterior"
        Me.cmdSiguiente.Text = "&Siguiente"
        Me.cmdUltimo.Text = "&Ultimo"
        Me.Label5.Text = "Fecha"
        Me.Label5.TextAlign = ContentAlignment.MiddleCenter
        Me.Label6.Text = "Compra"
        Me.Label6.TextAlign = ContentAlignment.MiddleCenter
        Me.Label7.Text = "Venta"
        Me.Label7.TextAlign = ContentAlignment.MiddleCenter
        Me.Label5.Visible = False
        Me.Label6.Visible = False
        Me.Label7.Visible = False
        Me.TextBox6.Visible = False
        Me.TxtMoneda1.Visible = False
        Me.TxtMoneda2.Visible = False

        'carga la cantidad de decimales
        If sentFuncion.DecimalPrincipal(Principal.EmpCodigo) = True Then
            canDecimales = CInt(CANDECIMALESIMPORTE)
        Else
            canDecimales = 0
        End If
        Me.TxtMoneda1.TxtMonedaDecimales = canDecimales
        Me.TxtMoneda2.TxtMonedaDecimales = canDecimales
        Me.dGCotizacion.CaptionText = "Cotizaciones"
    End Sub

    ''' <summary>
    ''' Blanks the record and quotation boxes and hides TextBox1, which holds the internal code.
    ''' Blanking TextBox4 fires its TextChanged handler, which checks No, so a new currency defaults
    ''' to not predeterminado. TextBox9 is left alone, so decimales keeps its last value.
    ''' </summary>
    Public Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.TextBox2.Text = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""
        Me.TextBox1.Visible = 0
        estado = 1
    End Sub

    ''' <summary>
    ''' Enter moves along the entry order TextBox2, TextBox3, Si, No, CheckBox1, TextBox5 and then
    ''' Grabar. Keys.Enter equals the carriage-return character code, and a character with code 0
    ''' (Keys.None) is swallowed.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            TextBox3.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter passes from the description to the Si radio.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Si.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter passes to TextBox5; texto hides this box, so the handler acts only if it is shown
    ''' again.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            TextBox5.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter ends the chain: on Grabar in edit mode, or on Nuevo in browse mode, where Grabar is
    ''' disabled.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            If cmdGrabar.Enabled Then
                cmdGrabar.Focus()
            Else
                Me.cmdNuevo.Focus()
            End If
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the currency number in upper case.
    ''' </summary>
    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        Me.TextBox2.Text = Me.TextBox2.Text.ToUpper
    End Sub

    ''' <summary>
    ''' Upper-cases the description and returns focus to it while it is empty, so the user cannot
    ''' move on with a blank description.
    ''' </summary>
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave
        Me.TextBox3.Text = Me.TextBox3.Text.ToUpper
        If Me.TextBox3.Text.Length = 0 Then
            Mensaje("Descripcion no puede quedar en blanco")
            TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from the decimals check box to TextBox5.
    ''' </summary>
    Private Sub CheckBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CheckBox1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            TextBox5.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Repaints the gradient and records the colour names that Moneda_Closing writes to the
    ''' settings file.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Invalidate the form, so that the gradient paint
        ' event gets called
        Me.Refresh()
        ' Keep the names rather than the Color values, because Configuraciones reads them back
        ' through ColorDesdeNombre.
        color1 = Me.TopLeftColor.Color.Name
        color2 = Me.BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' in place of the plain BackColor.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim b As Brush

        Try
            ' Create a linear gradient brush, starting from the top left 
            ' colour, changing into the bottom right colour
            b = New LinearGradientBrush( _
     Me.ClientRectangle, _
     TopLeftColor.Color, _
     BottomRightColor.Color, _
     LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)

        Catch
            ' 0 Length Brush rectangle 
            ' Brush error - do nothing
        Finally
            ' Ensure the brush is disposed of, to avoid
            ' resource leaks
            If Not (b Is Nothing) _
            Then
                b.Dispose()
            End If
        End Try
    End Sub

    Private Sub BottomRightColor_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged
        Me.Refresh()
    End Sub

    Private Sub TopLeftColor_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Maps the bound PRIORIDAD text onto the radio pair. Val gives 0 for "0", empty or non-numeric
    ''' text, which checks No, and 1 checks Si. Any other number, such as 2, leaves the radios as
    ''' they were.
    ''' </summary>
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If Val(TextBox4.Text) = 0 Then
            No.Checked = True
        End If

        If Val(TextBox4.Text) = 1 Then
            Si.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' The bound DECIMALES value is shown as the text True or False, so only "True" (spaces
    ''' ignored) turns decimals on. "1" or an empty box sets decimales to 0 and unchecks CheckBox1.
    ''' </summary>
    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        If TextBox9.Text.Trim = "True" Then
            decimales = 1
            CheckBox1.Checked = True
        Else
            decimales = 0
            CheckBox1.Checked = False
        End If

    End Sub

#End Region

#Region "Procedimiento destinado a llenar la grilla"

    ''' <summary>
    ''' Queries the quotations of the shown code on every call, but fills the grid only when it is
    ''' visible and a code is shown. With rows, it applies DGStyle and moves the current cell to the
    ''' last returned row, row 2 of 3 for example. With no rows it clears styles and data, and in
    ''' both cases focus returns to Nuevo.
    ''' </summary>
    Private Sub CargarGrilla()
        Dim ds3 As New DataSet
        ds3 = sentCotizacion.CargarCotizacion(Principal.EmpCodigo, Val(TextBox1.Text), canDecimales)

        If dGCotizacion.Visible = True Then
            If TextBox1.Text <> "" Then
                If ds3.Tables("Table").Rows.Count <> 0 Then
                    DGStyle()
                    dGCotizacion.DataSource = ds3.Tables("Table")
                    Dim elRegistro As Integer
                    elRegistro = ds3.Tables("Table").Rows.Count - 1
                    Dim dgCell As New System.Windows.Forms.DataGridCell(elRegistro, 0)
                    dGCotizacion.CurrentCell = dgCell
                Else
                    dGCotizacion.TableStyles.Clear()
                    dGCotizacion.DataSource = Nothing
                End If
                Me.cmdNuevo.Focus()
            End If
        End If
    End Sub

#End Region

#Region "Botones de la grilla"

    '****************************************
    Public Sub Grilla()
        ' Toggles the quotation grid. Hiding it also hides the entry date and amount boxes with
        ' their labels, while showing it only loads the grid and leaves the entry boxes to
        ' NuevoCotizacion.
        If dGCotizacion.Visible Then
            dGCotizacion.Visible = False
            Me.TextBox6.Visible = False
            Me.TxtMoneda1.Visible = False
            Me.TxtMoneda2.Visible = False
            Label5.Visible = False
            Label6.Visible = False
            Label7.Visible = False
            Exit Sub
        End If
        dGCotizacion.Visible = True
        CargarGrilla()
    End Sub

    '*****************************************
#End Region

#Region " tabla en la grilla"

    ''' <summary>
    ''' Builds the grid's column layout. The table style's MappingName must equal the DataTable name
    ''' "Table" and each column's MappingName a column of the quotation query, or the grid falls
    ''' back to its default layout. The order date, purchase, sale is what dGCotizacion_MouseUp
    ''' reads as columns 0, 1 and 2.
    ''' </summary>
    Private Sub DGStyle()

        Dim ts As New DataGridTableStyle
        Dim cs As DataGridTextBoxColumn
        ts.MappingName = "Table"
        ts.AlternatingBackColor = Color.LightGray

        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "FechaMovimiento"
            .HeaderText = "Fecha"
            .Width = 90
        End With
        ts.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "FACTORCOBRO"
            .HeaderText = "Compra"
            .Width = 80
        End With
        ts.GridColumnStyles.Add(cs)

        cs = New DataGridTextBoxColumn
        With cs
            .MappingName = "FACTORVENTA"
            .HeaderText = "Venta"
            .Width = 80
        End With

        ts.GridColumnStyles.Add(cs)

        ts.SelectionBackColor = Color.PaleTurquoise
        Me.dGCotizacion.TableStyles.Clear()
        Me.dGCotizacion.TableStyles.Add(ts)
        Me.dGCotizacion.ReadOnly = True


    End Sub

#End Region

#Region "datos de fecha"
    ''' <summary>
    ''' Returns today's date as a two-digit day, a two-digit month and a four-digit year joined by
    ''' slashes, the form used in the quotation date box.
    ''' </summary>
    Private Function funFecha() As String
        Dim Dia As String
        Dim Mes As String
        Dim Ano As String
        Dim Cad As String
        Dia = Format(Now, "dd")
        Mes = Format(Now, "MM")
        Ano = Format(Now, "yyyy")
        Cad = Dia + "/" + Mes + "/" + Ano
        Return Cad
    End Function
#End Region

#Region "TextBox de la grilla"

    ''' <summary>
    ''' Enter on the sale amount moves to the quotation save button.
    ''' </summary>
    Private Sub txtmoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.cmdGrabarCoti.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Requires text that IsDate accepts, reporting the problem and returning focus otherwise.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not IsDate(Me.TextBox6.Text) Then
            Mensaje("No ha ingresado una fecha válida")
            Me.TextBox6.Focus()
        End If
    End Sub

#End Region

#Region "Cotizaciones"

    ''' <summary>
    ''' Checks that a date is present and that both amounts are numeric, stopping at the first
    ''' failure with focus on that box. An existing quotation for the same date, currency and
    ''' company is modified; otherwise a new one is inserted. Both calls pass the sale box's
    ''' TxtMonedaBase before the purchase box's. The grid reloads only on success.
    ''' </summary>
    Public Sub GrabarCotizacion() 'graba la cotización. Si en caso está actualizado, lo actualiza
        If Me.TextBox6.Text = "" Then
            Mensaje("No se ha cargado una fecha válida")
            Me.TextBox6.Focus()
            Exit Sub
        End If

        If Not IsNumeric(Me.TxtMoneda1.Text) Then
            Mensaje("No se ha cargado un Valor de Compra  válida")
            Me.TxtMoneda1.Focus()
            Exit Sub
        End If


        If Not IsNumeric(Me.TxtMoneda2.Text) Then
            Mensaje("No se ha cargado un Valor de Venta  válida")
            Me.TxtMoneda2.Focus()
            Exit Sub
        End If

        If sentCotizacion.ExisteCotizacionDeHoy(Me.TextBox6.Text, Me.TextBox1.Text, Principal.EmpCodigo) Then
            If sentCotizacion.Modificar(Me.TextBox6.Text, Me.TextBox1.Text, Principal.UsuCodigo, Principal.EmpCodigo, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda1.TxtMonedaBase) Then
                Mensaje("Se ha modificado correctamente la cotización")
                CargarGrilla()
            Else
                Mensaje("Ha ocurrido un error al tratar de modificar la cotización")
            End If
        Else
            If sentCotizacion.Insertar(Me.TextBox6.Text, Me.TextBox1.Text, Principal.UsuCodigo, Principal.EmpCodigo, Me.TxtMoneda2.TxtMonedaBase, Me.TxtMoneda1.TxtMonedaBase) Then
                Mensaje("Se ha guardado correctamente la cotización")
                CargarGrilla()
            Else
                Mensaje("Ha ocurrido un error al tratar de guardar la cotización")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the quotation entry boxes, cleared, with today's date already filled in by funFecha.
    ''' </summary>
    Public Sub NuevoCotizacion()
        Me.TextBox6.Text = ""
        Me.TxtMoneda1.Text = ""
        Me.TxtMoneda2.Text = ""

        Me.Label5.Visible = True
        Me.Label6.Visible = True
        Me.Label7.Visible = True
        Me.TextBox6.Visible = True
        Me.TxtMoneda1.Visible = True
        Me.TxtMoneda2.Visible = True

        Me.TextBox6.Text = funFecha()
        Me.TextBox6.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, then checks inside the Yes branch that a quotation date and a
    ''' currency code are present. The quotation is identified by date, code and company. The dialog
    ''' is disposed on each exit path.
    ''' </summary>
    Public Sub EliminarCotizacion()

        Dim opcion As New frmMensaje
        opcion.lblMensaje.Text = "Desea eliminar la cotización de la moneda " + TextBox3.Text + "  y con fecha " + TextBox6.Text + "?"
        opcion.ShowDialog()
        If opcion.DialogResult = DialogResult.Yes Then
            If Me.TextBox6.Text = "" Then
                Mensaje("No ha elegido una cotización a eliminar")
                opcion.Dispose()
                Exit Sub
            End If

            If Me.TextBox1.Text = "" Then
                Mensaje("No ha seleccionado una moneda válida")
                opcion.Dispose()
                Exit Sub
            End If

            If sentCotizacion.Eliminar(Me.TextBox6.Text, Me.TextBox1.Text, Principal.EmpCodigo) Then
                Mensaje("La cotización se ha eliminado")
                CargarGrilla()
            Else
                Mensaje("Ha ocurrido un problema al eliminar la cotización")
            End If
        End If
        opcion.Dispose()
    End Sub


    Private Sub cmdEliminarCoti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEliminarCoti.Click
        EliminarCotizacion()
    End Sub

    Private Sub cmdGrilla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrilla.Click
        Grilla()
    End Sub

    Private Sub cmdNuevoCoti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNuevoCoti.Click
        NuevoCotizacion()
    End Sub

    Private Sub cmdGrabarCoti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGrabarCoti.Click
        GrabarCotizacion()
    End Sub

    ''' <summary>
    ''' Key code 42 replaces the text with today's date and is marked handled, so the character
    ''' itself is not typed. Enter moves on to the purchase amount.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        'ingresa la fecha del sistema
        If KeyAscii = 42 Then
            Me.TextBox6.Text = funFecha()
            e.Handled = True
        End If

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.TxtMoneda1.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from the purchase amount to the sale amount.
    ''' </summary>
    Private Sub txtmoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            Me.TxtMoneda2.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked row's date, purchase and sale values into the entry boxes, so
    ''' GrabarCotizacion or EliminarCotizacion act on that quotation. A click outside any row gives
    ''' a HitTest row of -1, the Item read throws, and the empty Catch leaves the boxes as they
    ''' were.
    ''' </summary>
    Private Sub dGCotizacion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dGCotizacion.MouseUp

        Try
            Dim grid As DataGrid = CType(sender, DataGrid)
            Dim hti As DataGrid.HitTestInfo
            hti = grid.HitTest(e.X, e.Y)
            Me.TextBox6.Text = Me.dGCotizacion.Item(hti.Row, 0)
            Me.TxtMoneda1.Text = Me.dGCotizacion.Item(hti.Row, 1) 'Valor de compra
            Me.TxtMoneda1.TextoSQL(Me.TxtMoneda1.Text)
            Me.TxtMoneda2.Text = Me.dGCotizacion.Item(hti.Row, 2) 'Valor de venta
            Me.TxtMoneda2.TextoSQL(Me.TxtMoneda2.Text)
            dGCotizacion.Select(hti.Row)
            ' Next is enabled only while no currency is being edited.
            Me.cmdSiguiente.Enabled = Not Me.cmdGrabar.Enabled

        Catch
            'hubo error
        Finally
        End Try

    End Sub

#End Region

#Region " Habilita / Deshabilita Botones"
    ''' <summary>
    ''' Browse mode: navigation and record actions are on, Grabar and Cancelar are off.
    ''' TextBox2_Validated and TextBox5's Enter handler read cmdGrabar.Enabled to tell this mode
    ''' from edit mode.
    ''' </summary>
    Public Sub HabilitarBotones()
        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True
    End Sub
    ''' <summary>
    ''' Exact opposite of HabilitarBotones: only Grabar and Cancelar are enabled, so the user cannot
    ''' navigate away from an unsaved record.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False
    End Sub
#End Region

    ''' <summary>
    ''' Writes the current window state ("1" when maximized, "0" otherwise) and the colour names
    ''' last stored by ColorChanged into the matching add entries of the settings file, then saves
    ''' it. Only existing keys are updated; none are created.
    ''' </summary>
    Private Sub Moneda_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim thisExe As System.Reflection.Assembly
        Dim file As System.IO.FileInfo
        Dim CurrentDirectory As String

        thisExe = System.Reflection.Assembly.GetExecutingAssembly()
        CurrentDirectory = thisExe.Location
        CurrentDirectory = System.IO.Path.GetDirectoryName(thisExe.Location)
        file = New System.IO.FileInfo(CurrentDirectory & "\" & "ElriVo.xml")


        Dim doc As XmlDocument = New XmlDocument()
        doc.Load(file.FullName)

        Dim nodo As XmlNode
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = "MonedaEstado" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "MonedaColor1" Then
                    nodo.Attributes.GetNamedItem("value").Value = (Me.color1)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = "MonedaColor2" Then
                    nodo.Attributes.GetNamedItem("value").Value = (Me.color2)
                End If
            End If
        Next
        doc.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' In insert mode only, it upper-cases the typed number and asks Validar_Tabla for a CODMONEDA
    ''' with that NUMMONEDA in the company. A result of 0 means the number is free; any other result
    ''' clears the boxes and returns focus. For an empty box it tries to move focus to Cancelar, and
    ''' the missing code is reported only when Focus returns False because Cancelar is disabled, as
    ''' in browse mode.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        Dim num_moneda As Long
        If TextBox2.Text <> "" Then
            If cmdGrabar.Enabled And cmdGrabar.Text = "&Grabar" Then
                TextBox2.Text = TextBox2.Text.ToUpper
                num_moneda = sentFuncion.Validar_Tabla("CODMONEDA", "MONEDA", "NUMMONEDA", TextBox2.Text, Principal.EmpCodigo)

                If num_moneda = 0 Then 'No existe
                    Mensaje("Código Nuevo!!!")
                    TextBox4.Focus()
                Else
                    Mensaje("Código Existe..!!!")
                    Limpiar()
                    TextBox2.Focus()
                End If
            End If
        Else
            If cmdCancelar.Focus() = False Then
                Mensaje("Debe de cargar un código")
                TextBox2.Focus()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Enter moves from No to the decimals check box.
    ''' </summary>
    Private Sub No_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles No.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            CheckBox1.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from Si to No.
    ''' </summary>
    Private Sub Si_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            No.Focus()
        End If

        If KeyAscii = System.Windows.Forms.Keys.None Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Keeps decimales in step with the check box, whether the user clicks it or TextBox9's handler
    ''' sets it.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            decimales = 1
        Else
            decimales = 0
        End If
    End Sub

#Region "Teclas de Comando"

    ''' <summary>
    ''' The Up and Down arrows walk the same order as Enter.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.TextBox2.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Si.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up from the first box wraps around to TextBox5.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.TextBox5.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TextBox3.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Arrows from the hidden priority box lead to CheckBox1 and TextBox2.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.CheckBox1.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TextBox2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up returns to No, and Down goes on to the symbol box.
    ''' </summary>
    Private Sub CheckBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CheckBox1.KeyDown
        If e.KeyCode = Keys.Up Then
            No.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TextBox5.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up returns to the description, and Down goes to No.
    ''' </summary>
    Private Sub Si_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Si.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.TextBox3.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.No.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up returns to Si, and Down goes to the decimals check box.
    ''' </summary>
    Private Sub No_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles No.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.Si.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.CheckBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Down from the last box wraps around to TextBox2.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.CheckBox1.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TextBox2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The three quotation boxes form their own ring: date, purchase, sale.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.TxtMoneda2.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TxtMoneda1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Up goes to the date, and Down to the sale amount.
    ''' </summary>
    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.TextBox6.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TxtMoneda2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Down from the sale amount wraps back to the date.
    ''' </summary>
    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        If e.KeyCode = Keys.Up Then
            Me.TxtMoneda1.Focus()
        End If
        If e.KeyCode = Keys.Down Then
            Me.TextBox6.Focus()
        End If
    End Sub

#End Region

End Class
