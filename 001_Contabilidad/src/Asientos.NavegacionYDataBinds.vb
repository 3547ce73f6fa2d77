' Handles deleting, browsing, searching and displaying accounting entries on the Asientos form,
' along with keyboard movement between its entry fields. Browsing moves the binding position over
' dtCodigo. AsignarDataBinds then reads the current CODASIENTO, loads the header through
' SentAsientos.DsRecorrerDescripcion, and binds controls only long enough to copy the values in.
' CargarDetalle rebuilds dtDetalle from SentAsientos.DsRecorrerDetalle and then refreshes the grid
' and totals. Lookups go through Buscar_Tabla, which reports the chosen row through the shared
' Campo_clave_tablas, Campo_numero_tablas and Campo_descripcion_tablas. Each KeyPress handler
' filters keys against StringCadena, moves focus on Enter and opens a lookup on an asterisk.
Imports System.ComponentModel
Imports System.Data

Partial Public Class Asientos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletion is refused when the entry is marked as generated, when it is a closing entry, or
    ''' when the company already has a closing entry in the fiscal period. Otherwise it asks for
    ''' confirmation and passes the header values and dtDetalle to SentAsientos.Eliminar.
    ''' </summary>
    Private Sub Eliminar()
        Dim CodigoAux As Long
        ' Val of an empty Tag is 0, so with no cost center loaded the method only moves focus to
        ' cmdNuevo.
        If Val(TextBox1.Tag) <> 0 Then

            If Val(CheckBox4.Tag) <> 0 Then
                Mensaje("El asiento no se puede eliminar " & vbCrLf & "porque fue Generado...", WinPopup1)
                cmdNuevo.Focus()
                Exit Sub
            End If

            If Val(CheckBox5.Tag) <> 0 Then
                Mensaje("El asiento no se puede eliminar" & vbCrLf & "porque corresponde a un cierre...", WinPopup1)
                cmdNuevo.Focus()
                Exit Sub
            End If
            ' The condition is built by joining the period bounds into the filter text, and
            ' EmpCodigo is passed for the company. A nonzero result is treated as an existing
            ' closing entry in the period, which blocks deleting any entry in that period.
            CodigoAux = funcion.Validar_Tabla("CODASIENTO", "ASIENTOS", "FECHAASIENTO BETWEEN '" & INICIOPERIODOFISCAL & "' AND '" & FINPERIODOFISCAL & "' AND MARCACIERRE <> 0 AND CODEMPRESA", EmpCodigo, EmpCodigo)
            If CodigoAux <> 0 Then
                Mensaje("El asiento no se puede eliminar" & vbCrLf & "porque ya existe cierre del Periodo...", WinPopup1)
                cmdNuevo.Focus()
                Exit Sub
            End If

            Dim dl As New frmMensaje
            dl.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            dl.ShowDialog()

            If dl.DialogResult = DialogResult.Yes Then
                ' The Boolean result alone decides which message appears. The base-currency values
                ' of both exchange-rate fields are sent along with the branch, user and company
                ' codes.
                If SentAsientos.Eliminar(Val(Label1.Tag), Label1.Text, Fecha1.FechaCadena, Val(TextBox1.Tag), Val(TextBox2.Tag), TxtMoneda1.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, dtDetalle, SucCodigo, UsuCodigo, EmpCodigo) Then
                    Limpiar()
                    ' CargarDatos is raised before VerificarDatos runs, so that call sees the flag
                    ' set.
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

    ''' <summary>
    ''' Every navigation method follows the same order: VerificarDatos, then the position change on
    ''' dtCodigo's binding manager, then AsignarDataBinds to reload the controls for the new row.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' CurrencyManager clamps Position to the valid range, so calling Anterior on the first row
        ' leaves the position at 0.
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    Private Sub Buscar()
        Buscar_Tabla("ASIENTOS A", "(SELECT RTRIM(D.COMENTARIO) FROM DETASIENTO D WHERE D.CODDETASIENTO = 1 AND D.CODASIENTO = A.CODASIENTO)", "A.CODASIENTO", "RTRIM(A.NUMASIENTO)", "Buscar Asientos", "A.FECHAASIENTO BETWEEN CAST( '" & INICIOPERIODOFISCAL & "'  AS DATETIME) AND CAST( '" & FINPERIODOFISCAL & "'  AS DATETIME) AND A.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),A.FECHAASIENTO,103)", "Fecha", "", "", "", "", "", "", "")
        ' A zero key means nothing was chosen, and the form is left as it was.
        If Campo_clave_tablas <> 0 Then
            ' This key is only shown briefly: AsignarDataBindsBuscar rebinds Label1.Text to
            ' NUMASIENTO.
            Label1.Text = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub
    ''' <summary>
    ''' Adding a second binding for the same control property throws, so this runs before every
    ''' rebinding. It also runs afterwards, so that later edits are not written back into
    ''' dtDescripcion. Several controls cleared here are never bound in this class.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        Label1.DataBindings.Clear()
        Label7.DataBindings.Clear()
        Label6.DataBindings.Clear()
        Label9.DataBindings.Clear()
        Label24.DataBindings.Clear() 'MULTISUCURSAL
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
        'MULTIMONEDA
        TxtMoneda8.DataBindings.Clear()
    End Sub
    ''' <summary>
    ''' The steps must run in this order. Label1.Tag is bound to dtCodigo first, so it holds the
    ''' current CODASIENTO, and that value then selects the header row and, through CargarDetalle,
    ''' the detail rows.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        Label1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtCodigo, "CODASIENTO"))

        ' The old table's rows are cleared before the variable is pointed at the newly returned
        ' table.
        dtDescripcion.Rows.Clear()
        dtDescripcion = SentAsientos.DsRecorrerDescripcion(Val(Label1.Tag))
        ' A binding to a DataTable shows its first row, so only the first header row returned is
        ' displayed.
        Label1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMASIENTO"))
        Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAASIENTO"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCENTRO"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCENTRO"))

        Label7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCENTRO"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))

        CheckBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "GENERADO"))
        CheckBox5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "MARCACIERRE"))

        'MULTISUCURSAL
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label24.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESSUCURSAL"))

        ' DecimalMoneda runs before the exchange-rate fields receive their bound text.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION1")) 'COTIZACION
        TxtMoneda8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION2")) 'MULTIMONEDA

        ' Each bound rate is passed back through the control's TextoSQL method, and TxtMoneda2 is
        ' reset to 0.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text) 'MULTIMONEDA
        TxtMoneda2.TextoSQL(0)

        ' A nonzero Val of the bound flag checks the box, and an empty tag gives 0 and unchecks
        ' it. Eliminar later tests the same tags.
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

        ' CargarDetalle reads Label1.Tag, so it must run while the header values are in place.
        CargarDetalle()

        ' The values already copied stay in the controls after the bindings are removed.
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Runs the same steps as AsignarDataBinds, but the entry key comes from the parameter instead
    ''' of dtCodigo. Label1.Tag is therefore bound to the loaded header, and the dtCodigo position
    ''' does not change.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = SentAsientos.DsRecorrerDescripcion(parametro)
        Label1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODASIENTO"))
        Label1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMASIENTO"))
        Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHAASIENTO"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCENTRO"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMCENTRO"))

        Label7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESCENTRO"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))

        CheckBox4.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "GENERADO"))
        CheckBox5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "MARCACIERRE"))

        'MULTISUCURSAL
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label24.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESSUCURSAL"))

        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION1")) 'COTIZACION
        TxtMoneda8.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION2")) 'MULTIMONEDA

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text) 'MULTIMONEDA
        TxtMoneda2.TextoSQL(0)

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

        CargarDetalle()

        LimpiarDatabinds()
    End Sub

    'CARGAR DETALLE DEL ASIENTO
    Private Sub CargarDetalle()
        ' The detail rows for Label1.Tag are copied into a freshly built dtDetalle, and then the
        ' grid, totals and new-line entry are refreshed.
        Dim dtTable As New DataTable
        dtTable = SentAsientos.DsRecorrerDetalle(Val(Label1.Tag))
        dtDetalle.Rows.Clear()
        ' MakeTableDetalle replaces dtDetalle with a new empty table, so the Rows.Clear above only
        ' affects the previous instance.
        MakeTableDetalle()
        Try
            Dim x As Integer

            'CARGAR DETALLE
            For x = 0 To dtTable.Rows.Count - 1
                ' LIN is a 1-based running number. The first detail row gets i = 1 and is stored
                ' at index 0, which is why the row is addressed as i - 1.
                Dim i As Integer = dtDetalle.Rows.Count + 1
                Dim newRow1 As DataRow = dtDetalle.NewRow
                ' Debit and credit amounts pass through TxtMoneda3 and TxtMoneda4, and their
                ' resulting Text is stored. The grid therefore holds the strings as formatted by
                ' those controls, and the controls keep the last row's values.
                TxtMoneda3.Text = dtTable.Rows(x).Item("DEBE") 'MULTIMONEDA
                TxtMoneda3.TextoSQL(TxtMoneda3.Text) 'MULTIMONEDA
                TxtMoneda4.Text = dtTable.Rows(x).Item("HABER") 'MUTIMONEDA
                TxtMoneda4.TextoSQL(TxtMoneda4.Text) 'MULTIMONEDA

                newRow1("LIN") = i
                dtDetalle.Rows.Add(newRow1)
                dtDetalle.Rows(i - 1)("CODASIENTO") = dtTable.Rows(x).Item("CODASIENTO")
                dtDetalle.Rows(i - 1)("CODPLANCUENTA") = dtTable.Rows(x).Item("CODPLANCUENTA")
                dtDetalle.Rows(i - 1)("NUMPLANCUENTA") = dtTable.Rows(x).Item("NUMPLANCUENTA")
                dtDetalle.Rows(i - 1)("DESPLANCUENTA") = dtTable.Rows(x).Item("DESPLANCUENTA")
                dtDetalle.Rows(i - 1)("DEBE") = TxtMoneda3.Text 'MULTIMONEDA
                dtDetalle.Rows(i - 1)("HABER") = TxtMoneda4.Text 'MULTIMONEDA
                dtDetalle.Rows(i - 1)("COMENTARIO") = dtTable.Rows(x).Item("COMENTARIO")
            Next x

            ' These three calls run only when every row copied without an exception.
            MostrarDataGrid()
            MakeTotales()

            AgregarNuevoDetalle()

        Catch ex As Exception
            ' Any exception is shown in full, and the grid, totals and new-line steps are skipped.
            MsgBox(ex.ToString)
        Finally
            ' The source table is disposed whether or not the copy succeeded.
            dtTable.Dispose()
        End Try
    End Sub

    Private Sub MakeTableDetalle()
        ' The table name "dtDetalle" must match TableStyle.MappingName in MakeStyleDetalle, or the
        ' grid style is not applied. DEBE and HABER are string columns because they hold formatted
        ' text.
        dtDetalle = New DataTable("dtDetalle")
        Dim Column, Codigo, CodCuenta, Haber, Debe, Comentario As DataColumn
        dtDetalle.Clear()
        ' Create Id column.
        Column = New DataColumn("LIN", GetType(Long))
        Codigo = New DataColumn("CODASIENTO", GetType(Long))
        CodCuenta = New DataColumn("CODPLANCUENTA", GetType(Long))
        Dim NumCuenta As DataColumn = New DataColumn("NUMPLANCUENTA", GetType(String))
        Dim DesCuenta As DataColumn = New DataColumn("DESPLANCUENTA", GetType(String))
        Debe = New DataColumn("DEBE", GetType(String))
        Haber = New DataColumn("HABER", GetType(String))
        Comentario = New DataColumn("COMENTARIO", GetType(String))
        ' Add columns to DataTable.
        dtDetalle.Columns.Add(Column)
        dtDetalle.Columns.Add(Codigo)
        dtDetalle.Columns.Add(CodCuenta)
        dtDetalle.Columns.Add(NumCuenta)
        dtDetalle.Columns.Add(DesCuenta)
        dtDetalle.Columns.Add(Debe)
        dtDetalle.Columns.Add(Haber)
        dtDetalle.Columns.Add(Comentario)
    End Sub

    ''' <summary>
    ''' CODASIENTO and CODPLANCUENTA get no column style, so the grid hides them. The grid is
    ''' read-only and cannot be sorted.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim TableStyle As New DataGridTableStyle
        Dim sr As DataGridTextBoxColumn
        'CONFIGURAR DETALLE
        TableStyle.MappingName = "dtDetalle"
        TableStyle.AlternatingBackColor = Color.LightGray
        TableStyle.AllowSorting = False
        TableStyle.ReadOnly = True
        sr = New DataGridTextBoxColumn
        sr.MappingName = "LIN"
        sr.HeaderText = "Nº"
        sr.Width = 30
        TableStyle.GridColumnStyles.Add(sr)
        sr = New DataGridTextBoxColumn
        sr.MappingName = "NUMPLANCUENTA"
        sr.HeaderText = "Cuenta"
        sr.Width = 100
        TableStyle.GridColumnStyles.Add(sr)
        sr = New DataGridTextBoxColumn
        sr.MappingName = "DESPLANCUENTA"
        sr.HeaderText = ""
        sr.Width = 150
        TableStyle.GridColumnStyles.Add(sr)
        sr = New DataGridTextBoxColumn
        sr.MappingName = "DEBE"
        sr.HeaderText = "Debe"
        sr.Width = 110
        sr.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(sr)
        sr = New DataGridTextBoxColumn
        sr.MappingName = "HABER"
        sr.HeaderText = "Haber"
        sr.Width = 110
        sr.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(sr)
        sr = New DataGridTextBoxColumn
        sr.MappingName = "COMENTARIO"
        sr.HeaderText = "Comentario"
        ' The fixed columns take 30+100+150+110+110 = 500 pixels plus the 20-pixel row header. For
        ' example, a 1000-pixel-wide form gives the comment column 415 pixels.
        sr.Width = Me.Width - 585
        TableStyle.GridColumnStyles.Add(sr)
        TableStyle.SelectionBackColor = Color.SkyBlue
        TableStyle.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Regular)
        TableStyle.RowHeaderWidth = 20

        dgDetalle.ReadOnly = True
        ' Clearing first means repeated calls leave exactly one table style.
        dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(TableStyle)
    End Sub

    ''' <summary>
    ''' Any character not found in StringCadena is swallowed. Enter moves to TextBox2, and an
    ''' asterisk opens the cost center lookup. The lookup fills the code, number and description
    ''' only when a key was chosen.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' InStr returns 0 when the character is absent, and the binary comparison makes the check
        ' case-sensitive.
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            ' Enter is not swallowed here, so the key still reaches the control after focus moves.
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("CENTROCOSTO", "DESCENTRO", "CODCENTRO", "NUMCENTRO", "Buscar Centro de Costo", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label7.Text = Campo_descripcion_tablas
                End If
                ' Zeroing the asterisk keeps it from being typed into the field.
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as TextBox1, with a currency lookup that fills TextBox2 and Label6,
    ''' and Enter moving to the exchange rate.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Only filters keys and moves to LinkLabel1 on Enter, with no lookup.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                LinkLabel1.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The asterisk shows the date control's message in the popup. KeyAscii is not zeroed, so the
    ''' asterisk is still passed on to the control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox1.Focus()
            End If
            If KeyAscii = 42 Then
                Mensaje(Fecha1.Mensaje, WinPopup1)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The account lookup is limited to postable accounts (ASENTABLE = 1) for the company. Both
    ''' Text and SetText receive the chosen number.
    ''' </summary>
    Private Sub TxtConta1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConta1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda3.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("PLANCUENTAS", "DESPLANCUENTA", "CODPLANCUENTA", "CONVERT(VARCHAR(25),NUMPLANCUENTA )", "Buscar Cuenta", "ASENTABLE = 1 AND CODEMPRESA =", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TxtConta1.Tag = Campo_clave_tablas
                    TxtConta1.Text = Campo_numero_tablas
                    TxtConta1.SetText(Campo_numero_tablas)
                    Label9.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to the branch field, TextBox5.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter skips the credit field when a debit was entered. For example, "150" goes straight to
    ''' the comment, while an empty field or "0" goes to TxtMoneda4.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If TxtMoneda3.Text = "" Then
                    TxtMoneda4.Focus()
                ElseIf CDec(TxtMoneda3.Text) = 0 Then
                    TxtMoneda4.Focus()
                Else
                    TextBox3.Focus()
                End If
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter from the credit amount always goes on to the comment field.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys follow the same order as Enter: Up goes to the date, and Down goes to the
    ''' currency.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to the cost center, and Down goes to the exchange rate.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up returns to the credit amount, and Down goes to the account field, which starts the next
    ''' line.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TxtConta1.Focus()
                e.Handled = True
        End Select
    End Sub
End Class
