' Runs two wizards on one accounts form. On the first tab, a model chart of accounts is picked
' from a grid and copied into the current company. The copy happens after a confirmation, and if
' the company already has a chart, only after that chart is deleted. On the second tab, cuentas de
' orden are set or reset on the company's own chart or on a model, chosen either by one account or
' by a level. Each wizard keeps its current step in radio buttons that the code checks and clears
' itself, and each button handler branches on which of them are checked. Window state and two
' colours are read on load from an XML file beside the assembly and written back on closing.
Imports Funcion
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.ComponentModel
Partial Public Class ConProcesos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives DataGrid3 the account number and description columns; it is applied just before the
    ''' company's freshly copied chart is bound to that grid.
    ''' </summary>
    Private Sub CustomStyleDataGrid3()
        ' Crea un objeto DataGridTableStyle.
        Dim TableStyle As New DataGridTableStyle()
        ' The mapping name must equal the name of the DataTable bound later (Tables("Table")), or
        ' the grid ignores this style and shows default columns; CalcularAncho also looks this
        ' style up by mapping name.
        TableStyle.MappingName = "Table"
        TableStyle.AlternatingBackColor = Color.LightGray
        ' Crea un objeto DataGridTextBoxColumn y establece sus propiedades 
        ' MappingName y HeaderText.
        Dim ColumnStyle As New DataGridTextBoxColumn()
        ColumnStyle.MappingName = "NUMPLANCUENTA"
        ColumnStyle.HeaderText = "Código"
        ColumnStyle.Width = 90
        ' Agrega el objeto DataGridColumnStyle a la colección GridColumnStyles.
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ColumnStyle = New DataGridTextBoxColumn()
        ColumnStyle.MappingName = "DESPLANCUENTA"
        ColumnStyle.HeaderText = "Descripción"
        ColumnStyle.Width = 140
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ' Establece el objeto DataGridTableStyle que 
        ' contiene información sobre los estilos de columna.
        TableStyle.SelectionBackColor = Color.PaleTurquoise
        ' Clearing first lets this run on every copy, since the collection rejects a second style
        ' with the same mapping name.
        DataGrid3.TableStyles.Clear()
        DataGrid3.TableStyles.Add(TableStyle)
    End Sub
    ''' <summary>
    ''' Styles DataGrid1, the list of models; codModelo must stay the first column because
    ''' DataGrid1_MouseUp reads the clicked model's code from column 0.
    ''' </summary>
    Private Sub AddCustomDataTableStyle()
        ' Crea un objeto DataGridTableStyle.
        Dim TableStyle As New DataGridTableStyle()
        TableStyle.MappingName = "Table"
        TableStyle.AlternatingBackColor = Color.LightGray

        ' Crea un objeto DataGridTextBoxColumn y establece sus propiedades 
        ' MappingName y HeaderText.
        Dim ColumnStyle As New DataGridTextBoxColumn()
        ColumnStyle.MappingName = "codModelo"
        ColumnStyle.HeaderText = "Codigo"
        ColumnStyle.Width = 80
        ' Agrega el objeto DataGridColumnStyle a la colección GridColumnStyles.
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ColumnStyle = New DataGridTextBoxColumn()
        ColumnStyle.MappingName = "desmodelo"
        ColumnStyle.HeaderText = "Descripción"
        ColumnStyle.Width = 100
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ' Establece el objeto DataGridTableStyle que 
        ' contiene información sobre los estilos de columna.
        TableStyle.SelectionBackColor = Color.PaleTurquoise
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(TableStyle)
    End Sub
    ''' <summary>
    ''' Sets the first tab's starting step: step one checked, nothing to go back to, and both grids
    ''' hidden until their steps come.
    ''' </summary>
    Private Sub TabPage1_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.HandleCreated
        RadioButton1.Checked = True
        cmdAnterior.Enabled = False
        DataGrid1.Visible = False
        DataGrid2.Visible = False
    End Sub

    ''' <summary>
    ''' Code of the model chosen in DataGrid1 (its column 0); it is reset to 0 when going back from
    ''' the model's preview.
    ''' </summary>
    Dim ModSel As Long

    ''' <summary>
    ''' Advances the copy wizard one step per click: step 1 lists the models, step 2 previews the
    ''' chosen model's accounts, step 3 copies. The blocks run from the last step back to the first
    ''' because each block checks the next step's button; testing step one first would let the
    ''' step-two block run in the same click.
    ''' </summary>
    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        If RadioButton3.Checked Then
            ' VisibleRowCount is 0 when the model's grid is empty, so a model with no accounts
            ' stops here with a message and nothing is copied.
            If DataGrid2.VisibleRowCount > 0 Then
                Dim formMensaje As frmMensaje
                formMensaje = New frmMensaje
                formMensaje.lblMensaje.Text = "Desea copiar el plan de cuentas a la empresa " & EmpDescripcion & "?"
                formMensaje.ShowDialog()
                If formMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
                    ' The labels show the target company and branch from here on, whatever the
                    ' answer to the replace question below.
                    lblEmpresa.Text = "Empresa = " & " " & EmpDescripcion
                    lblSucursal.Text = "Sucursal = " & " " & SucDescripcion
                    lblEmpresa.Visible = True
                    lblSucursal.Visible = True
                    ' A company that already has a chart needs a second confirmation, and its
                    ' chart is deleted before the copy; if the deletion fails, nothing is copied
                    ' and the wizard stays on this step.
                    If sentProcesos.ExistePlan(EmpCodigo) = True Then
                        formMensaje.lblMensaje.Text = "Esta empresa ya contiene un plan de cuentas, ¿Desea cambiarlo? Obs. Se elimina el actual"
                        ' The same dialog instance is shown again: a form closed after ShowDialog
                        ' is hidden, not disposed, so it can be reused until Dispose is called.
                        formMensaje.ShowDialog()
                        If formMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
                            If sentProcesos.Eliminar(EmpCodigo) = True Then
                                ' The grid is then bound to the company's chart as DsPlanCuentas
                                ' reads it back after the copy; both buttons are disabled and step
                                ' four is marked, which ends the wizard.
                                sentProcesos.CopiarPlanes(EmpCodigo, SucCodigo, ModSel, UsuCodigo, False)
                                CustomStyleDataGrid3()
                                DataGrid3.DataSource = sentProcesos.DsPlanCuentas(EmpCodigo).Tables("Table")
                                DataGrid3.Visible = True
                                DataGrid3.ReadOnly = True
                                cmdSiguiente.Enabled = False
                                cmdAnterior.Enabled = False
                                ' CalcularAncho must run after the style and the DataSource are
                                ' set, since it reads the style "Table" and the grid's visible
                                ' column count.
                                CalcularAncho(DataGrid3)
                                RadioButton1.Checked = False
                                RadioButton2.Checked = False
                                RadioButton3.Checked = False
                                RadioButton4.Checked = True
                            End If
                        Else
                            formMensaje.Dispose()
                            Exit Sub
                        End If
                        formMensaje.Dispose()
                    Else
                        ' With no chart yet, the copy goes ahead after one confirmation, with the
                        ' same display as the replace path.
                        sentProcesos.CopiarPlanes(EmpCodigo, SucCodigo, ModSel, UsuCodigo, False)
                        CustomStyleDataGrid3()
                        DataGrid3.DataSource = sentProcesos.DsPlanCuentas(EmpCodigo).Tables("Table")
                        DataGrid3.Visible = True
                        DataGrid3.ReadOnly = True
                        cmdSiguiente.Enabled = False
                        cmdAnterior.Enabled = False
                        CalcularAncho(DataGrid3)
                        RadioButton1.Checked = False
                        RadioButton2.Checked = False
                        RadioButton3.Checked = False
                        RadioButton4.Checked = True
                        formMensaje.Dispose()
                    End If
                Else
                    formMensaje.Dispose()
                End If
            Else
                Mensaje("El modelo de plan de cuentas no contiene Cuentas Contables")
            End If
        End If
        ' Step two: the model list is disabled so no further click can change ModSel under the
        ' preview, and the chosen model's accounts are loaded into DataGrid2.
        If RadioButton2.Checked Then
            DataGrid1.Enabled = False
            CustomStyleDataGrid2()
            DataGrid2.Visible = True
            DataGrid2.DataSource = sentProcesos.DsPlanes(ModSel).Tables("Table")
            DataGrid2.ReadOnly = True
            RadioButton1.Checked = False
            RadioButton2.Checked = False
            RadioButton3.Checked = True
            RadioButton4.Checked = False
            CalcularAncho(DataGrid2)
        End If

        ' Step one: loads the model list; Next stays disabled until DataGrid1_MouseUp records a
        ' clicked model.
        If RadioButton1.Checked = True Then
            RadioButton1.Checked = False
            RadioButton2.Checked = True
            RadioButton3.Checked = False
            RadioButton4.Checked = False
            AddCustomDataTableStyle()
            DataGrid1.DataSource = sentPlanes.ComBoBoxModelo.Tables("Table")
            DataGrid1.Visible = True
            DataGrid1.ReadOnly = True
            cmdSiguiente.Enabled = False
            cmdAnterior.Enabled = True
            CalcularAncho(DataGrid1)
        End If
    End Sub
    'Ajusta el alto del DataGrid
    Public Sub CalcularAlto(ByVal data_grid As System.Windows.Forms.DataGrid)
        ' Shrinks the grid to fit its rows and never grows it. Example: 5 visible rows of 16
        ' pixels make 80; a grid 200 high gives 195 > 80, so the height becomes 90. A grid 80 high
        ' gives 75, which is not above 80, so it is left as it is.
        Dim filas As Long
        Dim altoFila As Long
        Dim altoVentana As Long
        Dim altoGrid As Long
        filas = data_grid.VisibleRowCount
        altoFila = data_grid.PreferredRowHeight
        altoVentana = data_grid.Height - 5
        altoGrid = filas * altoFila
        If altoVentana > altoGrid Then
            data_grid.Height = altoGrid + 10
            data_grid.Refresh()
        End If
    End Sub

    'Ajusta el ancho del DataGrid
    Public Sub CalcularAncho(ByVal data_grid As System.Windows.Forms.DataGrid)
        'Variables declarada
        Dim columnas As Integer = 0
        Dim i As Integer
        Dim d As New DataTable
        Dim AnchoVentana As Integer
        Dim TotalColWidths As Long
        Dim scroll_width As Integer

        d = data_grid.DataSource
        columnas = data_grid.VisibleColumnCount

        scroll_width = IIf(0, SystemInformation.VerticalScrollBarWidth, 0)
        AnchoVentana = data_grid.ClientSize.Width - scroll_width - 4

        ' Widens the last visible column so that the row header plus all columns fill the client
        ' area: the sum starts at the row header width, adds every visible column except the last,
        ' and the last column gets the remainder. Example with CustomStyleDataGrid4's columns,
        ' AnchoVentana 396 and a row header of 35: 35 + 90 = 125 < 396, so Descripción becomes
        ' 271. If the sum already reaches the width, nothing changes, so columns are never
        ' narrowed.
        TotalColWidths = data_grid.TableStyles("table").RowHeaderWidth

        For i = 0 To columnas - 2
            TotalColWidths = TotalColWidths + data_grid.TableStyles("Table").GridColumnStyles(i).Width
        Next i

        If TotalColWidths < AnchoVentana Then
            data_grid.TableStyles("table").GridColumnStyles(columnas - 1).Width = AnchoVentana - TotalColWidths
        End If

    End Sub

    ''' <summary>
    ''' Records the clicked row's first column (codModelo under AddCustomDataTableStyle) as ModSel,
    ''' highlights that row and enables Next. A click on a header or a blank area hits no row (Row
    ''' is -1), so the item lookup throws, and the empty Catch leaves ModSel and Next unchanged.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        Try
            Dim tmp As System.Windows.Forms.DataGrid = sender
            Dim hti As DataGrid.HitTestInfo = tmp.HitTest(e.X, e.Y)
            ModSel = CInt(DataGrid1.Item(hti.Row, 0))
            DataGrid1.[Select](hti.Row)
            cmdSiguiente.Enabled = True
        Catch
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Binds the combo of models; the second tab passes its SelectedValue as the model code.
    ''' </summary>
    Sub cargarModelo()
        'se carga el combo modelo
        comboModelo.DataSource = sentPlanes.ComBoBoxModelo().Tables("Table")
        ' The DataSource is the DataSet's table "Table", so the members are plain column names.
        comboModelo.DisplayMember = "DESMODELO"
        comboModelo.ValueMember = "CODMODELO"
    End Sub

    ''' <summary>
    ''' Gives each direct child of the control the Escape handler, plus a font and colour chosen by
    ''' control type. Only the immediate Controls collection is visited, so controls nested inside a
    ''' group box keep their own look. Types are matched by exact runtime class name, so a subclass
    ''' with another name is skipped.
    ''' </summary>
    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim v As New Funcion.Funcion
        Dim letra1, letra2, letra3, letra4 As Single
        ' Each configured size is raised by a quarter point; for example, TAMANO1 = 8 gives 8.25.
        letra1 = TAMANO1 + 0.25
        letra2 = TAMANO2 + 0.25
        letra3 = TAMANO3 + 0.25
        letra4 = TAMANO4 + 0.25
        Dim control As Control
        For Each control In elControl.Controls
            ' Removing before adding keeps a single Salir per control when this runs again, as it
            ' does on each full reset of TabPage2; removing a handler that is not attached does
            ' nothing.
            RemoveHandler control.KeyPress, AddressOf Salir
            AddHandler control.KeyPress, AddressOf Salir
            If control.GetType().Name = "TextBox" Or control.GetType().Name = "RadioButton" Or control.GetType().Name = "TxtConta" Or control.GetType().Name = "ComboBox" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                ' The colour is built from CONCOLOR1 split into red, green and blue by Funcion's
                ' helpers; the other groups do the same with their own setting.
                control.ForeColor = Drawing.Color.FromArgb(v.ColorRed(CONCOLOR1), v.ColorGreen(CONCOLOR1), v.ColorBlue(CONCOLOR1))
            End If
            If control.GetType().Name = "Label" Or control.GetType().Name = "GroupBox" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra2, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(v.ColorRed(CONCOLOR2), v.ColorGreen(CONCOLOR2), v.ColorBlue(CONCOLOR2))
            End If
            If control.GetType().Name = "CheckBox" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra1, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(v.ColorRed(CONCOLOR4), v.ColorGreen(CONCOLOR4), v.ColorBlue(CONCOLOR4))
            End If
            If control.GetType().Name = "Button" Then
                control.Font = New Drawing.Font("Microsoft Sans Serif", letra3, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                control.ForeColor = Drawing.Color.FromArgb(v.ColorRed(CONCOLOR3), v.ColorGreen(CONCOLOR3), v.ColorBlue(CONCOLOR3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Escape (code 27) in any control wired by AsignarEventos closes the form, which also runs
    ''' ConProcesos_Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        If Keyascii = 27 Then Me.Close()
    End Sub
    ''' <summary>
    ''' The order matters: the combo of models is loaded before the second tab can read its
    ''' SelectedValue, and Configuraciones then applies the saved window state and colours.
    ''' </summary>
    Private Sub ConProcesos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblEmpresa.Visible = False
        lblSucursal.Visible = False
        DataGrid3.Visible = False
        RadioOption1.Checked = True
        LimpiarParametros()
        MostrarParametros()
        cargarModelo()
        Configuraciones()

    End Sub
    ''' <summary>
    ''' Writes back what Configuraciones reads: under configuration/Usuario, each add element whose
    ''' key matches gets a new value. A maximized window is stored as "1", and a normal or minimized
    ''' one as "0". The whole file is loaded from the assembly's folder and saved again, so
    ''' XmlDocument.Load throws if the file is not there.
    ''' </summary>
    Private Sub ConProcesos_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        'almaceno la posición y tamaño de la ventana
        Dim ensamblado As Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim ruta As String = ensamblado.Location
        Dim rutaNueva As String
        rutaNueva = ruta
        rutaNueva = Path.GetDirectoryName(ruta)
        Dim archivoInformacion As New System.IO.FileInfo(rutaNueva & "\ElriVo.xml")

        Dim doc As New XmlDocument
        doc.Load(archivoInformacion.FullName)

        Dim node As XmlNode

        'va por el nodo global
        For Each node In doc("configuration")("Usuario")
            If node.Name = "add" Then
                'busco la clave
                If node.Attributes.GetNamedItem("key").Value = "ConProcesosEstado" Then
                    If Me.WindowState = Windows.Forms.FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = "ConProcesosColor1" Then
                    ' Color1 and Color2 are stored as they stand; Configuraciones turns the values
                    ' under these keys back into colours with ColorDesdeNombre.
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = "ConProcesosColor2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(archivoInformacion.FullName)
    End Sub
    ''' <summary>
    ''' Reads the values written on closing: "1" under ConProcesosEstado maximizes the form and any
    ''' other value gives a normal window, while the two colour keys set TopLeftColor and
    ''' BottomRightColor. A missing key leaves the current value in place.
    ''' </summary>
    Public Sub Configuraciones()
        'me fijo si este formulario esta maximizado o normal
        Dim ensamblado As Assembly = System.Reflection.Assembly.GetExecutingAssembly

        Dim ruta As String = ensamblado.Location

        Dim rutaNueva As String
        rutaNueva = ruta
        rutaNueva = Path.GetDirectoryName(ruta)

        Dim archivoInformacion As New System.IO.FileInfo(rutaNueva & "\ElriVo.xml")

        Dim doc As New XmlDocument
        doc.Load(archivoInformacion.FullName)

        Dim node As XmlNode

        'va por el nodo global
        For Each node In doc("configuration")("Usuario")
            If node.Name = "add" Then
                'busco la clave
                If node.Attributes.GetNamedItem("key").Value = "ConProcesosEstado" Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                '*********Configuraciones de Colores**********
                If node.Attributes.GetNamedItem("key").Value = "ConProcesosColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = "ConProcesosColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                '*********************************************
            End If
        Next
    End Sub

    ''' <summary>
    ''' Steps the copy wizard back one step. Step two is tested before step three so that setting
    ''' RadioButton2 inside the step-three block cannot also run the step-two block in the same
    ''' click.
    ''' </summary>
    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        If RadioButton2.Checked Then
            RadioButton1.Checked = True
            DataGrid2.Visible = False
            cmdAnterior.Enabled = False
            DataGrid1.Visible = False
            cmdSiguiente.Enabled = True
            RadioButton4.Checked = False
            RadioButton3.Checked = False
            RadioButton2.Checked = False
        End If
        ' Back from the preview: the model list can be clicked again and ModSel is cleared, so
        ' Next waits for a new click on a model.
        If RadioButton3.Checked Then
            DataGrid1.Enabled = True
            RadioButton4.Checked = False
            RadioButton3.Checked = False
            RadioButton2.Checked = True
            DataGrid2.Visible = False
            ModSel = 0
            cmdSiguiente.Enabled = False
        End If
    End Sub
