' Drives the ConAsientos journal-entry form: button and key handlers, record navigation, loading
' of an entry's header and lines, guarded delete and modify, and saving window state on close.
' Navigation moves the position on the dsRecorrer list. AsignarDataBinds then reads the entry code
' at that position and fills the header from dsMoverAsiento, and CargarDetalle rebuilds myDataSet
' and the dgAsiento grid from that entry's lines. Shared form state links the handlers:
' CargarDatos forces the list to be refetched, Linea and EstadoDetalle track the grid line being
' edited, and cmdGrabar's Enabled flag and caption decide which entry-number check txtNumAsiento
' applies.
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient
Imports sentOrdenPlanDeCuentas
Imports sentAsientos
Imports sentPlanesCuenta
Imports sentClientes
Imports sentCargoContacto
Imports sentPresupuesto
Imports sentCobrador
Imports sentVendedor
Imports sentTipoCliente
Imports sentIva
Imports sentTipoGasto
Imports sentComprobante
Imports SentPais
Imports sentParametros
Imports sentSucursal
Imports sentEmpresa
Imports sentUsuario
Imports sentActivoFijo
Imports sentCoeficiente
Imports sentPlanes
Imports sentProcesos
Imports sentConfiguracion
Imports sentModelo
Imports sentForm800
Imports sentLibroCompra
Imports sentLibroVentas
Imports sentCoa
Imports sentLibroComprasMultiCuentas
Imports sentRevaluo
Imports sentGenerar
Imports sentGenerarMC
Imports Funcion
Imports Funcion.Funcion

Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The handler does not test Checked, so it runs both when the button is selected and when it
    ''' is cleared, each time passing the button's Tag to TextoSQL.
    ''' </summary>
    Private Sub rbCotizacion1Venta_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles rbCotizacion1Venta.CheckedChanged

        txtCotizacion1.TextoSQL(rbCotizacion1Venta.Tag)
    End Sub

    ''' <summary>
    ''' Both txtCotizacion2 buttons write the same box, so after a switch the value left is the Tag
    ''' passed by whichever of the two handlers runs last.
    ''' </summary>
    Private Sub rbCotizacion2Compra_CheckedChanged(ByVal sender As System.Object, _
               ByVal e As System.EventArgs) Handles rbCotizacion2Compra.CheckedChanged

        txtCotizacion2.TextoSQL(rbCotizacion2Compra.Tag)
    End Sub

    Private Sub rbCotizacion2Venta_CheckedChanged(ByVal sender As System.Object, _
                ByVal e As System.EventArgs) Handles rbCotizacion2Venta.CheckedChanged

        txtCotizacion2.TextoSQL(rbCotizacion2Venta.Tag)
    End Sub


    ''' <summary>
    ''' Screen state is written into ElriVo.xml beside the executing assembly. Only existing add
    ''' entries under configuration/Usuario are updated; a missing key is not created, and a missing
    ''' file stops the save with an exception.
    ''' </summary>
    Private Sub ConAsientos_Closing(ByVal sender As Object, ByVal e As _
        System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Guardar estado de la pantalla
        Dim a As [Assembly] = [Assembly].GetExecutingAssembly()

        ' The settings file is looked up in the folder of the running assembly, not in the current
        ' directory.
        Dim b As String = a.Location
        Dim sFile As String = b
        sFile = Path.GetDirectoryName(b)
        Dim mFile As New FileInfo(sFile & "\ElriVo.xml")
        Dim xmldoc As New XmlDocument
        Dim xmlnode As XmlNode
        xmldoc.Load(mFile.FullName)
        ' Indexing by element name gives the Usuario element under configuration. Each child is
        ' visited, and anything other than an add element, such as an XML comment, is skipped by
        ' the next test.
        For Each xmlnode In xmldoc("configuration")("Usuario")
            If xmlnode.Name = "add" Then
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosEstado" Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ' The Integer 1 or 0 is converted to its string form on assignment, so a
                        ' maximized window is stored as "1" and any other state, including
                        ' minimized, as "0".
                        xmlnode.Attributes.GetNamedItem("value").Value = 1
                    Else
                        xmlnode.Attributes.GetNamedItem("value").Value = 0
                    End If
                End If
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosColor1" Then
                    ' Color1 and Color2 are stored through implicit string conversion of the
                    ' form's values.
                    xmlnode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosColor2" Then
                    xmlnode.Attributes.GetNamedItem("value").Value = Color2
                End If
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosMesDeTrabajo" Then
                    If CheckBox1.Checked = True Then
                        xmlnode.Attributes.GetNamedItem("value").Value = 1
                    Else
                        xmlnode.Attributes.GetNamedItem("value").Value = 0
                    End If
                End If
            End If
        Next
        ' The whole document is written back, so sections this loop does not touch are saved as
        ' they were loaded.
        xmldoc.Save(mFile.FullName)
    End Sub

    Private Sub ConAsientos_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Activated
    End Sub

    Private Sub txtNumAsiento_Validating(ByVal sender As Object, ByVal e As _
            System.ComponentModel.CancelEventArgs) Handles txtNumAsiento.Validating

        Dim ValDato As Long
        Dim fecha_1 As String
        Dim fecha_2 As String

        ' The number check only runs while cmdGrabar is enabled; otherwise any number passes.
        If Me.cmdGrabar.Enabled = True Then
            ' With the "&G" caption the number must be new within the current period. The extra
            ' filter appends a fechaasiento BETWEEN clause, built from Periodo_Fecha_Inicio and
            ' Periodo_Fecha_Fin, to the company code, so the same number in another period is not
            ' a clash. Example: if entry 15 exists with a date inside the period, typing 15 shows
            ' the message and returns focus.
            If Me.cmdGrabar.Text = "&G" Then
                fecha_1 = Periodo_Fecha_Inicio(EmpCodigo)
                fecha_2 = Periodo_Fecha_Fin(EmpCodigo)

                ValDato = Validar_Tabla("CODASIENTO", "ASIENTOS", "NUMASIENTO", txtNumAsiento.Text, (EmpCodigo & " and fechaasiento between '" & fecha_1 & "' and '" & fecha_2 & "'"))

                ' The event is never cancelled; the code only shows a message and moves focus back
                ' to the box.
                If ValDato <> 0 Then
                    Mensaje("El numero de asiento " & txtNumAsiento.Text & " ya existe")
                    txtNumAsiento.Focus()
                End If
            End If
            ' Modificar sets this caption. Here the number must already exist, and the search
            ' covers all of the company's entries with no date range.
            If Me.cmdGrabar.Text = "&G." Then
                ValDato = Validar_Tabla("CODASIENTO", "ASIENTOS", "NUMASIENTO", txtNumAsiento.Text, CStr(EmpCodigo))
                If ValDato = 0 Then
                    Mensaje("El numero de asiento " & txtNumAsiento.Text & " no existe")
                    txtNumAsiento.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub txtCentroCosto_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCentroCosto.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim frmBuscar As Buscar
        Dim lparam As Parametros
        Dim fun As Funcion.Funcion

        ' Asc 42 is the asterisk, which opens the Centro de Costo search. It is swallowed whether
        ' or not the dialog opens, so it never appears in the box.
        If KeyAscii = 42 Then
            If Me.cmdGrabar.Enabled = True Then
                frmBuscar = New Buscar()
                fun = New Funcion.Funcion()
                frmBuscar.Text = "Centro de Costo"
                frmBuscar.Cargar_Datos(fun.Buscar("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", CStr(EmpCodigo), 0, ""))
                frmBuscar.ShowDialog()
                If frmBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
                    lparam = frmBuscar.ResultadoBusqueda
                    ' The chosen code goes into Tag, and both the visible number and the
                    ' description are read back from CENTROCOSTO by that code, so the box shows
                    ' NUMCENTRO while Tag keeps CODCENTRO.
                    txtCentroCosto.Tag = lparam.CodBuscar
                    txtCentroCosto.Text = Descripcion_Tabla("NUMCENTRO", "CENTROCOSTO", "CODCENTRO", txtCentroCosto.Tag, EmpCodigo)
                    lblDesCentro.Text = Descripcion_Tabla("DESCENTRO", "CENTROCOSTO", "CODCENTRO", txtCentroCosto.Tag, EmpCodigo)
                    lblDesCentro.Text = Trim(lblDesCentro.Text)
                End If
                ' The dialog is disposed once it has been shown, whether the user confirmed or
                ' cancelled.
                frmBuscar.Dispose()
            End If
            e.Handled = True
        End If
        ' Enter moves focus to txtFocus; the Enter character is not marked handled.
        If KeyAscii = Keys.Enter Then
            txtFocus.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub txtCentroCosto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCentroCosto.KeyDown
        ' F9 fills in the default cost centre, again only while cmdGrabar is enabled.
        If e.KeyCode = Keys.F9 Then
            If Me.cmdGrabar.Enabled = True Then
                CentroCostoPredeterminado()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Binds the cost-centre box and label to the row returned by Predeterminado. These bindings
    ''' stay in place until the next AsignarDataBinds or AsignarDataBindsBuscar clears them. Any
    ''' error is swallowed, and the Finally step still warns when Tag holds 0.
    ''' </summary>
    Private Sub CentroCostoPredeterminado()
        Try
            Dim datos As New DataSet
            ' Earlier bindings are cleared first because adding a second Binding for the same
            ' property of a control throws.
            txtCentroCosto.DataBindings.Clear()
            lblDesCentro.DataBindings.Clear()
            datos = Predeterminado("CODCENTRO", "NUMCENTRO", "DESCENTRO", "CENTROCOSTO", EmpCodigo, "PRIORIDAD")

            txtCentroCosto.DataBindings.Add(New Binding("Tag", datos, "Table.CODCENTRO"))
            txtCentroCosto.DataBindings.Add(New Binding("Text", datos, "Table.NUMCENTRO"))

            lblDesCentro.DataBindings.Add(New Binding("Text", datos, "Table.DESCENTRO"))
            lblDesCentro.Text = Trim(lblDesCentro.Text)
        Catch
        Finally
            If txtCentroCosto.Tag = 0 Then
                Mensaje("No existe un centro de costos predeterminado para la carga")
            End If
        End Try
    End Sub


    Private Sub lblDesCentro_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDesCentro.TextChanged
        ' The label is shown once it gets text, but it is never hidden here when the text becomes
        ' empty.
        If lblDesCentro.Text <> "" Then
            lblDesCentro.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Keyboard entry in the saldo boxes is blocked. InStr against a one-character string holding
    ''' Chr(13) is 0 for every key except Enter; for example, typing 5 sets KeyAscii to 0 and the
    ''' key is marked handled. Enter is handled too and moves focus along txtSaldoCuenta,
    ''' txtSaldoDeudora, txtSaldoAcreedora and txtMoneda.
    ''' </summary>
    Private Sub txtSaldoCuenta_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSaldoCuenta.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim a As Object = Chr(13)
        If InStr(a, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                txtSaldoDeudora.Focus()
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as txtSaldoCuenta; Enter moves on to txtSaldoAcreedora.
    ''' </summary>
    Private Sub txtSaldoDeudora_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSaldoDeudora.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim a As Object = Chr(13)
        If InStr(a, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                txtSaldoAcreedora.Focus()
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter; Enter ends the saldo chain at txtMoneda.
    ''' </summary>
    Private Sub txtSaldoAcreedora_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSaldoAcreedora.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        Dim a As Object = Chr(13)
        If InStr(a, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                txtMoneda.Focus()
            End If
            e.Handled = True
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the saldo boxes, every character is let through; only Enter is acted on, moving focus
    ''' to txtCotizacion2.
    ''' </summary>
    Private Sub txtCotizacion1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCotizacion1.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = Keys.Enter Then
            txtCotizacion2.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Column 0 of the clicked grid row holds the line number, which becomes Linea, while
    ''' FilaElegida keeps the zero-based row index. A click outside any row gives a row of -1, the
    ''' Item read throws, and the empty Catch leaves both values as they were. While cmdGrabar is
    ''' enabled, the line is then copied into the entry boxes.
    ''' </summary>
    Private Sub dgAsiento_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgAsiento.MouseUp
        Dim x As DataGrid
        Dim hti As DataGrid.HitTestInfo
        Try
            x = CType(sender, DataGrid)
            hti = x.HitTest(e.X, e.Y)
            Linea = CType(dgAsiento.Item(hti.Row, 0), Integer)
            dgAsiento.Select(hti.Row)
            FilaElegida = hti.Row

            If Me.cmdGrabar.Enabled = True Then
                CargarLinea()
            End If
        Catch
        Finally

        End Try
    End Sub

    Private Sub CargarLinea()

        txtAsiento1.SetText(CStr(detAsiento.Rows(Linea - 1).Item("Cuenta")))
        txtAsiento2.Text = CStr(detAsiento.Rows(Linea - 1).Item("Descripcion"))
        txtAsiento3.TextoText(CStr(detAsiento.Rows(Linea - 1).Item("Debe")))
        txtAsiento4.TextoText(CStr(detAsiento.Rows(Linea - 1).Item("Haber")))
        txtAsiento5.Text = CStr(detAsiento.Rows(Linea - 1).Item("Comentario"))
        txtDiferencia.Text = MakeDiferencia()
        txtAsiento1.Focus()
        EstadoDetalle = 2
    End Sub

    Private Sub dgAsiento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgAsiento.KeyDown
        ' Lines are removed from detAsiento by EliminarDetalleAsiento through Borrar2, not by this
        ' prompt.
        If e.KeyCode = Keys.Delete Then
            Dim result As MsgBoxResult = MsgBox("Desea eliminar la linea del asiento?", MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                Mensaje("Borrando")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The four navigation buttons only delegate to the public Primero, Anterior, Siguiente and
    ''' Ultimo methods.
    ''' </summary>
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

    ''' <summary>
    ''' Every navigation method follows the same order: reset EstadoDetalle, refetch the list if
    ''' CargarDatos is set, move the position, rebind the header, then reload the lines. The refetch
    ''' must come before the move so that the position applies to the current list.
    ''' </summary>
    Public Sub Siguiente()

        EstadoDetalle = 0
        VerificarDatos()
        ' The CurrencyManager keeps Position between 0 and Count - 1, so pressing Siguiente on the
        ' last entry reloads that same entry.
        Me.BindingContext(dsRecorrer, "Table").Position += 1
        AsignarDataBinds(dsRecorrer)
        CargarDetalle()

    End Sub

    Public Sub Anterior()

        EstadoDetalle = 0
        VerificarDatos()
        ' Likewise, Anterior on the first entry stays on it.
        Me.BindingContext(dsRecorrer, "Table").Position -= 1
        AsignarDataBinds(dsRecorrer)
        CargarDetalle()

    End Sub

    Public Sub Ultimo()
        EstadoDetalle = 0
        VerificarDatos()
        ' Count - 1 is the last index; for example, 40 entries give position 39.
        Me.BindingContext(dsRecorrer, "Table").Position = Me.BindingContext(dsRecorrer, "Table").Count - 1
        AsignarDataBinds(dsRecorrer)
        CargarDetalle()

    End Sub

    Public Sub Primero()
        EstadoDetalle = 0
        VerificarDatos()
        Me.BindingContext(dsRecorrer, "Table").Position = 0
        AsignarDataBinds(dsRecorrer)
        CargarDetalle()
    End Sub

    ''' <summary>
    ''' CargarDatos is set after a successful Eliminar, so the next navigation reads a fresh list
    ''' from DsRecorrerCodigo. Because the new DataSet gets its own binding manager, its position
    ''' starts at the first record, and a Siguiente right after a deletion therefore lands on the
    ''' second record.
    ''' </summary>
    Public Sub VerificarDatos()

        If CargarDatos Then
            dsRecorrer.Clear()
            dsRecorrer = DsRecorrerCodigo(EmpCodigo)
            CargarDatos = False
        End If

    End Sub

    ''' <summary>
    ''' Fills the header for the entry whose code is already in txtCodAsiento, without binding that
    ''' box. Each field is bound to dsMoverAsiento so the binding pushes the first row's value into
    ''' the control; the bindings are then cleared, so the controls hold plain values that can be
    ''' edited without writing back to the dataset. Unlike AsignarDataBinds, the date conversion
    ''' here has no Try, and CargarDetalle is called at the end.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal codAsientoBuscar As Long)

        txtCodAsiento.DataBindings.Clear()
        txtNumAsiento.DataBindings.Clear()
        txtFecha.DataBindings.Clear()
        txtCentroCosto.DataBindings.Clear()
        lblDesCentro.DataBindings.Clear()
        txtMoneda.DataBindings.Clear()
        txtCotizacion1.DataBindings.Clear()
        txtCotizacion2.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()

        ' The previous DataSet is disposed and cleared before the variable is pointed at the new
        ' result of DsRecorrerDescripcion.
        dsMoverAsiento.Dispose()
        dsMoverAsiento.Clear()

        ' Val turns non-numeric code text into 0 instead of throwing.
        dsMoverAsiento = DsRecorrerDescripcion(CLng(Val(txtCodAsiento.Text.Trim)), EmpCodigo)
        txtNumAsiento.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.NUMASIENTO"))
        txtFecha.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.FECHAASIENTO"))
        txtCentroCosto.DataBindings.Add(New Binding("Tag", dsMoverAsiento, "Table.CODCENTRO"))
        txtCentroCosto.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.NUMCENTRO"))
        lblDesCentro.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.DESCENTRO"))
        txtMoneda.DataBindings.Add(New Binding("Tag", dsMoverAsiento, "Table.CODMONEDA"))
        txtMoneda.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.DESMONEDA"))
        txtCotizacion1.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.COTIZACION1"))
        txtCotizacion2.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.COTIZACION2"))
        TextBox1.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.HISTORICO"))
        TextBox2.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.MARCACIERRE"))
        TextBox3.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.GENERADO"))

        ' txtNumAsiento is released first, once its value has already been copied in.
        txtNumAsiento.DataBindings.Clear()

        ' The bound text is parsed back to a Date and reassigned after unbinding; here any time
        ' part is kept.
        Dim Fecha As Date = CDate(txtFecha.Text)
        txtFecha.DataBindings.Clear()
        txtFecha.Text = Fecha
        txtCentroCosto.DataBindings.Clear()
        lblDesCentro.DataBindings.Clear()
        txtMoneda.DataBindings.Clear()
        txtCotizacion1.DataBindings.Clear()
        txtCotizacion2.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()

        ' After unbinding, each cotización text is passed back through TextoSQL, the same call the
        ' cotización radio buttons make.
        txtCotizacion1.TextoSQL(txtCotizacion1.Text)
        txtCotizacion2.TextoSQL(txtCotizacion2.Text)

        CargarDetalle()
    End Sub

    ''' <summary>
    ''' Reads the entry code from the current position of dslocal and fills the header from
    ''' dsMoverAsiento, using the same bind-then-clear steps as AsignarDataBindsBuscar. Only
    ''' txtCodAsiento stays bound to dslocal, so it keeps following the list position that the
    ''' navigation methods change.
    ''' </summary>
    Private Sub AsignarDataBinds(ByVal dslocal As DataSet)

        txtCodAsiento.DataBindings.Clear()
        txtNumAsiento.DataBindings.Clear()
        txtFecha.DataBindings.Clear()
        txtCentroCosto.DataBindings.Clear()
        lblDesCentro.DataBindings.Clear()
        txtMoneda.DataBindings.Clear()
        txtCotizacion1.DataBindings.Clear()
        txtCotizacion2.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()

        ' This binding supplies the code that DsRecorrerDescripcion is called with on the next
        ' lines, so it must be added after the position has been moved.
        txtCodAsiento.DataBindings.Add(New Binding("Text", dslocal, "Table.CODASIENTO"))
        dsMoverAsiento.Dispose()
        dsMoverAsiento.Clear()

        dsMoverAsiento = DsRecorrerDescripcion(CLng(Val(txtCodAsiento.Text.Trim)), EmpCodigo)
        txtNumAsiento.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.NUMASIENTO"))
        txtFecha.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.FECHAASIENTO"))
        txtCentroCosto.DataBindings.Add(New Binding("Tag", dsMoverAsiento, "Table.CODCENTRO"))
        txtCentroCosto.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.NUMCENTRO"))
        lblDesCentro.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.DESCENTRO"))
        txtMoneda.DataBindings.Add(New Binding("Tag", dsMoverAsiento, "Table.CODMONEDA"))
        txtMoneda.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.DESMONEDA"))
        txtCotizacion1.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.COTIZACION1"))
        txtCotizacion2.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.COTIZACION2"))
        TextBox1.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.HISTORICO"))
        TextBox2.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.MARCACIERRE"))
        TextBox3.DataBindings.Add(New Binding("Text", dsMoverAsiento, "Table.GENERADO"))

        txtNumAsiento.DataBindings.Clear()

        Try
            ' The round trip through ToShortDateString drops the time part, so the box shows only
            ' the date. For an unparsable date the Catch skips the unbinding, and txtFecha stays
            ' bound to dsMoverAsiento.
            Dim Fecha As Date = CDate(CDate(txtFecha.Text).ToShortDateString)
            txtFecha.DataBindings.Clear()
            txtFecha.Text = Fecha
        Catch ex As Exception

        End Try

        txtCentroCosto.DataBindings.Clear()
        lblDesCentro.DataBindings.Clear()
        txtMoneda.DataBindings.Clear()
        txtCotizacion1.DataBindings.Clear()
        txtCotizacion2.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()

        txtCotizacion1.TextoSQL(txtCotizacion1.Text)
        txtCotizacion2.TextoSQL(txtCotizacion2.Text)

    End Sub
    ''' <summary>
    ''' Rebuilds the line table from scratch for the entry in txtCodAsiento. Each reader row is
    ''' written into the entry boxes as if typed and then appended by MakeDataSet, so loaded lines
    ''' take the same path as manually entered ones; limpiarAsiento clears the boxes between rows.
    ''' Any failure, such as a code CLng cannot convert, ends in the message that the company has no
    ''' entries.
    ''' </summary>
    Public Sub CargarDetalle()
        Try


            myDataSet = New DataSet

            MakeTable()
            limpiarAsiento()

            dr = drDetalleAsiento(CLng(txtCodAsiento.Text))
            ' TxtMonedaTemp formats the importe columns with CANDECIMALESIMPORTE decimals before
            ' they are copied into txtAsiento3 and txtAsiento4.
            TxtMonedaTemp.TxtMonedaDecimales = CANDECIMALESIMPORTE
            Try
                Do While dr.Read()
                    txtAsiento1.SetText(CStr(dr("Numplancuenta")))
                    txtAsiento1.Cuenta = dr("Numplancuenta")
                    txtAsiento2.Text = dr("desplancuenta")
                    TxtMonedaTemp.TextoSQL(dr("imported"))
                    txtAsiento3.Text = TxtMonedaTemp.Text
                    TxtMonedaTemp.TextoSQL(dr("importeh"))
                    txtAsiento4.Text = TxtMonedaTemp.Text
                    txtAsiento5.Text = dr("comentario")
                    MakeDataSet()
                    limpiarAsiento()
                Loop

            Finally
                ' The reader is closed and the grid rebound even when a row fails, so the grid
                ' shows the lines read up to that point before the outer Catch shows its message.
                dr.Close()
                MakeDataStyle()
                dgAsiento.DataSource = myDataSet.tables("detAsiento")
            End Try
            drDetalleAsiento(CLng(txtCodAsiento.Text)).Close()
        Catch
            Mensaje("La Empresa  " & EmpDescripcion & " no tiene asientos!!!")
        Finally
        End Try

    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click

        Eliminar()

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order. Without a code the method returns silently; closed, generated
    ''' and historic entries are then refused with a message; only after that is confirmation asked.
    ''' For a generated entry the message is extended with AsientoDeDonde's text for that entry.
    ''' </summary>
    Private Sub Eliminar()
        Dim frmMen As frmMensaje

        If txtCodAsiento.Text = "" Then
            Exit Sub
        End If
        If cbCerrado.Checked = True Then
            Mensaje("El asiento se ya se ha cerrado, imposible eliminarlo")
            Exit Sub
        End If
        ' ctrlPresionado lets one call delete a generated entry. It is reset once this check is passed,
        ' so the next deletion is checked again.
        If cbGenerado.Checked = True And ctrlPresionado = False Then
            Dim strMensaje As String = "El asiento ha sido generado, únicamente es posible eliminarlo desde el origen"
            strMensaje += sentFuncion.AsientoDeDonde(EmpCodigo, CLng(txtCodAsiento.Text))
            Mensaje(strMensaje)
            Exit Sub
        End If

        ctrlPresionado = False
        If cbHistorico.Checked = True Then
            Mensaje("El asiento pertenece a un histórico y no es posible su eliminación")
            Exit Sub
        End If
        frmMen = New frmMensaje()
        frmMen.lblMensaje.Text = "Desea eliminar el asiento"
        frmMen.ShowDialog()

        If frmMen.DialogResult = Windows.Forms.DialogResult.Yes Then
            ' A value above 0 from EliminarAsiento counts as success. CargarDatos is then set so
            ' the next navigation refetches the list, and the grid is given a new, empty
            ' detAsiento table.
            If EliminarAsiento(CLng(txtCodAsiento.Text), UsuCodigo, EmpCodigo, 1) > 0 Then
                Mensaje("Registro eliminado correctamente")
                CargarDatos = True
                limpiar()
                limpiarAsiento()
                txtNumAsiento.Focus()
                myDataSet = New DataSet("detAsiento")
                MakeTable()
                MakeDataStyle()
                dgAsiento.DataSource = myDataSet.tables("detAsiento")
            Else
                Mensaje("El registro no se ha eliminado")
            End If
        End If
        frmMen.Dispose()


    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click

        Modificar()

    End Sub
    ''' <summary>
    ''' Applies the same closed, generated and historic checks as Eliminar, but with no
    ''' ctrlPresionado override and with a message when no entry is selected.
    ''' </summary>
    Private Sub Modificar()
        Dim frmMen As frmMensaje

        If txtCodAsiento.Text = "" Then
            Mensaje("No ha seleccionado ningún asiento")
            Exit Sub
        End If
        If cbCerrado.Checked = True Then
            Mensaje("El asiento se ya se ha cerrado, imposible modificarlo")
            Exit Sub
        End If
        If cbGenerado.Checked = True Then
            Dim strMensaje As String = "El asiento ha sido generado, únicamente es posible eliminarlo desde el origen"
            strMensaje += sentFuncion.AsientoDeDonde(EmpCodigo, CLng(txtCodAsiento.Text))
            Mensaje(strMensaje)
            Exit Sub
        End If
        If cbHistorico.Checked = True Then
            Mensaje("El asiento pertenece a un histórico y no es posible su modificación")
            Exit Sub
        End If

        frmMen = New frmMensaje()
        frmMen.lblMensaje.Text = "Desea modificar el asiento"
        frmMen.ShowDialog()

        If frmMen.DialogResult = Windows.Forms.DialogResult.Yes Then
            DeshabilitarBotones()
            ' txtNumAsiento_Validating reads the "&G." caption to require an existing number, as
            ' opposed to the "&G" check for a new one.
            cmdGrabar.Text = "&G."
            txtFecha.Focus()
        End If
        frmMen.Dispose()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Borrar2.Click

        EliminarDetalleAsiento()

    End Sub

    ''' <summary>
    ''' Linea must point at a grid line, which a click in dgAsiento sets; with Linea at 0 or below
    ''' nothing happens.
    ''' </summary>
    Private Sub EliminarDetalleAsiento()
        Dim frmMen As frmMensaje
        If Linea <= 0 Then
            Exit Sub
        End If

        frmMen = New frmMensaje()
        frmMen.lblMensaje.Text = "Desea eliminar el detalle de asiento"
        frmMen.ShowDialog()

        If frmMen.DialogResult = Windows.Forms.DialogResult.Yes Then
            Dim myDataSet2 As New DataSet
            Dim i As Integer = Linea - 1
            detAsiento.Rows(i).Delete()

            For i = 0 To detAsiento.Rows.Count - 1
                detAsiento.Rows(i).Item("Lin") = i + 1
            Next
            MakeDataStyle()
            dgAsiento.DataSource = myDataSet.tables("detAsiento")
            limpiarAsiento()
            ' The difference is recomputed from the remaining lines, and EstadoDetalle is reset to
            ' 0 as it is after navigation.
            txtDiferencia.Text = MakeDiferencia()
            EstadoDetalle = 0
        End If
        frmMen.Dispose()


    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click

        Nuevo()

    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click

        Grabar()

    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click

        Cancelar()

    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click

        BuscarAsiento()


    End Sub

    ''' <summary>
    ''' Focus is passed on to cmdGrabar whenever one of these status boxes receives it, so they are
    ''' not left holding keyboard focus; cbHistorico, for one, is set from TextBox1 in code.
    ''' </summary>
    Private Sub cbHistorico_GotFocus(ByVal sender As Object, _
           ByVal e As System.EventArgs) Handles cbHistorico.GotFocus

        Me.cmdGrabar.Focus()

    End Sub

    Private Sub cbGenerado_GotFocus(ByVal sender As Object, _
               ByVal e As System.EventArgs) Handles cbGenerado.GotFocus

        Me.cmdGrabar.Focus()

    End Sub

    Private Sub cbCerrado_GotFocus(ByVal sender As Object, _
               ByVal e As System.EventArgs) Handles cbCerrado.GotFocus

        Me.cmdGrabar.Focus()

    End Sub

    ''' <summary>
    ''' TextBox1 carries HISTORICO after binding. The comparison with 0 converts the text to a
    ''' number, so "0" clears cbHistorico and any other number, such as "1", checks it. Text that is
    ''' not a number makes the comparison throw, and the Catch leaves the box unchanged.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Try
            If TextBox1.Text = 0 Then
                cbHistorico.Checked = False
            Else
                cbHistorico.Checked = True
            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
