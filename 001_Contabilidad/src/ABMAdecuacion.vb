' Maintains a table of adecuación records (create, modify, delete, search and browse) and a grid
' of per-column descriptions for the selected record, doing all data access through the
' sentAdecuacion object. On load, controls are styled, the record list is fetched into ds and the
' first record is shown, then window state and gradient colours are read from an XML file beside
' the executable; closing writes them back. The CargarDatos flag marks ds as stale: saving,
' cancelling, deleting and searching set it, and every navigation call reloads through
' VerificarDatos before moving. HabilitarBotones and DeshabilitarBotones switch between browsing
' and editing, and the caption of cmdGrabar decides whether Grabar inserts or updates.
Imports System.Reflection
Imports System.Xml
Imports System.IO
Imports sentAdecuacion.Adecuacion

Public Class ABMAdecuacion
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim sentAdecuacion As New sentAdecuacion.Adecuacion()
    ''' <summary>
    ''' Holds the column descriptions shown in DataGrid1 and edited through TextBox4; GrabarColumnas
    ''' sends this whole table to ModificarColumnas.
    ''' </summary>
    Dim Adecuacion As New System.Data.DataTable("Adecuacion")
    Private myDataSet = New DataSet("myDataSet")
    ''' <summary>
    ''' Row index in Adecuacion picked by clicking the grid; -1 means no row is picked, and
    ''' MakeDataSet resets it to -1 after writing to that row.
    ''' </summary>
    Dim Linea As Decimal = -1
    Dim cnn As New SqlClient.SqlConnection
    Dim sentSistema As New Funcion.Sistema()
    ''' <summary>
    ''' True means ds must be refetched before the next navigation; it starts True so the
    ''' VerificarDatos call in Load does the first fetch.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' ds is the list of record codes browsed through BindingContext(ds, "Table"); DsMover holds
    ''' the description and column count fetched for the code currently shown.
    ''' </summary>
    Dim ds As New DataSet, DsMover As New DataSet
    ''' <summary>
    ''' Set only in ColorChanged and written to the XML file when the form closes.
    ''' </summary>
    Dim Color1, Color2 As String

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        ' Colour names, not ARGB values, are kept; Configuraciones turns them back into colours
        ' with ColorDesdeNombre.
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient between the two colour pickers;
    ''' painting errors are swallowed and the brush is still disposed in Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As System.Drawing.Brush = Nothing
        Try
            myBrush = New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not (myBrush Is Nothing) Then
                myBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Repaints on resize so the gradient is recomputed for the new client rectangle.
    ''' </summary>
    Private Sub ABMAdecuacion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Shows the text in the WinPopup1 popup, which appears on its own and fades out.
    ''' </summary>
    Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupGosth = True
        WinPopup1.WinPopupAutoHide = True
    End Sub

    ''' <summary>
    ''' TextBox1 holds the record code that Grabar, Eliminar and CargarColumnas read; it is only
    ''' hidden here, not removed, so clearing it leaves those calls with an empty code that Val
    ''' turns into 0.
    ''' </summary>
    Sub Limpiar()
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox4.Text = ""
        NumericUpDown1.Value = 1
        Label1.Visible = False
        TextBox1.Visible = False

    End Sub

    ''' <summary>
    ''' The ampersand in each caption makes the next letter an Alt-key shortcut for that button.
    ''' </summary>
    Sub Texto()

        Label1.Text = "Código Oculto"
        Label1.TextAlign = ContentAlignment.MiddleRight
        Label2.Text = "Descripción"
        Label2.TextAlign = ContentAlignment.MiddleRight
        Label3.Text = "Columnas"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

    End Sub

    ''' <summary>
    ''' Browsing mode: everything but Grabar and Cancelar is enabled, the exact opposite of
    ''' DeshabilitarBotones.
    ''' </summary>
    Sub HabilitarBotones()

        Me.cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub

    ''' <summary>
    ''' Editing mode: only Grabar and Cancelar stay enabled, so the user cannot navigate or search
    ''' away from an unsaved edit.
    ''' </summary>
    Sub DeshabilitarBotones()

        Me.cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub

    ''' <summary>
    ''' Stores the window state ("1" maximized, "0" otherwise) and both colours in ElriVo.xml next
    ''' to the executable. Existing add entries are only updated, never created.
    ''' </summary>
    Private Sub ABMAdecuacion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim exe As Assembly
        exe = Assembly.GetExecutingAssembly
        Dim ruta As String
        Dim NombreRuta As String
        ruta = exe.Location
        NombreRuta = ruta
        NombreRuta = Path.GetDirectoryName(ruta)
        Dim miXML As New FileInfo(NombreRuta & "\ElriVo.xml")
        Dim document As New XmlDocument()
        document.Load(miXML.FullName)
        Dim Nodo As XmlNode
        ' Walks the children of configuration/Usuario; nodes that are not add elements are
        ' skipped, and each add is matched on its key attribute.
        For Each Nodo In document("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "Adecuacion" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else : Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "AdecuacionColor1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "AdecuacionColor2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        document.Save(miXML.FullName)
    End Sub
    ''' <summary>
    ''' Reverse of the Closing handler: reads the same three keys, where value "1" maximizes the
    ''' form and any other value restores it to normal. Called last in Load, so saved settings
    ''' override the designer's colours and window state.
    ''' </summary>
    Public Sub Configuraciones()
        Dim exe As Assembly
        exe = Assembly.GetExecutingAssembly
        Dim ruta As String
        Dim NombreRuta As String
        ruta = exe.Location
        NombreRuta = ruta
        NombreRuta = Path.GetDirectoryName(ruta)
        Dim miXML As New FileInfo(NombreRuta & "\ElriVo.xml")
        Dim document As New XmlDocument()
        document.Load(miXML.FullName)
        Dim Nodo As XmlNode
        For Each Nodo In document("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = "Adecuacion" Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else : Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "AdecuacionColor1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = "AdecuacionColor2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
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

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' Walks only the direct children of elControl, so controls inside containers are neither
    ''' styled nor hooked. Each child gets Salir on KeyPress, so Esc closes the form from any of
    ''' them. Styling matches the exact runtime type name; font size is the matching TAMANO value
    ''' plus 0.25 points (TAMANO1 of 8 gives 8.25 pt), and colour comes from a CONCOLOR value split
    ''' into red, green and blue by sentFuncion.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Windows.Forms.Control)

        Dim sentFuncion As New Funcion.Funcion
        Dim tipoLetra1 As Single = TAMANO1 + 0.25
        Dim tipoLetra2 As Single = TAMANO2 + 0.25
        Dim tipoLetra3 As Single = TAMANO3 + 0.25
        Dim tipoLetra4 As Single = TAMANO4 + 0.25
        Dim Control As Windows.Forms.Control
        For Each Control In elControl.Controls
            AddHandler Control.KeyPress, AddressOf Salir
            If Control.GetType.Name = "TextBox" Or Control.GetType.Name = "RadioButton" Or Control.GetType.Name = "TxtConta" Or Control.GetType.Name = "ComboBox" Then
                Control.Font = New Font("Microsoft Sans Serif", tipoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR1), sentFuncion.ColorGreen(CONCOLOR1), sentFuncion.ColorBlue(CONCOLOR1))

            End If
            If Control.GetType.Name = "Label" Or Control.GetType.Name = "GroupBox" Then
                Control.Font = New Font("Microsoft Sans Serif", tipoLetra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR2), sentFuncion.ColorGreen(CONCOLOR2), sentFuncion.ColorBlue(CONCOLOR2))
            End If
            If Control.GetType.Name = "CheckBox" Then
                Control.Font = New Font("Microsoft Sans Serif", tipoLetra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR4), sentFuncion.ColorGreen(CONCOLOR4), sentFuncion.ColorBlue(CONCOLOR4))

            End If
            If Control.GetType.Name = "Button" Then
                Control.Font = New Font("Microsoft Sans Serif", tipoLetra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                Control.ForeColor = Color.FromArgb(sentFuncion.ColorRed(CONCOLOR3), sentFuncion.ColorGreen(CONCOLOR3), sentFuncion.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        ' ASCII 27 is the Escape key.
        If KeyAscii = 27 Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' VerificarDatos runs before Configuraciones, so the first record is already bound when the
    ''' saved window state and colours are applied.
    ''' </summary>
    Private Sub ABMAdecuacion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        HabilitarBotones()
        VerificarDatos()
        Configuraciones()
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Bindings are cleared so typing the new record does not write into ds or DsMover. TextBox1 is
    ''' set to "0" after Limpiar empties it, and the cmdGrabar caption stays "&amp;Grabar", so the
    ''' next Grabar inserts.
    ''' </summary>
    Public Sub Nuevo()
        Try
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            NumericUpDown1.DataBindings.Clear()

            Limpiar()
            TextBox1.Text = "0"
            TextBox2.Focus()
            DeshabilitarBotones()
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Only the caption change matters here: "&amp;Grabar Mod." is what routes the next Grabar into
    ''' the update branch instead of the insert.
    ''' </summary>
    Public Sub Modificar()
        Try
            TextBox2.Focus()
            DeshabilitarBotones()
            Me.cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' The cmdGrabar caption picks the branch. An insert leaves the caption unchanged, so the
    ''' update check that follows is skipped; an update resets the caption afterwards. Setting
    ''' CargarDatos makes the next navigation refetch ds, so a new or changed record appears in the
    ''' list.
    ''' </summary>
    Public Sub Grabar()
        If Me.cmdGrabar.Text = "&Grabar" Then
            ' Insertar returns the new code, which is stored in TextBox1; the following comparison
            ' converts that text to a number, and any value of 0 or below is treated as a failed
            ' insert.
            TextBox1.Text = Me.sentAdecuacion.Insertar(TextBox2.Text.Trim, Convert.ToInt32(NumericUpDown1.Value), Principal.UsuCodigo, Principal.EmpCodigo)
            If TextBox1.Text > 0 Then
                Mensaje("Registro grabado correctamente")
            Else
                Mensaje("El registro no se ha grabado")
                Limpiar()
            End If
        End If

        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            If Me.sentAdecuacion.Modificar(TextBox1.Text.Trim, TextBox2.Text.Trim, Convert.ToInt32(NumericUpDown1.Value), Principal.UsuCodigo, Principal.EmpCodigo) Then
                Mensaje("Registro modificado correctamente")
            Else
                Mensaje("Registro no se ha modificado")
            End If
            Me.cmdGrabar.Text = "&Grabar"
        End If
        CargarDatos = True
        HabilitarBotones()
        TextBox2.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Resets the caption so the next Grabar inserts, clears the fields and marks ds for reloading.
    ''' </summary>
    Public Sub Cancelar()
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        End If
        HabilitarBotones()
        Limpiar()
        CargarDatos = True
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation through frmMensaje; a False result from Eliminar shows the message
    ''' about protecting related data.
    ''' </summary>
    Public Sub Eliminar()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el Tipo de Informe " & TextBox2.Text.Trim & "  de la Adecuación Fiscal?"
        frmM.ShowDialog()
        If frmM.DialogResult = DialogResult.Yes Then

            If Me.sentAdecuacion.Eliminar(CInt(Val(TextBox1.Text.Trim))) Then
                CargarDatos = True
                Limpiar()
                Mensaje("Registro eliminado correctamente")
            Else
                Mensaje("El registro no se ha eliminado para proteger datos relacionados")
            End If
        End If
        frmM.Dispose()

    End Sub
    ''' <summary>
    ''' Lists the distinct codes of the current company, ordered by description, in the search form.
    ''' On OK the chosen code goes into TextBox1 and its description and column count are loaded
    ''' through AsignarDataBindsBuscar.
    ''' </summary>
    Public Sub Buscar()

        Dim frmB As New Contabilidad.Buscar
        Dim sentFuncion As New Funcion.Funcion

        frmB.Text = "Adecuación"
        Dim Sql As String
        Sql = "SELECT distinct(CodAdecuacion) as Codigo, CodAdecuacion as NumCodigo, DesAdecuacion AS Descripcion FROM Adecuacion " & _
                                       " WHERE CODEMPRESA = " & EmpCodigo & _
                                       " ORDER BY  DesAdecuacion"
        With frmB
            .Cargar_Datos(sentFuncion.Buscar("distinct(CodAdecuacion)", "distinct(CodAdecuacion)", "DesAdecuacion", "Adecuacion", EmpCodigo, 0, Sql))
            .ShowDialog()
            If .DialogResult = DialogResult.OK Then
                Dim resultado As Parametros
                resultado = .ResultadoBusqueda
                TextBox1.Text = resultado.CodBuscar
                AsignarDataBindsBuscar(resultado.CodBuscar)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' VerificarDatos first refetches ds if it is stale; CurrencyManager keeps Position within 0 to
    ''' Count - 1, so Siguiente on the last record stays there.
    ''' </summary>
    Public Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Anterior()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub

    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub

    ''' <summary>
    ''' The refetch replaces ds with a new DataSet, which gets a fresh binding manager at position
    ''' 0. For example, Siguiente right after a save reloads the list, starts at 0 and moves to 1,
    ''' the second record, whatever was shown before.
    ''' </summary>
    Public Sub VerificarDatos()
        If (CargarDatos) Then
            ds.Clear()
            ds = sentAdecuacion.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Binding TextBox1 to ds copies the code at the current position into it. That code is used to
    ''' fetch DsMover, whose bindings copy the description and column count into TextBox2 and
    ''' NumericUpDown1. All bindings are then cleared: the controls keep their values, edits no
    ''' longer flow back into the datasets, and the next call can add bindings again without a
    ''' duplicate-binding error.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)

        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        NumericUpDown1.DataBindings.Clear()

        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CodAdecuacion"))
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentAdecuacion.DsRecorrerDescripcion(CLng(Val(TextBox1.Text.Trim)))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.DesAdecuacion"))
        NumericUpDown1.DataBindings.Add(New Binding("Text", DsMover, "Table.ColAdecuacion"))
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        NumericUpDown1.DataBindings.Clear()

    End Sub

    ''' <summary>
    ''' Same loading as AsignarDataBinds, but the code comes from the search rather than from ds.
    ''' CargarDatos is set so the next navigation reloads the list and starts again from its first
    ''' record.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        NumericUpDown1.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentAdecuacion.DsRecorrerDescripcion(CLng(Val(parametro_busqueda)))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.DesAdecuacion"))
        NumericUpDown1.DataBindings.Add(New Binding("Text", DsMover, "Table.ColAdecuacion"))
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        NumericUpDown1.DataBindings.Clear()
        CargarDatos = True
    End Sub

    ''' <summary>
    ''' Allows only letters (including ñ and accented vowels), digits, space, / &amp; # @, Backspace
    ''' (8) and Enter (13). Any other key, for example %, gives InStr 0, is zeroed and marked
    ''' Handled so it never reaches the box. Enter moves focus to NumericUpDown1.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        Dim Permitidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                NumericUpDown1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Allows only digits, Backspace and Enter. Enter goes to cmdGrabar while editing and to
    ''' cmdNuevo while browsing.
    ''' </summary>
    Private Sub NumericUpDown1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NumericUpDown1.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        Dim Permitidos As Object = "0123456789" & Chr(8) & Chr(13)
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If Me.cmdGrabar.Enabled Then
                    Me.cmdGrabar.Focus()
                Else
                    Me.cmdNuevo.Focus()
                End If

            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                NumericUpDown1.Focus()
            Case Keys.Down
                NumericUpDown1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' The two buttons swap on hover: cmdPlan1 is shown at rest, moving over it reveals cmdPlan2,
    ''' which takes the click, and leaving cmdPlan2 swaps them back.
    ''' </summary>
    Private Sub cmdplan1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlan1.MouseMove
        Me.cmdPlan1.Visible = False
        Me.cmdPlan2.Visible = True
    End Sub

    Private Sub cmdplan2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPlan2.MouseLeave
        Me.cmdPlan1.Visible = True
        Me.cmdPlan2.Visible = False
    End Sub

    Private Sub cmdPlan2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlan2.Click
        ' Loads columns only for a saved record. AndAlso stops an empty TextBox1 from reaching the
        ' numeric comparison, and "0" marks an unsaved new record.
        If TextBox1.Text <> "" AndAlso TextBox1.Text <> 0 Then
            CargarColumnas()
        End If

    End Sub
    ''' <summary>
    ''' The table name "Adecuacion" must match the key checked in myDataSet and the MappingName in
    ''' MakeDataStyle.
    ''' </summary>
    Private Sub MakeTable()
        Adecuacion = New DataTable("Adecuacion")
        Dim column As System.Data.DataColumn = New DataColumn("Descripcion", GetType(System.String))
        Adecuacion.Columns.Add(column)
    End Sub
    ''' <summary>
    ''' Writes TextBox4 into the row picked in the grid, then resets Linea. For example, clicking
    ''' row 2 sets Linea to 2, Enter stores the text in Rows(2), and a second Enter without a new
    ''' click does nothing.
    ''' </summary>
    Private Sub MakeDataSet()
        If Linea >= 0 Then
            Adecuacion.Rows(Linea)("Descripcion") = TextBox4.Text.Trim
            Linea = -1
        End If
    End Sub
    ''' <summary>
    ''' The grid uses the style only because MappingName equals the DataTable's name. The grid is
    ''' read-only, so descriptions are edited through TextBox4.
    ''' </summary>
    Private Sub MakeDataStyle()
        Dim myGridStyle As New DataGridTableStyle
        myGridStyle.MappingName = "Adecuacion"
        myGridStyle.AlternatingBackColor = Color.LightGray

        Dim myColStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn
        myColStyle = New DataGridTextBoxColumn
        myColStyle.MappingName = "Descripcion"
        myColStyle.HeaderText = "Descripción"
        myColStyle.Width = 185
        myGridStyle.GridColumnStyles.Add(myColStyle)

        myGridStyle.SelectionBackColor = Color.PaleTurquoise

        DataGrid1.ReadOnly = True
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(myGridStyle)
    End Sub
    ''' <summary>
    ''' Linea is set before the cell is read. A click outside the rows gives row -1, so Linea
    ''' becomes -1 and MakeDataSet ignores Enter; reading the cell then throws and the Catch
    ''' swallows it.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        Try
            Dim myDataGrid As System.Windows.Forms.DataGrid = CType(sender, System.Windows.Forms.DataGrid)
            Dim myHitTestInfo As DataGrid.HitTestInfo = myDataGrid.HitTest(e.X, e.Y)
            Dim i As Integer = myHitTestInfo.Row

            Linea = i
            TextBox4.Text = Me.DataGrid1.Item(myHitTestInfo.Row, 0)
            DataGrid1.Select(i)
            TextBox4.Focus()
        Catch
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The table is created and added to myDataSet only once, and its rows are cleared on every
    ''' call. Each reader record appends one row, and mycount - 1 is the index of that new row.
    ''' Reader errors are swallowed and keep the rows loaded so far, while Finally still styles and
    ''' binds the grid.
    ''' </summary>
    Sub CargarColumnas()
        Try
            Dim i As Long = 0
            Dim mycount = 0
            If myDataSet.Tables.Contains("Adecuacion") = False Then
                MakeTable()
                myDataSet.Tables.Add(Adecuacion)
            End If
            Adecuacion.Rows.Clear()
            Try
                Dim lector As SqlClient.SqlDataReader = sentAdecuacion.DesColumnas(TextBox1.Text)
                While lector.Read
                    mycount = Adecuacion.Rows.Count + 1
                    Dim myRowData = Adecuacion.NewRow()
                    Adecuacion.Rows.Add(myRowData)
                    Adecuacion.Rows(mycount - 1)("Descripcion") = lector.Item("Descripcion")
                    i = i + 1
                End While
                lector.Close()
            Catch ex As Exception
            End Try

        Finally
            MakeDataStyle()
            DataGrid1.DataSource = myDataSet.tables("Adecuacion")

        End Try

    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    ''' <summary>
    ''' Same character filter as TextBox2. Enter commits the text to the grid row picked last and
    ''' empties the box for the next edit.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CType(Asc(e.KeyChar), Short)
        Dim Permitidos As Object = "abcdefghijklmnñopqrstuvwxyzABCDEFGHIJKLMNÑOPQRSTUVWXYZáéíóúÁÉÍÓÚ/&#@0123456789" & Chr(8) & Chr(13) & " "
        If InStr(Permitidos, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                MakeDataSet()
                TextBox4.Text = ""
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub CmdGrabar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGrabar1.Click
        GrabarColumnas()
    End Sub
    ''' <summary>
    ''' Grid edits only change the in-memory table; this sends the whole table with the record code,
    ''' user and company to ModificarColumnas after confirmation, and the Boolean result picks the
    ''' message.
    ''' </summary>
    Public Sub GrabarColumnas()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea grabar las descripciones de las comlumnas?"
        frmM.ShowDialog()
        If frmM.DialogResult = DialogResult.Yes Then

            If Me.sentAdecuacion.ModificarColumnas(CInt(Val(TextBox1.Text.Trim)), UsuCodigo, EmpCodigo, Adecuacion) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
            End If
        End If
        frmM.Dispose()

    End Sub

    Private Sub DataGrid1_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles DataGrid1.Navigate

    End Sub
End Class
