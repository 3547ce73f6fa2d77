' Asientos is a Windows Forms screen for entering and browsing accounting entries. It has two
' modes: browse, with navigation enabled, and edit, where only Grabar and Cancelar are enabled.
' Nuevo and Modificar switch into edit mode, and Grabar or Cancelar switch back. The CargarDatos
' flag makes VerificarDatos reload the list of entry codes only after a save or cancel. The
' caption of cmdGrabar ("&Grabar" or "&Grabar Mod.") tells Grabar whether to insert or update.
' Window state, gradient colours and the Nuevo/Último checkboxes are read from and written back to
' ElriVo.xml next to the assembly, keyed by the form's Name.
Partial Public Class Asientos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a change of either gradient colour. Refresh repaints the background with the new
    ''' colour. Color1 and Color2 keep the colour names so that _Closing can save them.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
         Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub
    ''' <summary>
    ''' Replaces the default background with a diagonal gradient from TopLeftColor at the top-left
    ''' corner to BottomRightColor at the bottom-right corner, sized to the current client area.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        '--- defines the gradient beginning with the upper left corner TopLeftColor property
        ' and ending as the window width decreases by -this.Right
        Dim backBrush As System.Drawing.Brush
        ' A zero-width or zero-height client area, such as a minimized window, makes the
        ' LinearGradientBrush constructor throw. The empty Catch then leaves the background
        ' unpainted for that pass.
        Try
            backBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(backBrush, Me.ClientRectangle)
        Catch
        Finally
            ' The brush is disposed in Finally so it is released even when FillRectangle fails.
            If Not backBrush Is Nothing Then
                backBrush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so the form is repainted whenever its size
    ''' changes. Any exception from rebuilding the detail grid style is ignored, so resizing never
    ''' raises an error.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
        Try
            MakeStyleDetalle()
        Catch Ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads per-user window settings from ElriVo.xml in the executing assembly's folder. The file
    ''' must exist and contain configuration/Usuario, and each "add" node there needs "key" and
    ''' "value" attributes. A key that is absent leaves the matching control at its designer value.
    ''' </summary>
    Private Sub Configuraciones()
        ' The settings file path is the folder of the executing assembly plus "ElriVo.xml", the
        ' same path that _Closing writes to.
        Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim fiDatos As System.IO.FileInfo

        Dim xRuta As String = objAssembly.Location
        Dim carpeta As String

        carpeta = System.IO.Path.GetDirectoryName(xRuta)

        fiDatos = New System.IO.FileInfo(carpeta & "\" & "ElriVo.xml")
        Dim nodo As Xml.XmlNode
        Dim documentoXml As New Xml.XmlDocument
        Dim Color As Color

        documentoXml.Load(fiDatos.FullName)

        ' Every child of configuration/Usuario is visited, and only "add" elements are considered.
        ' Each key is compared against several names built from Me.Name. For a form named
        ' Asientos, these are "Asientos", "AsientosColor1", "AsientosColor2", "AsientosUltimo" and
        ' "AsientosNuevo".
        For Each nodo In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                    ' Only the exact text "1" maximizes the window. Any other value, including
                    ' "true" or "2", gives the Normal state.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Color1" Then
                    ' The stored text is passed to ColorDesdeNombre. Setting the colour raises
                    ' ColorChanged, which also updates Color1.
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Color2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)

                End If


                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Ultimo" Then
                    ' Val turns the text into a number, so "1" checks the box, while "0", an empty
                    ' value or non-numeric text such as "abc" all give 0 and leave it unchecked.
                    CheckBox2.Checked = (Val(nodo.Attributes.GetNamedItem("value").Value) <> 0)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Nuevo" Then
                    CheckBox1.Checked = (Val(nodo.Attributes.GetNamedItem("value").Value) <> 0)
                End If
                ' This key is a fixed literal, not built from Me.Name, so it is shared by any form
                ' that reads "AsientosControlMes".
                If nodo.Attributes.GetNamedItem("key").Value = "AsientosControlMes" Then
                    CheckBox3.Checked = (Val(nodo.Attributes.GetNamedItem("value").Value) <> 0)
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Runs before the form closes. It reloads ElriVo.xml, overwrites the value attribute of each
    ''' matching key, and saves the whole document back.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim objAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim fiDatos As System.IO.FileInfo

        Dim xRuta As String = objAssembly.Location
        Dim carpeta As String

        carpeta = System.IO.Path.GetDirectoryName(xRuta)

        fiDatos = New System.IO.FileInfo(carpeta & "\" & "ElriVo.xml")
        Dim nodo As Xml.XmlNode
        Dim documentoXml As New Xml.XmlDocument


        documentoXml.Load(fiDatos.FullName)

        ' Only values are changed and no "add" element is created, so a key absent from the file
        ' stays absent after saving.
        For Each nodo In documentoXml("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Color1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last assigned.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Ultimo" Then
                    If CheckBox2.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name + "Nuevo" Then
                    If CheckBox1.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If
            End If
        Next
        ' The document is saved even when no key matched, which rewrites the file unchanged.
        documentoXml.Save(fiDatos.FullName)


    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the form
    ''' and so triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim iKey As Short

        iKey = Asc(e.KeyChar)
        If iKey = 27 Then Me.Close()

    End Sub

    ''' <summary>
    ''' Browse mode: editing and navigation are enabled, while Grabar and Cancelar are disabled.
    ''' DeshabilitarBotones sets the exact opposite state.
    ''' </summary>
    Private Sub HabilitarBotones()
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

    ''' <summary>
    ''' Edit mode: only Grabar and Cancelar stay enabled, so the user cannot navigate away from an
    ''' unsaved entry.
    ''' </summary>
    Private Sub DeshabilitarBotones()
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

    ''' <summary>
    ''' Reloads the entry codes for the company and fiscal period only when CargarDatos is True.
    ''' Clearing the flag means later calls do not query again until Grabar or Cancelar sets it back
    ''' to True.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos Then
            ' The old table's rows are cleared before it is replaced by the result of
            ' DsRecorrerCodigo. AsignarDataBinds then binds controls to the new table.
            dtCodigo.Rows.Clear()
            dtCodigo = SentAsientos.DsRecorrerCodigo(EmpCodigo, INICIOPERIODOFISCAL, FINPERIODOFISCAL)
            Call AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Resets every field for a new entry. Tags hold codes and Text holds their descriptions, so
    ''' both are cleared together. The defaults are then refilled: today's date, the current branch,
    ''' and the cost centre found with PRIORIDAD 1.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox5.Text = ""
        TextBox5.Tag = 0
        Label1.Text = ""
        Label1.Tag = 0
        Label6.Text = ""
        Label7.Text = ""
        Label9.Text = ""
        Label24.Text = ""
        Fecha1.ResetText()
        TxtConta1.Reset = True
        TxtConta1.Tag = 0
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
        TxtMoneda7.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda10.Text = ""
        CheckBox4.Tag = 0
        CheckBox4.Checked = False
        CheckBox5.Tag = 0
        CheckBox5.Checked = False
        EstadoDetalle = 0
        Campo_clave_tablas = 0
        Fecha1.Text = Today.ToShortDateString
        TextBox5.Tag = SucCodigo
        ' The branch description is looked up from the code just placed in TextBox5.Tag, so these
        ' two lines must stay in this order.
        TextBox5.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", Val(TextBox5.Tag), EmpCodigo)
        TextBox1.Tag = funcion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "PRIORIDAD", 1, EmpCodigo)
        TextBox1.Text = funcion.Descripcion_Tabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(TextBox1.Tag), EmpCodigo)
        ' Calls the cost centre's Validated handler directly with Nothing arguments, so the
        ' defaulted cost centre gets the same follow-up as one typed by the user.
        TextBox1_Validated(Nothing, Nothing)
        MonedaPredeterminada()
        DesbloquearMoneda()
    End Sub

    ''' <summary>
    ''' Creates the three DataTables and sets captions, fonts and tooltips. It must run before
    ''' Nuevo, Limpiar or Grabar use dtDetalle. Because the Escape handler is attached here with
    ''' AddHandler, each call adds another subscription.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDetalle = New DataTable("DETALLE") : Call MakeTableDetalle()
        Label2.Text = "Número"
        Label3.Text = "Fecha"
        Label5.Text = "Centro de Costo*"
        Label4.Text = "Moneda*"
        Label8.Text = "Cotización"
        Label10.Text = "Cuenta*"
        Label11.Text = "Debe"
        Label12.Text = "Haber"
        Label18.Text = "Comentario"
        Label13.Text = "Deudor"
        Label14.Text = "Acreedor"
        Label15.Text = "Saldo"
        Label17.Text = "Total Debe"
        Label19.Text = "Total Haber"
        Label16.Text = "Diferencia"
        CheckBox3.Text = "Controlar mes de Trabajo"
        CheckBox4.Text = "Generado"
        CheckBox5.Text = "Cierre"
        LinkLabel1.Text = "Agregar"
        LinkLabel2.Text = "Eliminar"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
        GroupBox1.Text = "Mayor de la Cuenta"
        GroupBox2.Text = "Estado"
        Label2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label1.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        Label1.ForeColor = Color.IndianRed
        Label16.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda2.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda2.ForeColor = Color.IndianRed
        Label17.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda9.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda9.ForeColor = Color.IndianRed
        Label19.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda10.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TxtMoneda10.ForeColor = Color.IndianRed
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
        '-----------ToolTip----------
        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Texto runs first because it creates the DataTables. CheckBox1 (Nuevo) takes priority over
    ''' CheckBox2 (Último), and these are the values Configuraciones restores. With neither checked,
    ''' only the code list is loaded.
    ''' </summary>
    Private Sub _Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Texto()

        If CheckBox1.Checked Then
            Call Nuevo()
        Else
            If CheckBox2.Checked Then
                Call Ultimo()
            Else
                VerificarDatos()
            End If
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Call Buscar()
    End Sub

    ''' <summary>
    ''' Enters edit mode for a new entry. The computed totals fields become read-only and the state
    ''' checkboxes are locked while the entry is being typed.
    ''' </summary>
    Private Sub Nuevo()
        Call DeshabilitarBotones()
        Call Limpiar()
        TxtMoneda2.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        TxtMoneda7.ReadOnly = True
        TxtMoneda9.ReadOnly = True
        TxtMoneda10.ReadOnly = True
        CheckBox3.Enabled = False
        CheckBox4.Enabled = False
        CheckBox5.Enabled = False
        Dim UltimoNumero As String
        ' The next number is the last stored number plus one, for example "57" gives 58. When
        ' UltimoNumero returns an empty string, Val gives 0 and the first entry is numbered 1.
        UltimoNumero = SentAsientos.UltimoNumero(EmpCodigo, INICIOPERIODOFISCAL, FINPERIODOFISCAL)
        Label1.Text = Val(UltimoNumero) + 1
        ' The detail rows and the grid's style and binding are cleared, so no lines from the
        ' previously shown entry remain.
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        Fecha1.Focus()

    End Sub

    ''' <summary>
    ''' Editing is refused in three cases, checked in order: the entry was Generado (CheckBox4.Tag
    ''' not 0), the entry is a Cierre (CheckBox5.Tag not 0), or any entry of this company inside the
    ''' fiscal period carries MARCACIERRE.
    ''' </summary>
    Private Sub Modificar()
        If Val(CheckBox4.Tag) <> 0 Then
            Mensaje("El asiento no se puede modificar " & vbCrLf & " porque fue Generado...", WinPopup1)
            cmdNuevo.Focus()
        Else
            If Val(CheckBox5.Tag) <> 0 Then
                Mensaje("El asiento no se puede modificar" & vbCrLf & "porque corresponde a un cierre...", WinPopup1)
                cmdNuevo.Focus()
            Else
                Dim M As Long
                ' The condition fragment is concatenated with "CODEMPRESA", so the lookup filters
                ' by date range, closing mark and company. EmpCodigo is the value compared. A
                ' nonzero result means a closing entry exists.
                M = funcion.Validar_Tabla("CODASIENTO", "ASIENTOS", "FECHAASIENTO BETWEEN '" & INICIOPERIODOFISCAL & "' AND '" & FINPERIODOFISCAL & "' AND MARCACIERRE <> 0 AND CODEMPRESA", EmpCodigo, EmpCodigo)
                If M <> 0 Then
                    Mensaje("El asiento no se puede modificar un " & vbCrLf & "porque ya existe cierre del Periodo...", WinPopup1)
                    cmdNuevo.Focus()
                Else
                    Call DeshabilitarBotones()
                    ' This caption is how Grabar later chooses Modificar instead of Insertar.
                    cmdGrabar.Text = "&Grabar Mod."
                    Fecha1.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validation order: date, cost centre, currency, at least one detail line, working month, then
    ''' debit/credit balance. Each failure shows a message, focuses the offending control, and stays
    ''' in edit mode.
    ''' </summary>
    Private Sub Grabar()
        If Fecha1.FechaCadena = "" Then
            Mensaje("Ingrese la fecha del Asiento", WinPopup1)
            Fecha1.Focus()
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Centro de Costo", WinPopup1)
            TextBox1.Focus()
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Moneda", WinPopup1)
            TextBox2.Focus()
            Exit Sub
        End If
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese un detalle", WinPopup1)
            TextBox3.Focus()
            Exit Sub
        End If

        If CheckBox3.Checked Then
            Dim Fecha As Date

            Fecha = Fecha1.Text
            ' The month check applies only when both CheckBox3 and CheckBox1 are checked. For
            ' example, with MesDeTrabajo 3 and a date in April, 4 <> 3 and the save is refused.
            If Fecha.Month <> MesDeTrabajo And CheckBox1.Checked Then
                Mensaje("La fecha ingresada no corresponde al mes de trabajo", Nothing)
                Fecha1.Focus()
                Exit Sub

            End If
        End If

        ' TxtMoneda2 holds the difference between total Debe and total Haber. For example, Debe
        ' 100 and Haber 90 give 10, and the save is refused. Only an exact 0 passes.
        If CDec(TxtMoneda2.Text) <> 0 Then
            Mensaje("Existe diferencia entre el Debe y el Haber", WinPopup1)
            TxtConta1.Focus()
            Exit Sub
        End If

        ' The button caption set by Modificar selects an update. Otherwise a new entry is inserted
        ' under the number shown in Label1. A failed insert or update exits and leaves edit mode
        ' active.
        If cmdGrabar.Text = "&Grabar" Then
            If SentAsientos.Insertar(Label1.Text, Fecha1.FechaCadena, Val(TextBox1.Tag), Val(TextBox2.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, dtDetalle, INICIOPERIODOFISCAL, FINPERIODOFISCAL, TextBox5.Tag, UsuCodigo, EmpCodigo) = True Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If

        Else
            ' The update is identified by Label1.Tag, while Label1.Text carries the displayed
            ' number.
            If SentAsientos.Modificar(Val(Label1.Tag), Label1.Text, Fecha1.FechaCadena, Val(TextBox1.Tag), Val(TextBox2.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, dtDetalle, TextBox5.Tag, UsuCodigo, EmpCodigo) = True Then
                Mensaje("Registro Modificado", WinPopup1)
            Else
                Mensaje("Registro No se Modifico", WinPopup1)
                Exit Sub
            End If
        End If
        TxtMoneda2.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda7.ReadOnly = False
        TxtMoneda9.ReadOnly = False
        TxtMoneda10.ReadOnly = False
        CheckBox3.Enabled = True
        CheckBox4.Enabled = True
        CheckBox5.Enabled = True
        Call HabilitarBotones()
        DesbloquearMoneda()
        cmdNuevo.Focus()
        ' CargarDatos is set before Nuevo or Ultimo runs, so the code list is reloaded to include
        ' the entry just saved.
        CargarDatos = True
        ' The caption goes back to "&Grabar" so that the next edit-mode session defaults to
        ' inserting.
        If cmdGrabar.Text = "&Grabar Mod." Then cmdGrabar.Text = "&Grabar"
        If CheckBox1.Checked Then
            Call Nuevo()
        Else
            Call Ultimo()
        End If


    End Sub

    ''' <summary>
    ''' Restores browse mode without saving. CargarDatos is set to True so the next VerificarDatos
    ''' call reloads the codes.
    ''' </summary>
    Private Sub Cancelar()
        Call HabilitarBotones()
        DesbloquearMoneda()
        TxtMoneda2.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda7.ReadOnly = False
        TxtMoneda9.ReadOnly = False
        TxtMoneda10.ReadOnly = False
        CheckBox3.Enabled = True
        CheckBox4.Enabled = True
        CheckBox5.Enabled = True
        cmdNuevo.Focus()
        CargarDatos = True
        ' Cancelling a modification only restores the caption, and the fields keep what was typed.
        ' Cancelling a new entry clears the form and reloads the code list immediately.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
        End If

    End Sub

End Class
