' Browses, searches and deletes purchase-ledger entries on this form, loading each entry's header
' into controls and its lines into a grid. The navigation methods move the currency position of
' dtCodigo and call AsignarDataBinds. Buscar sets Label1.Tag from a lookup and calls
' AsignarDataBindsBuscar. Both loaders fetch the header through SentLibroCompra, push it into the
' controls with temporary bindings and then call CargarDetalle, which rebuilds dtDetalle through
' MakeTableDetalle; that table's name matches the style built by MakeStyleDetalle. Label1.Tag
' carries the current entry code between these steps and into Eliminar, while the other control
' Tags hold the codes and flags that Eliminar checks.
Imports Funcion.Funcion
Imports cmdNuevo.cmdNuevo
Imports cmdGrabar.cmdGrabar
Imports cmdAbrir.cmdAbrir
Imports cmdBuscar.cmdBuscar
Imports cmdBorrar.cmdBorrar
Imports cmdDeshacer.cmdDeshacer
Imports cmdImprimir.cmdImprimir
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource

Partial Public Class LibroCompra
    Inherits System.Windows.Forms.Form

#Region " Funciones "

#Region " Eliminar "
    ''' <summary>
    ''' Deletes the loaded entry only after it passes three guards: the entry must not be generated,
    ''' must not be a closing entry, and the fiscal period must not already hold a closing entry. A
    ''' Yes in the confirmation dialog then hands the header values and dtDetalle to
    ''' SentLibroCompra.Eliminar. Every exit path leaves focus on cmdNuevo.
    ''' </summary>
    Private Sub Eliminar()
        ' TextBox1.Tag holds the cost-center code bound from the loaded header, so a zero value
        ' means no entry is loaded and the method only moves focus.
        If (Val(TextBox1.Tag) <> 0) Then
            ' CheckBox4.Tag carries the GENERADO flag copied in by the loading methods, and any
            ' nonzero value blocks deletion.
            If (Val(CheckBox4.Tag) <> 0) Then
                Mensaje("El asiento no se puede eliminar " & Chr(13) & Chr(10) & "porque fue Generado...", WinPopup1)
                cmdNuevo.Focus()
                Return
            End If

            ' CheckBox5.Tag carries MARCACIERRE, so an entry that is itself marked as a closing
            ' entry cannot be deleted.
            If (Val(CheckBox5.Tag) <> 0) Then
                Mensaje("El asiento no se puede eliminar" & Chr(13) & Chr(10) & "porque corresponde a un cierre...", WinPopup1)
                cmdNuevo.Focus()
                Return
            End If

            Dim l_codigo As Long

            ' Looks for any entry dated within the fiscal period that has a nonzero closing mark.
            ' A nonzero code coming back means such an entry exists, which locks every entry of
            ' the period against deletion.
            l_codigo = funcion.Validar_Tabla("CODASIENTO", "ASIENTOS", _
            "FECHAASIENTO BETWEEN '" & INICIOPERIODOFISCAL & "' AND '" & FINPERIODOFISCAL & "' AND MARCACIERRE <> 0 AND CODEMPRESA", _
            EmpCodigo, EmpCodigo)

            If (l_codigo <> 0) Then
                Mensaje("El asiento no se puede eliminar" & Chr(13) & Chr(10) & "porque ya existe cierre del Periodo...", WinPopup1)
                cmdNuevo.Focus()
                Return
            End If


            Dim objMensaje As New frmMensaje

            objMensaje.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            objMensaje.ShowDialog()

            ' Any dialog result other than Yes leaves the entry untouched and only moves focus.
            If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

                ' The exchange rates passed are the TxtMonedaBase values of TxtMoneda1 and
                ' TxtMoneda8, which were loaded from COTIZACION1 and COTIZACION2.
                If (SentLibroCompra.Eliminar(Val(Label1.Tag), Label1.Text, Fecha1.FechaCadena, Val(TextBox1.Tag), Val(TextBox2.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, dtDetalle, SucCodigo, UsuCodigo, EmpCodigo)) Then
                    Limpiar()
                    ' CargarDatos is raised before VerificarDatos runs, so VerificarDatos sees the
                    ' flag set by this deletion.
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", WinPopup1)
                Else
                    Mensaje("Registro no fue Eliminado", WinPopup1)
                End If


            End If
        End If
        cmdNuevo.Focus()
    End Sub
#End Region

#Region " Primero "
    ''' <summary>
    ''' Each navigation method calls VerificarDatos before moving the dtCodigo currency position,
    ''' then reloads header and detail for the new row. The currency manager keeps the position
    ''' inside the list, so moving past either end leaves it on the first or last row.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        Call AsignarDataBinds()
    End Sub
#End Region

#Region " Anterior "
    Private Sub Anterior()
        VerificarDatos()
        ' Decrementing at position 0 keeps the position at 0, and AsignarDataBinds then reloads
        ' the same entry.
        Me.BindingContext(dtCodigo).Position -= 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region " Siguiente "
    Private Sub Siguiente()
        VerificarDatos()
        ' Incrementing on the last row likewise stays on the last row.
        Me.BindingContext(dtCodigo).Position += 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region " Ultimo "
    Private Sub Ultimo()
        VerificarDatos()
        ' Count - 1 is the last row index: with five codes loaded, the position becomes 4.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        Call AsignarDataBinds()
    End Sub
#End Region

#Region " Buscar "
    Private Sub Buscar()
        ' Opens the shared lookup over ASIENTOS limited to the fiscal period. It lists each
        ' entry's number, the comment of its first detail line, and its date formatted by SQL
        ' Server style 103 as dd/mm/yyyy.
        Buscar_Tabla("ASIENTOS A", "(SELECT RTRIM(D.COMENTARIO) FROM DETASIENTO D WHERE D.CODDETASIENTO = 1 AND D.CODASIENTO = A.CODASIENTO)", "A.CODASIENTO", "RTRIM(A.NUMASIENTO)", "Buscar Asientos", _
                     "A.FECHAASIENTO BETWEEN CAST( '" & INICIOPERIODOFISCAL & "'  AS DATETIME) AND CAST( '" & FINPERIODOFISCAL & "'  AS DATETIME) AND A.CODEMPRESA = ", _
                     "", "", "CONVERT(VARCHAR(10),A.FECHAASIENTO,103)", "Fecha", "", "", "", "", "", "", "")

        ' A zero Campo_clave_tablas means nothing was picked, and the form keeps its current
        ' entry.
        If Campo_clave_tablas <> 0 Then
            ' Label1.Tag must be set before reloading, because AsignarDataBindsBuscar does not
            ' bind it while CargarDetalle reads the entry code from it. The dtCodigo position is
            ' not changed, so later navigation continues from the previous position.
            Label1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub
#End Region

#Region " Limpiar DataBinds "
    ''' <summary>
    ''' Removes the bindings added by the two loading methods, plus bindings on controls they never
    ''' bind. Adding a binding to a property that already has one raises an exception, so this runs
    ''' before each load. Controls keep the values last pushed into them once their bindings are
    ''' gone.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        Label23.DataBindings.Clear()
        Label25.DataBindings.Clear()
        Label1.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Label6.DataBindings.Clear()
        Label9.DataBindings.Clear()
        CheckBox3.DataBindings.Clear()
        CheckBox4.DataBindings.Clear()
        CheckBox5.DataBindings.Clear()
        TxtConta1.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
    End Sub
#End Region

#Region " Asignar Databinds "
    ''' <summary>
    ''' Loads the entry at the current dtCodigo position. It binds Label1.Tag to that row's
    ''' CODCONCOMPRA, fetches the header with that code, pushes the header columns into the
    ''' controls, loads the detail grid, and finally drops all bindings so later edits do not write
    ''' back into dtDescripcion.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        ' Adding this binding copies CODCONCOMPRA from the current dtCodigo row into Label1.Tag at
        ' once, which is why Val(Label1.Tag) can be read two lines later.
        Label1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCONCOMPRA"))
        ' The old table's rows are cleared before dtDescripcion is replaced by the freshly fetched
        ' table.
        dtDescripcion.Rows.Clear()
        dtDescripcion = SentLibroCompra.DsRecorrerDescripcion(Val(Label1.Tag))


        'Titulo
        Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASIENTO"))
        ' Each binding reads the current row of dtDescripcion. Tag bindings hold the internal
        ' codes and flags used by Eliminar and the lookups, and Text bindings hold what the user
        ' sees.
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAASIENTO"))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCENTRO"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCENTRO"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCENTRO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label6.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        CheckBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "GENERADO"))
        CheckBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "MARCACIERRE"))
        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMPROVEEDOR"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Label25.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NROTIMBRADO"))

        ' DecimalMoneda is called before the rate controls receive their bound values and are
        ' passed through TextoSQL.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        ' Each rate is fed back through TextoSQL with its own bound text, and TxtMoneda2 is reset
        ' with zero.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda2.TextoSQL(0)

        ' The checkboxes mirror the GENERADO and MARCACIERRE flags. Val turns an empty Tag into 0,
        ' which leaves the box unchecked.
        If Val(CheckBox4.Tag) <> 0 Then
            CheckBox4.Checked = True
        Else
            CheckBox4.Checked = False
        End If

        If Val(CheckBox5.Tag) <> 0 Then
            CheckBox5.Checked = True
        Else
            CheckBox5.Checked = False
        End If

        ' CargarDetalle reads Val(Label1.Tag), here the CODCONCOMPRA bound above, because the Text
        ' binding on Label1 does not touch Tag.
        Call CargarDetalle()

        ' Dropping the bindings last leaves the loaded values in the controls while detaching them
        ' from dtDescripcion.
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Follows the same loading sequence as AsignarDataBinds, but it is driven by the code picked
    ''' in Buscar instead of the dtCodigo position. No Tag binding is made for Label1, so the caller
    ''' must set Label1.Tag beforehand.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        ' Clear empties the old table before dtDescripcion is replaced by the fetched one.
        dtDescripcion.Clear()
        dtDescripcion = SentLibroCompra.DsRecorrerDescripcion(parametro)


        'Titulo
        Label1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMASIENTO"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAASIENTO"))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCENTRO"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCENTRO"))
        Label7.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCENTRO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label6.DataBindings.Add(New Binding("Text", dtDescripcion, "DESMONEDA"))
        CheckBox4.DataBindings.Add(New Binding("Tag", dtDescripcion, "GENERADO"))
        CheckBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "MARCACIERRE"))
        TextBox5.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPROVEEDOR"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPROVEEDOR"))
        Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMPROVEEDOR"))
        TextBox6.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox6.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Label25.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCOMPROBANTE"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCOMPROBANTE"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NROTIMBRADO"))

        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda8.DataBindings.Add(New Binding("Text", dtDescripcion, "COTIZACION2"))
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda2.TextoSQL(0)


        ' The flag checkboxes follow their Tags exactly as in AsignarDataBinds.
        If Val(CheckBox4.Tag) <> 0 Then
            CheckBox4.Checked = True
        Else
            CheckBox4.Checked = False
        End If

        If Val(CheckBox5.Tag) <> 0 Then
            CheckBox5.Checked = True
        Else
            CheckBox5.Checked = False
        End If

        ' The detail lines come from Val(Label1.Tag), which Buscar set to the same code received
        ' here as parametro.
        Call CargarDetalle()
        LimpiarDatabinds()
    End Sub
