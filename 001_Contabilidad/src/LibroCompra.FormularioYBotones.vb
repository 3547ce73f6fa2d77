' Runs the purchase-ledger entry form: its gradient background, the per-form preferences kept in
' ElriVo.xml, and the button states that switch between browsing and editing. Texto must run first
' on load, because it creates the code, description and detail tables that later steps fill. Nuevo
' and Modificar put the form in edit mode, and Grabar and Cancelar return it to browse mode. The
' caption of cmdGrabar, either "&Grabar" or "&Grabar Mod.", is the shared flag that tells Grabar
' whether to insert or update and tells Cancelar how to restore the screen. CargarDatos marks the
' list of purchase codes as stale, so the next VerificarDatos reloads it from the database.
Option Strict Off
Option Explicit On
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml

Partial Public Class LibroCompra
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Color1 and Color2 keep the colour names that _Closing writes back to ElriVo.xml.
    ''' ColorDesdeNombre reads them back in Configuraciones.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Repaints at once, so OnPaintBackground draws the gradient with the colour just picked.
        Refresh()

        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name

    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the default background; the base method is not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As System.Drawing.Brush
        ' Creating a LinearGradientBrush over a rectangle with zero width or height throws, which
        ' can happen when the form is minimised; the Catch then leaves the background unpainted.
        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            ' b stays Nothing when the constructor throws, so the check avoids calling Dispose on
            ' Nothing.
            If (Not b Is Nothing) Then
                b.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The gradient depends on the client size, so the whole form is repainted to stretch it
        ' over the new area.
        Refresh()
        Try
            ' Grid styles are rebuilt for the new size; any error from that step is discarded so a
            ' resize never stops the form.
            MakeStyleDetalle()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads window and option preferences for this form from ElriVo.xml in the executable's
    ''' folder. Keys are the form Name plus a suffix under configuration/Usuario. A missing file or
    ''' node throws here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim archSalida As String = ensamblado.Location
        archSalida = IO.Path.GetDirectoryName(archSalida)
        Dim archC As FileInfo
        archC = New FileInfo(archSalida & "\ElriVo.xml")
        Dim documentoXml As New XmlDocument
        Dim nodo As XmlNode
        documentoXml.Load(archC.FullName)
        Dim Coloract2 As System.Drawing.Color

        ' Each add node is tested against all six keys, so the order of entries in the file does
        ' not matter; an add node without a key attribute makes GetNamedItem return Nothing and
        ' the comparison throws.
        For Each nodo In documentoXml("configuration").Item("Usuario")

            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    ' Only the exact text "1" maximises the window; any other value, including
                    ' "true", gives a normal window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        WindowState = FormWindowState.Maximized
                    Else
                        WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Ultimo" Then
                    ' Under Option Strict Off, Val("1") = 1 converts to True and Val("0") = 0 to
                    ' False; a non-numeric value gives 0 and so unchecks the box.
                    CheckBox2.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Nuevo" Then
                    CheckBox1.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "ControlMes" Then
                    CheckBox3.Checked = Val(nodo.Attributes.GetNamedItem("value").Value)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones on close, writing each preference back into the node it was read
    ''' from. Only keys already in the file are updated, because no new add node is created, so a
    ''' missing key is never saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim ensamblado As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim archSalida As String = ensamblado.Location
        archSalida = IO.Path.GetDirectoryName(archSalida)
        Dim archC As FileInfo
        archC = New FileInfo(archSalida & "\ElriVo.xml")
        Dim documentoXml As New XmlDocument
        Dim nodo As XmlNode
        documentoXml.Load(archC.FullName)

        For Each nodo In documentoXml("configuration").Item("Usuario")

            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString Then
                    If WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last stored, not the colours
                    ' read at start-up.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Ultimo" Then
                    If CheckBox2.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "Nuevo" Then
                    If CheckBox1.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Name.ToString & "ControlMes" Then
                    If CheckBox3.Checked Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
            End If
        Next
        ' The whole document is written back, so every other entry in ElriVo.xml is kept as it was
        ' loaded.
        documentoXml.Save(archC.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character code 27 is Escape, which closes the form
    ''' and so also triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short = Asc(e.KeyChar)
        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Browse mode: record navigation and the new, modify and delete actions are on, and save and
    ''' cancel are off. DeshabilitarBotones sets the exact opposite, so exactly one of the two sets
    ''' is usable at a time.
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
    ''' Reloads the purchase codes only when CargarDatos is set. Grabar and Cancelar set it, so
    ''' after a save or cancel the next call fetches the list again for the current company and
    ''' fiscal period, then rebinds the controls and clears the flag.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            ' Rows are cleared before the DataTable returned by DsRecorrerCodigo replaces the
            ' reference.
            dtCodigo.Rows.Clear()
            dtCodigo = SentLibroCompra.DsRecorrerCodigo(Principal.EmpCodigo, Principal.INICIOPERIODOFISCAL, Principal.FINPERIODOFISCAL, MultiIva)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
    Private Sub Limpiar()
        ' Tags hold the database codes behind the descriptions shown in the Text of each box, so
        ' both are reset together.
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox1.Text = ""
        TextBox5.Text = ""
        TextBox8.Text = ""
        TextBox6.Text = ""
        TextBox7.Text = ""
        TextBox8.Text = ""
        TextBox9.Text = ""

        TextBox9.Tag = 0
        Label1.Text = ""
        Label1.Tag = 0
        Label6.Text = ""
        Label7.Text = ""
        Label9.Text = ""
        Label21.Text = ""
        Label23.Text = ""
        Label25.Text = ""
        Label28.Text = ""
        ' The date is cleared and then set to today, so a new entry always starts dated today.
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
        TxtMoneda11.Text = ""
        TxtMoneda12.Text = ""
        CheckBox4.Tag = 0
        CheckBox4.Checked = False
        CheckBox5.Tag = 0
        CheckBox5.Checked = False
        FlatComboBox1.SelectedIndex = 0
        EstadoDetalle = 0
        MdBuscador.Campo_clave_tablas = 0
        Fecha1.Text = Today.ToShortDateString

        ' Picks the cost centre whose PRIORIDAD is 1 for the current company as the default,
        ' stores its code in the Tag and shows its NUMCENTRO number.
        TextBox1.Tag = Principal.funcion.Validar_Tabla("CODCENTRO", "CENTROCOSTO", "PRIORIDAD", 1, Principal.EmpCodigo)
        TextBox1.Text = Principal.funcion.Descripcion_Tabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", Val(TextBox1.Tag), Principal.EmpCodigo)

        ' Runs the validation handler directly, so the defaulted cost centre gets the same
        ' follow-up that a typed one would; this must come after the Tag is set above.
        TextBox1_Validated(Nothing, Nothing)
        MonedaPredeterminada()

        DesbloquearMoneda()

        Call CargarIva()

    End Sub

    Private Sub Texto()
        ' The three tables are created before MakeTableDetalle, which shapes the detail table.
        ' This is why _Load calls Texto before any data is loaded.
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        dtDetalle = New DataTable("DETALLE")
        Call MakeTableDetalle()
        Label2.Text = "Nº de Compra"
        Label3.Text = "Fecha"
        Label5.Text = "Centro de Costo*"
        Label4.Text = "Moneda*"
        Label8.Text = "Cotización"
        Label20.Text = "Sucursal*"
        Label22.Text = "Proveedor*"
        Label24.Text = "Comprobante*"
        Label26.Text = "Número"
        Label27.Text = "Timbrado"
        Label10.Text = "Movimiento"
        Label30.Text = "Tipo de Gasto*"
        Label29.Text = "Cuenta*"
        Label11.Text = "% Iva"
        Label12.Text = "Exenta"
        Label18.Text = "Gravada"
        Label13.Text = "Exenta"
        Label14.Text = "Gravada"
        Label15.Text = "Total Iva"
        Label31.Text = "Total Compra"
        Label17.Text = "Total Debe"
        Label19.Text = "Total Haber"
        Label16.Text = "Diferencia"
        CheckBox3.Text = "Importación"
        CheckBox4.Text = "Generado"
        CheckBox5.Text = "No Generar Asiento"
        LinkLabel1.Text = "Agregar"
        LinkLabel2.Text = "Eliminar"
        CheckBox1.Text = "Nuevo"
        CheckBox2.Text = "Último"
        GroupBox2.Text = "Estado"
        Label2.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        Label1.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        Label1.ForeColor = Color.IndianRed
        Label26.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TextBox7.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TextBox7.ForeColor = Color.IndianRed
        Label13.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda5.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda5.ForeColor = Color.IndianRed
        Label14.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda6.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda6.ForeColor = Color.IndianRed
        Label15.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda7.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda7.ForeColor = Color.IndianRed
        Label31.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda11.Font = New Font("Microsoft Sans Serif", 12, Drawing.FontStyle.Bold)
        TxtMoneda11.ForeColor = Color.IndianRed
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
        ' Attaches the Escape handler; each further call of Texto would attach it again.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Texto()
        ' The "Nuevo" preference wins over "Último"; with neither checked, only the list of codes
        ' is loaded.
        If CheckBox1.Checked = True Then
            Nuevo()
        ElseIf CheckBox2.Checked = True Then
            Ultimo()
        Else
            VerificarDatos()
        End If
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub
    ''' <summary>
    ''' Enters edit mode for a new purchase: the form is cleared, the computed totals are made
    ''' read-only, the Generado and No Generar Asiento boxes are locked, and the detail grid is
    ''' emptied and unbound.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TxtMoneda2.ReadOnly = True
        TxtMoneda5.ReadOnly = True
        TxtMoneda6.ReadOnly = True
        TxtMoneda7.ReadOnly = True
        TxtMoneda9.ReadOnly = True
        TxtMoneda10.ReadOnly = True
        CheckBox4.Enabled = False
        CheckBox5.Enabled = False
        Dim NUM As String = SentLibroCompra.UltimoNumero(Principal.EmpCodigo, Principal.INICIOPERIODOFISCAL, Principal.FINPERIODOFISCAL)
        ' The proposed number is the last stored number plus one; for example "57" gives 58, and
        ' an empty result gives Val("") = 0 and so 1.
        Label1.Text = Val(NUM) + 1
        dtDetalle.Rows.Clear()
        dgDetalle.TableStyles.Clear()
        dgDetalle.DataSource = Nothing
        TextBox4.Focus()
    End Sub
    ''' <summary>
    ''' Refuses to edit a purchase whose entry was generated (nonzero CheckBox4.Tag) or marked as a
    ''' closing (nonzero CheckBox5.Tag). It also refuses while any entry with a nonzero MARCACIERRE
    ''' exists for this company between the fiscal period's start and end dates.
    ''' </summary>
    Private Sub Modificar()
        If Not Val(CheckBox4.Tag) = 0 Then
            Principal.Mensaje("El asiento no se puede modificar " & vbCrLf & " porque fue Generado...", WinPopup1)
            cmdNuevo.Focus()
            Exit Sub
        End If
        If Not Val(CheckBox5.Tag) = 0 Then
            Principal.Mensaje("El asiento no se puede modificar" & vbCrLf & "porque corresponde a un cierre...", WinPopup1)
            cmdNuevo.Focus()
            Exit Sub
        End If
        Dim Cierre As Long
        ' The condition is built by joining strings: the period dates go into the WHERE text and
        ' the last column name, CODEMPRESA, is compared with the company code. A nonzero
        ' CODASIENTO in the result means a closing entry exists.
        Cierre = Principal.funcion.Validar_Tabla("CODASIENTO", "ASIENTOS", "FECHAASIENTO BETWEEN '" & Principal.INICIOPERIODOFISCAL & "' AND '" & Principal.FINPERIODOFISCAL & "' AND MARCACIERRE <> 0 AND CODEMPRESA", Principal.EmpCodigo, Principal.EmpCodigo)
        If Not Cierre = 0 Then
            Call Principal.Mensaje("El asiento no se puede modificar un " & vbCrLf & "porque ya existe cierre del Periodo...", WinPopup1)
            cmdNuevo.Focus()
        Else
            DeshabilitarBotones()
            ' The changed caption is what makes Grabar call Modificar instead of Insertar, and
            ' what makes Cancelar reload the stored record.
            cmdGrabar.Text = "&Grabar Mod."
            Fecha1.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Checks are made in order and only the first failure is reported, with focus moved to the
    ''' field to fix. Only when all pass is the purchase saved, and only a successful save leaves
    ''' edit mode.
    ''' </summary>
    Private Sub Grabar()
        If Fecha1.FechaCadena = "" Then
            Principal.Mensaje("Ingrese la fecha del Asiento", WinPopup1)
            Fecha1.Focus()
        ElseIf TextBox1.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un Centro de Costo", WinPopup1)
            TextBox1.Focus()
        ElseIf TextBox2.Text.Trim = "" Then
            Principal.Mensaje("Ingrese una Moneda", WinPopup1)
            TextBox2.Focus()
        ElseIf dtDetalle.Rows.Count = 0 Then
            Principal.Mensaje("Ingrese un detalle", WinPopup1)
            TextBox3.Focus()
        ElseIf Not CDec(TxtMoneda2.Text) = 0 Then
            Principal.Mensaje("Existe diferencia entre el Debe y el Haber", WinPopup1)
            TxtConta1.Focus()
        Else
            Dim result As Boolean
            ' The mode comes from the button caption set by Modificar. Insertar receives the
            ' displayed number from Label1.Text and the fiscal period, while Modificar identifies
            ' the record by the key kept in Label1.Tag.
            If cmdGrabar.Text = "&Grabar" Then
                result = SentLibroCompra.Insertar(Label1.Text, Fecha1.FechaCadena, Val(TextBox1.Tag), Val(TextBox2.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, dtDetalle, Principal.INICIOPERIODOFISCAL, Principal.FINPERIODOFISCAL, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, Val(TextBox6.Tag), Val(TextBox5.Tag), TextBox7.Text, TextBox8.Text, MultiIva)
                If result = True Then
                    Principal.Mensaje("Registro guardado correctamente", WinPopup1)
                Else
                    Principal.Mensaje("El registro no se ha guardado", WinPopup1)
                    ' On failure the form stays in edit mode with its data intact, so the user can
                    ' retry or cancel.
                    Exit Sub
                End If
            Else
                result = SentLibroCompra.Modificar(Val(Label1.Tag), Label1.Text, Fecha1.FechaCadena, Val(TextBox1.Tag), Val(TextBox2.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, dtDetalle, Principal.SucCodigo, Principal.UsuCodigo, Principal.EmpCodigo, Val(TextBox6.Tag), Val(TextBox5.Tag), TextBox7.Text, TextBox8.Text, MultiIva)
                If result = True Then
                    Principal.Mensaje("Registro Modificado", WinPopup1)
                Else
                    Principal.Mensaje("Registro No se Modifico", WinPopup1)
                    Exit Sub
                End If
            End If
            TxtMoneda2.ReadOnly = False
            TxtMoneda5.ReadOnly = False
            TxtMoneda6.ReadOnly = False
            TxtMoneda7.ReadOnly = False
            TxtMoneda9.ReadOnly = False
            TxtMoneda10.ReadOnly = False
            CheckBox4.Enabled = True
            CheckBox5.Enabled = True
            HabilitarBotones()
            DesbloquearMoneda()
            cmdNuevo.Focus()
            ' Marks the list of codes as stale so the next VerificarDatos rereads it with the row
            ' just saved.
            CargarDatos = True

            ' The caption must be restored before Nuevo runs, or the next save of a new purchase
            ' would be sent as an update.
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
            End If

            If CheckBox1.Checked = True Then
                Nuevo()
            Else
                Ultimo()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Leaves edit mode without saving, undoing the read-only and disabled states that Nuevo set,
    ''' then restores the screen according to the mode in the caption.
    ''' </summary>
    Private Sub Cancelar()
        HabilitarBotones()
        DesbloquearMoneda()
        TxtMoneda2.ReadOnly = False
        TxtMoneda5.ReadOnly = False
        TxtMoneda6.ReadOnly = False
        TxtMoneda7.ReadOnly = False
        TxtMoneda9.ReadOnly = False
        TxtMoneda10.ReadOnly = False
        CheckBox4.Enabled = True
        CheckBox5.Enabled = True
        cmdNuevo.Focus()
        CargarDatos = True
        ' When modifying, the caption is restored and the purchase shown again as it is stored.
        ' When inserting, the form is cleared and the list reloaded.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBindsBuscar(Val(Label1.Tag))
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

End Class
