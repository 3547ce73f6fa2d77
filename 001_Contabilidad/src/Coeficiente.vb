Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Reflection
Imports System.IO

''' <summary>
''' Form for keeping the monthly revaluation coefficients of the company (DEPRECIACION through
''' SentCoeficiente.Coeficiente); a year and month pair is the key. estado: 0 after Limpiar,
''' 1 new, 2 modifying.
''' </summary>
Public Class Coeficiente
    Inherits System.Windows.Forms.Form

    Dim sentFuncion As New Funcion.Funcion
    Dim sentCoeficiente As New SentCoeficiente.Coeficiente
    Dim estado As Integer = 0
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

    Private Sub Coeficiente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
            ds = sentCoeficiente.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub

    Private Sub LimpiarDataBinds()
        TextBox1.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' TextBox1 (year) and TextBox4 (month) follow the current row of ds; the fields show the
    ''' coefficient of that month.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        LimpiarDataBinds()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.ANHODEPRE"))
        TextBox4.DataBindings.Add(New Binding("Text", ds, "Table.MESDEPRE"))
        AsignarDetalle(Val(TextBox1.Text), Val(TextBox4.Text))
    End Sub

    Private Sub AsignarDetalle(ByVal anho As Integer, ByVal mes As Integer)
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentCoeficiente.DsRecorrerDescripcion(anho, mes, EmpCodigo)
        If DsMover.Tables(0).Rows.Count = 0 Then
            TextBox2.Text = ""
            ComboBox1.SelectedIndex = -1
            TextBox3.Text = ""
        Else
            TextBox2.Text = DsMover.Tables(0).Rows(0)("ANHODEPRE")
            ComboBox1.SelectedIndex = DsMover.Tables(0).Rows(0)("MESDEPRE") - 1
            TextBox3.Text = DsMover.Tables(0).Rows(0)("TASADEPRE")
        End If
    End Sub

    ''' <summary>
    ''' BuscarCoeficiente returns the year in CodBuscarCuenta and the month number in CodBuscar.
    ''' </summary>
    Public Sub Buscar()
        Dim bus As New BuscarCoeficiente
        bus.ShowDialog()
        If bus.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim r As Parametros = bus.ResultadoBusqueda
            If Val(r.CodBuscar) > 0 Then
                LimpiarDataBinds()
                TextBox1.Text = r.CodBuscarCuenta
                TextBox4.Text = r.CodBuscar
                AsignarDetalle(Val(r.CodBuscarCuenta), Val(r.CodBuscar))
            End If
        End If
        bus.Dispose()
    End Sub

    Public Sub texto()
        Label1.Text = "Año"
        Label2.Text = "Mes"
        Label3.Text = "Coeficiente"
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(New Object() {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Setiembre", "Octubre", "Noviembre", "Diciembre"})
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
        ComboBox1.SelectedIndex = -1
        TextBox1.Visible = False
        TextBox4.Visible = False
        estado = 0
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ComboBox1.Focus()
        ElseIf Not Char.IsDigit(e.KeyChar) And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        End If
    End Sub

    Private Sub ComboBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ComboBox1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            TextBox3.Focus()
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If Asc(e.KeyChar) = 13 Then
            Me.cmdGrabar.Focus()
        ElseIf Not Char.IsDigit(e.KeyChar) And e.KeyChar <> "," And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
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
        TextBox2.Text = Year(Now)
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Year and month are the key and stay locked; only the coefficient can change.
    ''' </summary>
    Public Sub Modificar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        LimpiarDataBinds()
        TextBox2.ReadOnly = True
        ComboBox1.Enabled = False
        estado = 2
        DeshabilitarBotones()
        TextBox3.Focus()
    End Sub

    Public Sub Grabar()
        If Val(TextBox2.Text) = 0 Then
            Mensaje("Ingrese el año")
            TextBox2.Focus()
            Exit Sub
        End If
        If ComboBox1.SelectedIndex < 0 Then
            Mensaje("Seleccione el mes")
            ComboBox1.Focus()
            Exit Sub
        End If
        If Not IsNumeric(TextBox3.Text) Then
            Mensaje("Ingrese el coeficiente")
            TextBox3.Focus()
            Exit Sub
        End If
        Dim anho As Integer = Val(TextBox2.Text)
        Dim mes As Integer = ComboBox1.SelectedIndex + 1

        If estado = 2 Then
            If sentCoeficiente.Modificar(anho, mes, UsuCodigo, EmpCodigo, CDec(TextBox3.Text)) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("El registro no se ha Modificado")
                Exit Sub
            End If
        Else
            If sentCoeficiente.DsRecorrerDescripcion(anho, mes, EmpCodigo).Tables(0).Rows.Count > 0 Then
                Mensaje("Ya existe el coeficiente de ese mes")
                ComboBox1.Focus()
                Exit Sub
            End If
            If sentCoeficiente.Insertar(UsuCodigo, EmpCodigo, anho, mes, CDec(TextBox3.Text)) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha  guardado")
                Exit Sub
            End If
        End If
        TextBox2.ReadOnly = False
        ComboBox1.Enabled = True
        HabilitarBotones()
        Me.cmdNuevo.Focus()
        CargarDatos = True
        estado = 0
        LimpiarDataBinds()
        TextBox1.Text = anho
        TextBox4.Text = mes
        AsignarDetalle(anho, mes)
    End Sub

    ''' <summary>
    ''' Reloads the list from the database, so any unsaved edits in the fields are lost.
    ''' </summary>
    Public Sub Cancelar()
        TextBox2.ReadOnly = False
        ComboBox1.Enabled = True
        HabilitarBotones()
        Limpiar()
        CargarDatos = True
        VerificarDatos()
        Me.cmdNuevo.Focus()
    End Sub

    Public Sub Eliminar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el coeficiente de " & ComboBox1.Text & " de " & TextBox2.Text & "?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentCoeficiente.Eliminar(Val(TextBox1.Text), Val(TextBox4.Text), EmpCodigo) Then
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

    Private Sub Coeficiente_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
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
    Private Sub Coeficiente_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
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