#End Region

#Region " CargarDetalle "
    ''' <summary>
    ''' Rebuilds dtDetalle from the detail rows of the entry whose code is in Label1.Tag, numbering
    ''' the lines from 1. It then refreshes the grid and both totals. Any exception is shown in a
    ''' message box, and the fetched table is disposed either way.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim odtDetalle As New DataTable

        odtDetalle = SentLibroCompra.DsRecorrerDetalle(Val(Label1.Tag))
        dtDetalle.Rows.Clear()
        ' MakeTableDetalle replaces dtDetalle with a new, empty table in the grid's column layout,
        ' so the loop starts from zero rows.
        Call MakeTableDetalle()

        Try
            Dim i As Integer
            Dim drDetalle As DataRow

            ' Because dtDetalle starts empty and rows are only appended, i is always the source
            ' row index plus one. For example, the third fetched row gets LIN 3 and is written at
            ' row index 2.
            For l_intFila As Integer = 0 To odtDetalle.Rows.Count - 1

                'Fijando Registros al Grid'
                i = dtDetalle.Rows.Count + 1
                drDetalle = dtDetalle.NewRow
                ' The exempt, taxed and VAT amounts pass through TxtMoneda3, TxtMoneda4 and
                ' TxtMoneda12, and the grid stores the controls' text rather than the raw value,
                ' as AgregarDetalle does.
                TxtMoneda3.TextoSQL(odtDetalle.Rows(l_intFila).Item("EXENTA"))
                TxtMoneda4.TextoSQL(odtDetalle.Rows(l_intFila).Item("GRAVADA"))
                TxtMoneda12.TextoSQL(odtDetalle.Rows(l_intFila).Item("IVA"))

                drDetalle("LIN") = i
                ' The row is added before its columns are filled, so the values are assigned
                ' through dtDetalle.Rows.Item(i - 1), which is that same new row.
                dtDetalle.Rows.Add(drDetalle)
                For Each columna As String In {"CODCONCOMPRA", "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "CODIVA", "NUMIVA", "TIPOMOVIMIENTO", _
                                                "DESTIPOMOVIMIENTO", "CODTIPOGASTO", "NUMTIPOGASTO", "DESTIPOGASTO", "COMENTARIO"}
                    ' Copies the code and description columns unchanged. Each name in this list
                    ' must exist both in the fetched table and in the table built by
                    ' MakeTableDetalle.
                    dtDetalle.Rows.Item(i - 1).Item(columna) = odtDetalle.Rows(l_intFila).Item(columna)
                Next
                dtDetalle.Rows.Item(i - 1).Item("EXENTA") = TxtMoneda3.Text
                dtDetalle.Rows.Item(i - 1).Item("GRAVADA") = TxtMoneda4.Text
                dtDetalle.Rows.Item(i - 1).Item("IVA") = TxtMoneda12.Text
            Next

            ' The grid and totals are refreshed only after every line is in place, and this
            ' refresh is skipped if any row throws.
            Call MostrarDataGrid()
            Call MakeTotales()
            Call MakeTotalesCompra()
            Call AgregarNuevoDetalle()

        Catch ex As Exception
            MsgBox(ex.ToString())
        Finally
            odtDetalle.Dispose()
        End Try

    End Sub
