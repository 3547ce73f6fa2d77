Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Reflection

Partial Public Class Pais
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim sentPais As New SentPais.Pais
    ''' <summary>
    ''' 0 after Nuevo; 1 after Limpiar or when TextBox2_Leave finds a new code; 2 after Modificar.
    ''' </summary>
    Dim estado As Integer = 0
    Dim cod_Empresa As Long = EmpCodigo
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
            If elSubControles.GetType.Name = "Label" Then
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
    Private Sub Pais_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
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
            ds = sentPais.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If
    End Sub
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODPAIS"))
        AsignarDataBindsBuscar(Val(TextBox1.Text))
    End Sub
    'Sub que sirve despliega los datos de la tabla con un datasource para movimientos básicos
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentPais.DsRecorrerDescripcion(parametro_busqueda, EmpCodigo)
        'vincula los datos con los campos de texto
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPAIS"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.DESPAIS"))

        'borra los espacios que existen entre los campos de texto
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
    End Sub
    'Sub para buscar los registros ingresados
    Sub buscar()
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = "País"
        frmB.Cargar_Datos(fun.Buscar("CODPAIS", "NUMPAIS", "DESPAIS", "PAIS", EmpCodigo, 1, ""))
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
        Label1.Text = "País"
        Label2.Text = "Descripción"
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
        TextBox2.ReadOnly = False
    End Sub
    'Sub para modificar un registro
    Public Sub Modificar()
        ' Only the description is edited; the country number stays.
        TextBox2.ReadOnly = True
        estado = 2
        TextBox3.Focus()
        DeshabilitarBotones()
        Me.cmdGrabar.Text = "&Grabar Mod."
    End Sub
    'Sub para eliminar un registro
    Public Sub Eliminar()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el País?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            If sentPais.Eliminar(TextBox1.Text) Then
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
            TextBox1.Text = sentPais.Insertar(1, UsuCodigo, cod_Empresa, TextBox2.Text, TextBox3.Text, "")
            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If
        End If
        If Me.cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            If sentPais.Modificar(TextBox1.Text, UsuCodigo, cod_Empresa, TextBox2.Text, TextBox3.Text) Then
                Mensaje("Registro Modificado")
                Me.cmdGrabar.Text = "&Grabar"
            Else
                Mensaje("El registro no se ha modificado")
            End If
        End If

        TextBox2.ReadOnly = False
        CargarDatos = True
        HabilitarBotones()
        Me.cmdNuevo.Focus()
    End Sub
    'Sub para crear un nuevo registro
    Public Sub Nuevo()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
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
    'Subs de los eventos que se ocasionan en los KeyPress de los campos
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            TextBox3.Focus()
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short = Asc(e.KeyChar)
        If tecla = 13 Then
            Me.cmdGrabar.Focus()
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    'Subs de los eventos que se ocasionan en los Leave de los campos
    Private Sub TextBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave
        If Me.cmdGrabar.Enabled And Me.cmdGrabar.Text = "&Grabar" Then
            If TextBox2.Text.Length = 0 Then
                Exit Sub
            End If
            TextBox2.Text = TextBox2.Text.ToUpper
            Dim campos As String = "NUMPAIS = '" & TextBox2.Text.Replace("'", "''") & "' AND CODEMPRESA = "
            If sentFuncion.Validar_NumCodigo("CODPAIS", "PAIS", campos, cod_Empresa) = False Then
                Mensaje("Código Nuevo!!!")
                estado = 1
                TextBox3.Focus()
            Else
                If estado = 0 Then
                    Mensaje("Código ya Existe..!!!")
                    TextBox2.Focus()
                End If
            End If
        End If
    End Sub
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave
        TextBox3.Text = TextBox3.Text.ToUpper
    End Sub
    ''' <summary>
    ''' A "Pais" value of "1" maximizes the window; the two colour keys hold colour names.
    ''' </summary>
    Public Sub Configuraciones()
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Pais" Then
                    If subnodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "PaisColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "PaisColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only entries already in the file are updated.
    ''' </summary>
    Private Sub Pais_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim MyDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Pais" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        subnodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        subnodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "PaisColor1" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color1
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "PaisColor2" Then
                    subnodo.Attributes.GetNamedItem("value").Value = color2
                End If
            End If
        Next
        MyXML.Save(fileXML.FullName)
    End Sub
    Private Sub Pais_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Refresh()
    End Sub
End Class
