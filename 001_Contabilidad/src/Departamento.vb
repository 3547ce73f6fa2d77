Imports System.Data.SqlClient
Imports System.Drawing.Graphics
Imports System.IO
Imports System.Xml
Imports System.Reflection

Partial Public Class Departamento
    Inherits System.Windows.Forms.Form
    Dim sentFuncion As New Funcion.Funcion
    Dim codPais As String
    Dim sentDepartamento As New SentDepartamento.Departamento
    ''' <summary>
    ''' 0 after Nuevo; 1 after Limpiar or when TextBox3_Leave finds a new code; 2 after Modificar.
    ''' </summary>
    Dim estado As Integer = 0
    ''' <summary>
    ''' Copied once when the form is created. EmpCodigo is read directly elsewhere, so a later
    ''' change of company reaches only those calls.
    ''' </summary>
    Dim cod_Empresa As Long = EmpCodigo
    Dim campo_clave_tablas As String
    Dim sentSistema As New Funcion.Sistema
    ''' <summary>
    ''' VerificarDatos reloads only while this is True. Saving, deleting and cancelling set it back
    ''' to True.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim color1 As String
    Dim color2 As String
    ''' <summary>
    ''' Only the direct children of elControl are visited, so controls inside a container get
    ''' neither the fonts nor the Escape handler. Types are matched by exact name, so subclasses
    ''' keep their own look. Each size is the configured size plus 0.25; for example, a TAMANO1 of 8
    ''' gives 8.25 pt.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim Fun As New Funcion.Funcion

        Dim letra As Single = CDbl(TAMANO1) + 0.25
        Dim letra2 As Single = CDbl(TAMANO2) + 0.25
        Dim letra3 As Single = CDbl(TAMANO3) + 0.25
        Dim letra4 As Single = CDbl(TAMANO4) + 0.25
        Dim elSubControles As Control

        For Each elSubControles In elControl.Controls
            AddHandler elSubControles.KeyPress, AddressOf Salir
            If elSubControles.GetType.Name = "TextBox" Or elSubControles.GetType.Name = "RadioButton" Or elSubControles.GetType.Name = "TxtConta" Or elSubControles.GetType.Name = "ComboBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR1), Byte), CType(Fun.ColorGreen(CONCOLOR1), Byte), CType(Fun.ColorBlue(CONCOLOR1), Byte))

            End If
            If elSubControles.GetType.Name = "Label" Or elSubControles.GetType.Name = "GroupBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR2), Byte), CType(Fun.ColorGreen(CONCOLOR2), Byte), CType(Fun.ColorBlue(CONCOLOR2), Byte))

            End If
            If elSubControles.GetType.Name = "CheckBox" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR4), Byte), CType(Fun.ColorGreen(CONCOLOR4), Byte), CType(Fun.ColorBlue(CONCOLOR4), Byte))

            End If
            If elSubControles.GetType.Name = "Button" Then
                elSubControles.Font = New Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                elSubControles.ForeColor = Color.FromArgb(CType(Fun.ColorRed(CONCOLOR3), Byte), CType(Fun.ColorGreen(CONCOLOR3), Byte), CType(Fun.ColorBlue(CONCOLOR3), Byte))

            End If

        Next

    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)


        Dim tecla As Short = Asc(e.KeyChar)


        ' 27 is Escape, which closes the form from any control that got this handler.
        If tecla = 27 Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Order matters here. Limpiar hides TextBox1 and sets estado before the data is bound, and
    ''' Configuraciones reads ElriVo.xml, which must exist beside the executable.
    ''' </summary>
    Private Sub Departamento_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)

        Limpiar()
        texto()
        HabilitarBotones()
        Configuraciones()
        VerificarDatos()
    End Sub
    ''' <summary>
    ''' The gradient runs from TopLeftColor to BottomRightColor across the client area. A zero-sized
    ''' area, as when minimized, makes the brush constructor throw. The empty Catch then skips
    ''' painting, and Finally still disposes any brush created.
    ''' </summary>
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
    ''' <summary>
    ''' Colours are kept as names because Configuraciones reads them back with ColorDesdeNombre, and
    ''' Departamento_Closing writes these two fields.
    ''' </summary>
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
        ' Each reload replaces ds with a new DataSet. BindingContext keeps a separate position per
        ' DataSet, so after a reload browsing starts again from the first row.
        If CargarDatos Then
            ds.Clear()
            ds = sentDepartamento.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds(ds)
            CargarDatos = False
        End If

    End Sub

    ''' <summary>
    ''' TextBox1 must be bound to ds before its text is read. That text is the code of the current
    ''' row, and it selects the detail row loaded into DsMover. An empty text gives Val 0.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal ds As DataSet)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        'vincula los datos con los campos de texto
        TextBox1.DataBindings.Add(New Binding("Text", ds, "Table.CODDEPARTAMENTO"))
        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentDepartamento.DsRecorrerDescripcion(Val(TextBox1.Text), EmpCodigo)
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPAIS"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMDEPARTAMENTO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESDEPARTAMENTO"))


        'borra los espacios que existen entre los campos de texto
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim


        descri_tabla()

    End Sub
    'Sub para buscar los registros ingresados
    Sub buscar()


        Dim Sql As String = "RTRIM(D.DESDEPARTAMENTO)+' / '+RTRIM(P.DESPAIS)"
        Dim Restric As String = "D.CODPAIS = P.CODPAIS AND D.CODEMPRESA = " 'Aqui amarra a la empresa
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = "Departamento"
        frmB.Cargar_Datos(fun.Buscar_Where("D.CODDEPARTAMENTO", "D.NUMDEPARTAMENTO", Sql, "DEPARTAMENTO D, PAIS P", Restric, EmpCodigo, 1))
        frmB.ShowDialog()

        ' The browse position in ds moves to the found record, so Siguiente and Anterior continue
        ' from it.
        If (frmB.DialogResult = Windows.Forms.DialogResult.OK) Then

            Dim R As Parametros = frmB.ResultadoBusqueda
            Me.TextBox1.Text = R.CodBuscar
            AsignarDataBindsBuscar(R.CodBuscar)
            For i As Integer = 0 To ds.Tables("Table").Rows.Count - 1
                If Val(ds.Tables("Table").Rows(i)("CODDEPARTAMENTO").ToString) = R.CodBuscar Then
                    Me.BindingContext(ds, "Table").Position = i
                    Exit For
                End If
            Next

        End If

        frmB.Dispose()

    End Sub
    'Sub que sirve despliega los datos de la tabla con un datasource para movimientos básicos
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()

        DsMover.Dispose()
        DsMover.Clear()
        DsMover = sentDepartamento.DsRecorrerDescripcion(Val(parametro_busqueda), EmpCodigo)
        'vincula los datos con los campos de texto
        TextBox2.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMPAIS"))
        TextBox3.DataBindings.Add(New Binding("Text", DsMover, "Table.NUMDEPARTAMENTO"))
        TextBox4.DataBindings.Add(New Binding("Text", DsMover, "Table.DESDEPARTAMENTO"))


        'borra los espacios que existen entre los campos de texto
        TextBox1.Text = TextBox1.Text.Trim
        TextBox2.Text = TextBox2.Text.Trim
        TextBox3.Text = TextBox3.Text.Trim
        TextBox4.Text = TextBox4.Text.Trim

        descri_tabla()

    End Sub
    'Sub para cambiar el texto a los controles del formulario
    Sub texto()
        Label1.Text = "País"
        Label2.Text = "Departamento"
        Label3.Text = "Descripción"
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
        Label4.Text = ""
        TextBox1.Visible = False
        estado = 1
    End Sub
    'Sub que permite buscar los datos en tablas a las cuales necesitamos relacionar
    Sub buscar_tabla(ByVal nombre_tabla As String, ByVal campo_para_busqueda As String, ByVal nombre_campo_codigo As String, ByVal nombre_campo_numcodigo As String)

        'Metodo que crea un formulario de busqueda

        Dim Sql As String = campo_para_busqueda 'Campos por los que se va a realizar la busqueda
        Dim frmB As New Buscar
        Dim fun As New Funcion.Funcion
        frmB.Text = nombre_tabla
        frmB.Cargar_Datos(fun.Buscar(nombre_campo_codigo, nombre_campo_numcodigo, Sql, nombre_tabla, EmpCodigo, 1, ""))

        frmB.ShowDialog()
        If frmB.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim R As Parametros = frmB.ResultadoBusqueda
            ' Set only on OK, so a cancelled lookup leaves the last chosen code in place.
            campo_clave_tablas = R.CodBuscar

        End If

        frmB.Dispose()

    End Sub
    ''' <summary>
    ''' codPais holds the country code as text and is what Insertar and Modificar save, so it has to
    ''' follow whatever TextBox2 shows.
    ''' </summary>
    Sub descri_tabla()
        'sentencia que obtiene el codigo de la tabla
        codPais = sentFuncion.Validar_Tabla("CODPAIS", "PAIS", "NUMPAIS", TextBox2.Text, cod_Empresa)
        'Sentencia que obtiene la descripcion de la tabla

        Label4.Text = sentFuncion.Descripcion_Tabla("DESPAIS", "PAIS", "NUMPAIS", TextBox2.Text, cod_Empresa)
    End Sub
    'Sub para mover entre los registros de la base "Primero"
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    'Sub para mover entre los registros de la base "siguiente"
    Public Sub Siguiente()
        ' If an insert, delete or cancel marked the data stale, VerificarDatos reloads first, and
        ' the step is then taken from the first row.
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            ' The CurrencyManager keeps Position within the rows, so Siguiente on the last row
            ' stays there.
            .Position = .Position + 1
            AsignarDataBinds(ds)
        End With

    End Sub
    'Sub para mover entre los registros de la base "Atrás"
    Public Sub Anterior()
        VerificarDatos()
        With Me.BindingContext(ds, "Table")
            ' The CurrencyManager keeps Position within the rows, so Anterior on the first row
            ' stays there.
            .Position = .Position - 1
            AsignarDataBinds(ds)
        End With

    End Sub
    'Sub para mover entre los registros de la base "Último"
    Public Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = Me.BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)
    End Sub
    'Sub para mover entre los registros de la base "Primero"
    Public Sub Primero()
        VerificarDatos()
        Me.BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)
    End Sub
    'Subs para llamar a los procedimientos de los 4 Sub anteriores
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

        ' Restores the caption that Grabar uses to choose insert mode.
        If Me.cmdGrabar.Text = "&Grabar Mod." Then
            Me.cmdGrabar.Text = "&Grabar"
        End If
        Limpiar()
        Me.cmdNuevo.Focus()
        HabilitarBotones()
        ' Forces a reload so changed rows are shown, which puts browsing back on the first row.
        CargarDatos = True
        VerificarDatos()
        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False

    End Sub


    'Sub para modificar un registro
    Public Sub Modificar()

        Try
            ' Country and department number cannot change during a modification. Only the
            ' description is edited, and codPais stays as descri_tabla last set it.
            TextBox2.ReadOnly = True
            TextBox3.ReadOnly = True
            estado = 2
            TextBox2.Focus()
            DeshabilitarBotones()
            Me.cmdGrabar.Text = "&Grabar Mod."
        Catch
        Finally
        End Try
    End Sub
    'Sub para eliminar un registro
    Public Sub Eliminar()
        Dim frmM As New frmMensaje
        frmM.lblMensaje.Text = "Desea eliminar el Departamento?"
        frmM.ShowDialog()
        If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
            ' Deletes by TextBox1, the hidden code of the shown record, not by the visible
            ' department number.
            If sentDepartamento.Eliminar(TextBox1.Text) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado")
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        frmM.Dispose()
    End Sub
    'Sub que graba u modifica un registro
    Private Sub Grabar()

        ' The mode is chosen by the exact button text set in texto and Modificar, so changing
        ' either caption changes which branch runs. After an insert the text is still "&Grabar",
        ' so the modify block below does not run in the same call.
        If Me.cmdGrabar.Text = "&Grabar" Then
            codPais = CStr(sentFuncion.Validar_Tabla("CODPAIS", "PAIS", "NUMPAIS", TextBox2.Text, cod_Empresa))
            TextBox1.Text = sentDepartamento.Insertar(1, UsuCodigo, cod_Empresa, _
                                                TextBox3.Text, TextBox4.Text, codPais)
            ' Insertar's result becomes the new code. A value of 0 or less means nothing was
            ' saved, and the form is cleared.
            If TextBox1.Text > 0 Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Limpiar()
            End If
            ' This only marks the list stale. The reload happens on the next navigation or cancel.
            ' A modification leaves the list as it is, so browsing goes on from the edited record.
            CargarDatos = True

        End If
        ' A modification also requires estado = 2, which only Modificar sets.
        If Me.cmdGrabar.Text = "&Grabar Mod." And estado = 2 Then
            If sentDepartamento.Modificar(TextBox1.Text, UsuCodigo, _
                                  TextBox3.Text, TextBox4.Text, codPais) Then
                Mensaje("Registro Modificado")
                Me.cmdGrabar.Text = "&Grabar"
            Else
                Mensaje("El registro no se ha modificado")
                Me.cmdGrabar.Text = "&Grabar"
            End If

        End If

        TextBox2.ReadOnly = False
        TextBox3.ReadOnly = False
        HabilitarBotones()
        Me.cmdNuevo.Focus()
    End Sub
    'Sub para crear un nuevo registro
    Public Sub Nuevo()

        Try
            ' Bindings are removed before Limpiar so that blanking the boxes does not write into
            ' the loaded rows.
            TextBox1.DataBindings.Clear()
            TextBox2.DataBindings.Clear()
            TextBox3.DataBindings.Clear()
            TextBox4.DataBindings.Clear()
            Limpiar()
            DeshabilitarBotones()
            ' Limpiar sets estado to 1, so this line must come after it. Estado 0 is what lets
            ' TextBox3_Leave report an existing code.
            estado = 0
            TextBox2.Focus()
        Catch
        Finally
        End Try
    End Sub
    'Subs para llamar a los procedimientos de los Sub anteriores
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

        ' 13 is Enter, which moves focus to the next field.
        If tecla = 13 Then

            TextBox3.Focus()

        End If

        ' Key 42 is '*'. It opens the country lookup only while Grabar is enabled, and whenever
        ' this branch runs the key is not typed into the box.
        If tecla = 42 And TextBox2.ReadOnly = False Then

            If Me.cmdGrabar.Enabled Then
                Dim dsx As New DataSet
                buscar_tabla("PAIS", "DESPAIS", "CODPAIS", "NUMPAIS")
                TextBox2.DataBindings.Clear()
                dsx.Dispose()
                dsx.Clear()
                ' The CODPAIS chosen in buscar_tabla is turned into its NUMPAIS. If the lookup was
                ' cancelled, campo_clave_tablas keeps its previous value.
                dsx = sentFuncion.DsRecorrerTabla("NUMPAIS", "PAIS", "CODPAIS", Val(campo_clave_tablas), cod_Empresa)
                TextBox2.DataBindings.Add(New Binding("Text", dsx, "Table.NUMCODIGO"))
                TextBox2.Text = TextBox2.Text.Trim
            End If

            e.Handled = True
        End If
        ' A null character is discarded.
        If tecla = 0 Then
            e.Handled = True
        End If


    End Sub
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress

        Dim tecla As Short = Asc(e.KeyChar)

        If tecla = 13 Then

            TextBox4.Focus()

        End If

        If tecla = 0 Then
            e.Handled = True
        End If


    End Sub
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress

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

        ' Country validation runs only while adding a record; in modify mode the box is read-only.
        If Me.cmdGrabar.Enabled And Me.cmdGrabar.Text = "&Grabar" Then
            If TextBox2.Text.Length = 0 Then
                Exit Sub
            End If
            'se obtiene el numero de registro del pais y se valida si existe 
            codPais = CStr(sentFuncion.Validar_Tabla("CODPAIS", "PAIS", "NUMPAIS", TextBox2.Text, cod_Empresa))
            ' Validar_Tabla gives 0 when no country matches. Focus is sent back so the code gets
            ' corrected before moving on.
            If codPais = 0 Then
                Mensaje("Codigo No Existe!!!")
                TextBox2.Focus()
            Else
                'se obtiene la descripcion del pais y se la despliega en el label4.text
                Label4.Text = sentFuncion.Descripcion_Tabla("DESPAIS", "PAIS", "NUMPAIS", TextBox2.Text, cod_Empresa)
            End If
        End If
    End Sub
    Private Sub TextBox3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Leave

        If Me.cmdGrabar.Enabled And Me.cmdGrabar.Text = "&Grabar" Then
            If TextBox3.Text.Length = 0 Then
                Exit Sub
            End If
            TextBox3.Text = TextBox3.Text.ToUpper
            'a la variable codigo se le asigna el texto del campo texbox
            Dim codigo As String = TextBox3.Text
            'a la variable campos se le asigna los campos por los cuales se realizara la validacion para saber si 
            '    un registro ya fue ingresado con los mismos datos
            Dim campos As String = "NUMDEPARTAMENTO = '" & codigo.Replace("'", "''") & "' AND CODPAIS = " & codPais & " AND CODEMPRESA = "
            ' The same department number may exist under another country or company, so the check
            ' covers NUMDEPARTAMENTO, CODPAIS and CODEMPRESA together. Quotes in the typed code
            ' are doubled.
            If sentFuncion.Validar_NumCodigo("CODDEPARTAMENTO", "DEPARTAMENTO", campos, cod_Empresa) = False Then
                'mensaje de no existe y se procede a ingresar la descripcion
                Mensaje("Código Nuevo!!!")
                estado = 1
                TextBox4.Focus()
            Else
                ' The duplicate message is shown only while estado is 0, as set by Nuevo.
                If estado = 0 Then
                    'mensaje de ya existente
                    Mensaje("Código ya Existe..!!!")
                    TextBox3.Focus()
                End If
            End If
        End If
    End Sub
    Private Sub TextBox4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Leave

        TextBox4.Text = TextBox4.Text.ToUpper
    End Sub
    ''' <summary>
    ''' Reads the add entries under configuration/Usuario. A "Departamento" value of "1" maximizes
    ''' the window, and the two colour keys hold colour names.
    ''' </summary>
    Public Sub Configuraciones()
        Dim exe As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim s As String = exe.Location
        Dim MyDataPath As String = s
        MyDataPath = System.IO.Path.GetDirectoryName(s)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Departamento" Then
                    If subnodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "DepartamentoColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "DepartamentoColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(subnodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only entries already in the file are updated, and a missing key is not added. The file is
    ''' rewritten in place.
    ''' </summary>
    Private Sub Departamento_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim exe As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim s As String = exe.Location
        Dim MyDataPath As String = s
        MyDataPath = System.IO.Path.GetDirectoryName(s)
        Dim fileXML As New FileInfo(MyDataPath & "\ElriVo.xml") 'nombre del archivo
        Dim MyXML As XmlDocument = New XmlDocument

        MyXML.Load(fileXML.FullName)

        For Each subnodo As XmlNode In MyXML.Item("configuration").Item("Usuario")
            If subnodo.Name = "add" Then
                If subnodo.Attributes.GetNamedItem("key").Value = "Departamento" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        subnodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        subnodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "DepartamentoColor1" Then

                    subnodo.Attributes.GetNamedItem("value").Value = color1

                End If
                If subnodo.Attributes.GetNamedItem("key").Value = "DepartamentoColor2" Then

                    subnodo.Attributes.GetNamedItem("value").Value = color2

                End If
            End If
        Next
        MyXML.Save(fileXML.FullName)

    End Sub

    ''' <summary>
    ''' The gradient depends on the whole size, so the full form is repainted, not only the newly
    ''' exposed part.
    ''' </summary>
    Private Sub Departamento_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Refresh()
    End Sub

    ''' <summary>
    ''' A description of "0" is treated as no country found, and the label is hidden.
    ''' </summary>
    Private Sub Label4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.TextChanged
        If Label4.Text.Trim = "0" Then
            Label4.Visible = False
        Else
            Label4.Visible = True
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub
End Class
