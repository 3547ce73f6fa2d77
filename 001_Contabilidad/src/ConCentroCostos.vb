Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Reflection
Imports System.IO

''' <summary>
''' Form for keeping the cost centres of the company (CENTROCOSTO through
''' SentCentroCostos.CentroCostos). Each centre belongs to a branch; one of them may be the
''' company's default (PRIORIDAD 1). estado: 0 after Limpiar, 1 new, 2 modifying.
''' </summary>
Public Class ConCentroCostos
    Inherits System.Windows.Forms.Form

    Dim sentFuncion As New Funcion.Funcion
    Dim sentCentroCostos As New SentCentroCostos.CentroCostos
    Dim estado As Integer = 0
    Dim campo_clave_tablas As String
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' ds is the list of centre codes that navigation moves through; DsMover the detail row of the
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

    Private Sub ConCentroCostos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
            ds = sentCentroCostos.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    Private Sub LimpiarDataBinds()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label6.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' TextBox1 follows the current row of ds; the other fields show the detail row of that code.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        LimpiarDataBinds()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODCENTRO"))
        AsignarDetalle(Val(TextBox1.Text))
    End Sub

    Private Sub AsignarDetalle(ByVal codigo As Long)
        ' Blanking TextBox4 first makes its TextChanged run again, so Si/No follow the record.
        TextBox4.Text = ""
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentCentroCostos.DsRecorrerDescripcion(codigo, EmpCodigo)
        TextBox5.DataBindings.Add(New Binding("Tag", DsMover, "Table.CODSUCURSAL"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMSUCURSAL"))
        Label6.DataBindings.Add(New Binding("Text", DsMover, "Table.DESSUCURSAL"))
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMCENTRO"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESCENTRO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.PRIORIDAD"))
    End Sub

    Public Sub Buscar()
        Dim bus As New BuscarCodigo

        CodigoBus = "CODCENTRO"
        DescripcionBus = "DESCENTRO"
        NumCodigoBus = "NUMCENTRO"
        NombreTablaBus = "CENTROCOSTO"
        bus.sentencia_where = "CODEMPRESA = "
        bus.Text = "Centro de Costos"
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

    Public Sub texto()
        Label5.Text = "Sucursal"
        Label1.Text = "Código"
        Label2.Text = "Descripción"
        Label3.Text = "Predeterminado"
        Si.Text = "Si"
        No.Text = "No"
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
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox5.Tag = 0
        Label6.Text = ""
        No.Checked = True
        TextBox1.Visible = False
        TextBox4.Visible = False
        estado = 0
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If Val(TextBox4.Text) = 1 Then
            Si.Checked = True
        Else
            No.Checked = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))

        If KeyAscii = 13 Then
            TextBox2.Focus()
        End If
        ' '*' opens the branch lookup while the box is editable.
        If KeyAscii = 42 And TextBox5.ReadOnly = False Then
            Buscar_tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "CODEMPRESA =")
            TextBox5.DataBindings.Clear()
            TextBox5.Tag = Val(campo_clave_tablas)
            TextBox5.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(campo_clave_tablas), EmpCodigo).Trim()
            Label6.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(campo_clave_tablas), EmpCodigo)
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox3.Focus()
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Si.Focus()
        End If
    End Sub

    Private Sub Prioridad_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Si.KeyPress, No.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.cmdGrabar.Focus()
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If TextBox5.ReadOnly = False Then
            Mensaje(sentFuncion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox5, Me.Label6, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
        End If
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' The number is checked for repeats only for a new centre.
        If estado = 1 Then
            Mensaje(sentFuncion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox2, Me.TextBox3, "CODCENTRO", "CENTROCOSTO", "NUMCENTRO", EmpCodigo))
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
        TextBox5.Focus()
    End Sub

    ''' <summary>
    ''' The centre number is locked; branch, description and default can change.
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
        Dim prioridad As Long = IIf(Si.Checked, 1, 0)

        If Val(TextBox5.Tag) = 0 Then
            Mensaje("Ingrese la sucursal")
            TextBox5.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox2.Focus()
            Exit Sub
        End If

        If estado = 2 Then
            If sentCentroCostos.Modificar(Val(TextBox1.Text), UsuCodigo, EmpCodigo, Val(TextBox5.Tag), TextBox2.Text.Trim, TextBox3.Text.Trim, prioridad) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("El registro no se ha Modificado")
                Exit Sub
            End If
        Else
            ' Insertar returns the new code, 0 when nothing was saved.
            TextBox1.Text = sentCentroCostos.Insertar(1, UsuCodigo, EmpCodigo, Val(TextBox5.Tag), TextBox2.Text.Trim, TextBox3.Text.Trim, prioridad)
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
        frmM.lblMensaje.Text = "Desea eliminar el centro de costos " & TextBox3.Text & "?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentCentroCostos.Eliminar(TextBox1.Text) Then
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

    Private Sub ConCentroCostos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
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
    Private Sub ConCentroCostos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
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
