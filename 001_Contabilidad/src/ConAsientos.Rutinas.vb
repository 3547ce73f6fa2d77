Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Funcion.Funcion

''' <summary>
''' The routines the other pieces of ConAsientos call, modelled on the twin form Asientos and on
''' the sibling forms (Zona, ABMAdecuacion). detAsiento holds the lines with the columns Lin,
''' Cuenta, Descripcion, Debe, Haber, Comentario (shown by MakeDataStyle) and CodCuenta (read by
''' SentAsientos.GrabarAsiento and ModificarAsiento).
''' </summary>
Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form

#Region "Formulario"
    Private Sub ConAsientos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each caja As Control In New Control() {txtCodAsiento, txtNumAsiento, txtFecha, txtCentroCosto, lblDesCentro, txtMoneda, txtCotizacion1, txtCotizacion2, TextBox1, TextBox2, TextBox3}
            AddHandler caja.DataBindings.CollectionChanged, AddressOf EnlaceAgregado
        Next
        AsignarEventos(Me)
        Configuraciones()
        MakeTable()
        MakeDataStyle()
        dgAsiento.DataSource = myDataSet.Tables("detAsiento")
        limpiar()
        limpiarAsiento()
        HabilitarBotones()
        Ultimo()
        Me.cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' The header boxes are bound only to be filled (AsignarDataBinds): their edits never go back
    ''' to the data. Under Mono a binding, even once cleared, writes its box back when the box is
    ''' left, and a text the column can't take (the number emptied after a delete) then keeps the
    ''' focus in the box, so no button works. Each binding is made never to write back.
    ''' </summary>
    Private Sub EnlaceAgregado(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Add Then CType(e.Element, Binding).DataSourceUpdateMode = DataSourceUpdateMode.Never
    End Sub

    ''' <summary>
    ''' Reads back what ConAsientos_Closing writes to ElriVo.xml; a key that is absent leaves the
    ''' designer value.
    ''' </summary>
    Private Sub Configuraciones()
        Dim a As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim mFile As New FileInfo(Path.GetDirectoryName(a.Location) & "\ElriVo.xml")
        Dim xmldoc As New XmlDocument
        Dim xmlnode As XmlNode
        xmldoc.Load(mFile.FullName)
        For Each xmlnode In xmldoc("configuration")("Usuario")
            If xmlnode.Name = "add" Then
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosEstado" Then
                    If xmlnode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosColor1" Then
                    TopLeftColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xmlnode.Attributes.GetNamedItem("value").Value)
                End If
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosColor2" Then
                    BottomRightColor.Color = Global.Funcion.Funcion.ColorDesdeNombre(xmlnode.Attributes.GetNamedItem("value").Value)
                End If
                If xmlnode.Attributes.GetNamedItem("key").Value = "ConAsientosMesDeTrabajo" Then
                    CheckBox1.Checked = (Val(xmlnode.Attributes.GetNamedItem("value").Value) <> 0)
                End If
            End If
        Next
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name
        Color2 = BottomRightColor.Color.Name
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim backBrush As System.Drawing.Brush
        Try
            backBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(backBrush, Me.ClientRectangle)
        Catch
        Finally
            If Not backBrush Is Nothing Then backBrush.Dispose()
        End Try
    End Sub

    Private Sub ConAsientos_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
        Me.Refresh()
    End Sub

    Private Sub ConAsientos_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    Sub Mensaje(ByVal mensaje_a_desplegar As String)
        WinPopup1.WinPopupAutoShow = True
        WinPopup1.WinPopupTitulo = "ElriVo"
        WinPopup1.WinPopupMensaje = mensaje_a_desplegar
        WinPopup1.WinPopupGosthSpeed = 25
        WinPopup1.WinPopupGosth = True
        WinPopup1.WinPopupAutoHide = True
    End Sub

    ''' <summary>
    ''' Today as dd/MM/yyyy; the slashes are joined as text so the culture's separator is not used.
    ''' </summary>
    Private Function funFecha() As String
        funFecha = Format(Now, "dd")
        funFecha = funFecha & "/" & Format(Now, "MM")
        funFecha = funFecha & "/" & Format(Now, "yyyy")
    End Function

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
#End Region

#Region "Cabecera"
    ''' <summary>
    ''' Empty entry in edit state: next number of the period, today's date, the default cost centre
    ''' and currency with the quotation of today.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        limpiar()
        limpiarAsiento()
        MakeTable()
        MakeDataStyle()
        dgAsiento.DataSource = myDataSet.Tables("detAsiento")
        cmdGrabar.Text = "&G"
        txtNumAsiento.Text = sentAsientos.NuevoAsiento(EmpCodigo)
        txtFecha.Text = funFecha()
        CentroCostoPredeterminado()
        MonedaPredeterminada()
        txtFecha.Focus()
    End Sub

    Private Sub limpiar()
        txtCodAsiento.Text = ""
        txtNumAsiento.Text = ""
        txtFecha.Text = ""
        txtCentroCosto.Text = ""
        txtCentroCosto.Tag = 0
        lblDesCentro.Text = ""
        txtMoneda.Text = ""
        txtMoneda.Tag = 0
        txtCotizacion1.Text = ""
        txtCotizacion2.Text = ""
        ' The three flags follow these boxes through their TextChanged handlers.
        TextBox1.Text = "0"
        TextBox2.Text = "0"
        TextBox3.Text = "0"
        txtDiferencia.Text = ""
        Diferencia = 0
    End Sub

    Private Sub BuscarAsiento()
        Buscar_Tabla("ASIENTOS A", "(SELECT RTRIM(D.COMENTARIO) FROM DETASIENTO D WHERE D.CODDETASIENTO = 1 AND D.CODASIENTO = A.CODASIENTO)", "A.CODASIENTO", "RTRIM(A.NUMASIENTO)", "Buscar Asientos", "A.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10),A.FECHAASIENTO,103)", "Fecha", "", "", "", "", "", "", "")
        ' Zero means the search was closed without a choice. The browse position moves to the
        ' found entry, so Siguiente and Anterior continue from it.
        If Campo_clave_tablas <> 0 Then
            txtCodAsiento.Text = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
            VerificarDatos()
            For i As Integer = 0 To dsRecorrer.Tables("Table").Rows.Count - 1
                If Val(dsRecorrer.Tables("Table").Rows(i)("CODASIENTO").ToString) = Campo_clave_tablas Then
                    Me.BindingContext(dsRecorrer, "Table").Position = i
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The company's entries of the fiscal period, one column CODASIENTO in the table "Table".
    ''' </summary>
    Private Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataSet
        Dim ds As New DataSet
        ' Copied because SentAsientos hands back the same table on every call.
        Dim dt As DataTable = sentAsientos.DsRecorrerCodigo(codEmpresa, INICIOPERIODOFISCAL, FINPERIODOFISCAL).Copy()
        dt.TableName = "Table"
        ds.Tables.Add(dt)
        Return ds
    End Function

    Private Function DsRecorrerDescripcion(ByVal codAsiento As Long, ByVal codEmpresa As Long) As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = sentAsientos.DsRecorrerDescripcion(codAsiento).Copy()
        dt.TableName = "Table"
        ds.Tables.Add(dt)
        Return ds
    End Function

    Private Function EliminarAsiento(ByVal codAsiento As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal eliminado As Integer) As Long
        Return sentAsientos.EliminarAsiento(codAsiento, codUsuario, codEmpresa, eliminado)
    End Function

    Private Sub MonedaPredeterminada()
        Try
            Dim dt1 As DataTable = Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables(0)
            ' An empty result makes Rows(0) throw.
            txtMoneda.Tag = dt1.Rows(0).Item("CODMONEDA")
            txtMoneda.Text = Trim(dt1.Rows(0).Item("DESMONEDA"))
            MonedaCotizacion()
        Catch ex As Exception
            Mensaje("No existe moneda predeterminada")
        End Try
    End Sub

    Private Sub BuscarMoneda()
        Dim frmBuscar As New Buscar
        Dim lparam As Parametros
        frmBuscar.Text = "Moneda"
        frmBuscar.Cargar_Datos(Global.Funcion.Funcion.Buscar("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", CStr(EmpCodigo), 0, ""))
        frmBuscar.ShowDialog()
        If frmBuscar.DialogResult = Windows.Forms.DialogResult.OK Then
            lparam = frmBuscar.ResultadoBusqueda
            txtMoneda.Tag = lparam.CodBuscar
            txtMoneda.Text = Descripcion_Tabla("DESMONEDA", "MONEDA", "CODMONEDA", txtMoneda.Tag, EmpCodigo)
            MonedaCotizacion()
        End If
        frmBuscar.Dispose()
    End Sub

    ''' <summary>
    ''' Buying and selling rates of the currency on the entry's date go into the option buttons'
    ''' Tag, and the checked option (selling unless buying is checked) into the quotation boxes.
    ''' </summary>
    Private Sub MonedaCotizacion()
        Try
            Dim fila As DataRow = Moneda_Cotizacion(EmpCodigo, txtMoneda.Tag, txtFecha.Text).Tables(0).Rows(0)
            rbCotizacion1Compra.Tag = CDec(fila("Cotizacion1Compra"))
            rbCotizacion1Venta.Tag = CDec(fila("Cotizacion1Venta"))
            rbCotizacion2Compra.Tag = CDec(fila("Cotizacion2Compra"))
            rbCotizacion2Venta.Tag = CDec(fila("Cotizacion2Venta"))
            If Not rbCotizacion1Compra.Checked Then rbCotizacion1Venta.Checked = True
            If Not rbCotizacion2Compra.Checked Then rbCotizacion2Venta.Checked = True
            txtCotizacion1.TextoSQL(If(rbCotizacion1Compra.Checked, rbCotizacion1Compra.Tag, rbCotizacion1Venta.Tag))
            txtCotizacion2.TextoSQL(If(rbCotizacion2Compra.Checked, rbCotizacion2Compra.Tag, rbCotizacion2Venta.Tag))
        Catch
        Finally
            If txtCotizacion1.Text = "0" Or txtCotizacion2.Text = "0" Then
                Mensaje("No existe una cotización cargada para la fecha " & txtFecha.Text & " , por favor ingrese una")
            End If
        End Try
    End Sub
#End Region

#Region "Detalle"
    ''' <summary>
    ''' detAsiento emptied and put in myDataSet; any lines held before are dropped. It stays the
    ''' one table of the form (its columns made the first time): the grid, bound to it entry after
    ''' entry, follows it under Mono too, where it does not follow a new table.
    ''' </summary>
    Private Sub MakeTable()
        If detAsiento.Columns.Count = 0 Then
            detAsiento.Columns.Add("Lin", GetType(System.Int64))
            detAsiento.Columns.Add("Cuenta", GetType(System.String))
            detAsiento.Columns.Add("Descripcion", GetType(System.String))
            detAsiento.Columns.Add("Debe", GetType(System.String))
            detAsiento.Columns.Add("Haber", GetType(System.String))
            detAsiento.Columns.Add("Comentario", GetType(System.String))
            detAsiento.Columns.Add("CodCuenta", GetType(System.Int64))
        End If
        detAsiento.Clear()
        ' CargarDetalle and Eliminar give the form a new DataSet.
        If detAsiento.DataSet IsNot Nothing Then detAsiento.DataSet.Tables.Remove(detAsiento)
        myDataSet.Tables.Add(detAsiento)
        TablesAlreadyAdded = True
        Diferencia = 0
    End Sub

    ''' <summary>
    ''' Stores the line in the editors: over the line loaded by CargarLinea (EstadoDetalle 2) or as
    ''' a new last line. Only postable accounts (ASENTABLE = 1) are taken.
    ''' </summary>
    Private Sub MakeDataSet()
        Dim codCuenta As Long = Validar_Tabla("CODPLANCUENTA", "PLANCUENTAS", "ASENTABLE = 1 AND NUMPLANCUENTA", txtAsiento1.Cuenta, EmpCodigo)
        If codCuenta = 0 Then
            Mensaje("La cuenta contable no existe...")
            txtAsiento1.Focus()
            detalleAgregado = False
            Exit Sub
        End If
        txtAsiento2.Text = Trim(Descripcion_Tabla("DESPLANCUENTA", "PLANCUENTAS", "CODPLANCUENTA", codCuenta, EmpCodigo))

        Dim fila As DataRow
        If EstadoDetalle = 2 And Linea > 0 Then
            fila = detAsiento.Rows(Linea - 1)
        Else
            fila = detAsiento.NewRow()
            fila("Lin") = detAsiento.Rows.Count + 1
            detAsiento.Rows.Add(fila)
        End If
        fila("Cuenta") = txtAsiento1.Cuenta
        fila("Descripcion") = txtAsiento2.Text
        fila("Debe") = txtAsiento3.Text
        fila("Haber") = txtAsiento4.Text
        fila("Comentario") = txtAsiento5.Text.Trim
        fila("CodCuenta") = codCuenta
        EstadoDetalle = 0
        Linea = 0
        txtDiferencia.Text = MakeDiferencia()
    End Sub

    ''' <summary>
    ''' Debit total minus credit total of the lines, kept in Diferencia; zero when the entry
    ''' balances.
    ''' </summary>
    Private Function MakeDiferencia() As String
        Dim decDebe As Decimal = 0
        Dim decHaber As Decimal = 0
        For Each fila As DataRow In detAsiento.Rows
            If fila.RowState <> DataRowState.Deleted Then
                decDebe += CDec(fila("Debe"))
                decHaber += CDec(fila("Haber"))
            End If
        Next
        Diferencia = decDebe - decHaber
        Return CStr(Diferencia)
    End Function

    Private Sub limpiarAsiento()
        txtAsiento1.Reset = True
        txtAsiento2.Text = ""
        txtAsiento3.Text = ""
        txtAsiento4.Text = ""
        txtAsiento5.Text = ""
        EstadoDetalle = 0
        Linea = 0
    End Sub

    ''' <summary>
    ''' The lines of an entry in their order, with account number and name; closing the reader
    ''' closes its connection.
    ''' </summary>
    Private Function drDetalleAsiento(ByVal codAsiento As Long) As SqlDataReader
        Dim cnn As SqlConnection = New BD.ABD().Abrir()
        Dim cmd As New SqlCommand("SELECT RTRIM(P.NUMPLANCUENTA) AS NUMPLANCUENTA, RTRIM(P.DESPLANCUENTA) AS DESPLANCUENTA, " &
                                  "D.IMPORTED AS IMPORTED, D.IMPORTEH AS IMPORTEH, ISNULL(RTRIM(D.COMENTARIO), '') AS COMENTARIO " &
                                  "FROM DETASIENTO D INNER JOIN PLANCUENTAS P ON P.CODPLANCUENTA = D.CODPLANCUENTA " &
                                  "WHERE D.CODASIENTO = @CODASIENTO ORDER BY D.CODDETASIENTO", cnn)
        cmd.Parameters.AddWithValue("@CODASIENTO", codAsiento)
        Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
    End Function

    ''' <summary>
    ''' Zoom1 is the resting picture of the account search button; Zoom2, shown on hover, holds it.
    ''' </summary>
    Private Sub Buscar()
        Zoom2_Click(Zoom2, EventArgs.Empty)
    End Sub
#End Region

#Region "Eventos"
    ' Each picture button is a pair swapped on hover, as Copiar1/Copiar2.
    Private Sub Nuevo1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Nuevo1.MouseMove
        Nuevo1.Visible = False
        Nuevo2.Visible = True
    End Sub

    Private Sub Nuevo2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nuevo2.MouseLeave
        Nuevo1.Visible = True
        Nuevo2.Visible = False
    End Sub

    Private Sub Zoom1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Zoom1.MouseMove
        Zoom1.Visible = False
        Zoom2.Visible = True
    End Sub

    Private Sub Zoom2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Zoom2.MouseLeave
        Zoom1.Visible = True
        Zoom2.Visible = False
    End Sub

    ''' <summary>
    ''' Enter on a zero or empty debit goes to the credit, otherwise to the comment.
    ''' </summary>
    Private Sub txtAsiento3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAsiento3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                If txtAsiento3.Text = "" Then
                    txtAsiento4.Focus()
                ElseIf CDec(txtAsiento3.Text) = 0 Then
                    txtAsiento4.Focus()
                Else
                    txtAsiento5.Focus()
                End If
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtAsiento4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAsiento4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii), CompareMethod.Binary) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                txtAsiento5.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
#End Region

End Class
