Imports System.Globalization
Imports SentLibroComprasMultiCuentas
Imports FuncionBD = Funcion.Funcion

''' <summary>
''' Multi-account purchase book, the purchase twin of LibroVentasMulticuentas: a CONCOMPRAS
''' voucher without CODIVA with its account lines (CONCOMPRASDETALLE, TIPOMOVIMIENTO 0 debit, 1
''' credit) and its VAT lines (MAGICIVA), kept through LibroComprasMultiCuentas (023). The header
''' amounts are those of the lines: exempt and taxed from the debit lines, base and VAT from the
''' VAT lines, whose Importe is the taxed amount with its VAT, as MAGICIVA's readers take it.
''' Code boxes take the number of the row (Enter validates, * opens the search).
''' The two grids hold their lines themselves (no data source): Mono's DataGridView bound to a
''' table adds a blank row for each row typed in its new row and cannot store a combo's choice in
''' a number column. detCuenta and mIVA take the lines from the grids when the voucher is saved.
''' </summary>
Public Class frmLibroCompraMultiCuentas

    Private LibroCompras As New LibroComprasMultiCuentas
    Private ds As DataSet
    Private Posicion As Integer
    Private detCuenta As DataTable
    Private mIVA As DataTable
    Private Modificando As Boolean

    Public Sub Mensaje(ByVal mensaje_desplegar As String)
        WinPopup1.BringToFront()
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_desplegar
        WinPopup1.WinPopupAutoHide = True
        WinPopup1.WinPopupAutoHideSpeed = 5000
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupGosth = True
    End Sub

    Private Sub AsignarEventos(ByVal elControl As Control)
        Dim objFunciones As New Global.Funcion.Funcion
        For Each unControl As Control In elControl.Controls()
            AddHandler unControl.KeyPress, AddressOf Salir
            If unControl.GetType.Name = "TextBox" Then
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR1), objFunciones.ColorGreen(CONCOLOR1), objFunciones.ColorBlue(CONCOLOR1))
            End If
            If unControl.GetType.Name = "Label" And unControl IsNot lblTitulo Then
                unControl.ForeColor = Color.FromArgb(objFunciones.ColorRed(CONCOLOR2), objFunciones.ColorGreen(CONCOLOR2), objFunciones.ColorBlue(CONCOLOR2))
            End If
        Next
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Asc(e.KeyChar) = 27 Then Me.Close()
    End Sub

    Private Sub frmLibroCompraMultiCuentas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        MakeTables()
        Limpiar()
        Habilitar(False)
        CargarCodigos()
        Ultimo()
    End Sub

    ''' <summary>Table, code column, number column, description and search title of each code box.</summary>
    Private Function Busqueda(ByVal caja As TextBox) As String()
        Select Case caja.Name
            Case "TextBox2" : Return {"TIPOCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE", "Tipos de Comprobante"}
            Case "TextBox4" : Return {"PROVEEDOR", "CODPROVEEDOR", "NUMPROVEEDOR", "RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "Proveedores"}
            Case "TextBox7" : Return {"MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", "Monedas"}
            Case "TextBox17" : Return {"CENTROCOSTO", "CODCENTRO", "NUMCENTRO", "DESCENTRO", "Centros de Costo"}
            Case "TextBox9" : Return {"TIPOGASTODET", "CODTIPOGASTODET", "NUMTIPOGASTODET", "DESTIPOGASTODET", "Tipos de Gasto"}
            Case Else : Return {"PLANCUENTAS", "CODPLANCUENTA", "NUMPLANCUENTA", "DESPLANCUENTA", "Plan de Cuentas"}
        End Select
    End Function

    Private Function Etiqueta(ByVal caja As TextBox) As Label
        Return CType(Me.Controls("lbl" & caja.Name), Label)
    End Function

    ''' <summary>Shows the row with the given code in a code box: its number in the box, its description beside it.</summary>
    Private Sub Mostrar(ByVal caja As TextBox, ByVal codigo As Object)
        Dim b As String() = Busqueda(caja)
        caja.Tag = CLng(Val("" & codigo))
        caja.Text = ""
        Etiqueta(caja).Text = ""
        If caja.Tag = 0 Then Exit Sub
        caja.Text = FuncionBD.Descripcion_Tabla(b(2), b(0), b(1), caja.Tag, EmpCodigo)
        Etiqueta(caja).Text = FuncionBD.Descripcion_Tabla(b(3), b(0), b(1), caja.Tag, EmpCodigo)
    End Sub

    Private Sub Codigo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated, TextBox4.Validated, TextBox7.Validated, TextBox17.Validated, TextBox9.Validated, TextBox12.Validated, TextBox13.Validated
        Dim caja As TextBox = CType(sender, TextBox)
        If Not cmdGrabar.Enabled Then Exit Sub
        Dim b As String() = Busqueda(caja)
        caja.Tag = 0
        Etiqueta(caja).Text = ""
        If caja.Text.Trim = "" Then Exit Sub
        caja.Tag = FuncionBD.Validar_Tabla(b(1), b(0), b(2), caja.Text.Trim, EmpCodigo)
        If caja.Tag = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
            caja.Focus()
        Else
            Etiqueta(caja).Text = FuncionBD.Descripcion_Tabla(b(3), b(0), b(1), caja.Tag, EmpCodigo)
        End If
    End Sub

    Private Sub Codigo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox4.KeyPress, TextBox7.KeyPress, TextBox17.KeyPress, TextBox9.KeyPress, TextBox12.KeyPress, TextBox13.KeyPress
        If e.KeyChar <> "*"c Then Exit Sub
        e.Handled = True
        Dim caja As TextBox = CType(sender, TextBox)
        Dim b As String() = Busqueda(caja)
        Dim ventana As New BuscarCodigo
        NombreTablaBus = b(0)
        CodigoBus = b(1)
        NumCodigoBus = b(2)
        DescripcionBus = b(3)
        ventana.Text = b(4)
        ventana.ShowDialog()
        If ventana.DialogResult = Windows.Forms.DialogResult.OK Then Mostrar(caja, ventana.ResultadoBusqueda.CodBuscar)
        ventana.Dispose()
    End Sub

    Private Sub Fecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        If e.KeyChar = "*"c Then
            TextBox6.Text = Format(Now, "dd/MM/yyyy")
            Mensaje("Fecha de hoy cargada como fecha del comprobante")
            e.Handled = True
        End If
    End Sub

    Private Sub MakeTables()
        detCuenta = New DataTable("detCuenta")
        detCuenta.Columns.Add("Lin", GetType(Int64))
        detCuenta.Columns.Add("CodPlanCuenta", GetType(Int64))
        detCuenta.Columns.Add("Cuenta", GetType(String))
        detCuenta.Columns.Add("Descripcion", GetType(String))
        detCuenta.Columns.Add("CodTipoMovimiento", GetType(Int32)).DefaultValue = 0
        detCuenta.Columns.Add("Exento", GetType(Decimal)).DefaultValue = 0D
        detCuenta.Columns.Add("Grabado", GetType(Decimal)).DefaultValue = 0D
        detCuenta.Columns.Add("Comentario", GetType(String)).DefaultValue = ""
        mIVA = Global.Funcion.Funcion.MakeTableMIVA(New DataTable)
        mIVA.Columns("Importe").DefaultValue = 0D
        mIVA.Columns("Impuesto").DefaultValue = 0D

        ' The Tipo cell holds the text the user picks; CodTipoMovimiento is its index (Debe 0, Haber 1).
        dgCuentas.AutoGenerateColumns = False
        Columna(dgCuentas, "Cuenta", "Cuenta", 90, False)
        Columna(dgCuentas, "Descripcion", "Descripción", 180, True)
        Dim tipo As New DataGridViewComboBoxColumn
        tipo.Name = "CodTipoMovimiento"
        tipo.HeaderText = "Tipo"
        tipo.Width = 60
        tipo.Items.AddRange(Tipos)
        dgCuentas.Columns.Add(tipo)
        Columna(dgCuentas, "Exento", "Exenta", 90, False)
        Columna(dgCuentas, "Grabado", "Gravada", 90, False)
        Columna(dgCuentas, "Comentario", "Comentario", 200, False)
        Columna(dgCuentas, "CodPlanCuenta", "", 5, True).Visible = False
        dgIva.AutoGenerateColumns = False
        Columna(dgIva, "NumIVA", "IVA", 70, False)
        Columna(dgIva, "Descripcion", "Descripción", 180, True)
        Columna(dgIva, "Importe", "Importe", 100, False)
        Columna(dgIva, "Impuesto", "Impuesto", 100, False)
        Columna(dgIva, "Codigo", "", 5, True).Visible = False
    End Sub

    Private Shared ReadOnly Tipos As String() = {"Debe", "Haber"}

    ''' <summary>Shows a table's lines in a grid, a cell a column of the same name (the movement by its text).</summary>
    Private Shared Sub Mostrar(ByVal grilla As DataGridView, ByVal tabla As DataTable)
        grilla.Rows.Clear()
        For Each fila As DataRow In tabla.Rows
            Dim r As DataGridViewRow = grilla.Rows(grilla.Rows.Add())
            For Each col As DataGridViewColumn In grilla.Columns
                If Not tabla.Columns.Contains(col.Name) Then Continue For
                r.Cells(col.Index).Value = If(col.Name = "CodTipoMovimiento", Tipos(CInt(fila(col.Name))), fila(col.Name))
            Next
        Next
    End Sub

    ''' <summary>Replaces a table's lines with the grid's (its new row left out); an empty amount is 0.</summary>
    Private Sub Leer(ByVal grilla As DataGridView, ByVal tabla As DataTable)
        tabla.Clear()
        For Each r As DataGridViewRow In grilla.Rows
            If r.IsNewRow Then Continue For
            Dim fila As DataRow = tabla.NewRow
            For Each col As DataGridViewColumn In grilla.Columns
                If Not tabla.Columns.Contains(col.Name) Then Continue For
                Dim valor As Object = r.Cells(col.Index).Value
                If col.Name = "CodTipoMovimiento" Then
                    fila(col.Name) = Math.Max(0, Array.IndexOf(Tipos, "" & valor))
                ElseIf tabla.Columns(col.Name).DataType Is GetType(Decimal) Then
                    fila(col.Name) = Monto(valor)
                ElseIf valor IsNot Nothing Then
                    fila(col.Name) = valor
                End If
            Next
            tabla.Rows.Add(fila)
        Next
    End Sub

    Private Function Columna(ByVal grilla As DataGridView, ByVal campo As String, ByVal titulo As String, ByVal ancho As Integer, ByVal soloLectura As Boolean) As DataGridViewColumn
        Dim col As New DataGridViewTextBoxColumn
        col.Name = campo
        col.HeaderText = titulo
        col.Width = ancho
        col.ReadOnly = soloLectura
        grilla.Columns.Add(col)
        Return col
    End Function

    ''' <summary>An account number typed in a line is looked up; it must exist and be imputable.</summary>
    Private Sub dgCuentas_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgCuentas.CellEndEdit
        If dgCuentas.Columns(e.ColumnIndex).Name <> "Cuenta" Then Exit Sub
        ' Mono's grid stores what was typed in its new row only after this event: the look-up waits for it.
        BeginInvoke(New Action(Of Integer)(AddressOf BuscarCuenta), e.RowIndex)
    End Sub

    Private Sub BuscarCuenta(ByVal indice As Integer)
        Dim fila As DataGridViewRow = dgCuentas.Rows(indice)
        Dim numero As String = ("" & fila.Cells("Cuenta").Value).Trim
        Dim codigo As Long = FuncionBD.Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "NUMPLANCUENTA", numero, EmpCodigo)
        fila.Cells("Descripcion").Value = ""
        If codigo = 0 Then
            Mensaje("La cuenta contable no existe, Verifique!!!")
        ElseIf FuncionBD.Validar_Tabla("ASENTABLE", "PLANCUENTAS", "CODPLANCUENTA", codigo, EmpCodigo) = 0 Then
            Mensaje("La cuenta no es imputable, ingrese otra")
            codigo = 0
        Else
            fila.Cells("Descripcion").Value = FuncionBD.Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codigo, EmpCodigo)
        End If
        fila.Cells("CodPlanCuenta").Value = codigo
    End Sub

    Private Sub dgIva_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgIva.CellEndEdit
        If dgIva.Columns(e.ColumnIndex).Name <> "NumIVA" Then Exit Sub
        BeginInvoke(New Action(Of Integer)(AddressOf BuscarIva), e.RowIndex)
    End Sub

    Private Sub BuscarIva(ByVal indice As Integer)
        Dim fila As DataGridViewRow = dgIva.Rows(indice)
        Dim numero As String = ("" & fila.Cells("NumIVA").Value).Trim
        Dim codigo As Long = FuncionBD.Validar_Tabla("CODIVA", "IVA", "NUMIVA", numero, EmpCodigo)
        fila.Cells("Descripcion").Value = ""
        If codigo = 0 Then
            Mensaje("Codigo no existe...Verifique!!!")
        Else
            fila.Cells("Descripcion").Value = FuncionBD.Descripcion_Tabla("DESIVA", "IVA", "CODIVA", codigo, EmpCodigo)
        End If
        fila.Cells("Codigo").Value = codigo
    End Sub

    Private Sub Grilla_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgCuentas.DataError, dgIva.DataError
        Mensaje("Valor incorrecto..verifique")
        e.Cancel = True
    End Sub

    Private Sub Limpiar()
        For Each caja As TextBox In {TextBox1, TextBox8, TextBox2, TextBox3, TextBox4, TextBox6, TextBox7, TextBox17, TextBox9, TextBox12, TextBox13, TextBox14, TextBox15, TextBox18, TextBox19, TextBox20, TextBox21}
            caja.Text = ""
            caja.Tag = 0
        Next
        For Each etiquetaCodigo As Label In {lblTextBox2, lblTextBox4, lblTextBox7, lblTextBox17, lblTextBox9, lblTextBox12, lblTextBox13}
            etiquetaCodigo.Text = ""
        Next
        For Each marca As CheckBox In {chkImputaIva, chkImputaIre, chkImputaIrp, chkNoImputa}
            marca.Checked = False
        Next
        detCuenta.Clear()
        mIVA.Clear()
        dgCuentas.Rows.Clear()
        dgIva.Rows.Clear()
    End Sub

    ''' <summary>Edit mode enables the fields and Grabar/Cancelar; browse mode the navigation and edit buttons.</summary>
    Private Sub Habilitar(ByVal editar As Boolean)
        For Each caja As TextBox In {TextBox2, TextBox3, TextBox4, TextBox6, TextBox7, TextBox17, TextBox9, TextBox12, TextBox13, TextBox14, TextBox15, TextBox18, TextBox19, TextBox20, TextBox21}
            caja.ReadOnly = Not editar
        Next
        For Each marca As CheckBox In {chkImputaIva, chkImputaIre, chkImputaIrp, chkNoImputa}
            marca.Enabled = editar
        Next
        dgCuentas.ReadOnly = Not editar
        dgCuentas.AllowUserToAddRows = editar
        dgCuentas.AllowUserToDeleteRows = editar
        dgIva.ReadOnly = Not editar
        dgIva.AllowUserToAddRows = editar
        dgIva.AllowUserToDeleteRows = editar
        dgCuentas.Columns("Descripcion").ReadOnly = True
        dgIva.Columns("Descripcion").ReadOnly = True
        cmdGrabar.Enabled = editar
        cmdCancelar.Enabled = editar
        For Each boton As Button In {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = Not editar
        Next
    End Sub

    ''' <summary>The codes of the multi-account vouchers of the current fiscal period, for the navigation buttons.</summary>
    Private Sub CargarCodigos()
        ds = LibroCompras.DsRecorrerCodigoMIvaMCuenta(EmpCodigo, FuncionBD.Periodo_Fecha_Inicio(EmpCodigo), FuncionBD.Periodo_Fecha_Fin(EmpCodigo))
    End Sub

    Private Sub AsignarDataBinds(ByVal codigo As Long)
        Limpiar()
        Dim cabecera As DataTable = LibroCompras.DsRecorrerDescripcionMIvaMCuenta(codigo, EmpCodigo).Tables(0)
        If cabecera.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = cabecera.Rows(0)
        TextBox1.Text = "" & r("CODCONCOMPRA")
        TextBox8.Text = "" & r("NUMCOMPRA")
        Mostrar(TextBox2, r("CODCOMPROBANTE"))
        TextBox3.Text = "" & r("NUMCOMPROBANTE")
        Mostrar(TextBox4, r("CODPROVEEDOR"))
        If Not IsDBNull(r("FECCOMPROBANTE")) Then TextBox6.Text = Format(CDate(r("FECCOMPROBANTE")), "dd/MM/yyyy")
        Mostrar(TextBox7, r("CODMONEDA"))
        Mostrar(TextBox17, r("CODCENTRO"))
        Mostrar(TextBox9, r("CODTIPOGASTODET"))
        Mostrar(TextBox12, r("CODCTAD"))
        TextBox14.Text = "" & r("COMENTARIOD")
        Mostrar(TextBox13, r("CODCTAH"))
        TextBox15.Text = "" & r("COMENTARIOH")
        TextBox18.Text = "" & r("COTIZACION1")
        TextBox19.Text = "" & r("COTIZACION2")
        TextBox20.Text = "" & r("IMPORTERETENCION")
        TextBox21.Text = "" & r("IMPORTERETENCIONRENTA")
        chkImputaIva.Checked = Val("" & r("IMPUTAIVA")) = 1
        chkImputaIre.Checked = Val("" & r("IMPUTAIRE")) = 1
        chkImputaIrp.Checked = Val("" & r("IMPUTAIRP_RSP")) = 1
        chkNoImputa.Checked = Val("" & r("NOIMPUTA")) = 1

        Dim lineas As SqlClient.SqlDataReader = LibroCompras.drCargarDetalleCuentas(codigo)
        If lineas IsNot Nothing Then
            While lineas.Read
                detCuenta.Rows.Add(lineas("CONLINEA"), lineas("CODPLANCUENTA"), ("" & lineas("NUMPLANCUENTA")).Trim, lineas("DESPLANCUENTA"), _
                                   lineas("TIPOMOVIMIENTO"), lineas("IMPORTEEXENTO"), lineas("IMPORTENETOGRAVADO"), "" & lineas("COMENTARIO"))
            End While
            lineas.Close()
        End If
        For Each iva As DataRow In LibroCompras.DsRecorrerDescripcionMIVA(CStr(codigo)).Tables(0).Rows
            Dim fila As DataRow = mIVA.NewRow
            fila("Codigo") = iva("codiva")
            fila("NumIVA") = iva("NUMIVA")
            fila("Descripcion") = iva("DESIVA")
            fila("Importe") = iva("importe")
            fila("Impuesto") = iva("IMPUESTO")
            mIVA.Rows.Add(fila)
        Next
        Mostrar(dgCuentas, detCuenta)
        Mostrar(dgIva, mIVA)
    End Sub

    Private Sub MostrarPosicion()
        If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then
            Limpiar()
            Exit Sub
        End If
        Posicion = Math.Max(0, Math.Min(Posicion, ds.Tables(0).Rows.Count - 1))
        AsignarDataBinds(CLng(ds.Tables(0).Rows(Posicion)("CODCONCOMPRA")))
    End Sub

    Private Function Monto(ByVal valor As Object) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) OrElse CStr(valor).Trim = "" Then Return 0
        Return CDec(valor)
    End Function

    Private Function Texto(ByVal valor As Decimal) As String
        Return valor.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Function Marca(ByVal casilla As CheckBox) As String
        Return If(casilla.Checked, "1", "0")
    End Function

    Private Sub Grabar()
        dgCuentas.EndEdit()
        dgIva.EndEdit()
        Leer(dgCuentas, detCuenta)
        Leer(dgIva, mIVA)
        If TextBox2.Tag = 0 Then
            Mensaje("Ingrese el Tipo de comprobante ")
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox4.Tag = 0 Then
            Mensaje("Ingrese el Proveedor ")
            TextBox4.Focus()
            Exit Sub
        End If
        If Not IsDate(TextBox6.Text) Then
            Mensaje("La fecha introducida no es válida")
            TextBox6.Focus()
            Exit Sub
        End If
        TextBox6.Text = Format(CDate(TextBox6.Text), "dd/MM/yyyy")
        If Not FuncionBD.FechaEnPeriodo(TextBox6.Text, EmpCodigo) Then
            Mensaje("La Fecha del Comprobante está fuera del Periodo Fiscal Actual")
            TextBox6.Focus()
            Exit Sub
        End If
        If TextBox7.Tag = 0 Then
            Mensaje("Ingrese la Moneda")
            TextBox7.Focus()
            Exit Sub
        End If
        If TextBox17.Tag = 0 Then
            Mensaje("Ingrese el Centro de costo")
            TextBox17.Focus()
            Exit Sub
        End If
        For Each caja As TextBox In {TextBox18, TextBox19, TextBox20, TextBox21}
            If caja.Text.Trim <> "" AndAlso Not IsNumeric(caja.Text) Then
                Mensaje("Valor incorrecto..verifique")
                caja.Focus()
                Exit Sub
            End If
        Next

        ' The lines are numbered 1..n; debit and credit must balance, exempt and taxed apart, the VAT
        ' (debited by the entry generation) on the debit side.
        Dim exentaD, exentaH, gravadaD, gravadaH, baseImponible, iva As Decimal
        Dim lin As Integer = 0
        For Each fila As DataRow In detCuenta.Rows
            If fila.RowState = DataRowState.Deleted Then Continue For
            If Val("" & fila("CodPlanCuenta")) = 0 Then
                Mensaje("Debe ingresar las cuentas...verifique!!")
                dgCuentas.Focus()
                Exit Sub
            End If
            lin += 1
            fila("Lin") = lin
            If CInt(fila("CodTipoMovimiento")) = 0 Then
                exentaD += Monto(fila("Exento"))
                gravadaD += Monto(fila("Grabado"))
            Else
                exentaH += Monto(fila("Exento"))
                gravadaH += Monto(fila("Grabado"))
            End If
        Next
        If lin = 0 Or exentaD + gravadaD = 0 Then
            Mensaje("Ingrese Importes para Grabar")
            dgCuentas.Focus()
            Exit Sub
        End If
        For Each fila As DataRow In mIVA.Rows
            If fila.RowState = DataRowState.Deleted Then Continue For
            If Val("" & fila("Codigo")) = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                dgIva.Focus()
                Exit Sub
            End If
            baseImponible += Monto(fila("Importe")) - Monto(fila("Impuesto"))
            iva += Monto(fila("Impuesto"))
        Next
        If exentaD <> exentaH Or gravadaD + iva <> gravadaH Then
            Mensaje("Existen diferencias a completar en las cuentas...verifique")
            dgCuentas.Focus()
            Exit Sub
        End If
        Dim lineas As DataTable = detCuenta.Copy
        lineas.AcceptChanges()
        Dim ivas As DataTable = mIVA.Copy
        ivas.AcceptChanges()

        Dim cotizacion1 As String = Texto(Monto(TextBox18.Text))
        Dim cotizacion2 As String = Texto(Monto(TextBox19.Text))
        Dim retencion As String = Texto(Monto(TextBox20.Text))
        Dim retencionRenta As String = Texto(Monto(TextBox21.Text))
        Dim cuentaD As String = If(TextBox12.Tag = 0, "NULL", CStr(TextBox12.Tag))
        Dim cuentaH As String = If(TextBox13.Tag = 0, "NULL", CStr(TextBox13.Tag))

        If Modificando Then
            If LibroCompras.ModificarMIvaMCuentas(CLng(TextBox1.Text), UsuCodigo, EmpCodigo, CStr(TextBox2.Tag), CStr(SucCodigo), CStr(TextBox7.Tag), CStr(TextBox4.Tag), _
                    cuentaH, TextBox15.Text.Trim, cuentaD, TextBox14.Text.Trim, TextBox3.Text.Trim, TextBox6.Text, "0", Texto(exentaD), retencion, retencionRenta, _
                    Texto(gravadaD), Texto(iva), cotizacion1, cotizacion2, Texto(baseImponible), CLng(TextBox17.Tag), 0, CLng(TextBox9.Tag), ivas, lineas, _
                    Marca(chkImputaIva), Marca(chkImputaIre), Marca(chkImputaIrp), Marca(chkNoImputa)) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro no se ha modificado")
                Exit Sub
            End If
        Else
            If LibroCompras.Existe_Comprobante(CLng(TextBox4.Tag), CLng(TextBox2.Tag), TextBox3.Text.Trim, EmpCodigo) > 0 Then
                Mensaje("Comprobante de Compra ya Existe")
                TextBox3.Focus()
                Exit Sub
            End If
            Dim arr() As String = LibroCompras.InsertarMIvaCuentas(UsuCodigo, EmpCodigo, CStr(TextBox2.Tag), CStr(SucCodigo), CStr(TextBox7.Tag), CStr(TextBox4.Tag), _
                    cuentaH, TextBox15.Text.Trim, cuentaD, TextBox14.Text.Trim, TextBox3.Text.Trim, TextBox6.Text, "0", Texto(exentaD), retencion, retencionRenta, _
                    Texto(gravadaD), Texto(iva), cotizacion1, cotizacion2, Texto(baseImponible), CLng(TextBox17.Tag), 0, CLng(TextBox9.Tag), ivas, lineas, _
                    Marca(chkImputaIva), Marca(chkImputaIre), Marca(chkImputaIrp), Marca(chkNoImputa))
            If Val(arr(0)) <= 0 Then
                Mensaje("El Registro no se ha guardado")
                Exit Sub
            End If
            TextBox1.Text = arr(0)
            TextBox8.Text = arr(1)
            Mensaje("Registro guardado correctamente con el Nº  " & TextBox8.Text & "")
        End If
        Modificando = False
        Habilitar(False)
        Dim codigo As Long = CLng(TextBox1.Text)
        CargarCodigos()
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            If CLng(ds.Tables(0).Rows(i)("CODCONCOMPRA")) = codigo Then Posicion = i
        Next
        AsignarDataBinds(codigo)
        cmdNuevo.Focus()
    End Sub

    Sub Nuevo()
        Limpiar()
        Modificando = False
        TextBox8.Text = "####"
        Habilitar(True)
        TextBox2.Focus()
    End Sub

    ''' <summary>A purchase already passed to a journal entry (CODASIENTO above zero) can be neither changed nor deleted.</summary>
    Private Function TieneAsiento(ByVal accion As String) As Boolean
        Dim tempAsiento As Long = FuncionBD.Validar_Tabla("ISNULL(CODASIENTO, 0)", "CONCOMPRAS", "CODCONCOMPRA", Val(TextBox1.Text), EmpCodigo)
        If tempAsiento > 0 Then
            Mensaje("La compra está relacionada con el Asiento Nº " & tempAsiento & ", Imposible " & accion)
            Return True
        End If
        Return False
    End Function

    Sub Modificar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        If TieneAsiento("modificar") Then Exit Sub
        Modificando = True
        Habilitar(True)
        TextBox2.Focus()
    End Sub

    Sub Eliminar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        If TieneAsiento("eliminar") Then Exit Sub
        Dim objMensaje As New frmMensaje
        objMensaje.lblMensaje.Text = "Desea eliminar el  comprobante"
        objMensaje.ShowDialog()
        If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
            If LibroCompras.EliminarMIvaCuentas(TextBox1.Text) Then
                Mensaje("Registro Eliminado")
                CargarCodigos()
                MostrarPosicion()
            Else
                Mensaje("Registro no fue Eliminado")
            End If
        End If
        objMensaje.Dispose()
    End Sub

    Sub Cancelar()
        Modificando = False
        Habilitar(False)
        MostrarPosicion()
        cmdNuevo.Focus()
    End Sub

    Sub Buscar()
        Dim BuscarLibroCuenta As New BuscarLibroMCuenta
        BuscarLibroCuenta.Text = "Compras"
        BuscarLibroCuenta.Miva = True
        BuscarLibroCuenta.MCuenta = True
        BuscarLibroCuenta.ShowDialog()
        If BuscarLibroCuenta.DialogResult = Windows.Forms.DialogResult.OK Then
            AsignarDataBinds(CLng(Val(BuscarLibroCuenta.ResultadoBusqueda.CodBuscar)))
        End If
        BuscarLibroCuenta.Dispose()
    End Sub

    Sub Primero()
        Posicion = 0
        MostrarPosicion()
    End Sub

    Sub Anterior()
        Posicion -= 1
        MostrarPosicion()
    End Sub

    Sub Siguiente()
        Posicion += 1
        MostrarPosicion()
    End Sub

    Sub Ultimo()
        If ds IsNot Nothing Then Posicion = ds.Tables(0).Rows.Count - 1
        MostrarPosicion()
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

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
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

    Private Sub cmdSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalir.Click
        Me.Close()
    End Sub

End Class
