Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Reflection
Imports System.IO

''' <summary>
''' Form for keeping the fixed assets of the company (ACTIVOFIJO through SentActivoFijo.ActivoFijo)
''' that revaluation and depreciation work on. estado: 0 after Limpiar, 1 new, 2 modifying.
''' </summary>
Public Class ActivoFijo
    Inherits System.Windows.Forms.Form

    Dim sentFuncion As New Funcion.Funcion
    Dim sentActivoFijo As New SentActivoFijo.ActivoFijo
    Dim estado As Integer = 0
    Dim campo_clave_tablas As String
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' ds is the list of codes that navigation moves through; DsMover the detail row of the
    ''' current code.
    ''' </summary>
    Dim ds As New DataSet
    Dim DsMover As New DataSet

    Private Sub AsignarEventos(ByVal elControl As Control)

        Dim NewTamaño1 As Single = TAMANO1 + 0.25
        Dim NewTamaño2 As Single = TAMANO2 + 0.25
        Dim NewTamaño3 As Single = TAMANO3 + 0.25

        Dim unControl As Control
        For Each unControl In elControl.Controls
            AddHandler unControl.KeyPress, AddressOf Salir
            If unControl.GetType.Name = "TextBox" Or unControl.GetType.Name = "RadioButton" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR1), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR1), Byte), Integer))
            End If
            If unControl.GetType.Name = "Label" Or unControl.GetType.Name = "GroupBox" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR2), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR2), Byte), Integer))
            End If
            If unControl.GetType.Name = "Button" Then
                unControl.Font = New Font("Microsoft Sans Serif", NewTamaño3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                unControl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(sentFuncion.ColorRed(CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorGreen(CONCOLOR3), Byte), Integer), CType(CType(sentFuncion.ColorBlue(CONCOLOR3), Byte), Integer))
            End If
        Next unControl

    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub ActivoFijo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' "0" means there is nothing to report.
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

    Public Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = sentActivoFijo.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    Private Sub LimpiarDataBinds()
        Dim unControl As Control
        For Each unControl In Me.Controls
            unControl.DataBindings.Clear()
        Next
    End Sub

    ''' <summary>
    ''' TextBox1 follows the current row of ds; the other fields show the detail row of that code.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        LimpiarDataBinds()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODACTIVO"))
        AsignarDetalle(Val(TextBox1.Text))
    End Sub

    Private Sub AsignarDetalle(ByVal codigo As Long)
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentActivoFijo.DsRecorrerDescripcion(codigo, EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMACTIVO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESACTIVO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.FECADQUISICION"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.COSTO", True, DataSourceUpdateMode.Never, "", "N2"))
        TextBox6.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODVIDAUTIL"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.CODVIDAUTIL"))
        Label11.DataBindings.Add(New Binding("Text", DsMover, "Table.DESVIDAUTIL"))
        TextBox7.DataBindings.Add(New Binding("Tag", DsMover, "Table.CUENTAACTIVO"))
        TextBox7.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCUENTAACTIVO"))
        Label12.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCUENTAACTIVO"))
        TextBox8.DataBindings.Add(New Binding("Tag", DsMover, "Table.CUENTADEPRECIA"))
        TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCUENTADEPRECIA"))
        Label13.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCUENTADEPRECIA"))
        TextBox9.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODCENTRO"))
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCENTRO"))
        Label14.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCENTRO"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.COHEFIACTUAL", True, DataSourceUpdateMode.Never, "", "0.#####"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCOMPROBANTE"))
    End Sub

    Public Sub Buscar()
        Dim bus As New BuscarCodigo

        CodigoBus = "CODACTIVO"
        DescripcionBus = "DESACTIVO"
        NumCodigoBus = "NUMACTIVO"
        NombreTablaBus = "ACTIVOFIJO"
        bus.sentencia_where = "CODEMPRESA = "
        bus.Text = "Activo Fijo"
        bus.ShowDialog()

        If bus.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim r As Parametros = bus.ResultadoBusqueda
            LimpiarDataBinds()
            Me.TextBox1.Text = r.CodBuscar
            AsignarDetalle(CLng(r.CodBuscar))
        End If
        bus.Dispose()
    End Sub

    ''' <summary>
    ''' Returns its result only through campo_clave_tablas, and only when the dialog ends with OK.
    ''' </summary>
    Sub Buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String, ByVal sentencia_where As String)
        Dim bus As New BuscarCodigo

        CodigoBus = nombre_campo_codigo
        DescripcionBus = campo_para_busqueda
        NumCodigoBus = nombre_campo_numcodigo
        NombreTablaBus = nombre_tabla
        bus.sentencia_where = sentencia_where
        bus.Text = nombre_tabla
        bus.ShowDialog()

        If bus.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim r As Parametros = bus.ResultadoBusqueda
            Me.campo_clave_tablas = r.CodBuscar
        End If
        bus.Dispose()
    End Sub

    ''' <summary>
    ''' '*' in a code box opens the lookup of its table; the pick leaves its code in the box's Tag,
    ''' its number in the box and its description in the label beside it.
    ''' </summary>
    Private Sub Elegir(ByVal texto As TextBox, ByVal etiqueta As Label, ByVal tabla As String, ByVal campoCodigo As String, ByVal campoNumero As String, ByVal campoDescripcion As String, ByVal sentencia_where As String)
        campo_clave_tablas = ""
        Buscar_tabla(tabla, campoDescripcion, campoCodigo, campoNumero, sentencia_where)
        If Val(campo_clave_tablas) <> 0 Then
            texto.DataBindings.Clear()
            etiqueta.DataBindings.Clear()
            texto.Tag = Val(campo_clave_tablas)
            texto.Text = sentFuncion.Descripcion_Tabla(campoNumero, tabla, campoCodigo, Val(campo_clave_tablas), EmpCodigo).Trim()
            etiqueta.Text = sentFuncion.Descripcion_Tabla(campoDescripcion, tabla, campoCodigo, Val(campo_clave_tablas), EmpCodigo)
        End If
    End Sub

    Public Sub texto()
        Label1.Text = "Número"
        Label2.Text = "Descripción"
        Label3.Text = "Fecha de Adquisición"
        Label4.Text = "Costo"
        Label5.Text = "Vida Util"
        Label6.Text = "Cuenta del Activo"
        Label7.Text = "Cuenta de Depreciación"
        Label8.Text = "Centro de Costos"
        Label9.Text = "Coeficiente Actual"
        Label10.Text = "Comprobante"
        Me.cmdNuevo.Text = "&Nuevo"
        Me.cmdModificar.Text = "&Modificar"
        Me.cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        Me.cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub

    Public Sub Limpiar()
        Dim unControl As Control
        For Each unControl In Me.Controls
            If TypeOf unControl Is TextBox Then
                unControl.Text = ""
                unControl.Tag = 0
            End If
        Next
        Label11.Text = ""
        Label12.Text = ""
        Label13.Text = ""
        Label14.Text = ""
        TextBox1.Visible = False
        estado = 0
    End Sub

    ''' <summary>
    ''' Enter moves to the next box; '*' opens the lookup of the period, account and centre boxes.
    ''' The number takes digits and "/" only, what frmSaldoActivo's code box lets the user type.
    ''' </summary>
    Private Sub Campos_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress, TextBox10.KeyPress, TextBox11.KeyPress
        If sender Is TextBox2 And Not Char.IsControl(e.KeyChar) And InStr("0123456789/", e.KeyChar) = 0 Then e.Handled = True
        If Asc(e.KeyChar) = 13 Then
            If sender Is TextBox11 Then
                Me.cmdGrabar.Focus()
            Else
                Me.SelectNextControl(sender, True, True, False, True)
            End If
        End If
        If e.KeyChar = "*" And Not sender.ReadOnly Then
            If sender Is TextBox6 Then
                Elegir(TextBox6, Label11, "VIDAUTIL", "CODVIDAUTIL", "CODVIDAUTIL", "DESVIDAUTIL", "CODEMPRESA =")
                e.Handled = True
            ElseIf sender Is TextBox7 Or sender Is TextBox8 Then
                Elegir(sender, IIf(sender Is TextBox7, Label12, Label13), "PLANCUENTAS", "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "ASENTABLE = 1 AND CODEMPRESA =")
                e.Handled = True
            ElseIf sender Is TextBox9 Then
                Elegir(TextBox9, Label14, "CENTROCOSTO", "CODCENTRO", "NUMCENTRO", "DESCENTRO", "CODEMPRESA =")
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If estado <> 0 Then Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, TextBox6, Label11, "CODVIDAUTIL", "VIDAUTIL", "DESVIDAUTIL", "CODVIDAUTIL", EmpCodigo))
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If estado <> 0 Then Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, TextBox7, Label12, "CODPLANCUENTA", "PLANCUENTAS", "DESPLANCUENTA", "NUMPLANCUENTA", EmpCodigo))
    End Sub

    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        If estado <> 0 Then Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, TextBox8, Label13, "CODPLANCUENTA", "PLANCUENTAS", "DESPLANCUENTA", "NUMPLANCUENTA", EmpCodigo))
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        If estado <> 0 Then Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, TextBox9, Label14, "CODCENTRO", "CENTROCOSTO", "DESCENTRO", "NUMCENTRO", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' The number is checked for repeats only for a new asset.
        If estado = 1 Then
            Mensaje(sentFuncion.crear_validated_codigo(Me.cmdGrabar, TextBox2, TextBox3, "CODACTIVO", "ACTIVOFIJO", "NUMACTIVO", EmpCodigo))
        End If
    End Sub

    Public Sub Primero()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position -= 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub
    Public Sub Ultimo()
        VerificarDatos()
        BindingContext.Item(ds, "Table").Position = BindingContext.Item(ds, "Table").Count - 1
        AsignarDataBinds(ds)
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

    Public Sub Nuevo()
        DeshabilitarBotones()
        LimpiarDataBinds()
        Limpiar()
        estado = 1
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' The asset number is locked; everything else can change.
    ''' </summary>
    Public Sub Modificar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        LimpiarDataBinds()
        TextBox2.ReadOnly = True
        estado = 2
        DeshabilitarBotones()
        TextBox3.Focus()
    End Sub

    Public Sub Grabar()
        If TextBox2.Text.Trim = "" Or TextBox3.Text.Trim = "" Then
            Mensaje("Ingrese el número y la descripción")
            TextBox2.Focus()
            Exit Sub
        End If
        If Not IsDate(TextBox4.Text) Then
            Mensaje("Fecha no válida")
            TextBox4.Focus()
            Exit Sub
        End If
        If Not IsNumeric(TextBox5.Text) Then
            Mensaje("Ingrese el costo")
            TextBox5.Focus()
            Exit Sub
        End If
        If Val(TextBox6.Tag) = 0 Or Val(TextBox7.Tag) = 0 Or Val(TextBox8.Tag) = 0 Then
            Mensaje("Ingrese la vida util y las cuentas")
            TextBox6.Focus()
            Exit Sub
        End If
        If Not IsNumeric(TextBox10.Text) Then
            Mensaje("Ingrese el coeficiente actual")
            TextBox10.Focus()
            Exit Sub
        End If
        Dim fecha As String = Format(CDate(TextBox4.Text), "dd/MM/yyyy")
        ' A cost centre is optional; none is kept as NULL.
        Dim centro As Object = IIf(Val(TextBox9.Tag) = 0, Nothing, TextBox9.Tag)

        If estado = 2 Then
            If sentActivoFijo.Modificar(TextBox1.Text, UsuCodigo, EmpCodigo, SucCodigo, TextBox2.Text, TextBox3.Text, fecha, CDec(TextBox5.Text), _
                                        TextBox6.Tag, TextBox7.Tag, TextBox8.Tag, centro, CDec(TextBox10.Text), TextBox11.Text) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("El registro no se ha Modificado")
                Exit Sub
            End If
        Else
            ' Insertar returns the new code, 0 when nothing was saved.
            TextBox1.Text = sentActivoFijo.Insertar(UsuCodigo, EmpCodigo, SucCodigo, TextBox2.Text, TextBox3.Text, fecha, CDec(TextBox5.Text), _
                                                    TextBox6.Tag, TextBox7.Tag, TextBox8.Tag, centro, CDec(TextBox10.Text), TextBox11.Text)
            If Val(TextBox1.Text) > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha  guardado")
                Exit Sub
            End If
        End If
        TextBox2.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        If estado = 2 Then
            ' The list keeps its codes; the record shown is read again.
            estado = 0
            Dim codigo As Long = Val(TextBox1.Text)
            LimpiarDataBinds()
            TextBox1.Text = codigo
            AsignarDetalle(codigo)
        Else
            Limpiar()
            VerificarDatos()
            BindingContext.Item(ds, "Table").Position = BindingContext.Item(ds, "Table").Count - 1
            AsignarDataBinds(ds)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the list from the database, so any unsaved edits in the fields are lost.
    ''' </summary>
    Public Sub Cancelar()
        TextBox2.ReadOnly = False
        HabilitarBotones()
        Limpiar()
        CargarDatos = True
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub

    Public Sub Eliminar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el activo " & TextBox3.Text & "?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentActivoFijo.Eliminar(TextBox1.Text) Then
                LimpiarDataBinds()
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        Me.cmdNuevo.Focus()
    End Sub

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
    End Sub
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
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim Brush As System.Drawing.Brush
        Try
            Brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Brush, Me.ClientRectangle)
        Catch
        Finally
            If (Not Brush Is Nothing) Then Brush.Dispose()
        End Try
    End Sub

    Private Sub ActivoFijo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the window state and colours kept under the form's name in ElriVo.xml.
    ''' </summary>
    Public Sub Configuraciones()
        Dim file As New FileInfo(Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location) & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(file.FullName)
        Dim nodo As XmlNode
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    Me.TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    Me.BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Updates only the keys that already exist in the file.
    ''' </summary>
    Private Sub ActivoFijo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim file As New FileInfo(Path.GetDirectoryName([Assembly].GetExecutingAssembly.Location) & "\ElriVo.xml")
        Dim doc As New XmlDocument
        doc.Load(file.FullName)
        Dim nodo As XmlNode
        For Each nodo In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                    nodo.Attributes.GetNamedItem("value").Value = IIf(Me.WindowState = FormWindowState.Maximized, "1", "0")
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = TopLeftColor.Color.Name
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = BottomRightColor.Color.Name
                End If
            End If
        Next
        doc.Save(file.FullName)
    End Sub

End Class