#End Region

#Region " Make Table Detalle "
    ''' <summary>
    ''' Creates a fresh table named "dtDetalle", the name that MakeStyleDetalle's table style maps
    ''' to, so the grid styling applies only to a table with this exact name. The amount columns are
    ''' strings because they store the formatted text of the currency controls.
    ''' </summary>
    Private Sub MakeTableDetalle()
        Dim ColBaseImponible As DataColumn
        Dim ColIVA As DataColumn

        ' The new table replaces the old reference, so the Clear call that follows finds nothing
        ' to remove.
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()

        'Columnas del dtDetalle

        Dim ColLin As New DataColumn("LIN", GetType(Long))
        Dim ColCodigo As New DataColumn("CODCONCOMPRA", GetType(Long))
        Dim ColCodCuenta As New DataColumn("CODPLANCUENTA", GetType(Long))
        Dim ColNumCuenta As New DataColumn("NUMPLANCUENTA", GetType(String))
        Dim ColDesCuenta As New DataColumn("DESPLANCUENTA", GetType(String))
        Dim ColCodIva As New DataColumn("CODIVA", GetType(Long))
        Dim ColNumIva As New DataColumn("NUMIVA", GetType(String))
        Dim ColExenta As New DataColumn("EXENTA", GetType(String))
        Dim ColGravada As New DataColumn("GRAVADA", GetType(String))
        ColBaseImponible = New DataColumn("BASEIMPONIBLE", GetType(String))
        ColIVA = New DataColumn("IVA", GetType(String))
        Dim ColTipoMov As New DataColumn("TIPOMOVIMIENTO", GetType(Long))
        Dim ColDesTipoMov As New DataColumn("DESTIPOMOVIMIENTO", GetType(String))
        Dim ColCodGasto As New DataColumn("CODTIPOGASTO", GetType(Long))
        Dim ColNumGasto As New DataColumn("NUMTIPOGASTO", GetType(String))
        Dim ColDesGasto As New DataColumn("DESTIPOGASTO", GetType(String))
        Dim ColComentario As New DataColumn("COMENTARIO", GetType(String))

        'Columnas del dtDetalle
        dtDetalle.Columns.Add(ColLin)
        dtDetalle.Columns.Add(ColCodigo)
        dtDetalle.Columns.Add(ColCodCuenta)
        dtDetalle.Columns.Add(ColNumCuenta)
        dtDetalle.Columns.Add(ColDesCuenta)
        dtDetalle.Columns.Add(ColCodIva)
        dtDetalle.Columns.Add(ColNumIva)
        dtDetalle.Columns.Add(ColExenta)
        dtDetalle.Columns.Add(ColGravada)
        dtDetalle.Columns.Add(ColIVA)
        dtDetalle.Columns.Add(ColTipoMov)
        dtDetalle.Columns.Add(ColDesTipoMov)
        dtDetalle.Columns.Add(ColCodGasto)
        dtDetalle.Columns.Add(ColNumGasto)
        dtDetalle.Columns.Add(ColDesGasto)
        dtDetalle.Columns.Add(ColComentario)
    End Sub
#End Region

#Region " Make Style Detalle "
    ''' <summary>
    ''' Builds the read-only, unsorted grid layout for dtDetalle. Only the columns given a style
    ''' here are displayed, so code columns such as CODPLANCUENTA and CODIVA stay hidden while
    ''' remaining in the table.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim pColumna As DataGridTextBoxColumn
        Dim tsDetalle As New DataGridTableStyle
        tsDetalle.MappingName = "dtDetalle"
        tsDetalle.AlternatingBackColor = Color.LightGray
        tsDetalle.AllowSorting = False
        tsDetalle.ReadOnly = True

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "LIN"
        pColumna.HeaderText = "Nº"
        pColumna.Width = 25
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "NUMPLANCUENTA"
        pColumna.HeaderText = "Cuenta"
        pColumna.Width = 100
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "DESPLANCUENTA"
        pColumna.HeaderText = ""
        pColumna.Width = 150
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "NUMIVA"
        pColumna.HeaderText = "% Iva"
        pColumna.Width = 35
        pColumna.Alignment = HorizontalAlignment.Right
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "EXENTA"
        pColumna.HeaderText = "Exenta"
        pColumna.Width = 100
        pColumna.Alignment = HorizontalAlignment.Right
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "GRAVADA"
        pColumna.HeaderText = "Gravada"
        pColumna.Width = 100
        pColumna.Alignment = HorizontalAlignment.Right
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "DESTIPOMOVIMIENTO"
        pColumna.HeaderText = "Movimiento"
        pColumna.Width = 70
        pColumna.Alignment = HorizontalAlignment.Center
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "NUMTIPOGASTO"
        pColumna.HeaderText = "Gasto"
        pColumna.Width = 50
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "DESTIPOGASTO"
        pColumna.HeaderText = ""
        pColumna.Width = 140
        tsDetalle.GridColumnStyles.Add(pColumna)

        pColumna = New DataGridTextBoxColumn
        pColumna.MappingName = "COMENTARIO"
        pColumna.HeaderText = "Comentario"
        ' The comment column takes the width left over. The other nine columns total 770 pixels,
        ' so a form 1,200 pixels wide gives this column 355.
        pColumna.Width = Me.Width - 845
        tsDetalle.GridColumnStyles.Add(pColumna)


        tsDetalle.SelectionBackColor = Color.SkyBlue
        tsDetalle.HeaderFont = New Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Regular)
        tsDetalle.RowHeaderWidth = 20
        dgDetalle.ReadOnly = True
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(tsDetalle)
    End Sub
#End Region


#Region "Eventos"

    ''' <summary>
    ''' Keys not found in StringCadena are turned into 0 and swallowed, so Enter (13) and '*' (42)
    ''' reach the Select only when StringCadena contains them. Enter moves on to the provider field,
    ''' and '*' opens the cost-center lookup.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        Select Case KeyAscii
            Case 13
                TextBox5.Focus()

            Case 42
                Buscar_Tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO", "Buscar Centro de Costo", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    ' The lookup's shared results fill the code, number and description together;
                    ' a zero key leaves all three unchanged.
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                ' Zeroing the key marks it handled, so the '*' is not typed into the box.
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Uses the same key filter as TextBox1. Enter moves to TxtConta1, and '*' looks up the
    ''' currency, filling TextBox2's code and number and Label6's description.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        Select Case KeyAscii
            Case 13
                TxtConta1.Focus()

            Case 42
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Filters keys only, with no lookup; Enter moves focus to LinkLabel1.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        Select Case KeyAscii
            Case 13
                LinkLabel1.Focus()
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the cost-center field, and '*' picks a branch whose description goes to
    ''' Label21.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        Select Case KeyAscii
            Case 13
                TextBox1.Focus()

            Case 42
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label21.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox8. The provider lookup shows surname and name joined by a comma, plus
    ''' the cédula and RUC columns.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        Select Case KeyAscii
            Case 13
                TextBox8.Focus()

            Case 42
                Buscar_Tabla("PROVEEDOR", "RTRIM(APELLIDO)+ ', '+ RTRIM(NOMBRE)", "CODPROVEEDOR", "NUMPROVEEDOR", "Buscar Proveedor", "", "", "", "NUMCEDULA", "Cédula", "RUC", "Ruc", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = Campo_numero_tablas
                    Label23.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' '*' picks a voucher type into TextBox6 and Label25, and Enter moves to the voucher number in
    ''' TextBox7.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        End If

        Select Case KeyAscii
            Case 13
                TextBox7.Focus()

            Case 42
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label25.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
        End Select

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

#End Region


#End Region

End Class
