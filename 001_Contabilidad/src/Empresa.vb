Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Reflection

Partial Public Class Empresa
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim sentEmpresa As New SentEmpresa.Empresa
    ''' <summary>
    ''' 0 after Nuevo; 1 after Limpiar; 2 after Modificar.
    ''' </summary>
    Dim estado As Integer = 0
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim color1 As String
    Dim color2 As String

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Fun As New Funcion.Funcion

        Dim letra As Single = CDbl(TAMANO1) + 0.25
        Dim letra2 As Single = CDbl(TAMANO2) + 0.25
        Dim letra3 As Single = CDbl(TAMANO3) + 0.25
        Dim elSubControles As Control

        For Each elSubControles In elControl.Controls
            AddHandler elSubControles.KeyPress, AddressOf Salir
            If elSubControles.GetType.Name = "TextBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR1), Byte), CType(Fun.ColorGreen(CONCOLOR1), Byte), CType(Fun.ColorBlue(CONCOLOR1), Byte))
            End If
            If elSubControles.GetType.Name = "Label" Or elSubControles.GetType.Name = "CheckBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR2), Byte), CType(Fun.ColorGreen(CONCOLOR2), Byte), CType(Fun.ColorBlue(CONCOLOR2), Byte))
            End If
            If elSubControles.GetType.Name = "Button" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR3), Byte), CType(Fun.ColorGreen(CONCOLOR3), Byte), CType(Fun.ColorBlue(CONCOLOR3), Byte))
            End If
        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Escape, which closes the form from any control that got this handler.
        If Asc(e.KeyChar) = 27 Then
            Me.Close()
        End If
    End Sub
    Private Sub Empresa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)

        Limpiar()
        texto()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
    End Sub
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim Tbrush As Brush = Nothing
        Try
            Tbrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Tbrush, ClientRectangle)
        Catch

        Finally
            If Not Tbrush Is Nothing Then
                Tbrush.Dispose()
            End If
        End Try

    End Sub
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        color1 = TopLeftColor.Color.Name
        color2 = BottomRightColor.Color.Name
    End Sub
    'Sub que implementa el WinPopup
    Sub Mensaje(ByVal mensaje_desplegar As String)

        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True

    End Sub
    'Sub que permite actualizar los datos del formulario con los nuevos registros que se graben o borren
    Sub VerificarDatos()
        If CargarDatos Then
            ds.Clear()
            ds = sentEmpresa.DsRecorrerCodigo()
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODEMPRESA"))
        AsignarDataBindsBuscar(Val(TextBox1.Text))
    End Sub
    'Sub que sirve despliega los datos de la tabla con un datasource para movimientos básicos
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentEmpresa.DsRecorrerDescripcion(parametro_busqueda)
        'vincula los datos con los campos de texto
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NOMFANTASIA"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NOMCONTRIBUYENTE"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.RUCCONTRIBUYENTE"))
        TextBox5.DataBindings.Add(New Binding("Text", DsMover, "Table.NOMREPRESENTANTE"))
        TextBox6.DataBindings.Add(New Binding("Text", DsMover, "Table.RUCREPRESENTANTE"))
        TextBox7.DataBindings.Add(New Binding("Text", DsMover, "Table.DESEMPRESA"))
        TextBox8.DataBindings.Add(New Binding("Text", DsMover, "Table.DIRECCION"))
        TextBox9.DataBindings.Add(New Binding("Text", DsMover, "Table.TELEFONO"))
        TextBox10.DataBindings.Add(New Binding("Text", DsMover, "Table.EMAIL"))
        TextBox11.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPATRONAL"))
        ' PREDETERMINADA is an integer column: 1 marks the company proposed at login.
        If DsMover.Tables(0).Rows.Count > 0 Then
            CheckBox1.Checked = Val(DsMover.Tables(0).Rows(0)("PREDETERMINADA")) = 1
        Else
            CheckBox1.Checked = False
        End If

        'borra los espacios que existen entre los campos de texto
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim
        TextBox5.Text = TextBox5.Text.Trim
        TextBox6.Text = TextBox6.Text.Trim
        TextBox7.Text = TextBox7.Text.Trim
        TextBox8.Text = TextBox8.Text.Trim
        TextBox9.Text = TextBox9.Text.Trim
        TextBox10.Text = TextBox10.Text.Trim
        TextBox11.Text = TextBox11.Text.Trim
    End Sub
    'Sub para buscar los registros ingresados
    Sub buscar()
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = "Empresa"
        ' Every company is listed, not only the current one.
        frmB.Cargar_Datos(fun.ConBuscar("CODEMPRESA", "NOMFANTASIA", "EMPRESA", 1))
        frmB.ShowDialog()

        If (frmB.DialogResult = Windows.Forms.DialogResult.OK) Then
            Dim R As Parametros = frmB.ResultadoBusqueda
            Me.TextBox1.Text = R.CodBuscar
            AsignarDataBindsBuscar(R.CodBuscar)
        End If

        frmB.Dispose()
    End Sub
    'Sub para cambiar el texto a los controles del formulario
    Sub texto()
        Label1.Text = "Nombre de Fantasía"
        Label2.Text = "Contribuyente"
        Label3.Text = "RUC Contribuyente"
        Label4.Text = "Representante"
        Label5.Text = "RUC Representante"
        Label6.Text = "Descripción"
        Label7.Text = "Dirección"
        Label8.Text = "Teléfono"
        Label9.Text = "E-mail"
        Label10.Text = "Nº Patronal"
        CheckBox1.Text = "Predeterminada"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdbuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"
    End Sub
    'Sub para limpiar los controles del formulario
    Sub Limpiar()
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
        TextBox11.Text = ""
        CheckBox1.Checked = False
        TextBox1.Visible = False
        estado = 1
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Public Sub Siguiente()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            .Position = .Position + 1
            AsignarDataBinds(ds)
        End With
    End Sub
    Public Sub Anterior()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            .Position = .Position - 1
            AsignarDataBinds(ds)
        End With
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
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    'Sub para cancelar el proceso que se esté realizando
    Public Sub cancelar()
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        End If
        Limpiar()
        Me.cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
    End Sub
    'Sub para modificar un registro
    Public Sub Modificar()
        estado = 2
        TextBox2.Focus()
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
    End Sub
    'Sub para eliminar un registro
    Public Sub Eliminar()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar la Empresa?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentEmpresa.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
    End Sub
    'Sub que graba u modifica un registro
    Private Sub Grabar()
        If Me.cmdGrabar.Text = "&Grabar" Then
            TextBox1.Text = sentEmpresa.Insertar(1, CStr(UsuCodigo), _
                TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, IIf(CheckBox1.Checked, 1, 0))
            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If
        End If
        If Me.cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            If sentEmpresa.Modificar(TextBox1.Text, UsuCodigo, _
                TextBox2.Text, TextBox3.Text, TextBox4.Text, TextBox5.Text, TextBox6.Text, TextBox7.Text, TextBox8.Text, TextBox9.Text, TextBox10.Text, TextBox11.Text, IIf(CheckBox1.Checked, 1, 0)) Then
                Mensaje("Registro Modificado")
                Me.cmdGrabar.Text = "&Grabar"
            Else
                Mensaje("El registro no se ha modificado")
            End If
        End If

        CargarDatos = True
        HabilitarBotones()
        Me.cmdNuevo.Focus()
    End Sub
    'Sub para crear un nuevo registro
    Public Sub Nuevo()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        Limpiar()
        DeshabilitarBotones()
        estado = 0
        TextBox2.Focus()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        cancelar()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdbuscar.Click
        buscar()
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
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    'Subs para habilitar y deshabilitar los botones necesarios
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdbuscar.Enabled = True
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
        cmdbuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub
    'Enter pasa al campo siguiente y desde el último al botón Grabar
    Private Sub Campos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox3.KeyPress, _
            TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress, TextBox10.KeyPress, _
            TextBox11.KeyPress, CheckBox1.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            If sender Is CheckBox1 Then
                Me.cmdGrabar.Focus()
            Else
                Me.SelectNextControl(sender, True, True, False, True)
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' A "Empresa" value of "1" maximizes the window; the two colour keys hold colour names.
    ''' </summary>
    Public Sub Configuraciones()
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Empresa" Then
                    If subnodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "EmpresaColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "EmpresaColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only entries already in the file are updated.
    ''' </summary>
    Private Sub Empresa_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Empresa" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        subnodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        subnodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "EmpresaColor1" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "EmpresaColor2" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        MyXML.Save(fileXML.FullName)
    End Sub
    Private Sub Empresa_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub
End Class