#Region "Establecer Cuentas de Orden"
    ''' <summary>
    ''' Holds "MiPlan" for the company's own chart or "Modelos" for the model in comboModelo, as set
    ''' by the option handlers; with any other value, the apply and reset handlers make no call for
    ''' a chart.
    ''' </summary>
    Dim QuePlan As String
    ''' <summary>
    ''' Account number clicked in dgOrden in level mode; 0 means no level has been chosen, and it
    ''' blocks applying.
    ''' </summary>
    Dim NivelSeleccionado As Long
    ''' <summary>
    ''' Same columns as CustomStyleDataGrid3, here for dgOrden; NUMPLANCUENTA must stay first
    ''' because dgOrden_MouseUp takes the level from column 0.
    ''' </summary>
    Private Sub CustomStyleDataGrid4()
        ' Crea un objeto DataGridTableStyle.
        Dim TableStyle As New DataGridTableStyle()
        TableStyle.MappingName = "Table"
        TableStyle.AlternatingBackColor = Color.LightGray
        ' Crea un objeto DataGridTextBoxColumn y establece sus propiedades 
        ' MappingName y HeaderText.
        Dim ColumnStyle As New DataGridTextBoxColumn()
        ColumnStyle.MappingName = "NUMPLANCUENTA"
        ColumnStyle.HeaderText = "Código"
        ColumnStyle.Width = 90
        ' Agrega el objeto DataGridColumnStyle a la colección GridColumnStyles.
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ColumnStyle = New DataGridTextBoxColumn()
        ColumnStyle.MappingName = "DESPLANCUENTA"
        ColumnStyle.HeaderText = "Descripción"
        ColumnStyle.Width = 140
        TableStyle.GridColumnStyles.Add(ColumnStyle)
        ' Establece el objeto DataGridTableStyle que 
        ' contiene información sobre los estilos de columna.
        TableStyle.SelectionBackColor = Color.PaleTurquoise
        dgOrden.TableStyles.Clear()
        dgOrden.TableStyles.Add(TableStyle)
    End Sub
    Private Sub dgOrden_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgOrden.MouseUp
        ' The clicked account's number (column 0 under this grid's style) is the level that the
        ' level mode marks, as a prefix. A click outside the rows throws and changes nothing.
        Try
            NivelSeleccionado = CLng(dgOrden.Item(dgOrden.HitTest(e.X, e.Y).Row, 0))
            cmdSiguiente2.Enabled = True
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Advances the cuentas de orden wizard. Its radio buttons are step marks that stay checked as
    ''' a run goes on: 1 and the chart choice, then 4, then 5 or 6, then 7, then 8 and 9. The tests
    ''' therefore run from the latest mark back: 7 applies, 6 or 5 builds the preview, 3 or 2 moves
    ''' to the choice of account or level, and 1 alone resets.
    ''' </summary>
    Private Sub cmdSiguiente2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente2.Click
        ' Applying sets marks 8 and 9 after confirmation, and mark 9 lets the next layout pass
        ' reset the tab; answering No leaves the preview as it is.
        If RadioOption7.Checked = True Then
            Dim form As frmMensaje
            form = New frmMensaje
            form.lblMensaje.Text = "Desea establecer las cuentas visualizadas como cuentas de orden?"
            form.ShowDialog()
            If form.DialogResult = Windows.Forms.DialogResult.Yes Then
                If QuePlan = "MiPlan" Then
                    RadioOption8.Checked = True
                    ' A new Procesos object is created for each of these calls, here and in the
                    ' branches below.
                    sentProcesos = New sentProcesos.Procesos
                    ' Level mode returns early: the level must have been clicked in the grid
                    ' (NivelSeleccionado > 0). Without one, only a message is shown, yet the run
                    ' is still marked done.
                    If RadioOption6.Checked = True Then
                        If NivelSeleccionado > 0 Then 'Se esta eligiendo niveles
                            If sentProcesos.EstablecerCuentasDeOrden(EmpCodigo, SucCodigo, NivelSeleccionado, UsuCodigo) = True Then
                                Mensaje("Se han establecido las cuentas de orden correctamente")
                            Else
                                Mensaje("Ocurrió un error al intentar aplicar cuentas de orden, por seguridad resetee las cuentas")
                            End If
                        Else
                            Mensaje("No ha seleccionado ningún nivel al cual aplicar")
                            dgOrden.Focus()
                        End If
                        RadioOption9.Checked = True
                        cmdSiguiente2.Enabled = False
                        form.Dispose()
                        Exit Sub
                    End If
                    ' Account mode passes the account typed or found in TxtConta1 to the same
                    ' call, in place of the level.
                    If sentProcesos.EstablecerCuentasDeOrden(EmpCodigo, SucCodigo, TxtConta1.Cuenta, UsuCodigo) = True Then
                        Mensaje("Se han establecido las cuentas de orden correctamente")
                    Else
                        Mensaje("Ocurrió un error al intentar aplicar cuentas de orden, por seguridad resetee las cuentas")
                    End If
                    RadioOption9.Checked = True
                    cmdSiguiente2.Enabled = False
                End If
                ' The same two modes run against the model chosen in comboModelo, whose
                ' SelectedValue is passed as the model code.
                If QuePlan = "Modelos" Then
                    RadioOption8.Checked = True
                    sentProcesos = New sentProcesos.Procesos
                    If RadioOption6.Checked = True Then
                        If NivelSeleccionado > 0 Then 'Se esta eligiendo niveles
                            If sentProcesos.EstablecerCuentasDeOrdenModelo(EmpCodigo, SucCodigo, NivelSeleccionado, UsuCodigo, comboModelo.SelectedValue) = True Then
                                Mensaje("Se han establecido las cuentas de orden correctamente")
                            Else
                                Mensaje("Ocurrió un error al intentar aplicar cuentas de orden, por seguridad resetee las cuentas")
                            End If
                        Else
                            Mensaje("No ha seleccionado ningún nivel al cual aplicar")
                            dgOrden.Focus()
                        End If
                        RadioOption9.Checked = True
                        cmdSiguiente2.Enabled = False
                        form.Dispose()
                        Exit Sub
                    End If
                    If sentProcesos.EstablecerCuentasDeOrdenModelo(EmpCodigo, SucCodigo, TxtConta1.Cuenta, UsuCodigo, comboModelo.SelectedValue) = True Then
                        Mensaje("Se han establecido las cuentas de orden correctamente")
                    Else
                        Mensaje("Ocurrió un error al intentar aplicar cuentas de orden, por seguridad resetee las cuentas")
                    End If
                    RadioOption9.Checked = True
                    cmdSiguiente2.Enabled = False

                End If
            End If
            form.Dispose()
        Else
            ' Level-mode preview: the grid lists the chart's level-1 accounts, Next stays disabled
            ' until dgOrden_MouseUp records a click, and any level left from an earlier preview is
            ' cleared.
            If RadioOption6.Checked = True Then
                NivelSeleccionado = 0
                ' With AutoCheck off, a click no longer changes these options, so only the code
                ' moves the step marks and several can stand checked together.
                RadioOption1.AutoCheck = False
                RadioOption2.AutoCheck = False
                RadioOption3.AutoCheck = False
                RadioOption4.AutoCheck = False
                RadioOption5.AutoCheck = False
                RadioOption6.AutoCheck = False
                RadioOption7.AutoCheck = False
                cmdSiguiente2.Enabled = False
                CustomStyleDataGrid4()
                sentProcesos = New sentProcesos.Procesos
                If QuePlan = "MiPlan" Then
                    dgOrden.DataSource = sentProcesos.DsPlanesNivel(1, EmpCodigo).Tables("Table")
                End If
                If QuePlan = "Modelos" Then
                    dgOrden.DataSource = sentProcesos.DsPlanesModeloNivel(1, comboModelo.SelectedValue).Tables("Table")
                End If
                dgOrden.Visible = True
                dgOrden.ReadOnly = True
                CalcularAncho(dgOrden)
                RadioOption7.Checked = True
            Else
                ' Account-mode preview: lists what the chosen chart returns for TxtConta1.Cuenta;
                ' Next is enabled at once because the account is already given.
                If RadioOption5.Checked = True Then
                    RadioOption1.AutoCheck = False
                    RadioOption2.AutoCheck = False
                    RadioOption3.AutoCheck = False
                    RadioOption4.AutoCheck = False
                    RadioOption5.AutoCheck = False
                    RadioOption6.AutoCheck = False
                    RadioOption7.AutoCheck = False
                    cmdSiguiente2.Enabled = True
                    CustomStyleDataGrid4()
                    sentProcesos = New sentProcesos.Procesos
                    If QuePlan = "MiPlan" Then
                        dgOrden.DataSource = sentProcesos.DsCargarNivel(TxtConta1.Cuenta, EmpCodigo).Tables("Table")
                    End If
                    If QuePlan = "Modelos" Then
                        dgOrden.DataSource = sentProcesos.DsCargarNivelModelo(TxtConta1.Cuenta, comboModelo.SelectedValue).Tables("Table")
                    End If
                    dgOrden.Visible = True
                    dgOrden.ReadOnly = True
                    CalcularAncho(dgOrden)
                    RadioOption7.Checked = True
                Else
                    ' The company's chart was chosen: step 4 is marked and only the account (5)
                    ' and level (6) options take clicks. Reset is disabled from here on, and the
                    ' option handlers also skip enabling it once step 4 is marked.
                    If RadioOption3.Checked = True Then 'Aplica a toda la empresa porque la sucursal es la misma
                        cmdReestablecer.Enabled = False
                        RadioOption1.AutoCheck = False
                        RadioOption2.AutoCheck = False
                        RadioOption3.AutoCheck = False
                        RadioOption4.AutoCheck = False
                        RadioOption5.AutoCheck = False
                        RadioOption6.AutoCheck = False
                        RadioOption7.AutoCheck = False
                        RadioOption1.Checked = True
                        RadioOption3.Checked = True
                        RadioOption4.Checked = True
                        RadioOption4.Focus()
                        cmdSiguiente2.Enabled = False
                        cmdAtras2.Enabled = True
                        RadioOption5.AutoCheck = True
                        RadioOption6.AutoCheck = True
                    Else
                        ' Same as the previous branch, for a model chart.
                        If RadioOption2.Checked = True Then 'Aplica el plan de cuentas a las sucursales
                            cmdReestablecer.Enabled = False
                            RadioOption1.AutoCheck = False
                            RadioOption2.AutoCheck = False
                            RadioOption3.AutoCheck = False
                            RadioOption4.AutoCheck = False
                            RadioOption5.AutoCheck = False
                            RadioOption6.AutoCheck = False
                            RadioOption7.AutoCheck = False
                            RadioOption1.Checked = True
                            RadioOption2.Checked = True
                            RadioOption4.Checked = True
                            RadioOption4.Focus()
                            cmdSiguiente2.Enabled = False
                            cmdAtras2.Enabled = True
                            RadioOption5.AutoCheck = True
                            RadioOption6.AutoCheck = True
                        Else
                            ' Only the first mark is set: every other mark is cleared and the step
                            ' controls are hidden.
                            If RadioOption1.Checked = True Then
                                RadioOption1.AutoCheck = False
                                RadioOption2.AutoCheck = False
                                RadioOption3.AutoCheck = False
                                RadioOption4.AutoCheck = False
                                RadioOption5.AutoCheck = False
                                RadioOption6.AutoCheck = False
                                RadioOption7.AutoCheck = False
                                RadioOption1.Checked = True
                                RadioOption2.Checked = False
                                RadioOption3.Checked = False
                                RadioOption4.Checked = False
                                RadioOption5.Checked = False
                                RadioOption6.Checked = False
                                RadioOption7.Checked = False
                                cmdSiguiente2.Enabled = False
                                RadioOption2.Focus()
                                dgOrden.Visible = False
                                TxtConta1.Visible = False
                                lblNivel.Visible = False
                                cmdSiguiente2.Enabled = False
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' A layout pass resets this wizard to its first step, but not in the middle of a run (a step
    ''' past the chart's choice, before the end), so resizing the form keeps the step shown. All
    ''' options are made non-clickable except the two plan choices.
    ''' </summary>
    Private Sub TabPage2_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles TabPage2.Layout
        If RadioOption4.Checked And Not RadioOption9.Checked Then Exit Sub
        ' Every full reset re-applies AsignarEventos, and its remove-then-add keeps one Escape
        ' handler per control.
        AsignarEventos(TabPage2)
        RadioOption1.Checked = True
        cmdSiguiente2.Enabled = False
        cmdAtras2.Enabled = False
        dgOrden.Visible = False
        lblNivel.Visible = False
        TxtConta1.Visible = False
        For Each paso As RadioButton In New RadioButton() {RadioOption4, RadioOption5, RadioOption6, RadioOption7, RadioOption8, RadioOption9}
            paso.Checked = False
        Next
        RadioOption1.AutoCheck = False
        RadioOption2.AutoCheck = False
        RadioOption3.AutoCheck = False
        RadioOption4.AutoCheck = False
        RadioOption5.AutoCheck = False
        RadioOption6.AutoCheck = False
        RadioOption7.AutoCheck = False
        ' Only the two chart choices take clicks; they are unchecked after AutoCheck is restored,
        ' and each state change runs their CheckedChanged handlers.
        RadioOption2.AutoCheck = True
        RadioOption3.AutoCheck = True
        RadioOption2.Checked = False
        RadioOption3.Checked = False

    End Sub
    ''' <summary>
    ''' Runs on every change of this option, whether it is checked or cleared: it sets QuePlan to
    ''' "Modelos" and enables Next, while Reset is enabled only before step 4 is marked.
    ''' </summary>
    Private Sub RadioOption2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption2.CheckedChanged
        If RadioOption4.Checked = False Then
            cmdReestablecer.Enabled = True
        End If
        RadioOption2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        RadioOption3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        QuePlan = "Modelos"
        cmdSiguiente2.Enabled = True
        If RadioOption3.Checked = False And RadioOption2.Checked = True Then
            RadioOption2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing the company's own chart requires that the company has one (ExistePlan). Otherwise a
    ''' message points to the copy tab and the model option is checked instead, which runs
    ''' RadioOption2_CheckedChanged.
    ''' </summary>
    Private Sub RadioOption3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption3.CheckedChanged
        If sentProcesos.ExistePlan(EmpCodigo) = True Then
            If RadioOption4.Checked = False Then
                cmdReestablecer.Enabled = True
            End If
            If RadioOption2.Checked = False And RadioOption3.Checked = True Then
                RadioOption3.Checked = True
            End If
            QuePlan = "MiPlan"
            RadioOption2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            RadioOption3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            cmdSiguiente2.Enabled = True
        Else
            Mensaje("Esta empresa no contiene un plan de cuentas, puede copiar uno desde la pestaña Copiar planes de cuentas")
            RadioOption2.Checked = True
            RadioOption2.Focus()

        End If
    End Sub

    ''' <summary>
    ''' The key '*' (42) opens the account search over the PLANCUENTAS rows of the current company
    ''' (by CODEMPRESA) and, on OK, puts the chosen account number in TxtConta1. The key is then
    ''' zeroed and marked handled, so the asterisk is not typed. Enter (13) enables Next and moves
    ''' focus to it.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim Keyascii As Short = CShort(Asc(e.KeyChar))
        Dim datos As Parametros
        Dim r As SqlClient.SqlDataReader
        If Keyascii = 42 Then
            Dim Buscar_Cuentas_Contables As New BuscarCuenta
            Dim t As New Funcion.Funcion
            Buscar_Cuentas_Contables.Text = "Buscar cuenta contable"
            r = t.BuscarCuenta(EmpCodigo, 1, "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "SUBCUENTA", "PLANCUENTAS", "CODEMPRESA")
            Buscar_Cuentas_Contables.Cargar_Datos(r)
            Buscar_Cuentas_Contables.ShowDialog()
            If Buscar_Cuentas_Contables.DialogResult = Windows.Forms.DialogResult.OK Then
                datos = Buscar_Cuentas_Contables.ResultadoBusqueda
                TxtConta1.SetText(datos.NumBuscarCuenta)
            End If
            Buscar_Cuentas_Contables.Dispose()
            Keyascii = 0
        End If
        If Keyascii = 13 Then
            cmdSiguiente2.Enabled = True
            cmdSiguiente2.Focus()
        End If
        If Keyascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' The underline is applied on any change of this option's state, whether it is checked or
    ''' cleared.
    ''' </summary>
    Private Sub RadioOption1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOption1.CheckedChanged
        RadioOption1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    End Sub
    Private Sub cmdReestablecer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReestablecer.Click
        ' The marks of the chart chosen in the first step are cleared: the company's own chart or
        ' the model of the combo.
        Dim reseteo As Long
        sentProcesos = New sentProcesos.Procesos
        If QuePlan = "MiPlan" Then reseteo = sentProcesos.ResetCuentasDeOrden(EmpCodigo)
        If QuePlan = "Modelos" Then reseteo = sentProcesos.ResetCuentasDeOrden(0, comboModelo.SelectedValue)
        ' A result of 1 from ResetCuentasDeOrden means success; any other value, including the 0
        ' left when QuePlan matches neither chart, shows the error message.
        If reseteo = 1 Then
            Mensaje("Se han reestablecido las cuentas de orden correctamente")
        Else
            Mensaje("Ocurrió un error al intentar reestablecer las cuentas de orden")
        End If
    End Sub
    Private Sub cmdAtras2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAtras2.Click
        ' From the preview back to the choice of an account or a level; from that choice back to
        ' the choice of the chart, as a layout pass leaves it.
        If RadioOption7.Checked = True Then
            ' The level is cleared so that a level picked in the old preview is not reused, and
            ' options 5 and 6 take clicks again for a new choice.
            NivelSeleccionado = 0
            RadioOption5.Checked = False
            RadioOption6.Checked = False
            RadioOption7.Checked = False
            RadioOption5.AutoCheck = True
            RadioOption6.AutoCheck = True
            dgOrden.Visible = False
            TxtConta1.Visible = False
            lblNivel.Visible = False
            cmdSiguiente2.Enabled = False
        Else
            ' RadioOption4 must be cleared first, or TabPage2_Layout would see a run in progress
            ' and return without resetting; the layout handler does not read its event argument,
            ' so Nothing is passed.
            RadioOption4.Checked = False
            TabPage2_Layout(TabPage2, Nothing)
        End If
    End Sub

#End Region


End Class
