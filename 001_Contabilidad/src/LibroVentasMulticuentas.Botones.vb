' Windows form for recording sales in a sales book whose amounts can be spread over several
' accounts, driven by its toolbar buttons: new, modify, save, cancel, delete, record navigation
' and search. The caption of cmdGrabar doubles as the mode flag, reading "&Grabar" for a new entry
' and "&Grabar Mod." for an edit, and Grabar also requires EstadoDetalle = 2, which only Modificar
' sets, before it will modify. Save first checks the required fields and the pending account
' differences, asks about the not-generable and voided flags, then calls LibroVentasMC to insert
' or modify. Modify and delete are refused when the sale already points to an accounting entry
' (CODASIENTO above 0). Navigation moves the binding position of the "Table" table in ds and
' rebinds the controls.
Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    Private Sub BuscarLibroVenta()
        Dim fechaInicio As String
        Dim fechaFin As String
        fechaInicio = sentFuncion.Periodo_Fecha_Inicio(EmpCodigo)
        fechaFin = sentFuncion.Periodo_Fecha_Fin(EmpCodigo)

        ' The dates are pasted into the filter text as quoted literals, so the quotes and times
        ' are added here. Ending at 23:59:59.997 keeps sales from the last day of the period
        ' inside the BETWEEN range.
        fechaInicio = "'" & fechaInicio & " 00:00:00.000'"
        fechaFin = "'" & fechaFin & " 23:59:59.997'"
        ' The search joins sales to clients and voucher types and keeps only dates inside the
        ' current period; each hit is shown as surname plus name, the voucher type number plus the
        ' voucher number, and the date in style 103 (dd/mm/yyyy). A nonzero Campo_clave_tablas
        ' afterwards is the chosen V.CODCONVENTAS. At 0 the form is left as it was.
        Buscar_Tabla("CONVENTAS V, CLIENTES C, TIPOCOMPROBANTE TC", "RTRIM(C.APELLIDO) + ' '+ RTRIM(C.NOMBRE)", "V.CODCONVENTAS", "RTRIM(TC.NUMTIPOCOMPRO) + ' ' + RTRIM(V.NUMCOMPROBANTE)", "Buscar Ventas", "V.CODCOMPROBANTE = TC.CODCOMPROBANTE AND V.CODCLIENTE = C.CODCLIENTE  AND V.FECCOMPROBANTE BETWEEN CAST(" & fechaInicio & " AS DATETIME) AND CAST(" & fechaFin & " AS DATETIME) AND V.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), V.FECCOMPROBANTE,103) ", "Fecha", "", "", "", "", "", "", "")
        If Not Campo_clave_tablas = 0 Then
            TextBox1.Text = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

    ''' <summary>
    ''' Opens the multi-account search dialog (MCuenta True, Miva False) and, on OK, loads the
    ''' chosen code the same way BuscarLibroVenta does. The dialog is disposed whichever button
    ''' closed it.
    ''' </summary>
    Public Sub Buscar2()
        Dim BuscarLibroCuenta As New BuscarLibroMCuenta
        Dim Funcion As New Funcion.Funcion
        BuscarLibroCuenta.Text = "Ventas"
        BuscarLibroCuenta.Miva = False
        BuscarLibroCuenta.MCuenta = True
        BuscarLibroCuenta.ShowDialog()
        If BuscarLibroCuenta.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim Resultado As Parametros
            Resultado = BuscarLibroCuenta.ResultadoBusqueda
            TextBox1.Text = Resultado.CodBuscar
            AsignarDataBindsBuscar(Resultado.CodBuscar)
        End If

        BuscarLibroCuenta.Dispose()
    End Sub

    Private Sub Grabar()
        ' TextBox22 carries the voided flag as 1 or 0 into the insert and modify calls, mirroring
        ' CheckBox1.
        If CheckBox1.Checked Then
            TextBox22.Text = 1
        Else
            TextBox22.Text = 0
        End If

        CuentaI = sentFuncion.Validar_Tabla("CUENTAIVAHABER", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo)


        ' The voucher type is required in every case. A voided entry (CheckBox1 checked) also
        ' needs only the client, while a normal one needs client, currency, cost centre and a
        ' total in TxtMoneda6 other than "0".
        If TextBox2.Text.Length = 0 Then

            Mensaje("Ingrese el Tipo de comprobante ")
            TextBox2.Focus()

        Else

            If CheckBox1.Checked = False Then
                If TextBox4.Text.Length = 0 Then
                    Mensaje("Ingrese el Cliente ")
                    TextBox4.Focus()
                    Exit Sub
                ElseIf TextBox7.Text.Length = 0 Then
                    Mensaje("Ingrese la Moneda")
                    TextBox7.Focus()
                    Exit Sub
                ElseIf TextBox17.Text.Length = 0 Then
                    Mensaje("Ingrese el Centro de costo")
                    TextBox17.Focus()
                    Exit Sub

                ElseIf TxtMoneda6.TxtMonedaBase = "0" Then
                    Mensaje("Ingrese Importes para Grabar")
                    TxtMoneda3.Focus()
                    Exit Sub

                End If
            Else
                If TextBox4.Text.Length = 0 Then
                    Mensaje("Ingrese el Cliente ")
                    TextBox4.Focus()
                    Exit Sub
                End If
            End If
            ' The label texts are compared with 0 as numbers, so a blank or non-numeric label text
            ' makes the comparison throw.
            If Not LibroMultiIva AndAlso (Label22.Text <> 0 Or Label23.Text <> 0 Or Label29.Text <> 0 Or Label30.Text <> 0) Then
                Mensaje("Debe ingresar las cuentas...verifique!!")
                Panel1.Visible = True
                TxtConta2.Focus()
            End If
            ' Saving goes ahead only when all four difference labels read zero. Any nonzero value
            ' reopens the account panel instead. A Multi IVA sale has its own two accounts and no
            ' panel lines to balance.
            If Not LibroMultiIva AndAlso (Label22.Text <> 0 Or Label23.Text <> 0 Or Label29.Text <> 0 Or Label30.Text <> 0) Then

                Mensaje("Existen diferencias a completar en las cuentas...verifique")
                Panel1.Visible = True
                TxtConta3.Focus()

            Else
                ' Yes stores tempGenerar = 1 and unchecks the box; No stores 0. With the box
                ' unchecked the prompt is skipped and tempGenerar keeps whatever value it already
                ' had.
                If FlatCheckBox1.Checked = True Then
                    Dim objMensaje As New frmMensaje
                    objMensaje.lblMensaje.Text = "Desea marcar como No Generable?"
                    objMensaje.ShowDialog()
                    If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
                        tempGenerar = 1
                        FlatCheckBox1.Checked = False
                    Else
                        tempGenerar = 0
                    End If
                    objMensaje.Dispose()
                End If
                ' Answering No saves the entry as not voided, once currency, cost centre and amounts
                ' are filled in.
                If CheckBox1.Checked = True Then
                    Dim objMensaje As New frmMensaje
                    objMensaje.lblMensaje.Text = "Desea marcar como Anulado?"
                    objMensaje.ShowDialog()
                    If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then
                        TextBox22.Text = 1
                        CheckBox1.Checked = True
                    Else
                        TextBox22.Text = 0
                        CheckBox1.Checked = False
                    End If
                    objMensaje.Dispose()
                    If CheckBox1.Checked = False And (TextBox7.Text.Length = 0 Or TextBox17.Text.Length = 0 Or TxtMoneda6.TxtMonedaBase = "0") Then
                        Mensaje("Ingrese Moneda, Centro de costo e Importes para Grabar")
                        Exit Sub
                    End If
                End If


                ' The two caption checks are separate Ifs, but only one caption can match, so one
                ' save never both inserts and modifies.
                If cmdGrabar.Text = "&Grabar" Then

                    Dim arr(1) As String
                    'Grabar--------------------------------------------------------riguroso
                    arr = LibroVentasMC.InsertarMIVA(1, UsuCodigo, EmpCodigo, TextBox2.Tag, TextBox11.Tag, TextBox7.Tag, TextBox4.Tag, TxtConta2.Tag, TxtConta1.Tag, TextBox3.Text, TextBox6.Text, 0, TxtMoneda3.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, TextBox17.Tag, TextBox18.Text, TextBox19.Text, TextBox22.Text, TextBox23.Text.Trim, TextBox24.Text.Trim, tempGenerar, mIVA, detCuenta, TxtMoneda9.TxtMonedaBase)
                    'Mostrar el Nº del Comprobante
                    TextBox1.Text = arr(0)
                    ' InsertarMIVA returns two strings: the new internal key, kept in TextBox1,
                    ' and the voucher number for display, which replaces the "####" placeholder
                    ' set by Nuevo.
                    TextBox8.Text = arr(1)

                    ' A key of 0 means the insert failed, and the form is cleared. It still falls
                    ' through to the reset below, so buttons come back enabled in insert mode.
                    If TextBox1.Text > 0 Then
                        Mensaje("Registro guardado correctamente con el Nº  " & TextBox8.Text & "")
                    Else
                        Mensaje("El Registro no se ha guardado")
                        Limpiar()
                        limpiarDetalle()
                    End If
                End If
                ' EstadoDetalle = 2 comes only from Modificar, so a caption left on "&Grabar Mod."
                ' without it saves nothing. A successful modification sets it back to 0.
                If cmdGrabar.Text = "&Grabar Mod." And EstadoDetalle = 2 Then

                    'Grabar la modificacion----------------------riguroso
                    If LibroVentasMC.ModificarMC(TextBox1.Text, UsuCodigo, EmpCodigo, TextBox2.Tag, TextBox11.Tag, TextBox7.Tag, TextBox4.Tag, TxtConta2.Tag, TxtConta1.Tag, TextBox3.Text, TextBox6.Text, 0, TxtMoneda3.TxtMonedaBase, TxtMoneda7.TxtMonedaBase, TxtMoneda4.TxtMonedaBase, TxtMoneda5.TxtMonedaBase, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, TxtMoneda8.TxtMonedaBase, TextBox17.Tag, TextBox18.Text, TextBox19.Text, TextBox22.Text, TextBox23.Text.Trim, TextBox24.Text.Trim, tempGenerar, mIVA, detCuenta, TxtMoneda9.TxtMonedaBase) Then
                        Mensaje("Registro Modificado")
                        CargarDatos = True
                        EstadoDetalle = 0
                    Else
                        Mensaje("Registro no se ha modificado")
                    End If
                End If

                UltimoComentarioD = ""
                UltimoComentarioH = ""
                ' CargarDatos ends False only after a modification saved while CheckBox6 is
                ' unchecked, overriding the True set on success above. Every other path, failed
                ' inserts included, ends True.
                If CheckBox6.Checked = False And cmdGrabar.Text = "&Grabar Mod." Then
                    CargarDatos = False
                Else
                    CargarDatos = True
                End If

                ' Resetting the caption puts the next save back in insert mode.
                cmdGrabar.Text = "&Grabar"
                HabilitarBotones()
                cmdNuevo.Focus()

            End If
        End If
    End Sub

    Private Sub DecimalMoneda(ByVal codmoneda As Long)
        ' A currency whose DECIMALES column is "0" gets no decimals; any other value gets
        ' CANDECIMALESIMPORTE. The setting is applied only to TxtMoneda11 and TxtMoneda12.
        If sentFuncion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", codmoneda, EmpCodigo) = "0" Then
            CanDecimales = 0
        Else
            CanDecimales = CANDECIMALESIMPORTE
        End If

        TxtMoneda11.TxtMonedaDecimales = CanDecimales
        TxtMoneda12.TxtMonedaDecimales = CanDecimales
    End Sub

    Sub Nuevo()

        Try
            Limpiar()
            limpiarDetalle()
            limpiartotales()
            Panel1.Visible = False
            detCuenta.Clear()
            ' The proposed voucher number goes into TextBox3, while TextBox8 shows "####" until
            ' Grabar writes back the stored number.
            TextBox3.Text = LibroVentasMC.NuevoComprobante(EmpCodigo)
            DeshabilitarBotones()
            ' Currency and cost centre are kept if they are still filled after clearing. Only
            ' empty ones get the defaults.
            If Not TextBox7.Text = "" Then

            Else
                MonedaPredeterminada()

            End If
            If Not TextBox17.Text = "" Then

            Else
                CentroCostoPredeterminado()
            End If
            TextBox8.Text = "####"

            ' The branch always starts as the session branch SucCodigo, with its number and
            ' description looked up for that company.
            TextBox11.Tag = SucCodigo
            TextBox11.Text = sentFuncion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox11.Tag, EmpCodigo)
            Label40.Text = sentFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", TextBox11.Tag, EmpCodigo)

            TextBox2.Focus()
            ComboBox1.Text = "Debe"
            ComboBox1.Tag = 0
            MakeTable()
            MakeDataStyle()
            cbTicket.Checked = False
            TextBox18.Enabled = False
            TextBox19.Enabled = False
            cbTicket.Enabled = True
            TextBox5.Enabled = True

        Catch ex As Exception
            ' Buttons are re-enabled on error so the form is not left with its toolbar disabled
            ' after a failed start.
            Mensaje(ex.Message)
            HabilitarBotones()
        Finally
        End Try

    End Sub

    Sub Eliminar()

        Try
            Dim tempAsiento As String
            ' CODASIENTO is read as text and compared with 0 as a number. Any error in this lookup
            ' is swallowed, so deletion then goes on to the confirmation prompt.
            tempAsiento = (sentFuncion.Validar_Tabla("CODASIENTO", "CONVENTAS", "CODCONVENTAS", TextBox1.Text, EmpCodigo))
            If tempAsiento > 0 Then
                Mensaje("La venta está relacionada con el Asiento Nº " + tempAsiento + ", Imposible eliminar")
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        Dim objMensaje As New frmMensaje
        objMensaje.lblMensaje.Text = "Desea eliminar el  comprobante"
        objMensaje.ShowDialog()

        If objMensaje.DialogResult = Windows.Forms.DialogResult.Yes Then

            ' On success the form is cleared, estado returns to 0 and VerificarDatos runs with
            ' CargarDatos True.
            If LibroVentasMC.EliminarMC(TextBox1.Text) Then
                Limpiar()
                limpiarDetalle()
                estado = 0
                CargarDatos = True
                VerificarDatos()

                Mensaje("Registro Eliminado")

            Else
                Mensaje("Registro no fue Eliminado")
            End If

        End If
        objMensaje.Dispose()

    End Sub


    Sub Modificar()
        limpiarDetalle()
        Try
            Dim tempAsiento As String
            ' Same entry check as Eliminar, but here an error anywhere in the Try, including this
            ' lookup, is swallowed before the edit mode is set, leaving the form as it was.
            tempAsiento = (sentFuncion.Validar_Tabla("CODASIENTO", "CONVENTAS", "CODCONVENTAS", TextBox1.Text, EmpCodigo))
            If tempAsiento > 0 Then
                Mensaje("La venta está relacionada con el Asiento Nº " + tempAsiento + ", Imposible modificar")
                Exit Sub
            End If


            ' Both EstadoDetalle = 2 and the "&Grabar Mod." caption are needed for Grabar to take
            ' the modify branch. Focus ends on TextBox4.
            EstadoDetalle = 2
            TxtConta1.Focus()
            TextBox4.Focus()
            TxtConta2.Focus()
            TextBox4.Focus()

            DeshabilitarBotones()
            cmdGrabar.Text = "&Grabar Mod."

            cbTicket.Enabled = True
        Catch
        Finally
        End Try

    End Sub

    Sub cancelar()
        ' Restoring the caption leaves the form in insert mode whether or not an edit was in
        ' progress.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        End If
        Limpiar()
        limpiarDetalle()
        cmdNuevo.Focus()
        HabilitarBotones()
        CargarDatos = True
        VerificarDatos()
        cbTicket.Enabled = False
        TextBox18.Enabled = False
        TextBox19.Enabled = False
    End Sub

    Sub Siguiente()
        VerificarDatos()
        ' VerificarDatos runs before the position changes. The binding manager keeps Position
        ' within the rows, so Next on the last row and Previous on the first stay put.
        BindingContext(ds, "Table").Position += 1
        AsignarDataBinds(ds)
    End Sub
    Sub Anterior()
        VerificarDatos()
        BindingContext(ds, "Table").Position -= 1
        AsignarDataBinds(ds)

    End Sub
    Sub Ultimo()
        VerificarDatos()
        ' Count - 1 is the last row's index; for example, 5 rows give position 4.
        BindingContext(ds, "Table").Position = BindingContext(ds, "Table").Count - 1
        AsignarDataBinds(ds)

    End Sub
    Sub Primero()
        VerificarDatos()
        BindingContext(ds, "Table").Position = 0
        AsignarDataBinds(ds)

    End Sub

    ''' <summary>
    ''' The button handlers below only forward to the routines above, one each.
    ''' </summary>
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
        cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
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

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        BuscarLibroVenta()
    End Sub


End Class
