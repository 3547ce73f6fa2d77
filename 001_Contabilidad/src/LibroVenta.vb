Imports System.Data.SqlClient
Imports System.Globalization
Imports SentLibroVentasMultiCuentas
Imports FuncionBD = Funcion.Funcion

''' <summary>
''' Single-VAT sales book, the sales twin of LibroCompra and the one-rate form of
''' LibroVentasMulticuentas: one CONVENTAS voucher with its VAT code (CODIVA), debit and credit
''' accounts and amounts, and its VAT line in MAGICIVA, kept through LibroVentasMC (015). The taxed
''' amount is typed with its VAT; base and VAT come from the rate's COHEFICIENTE and PORCENTAJEIVA.
''' Code boxes take the number of the row (Enter validates, * opens the search).
''' </summary>
Public Class LibroVenta

    Private LibroVentasMC As New SentLibroVentasMultiCuentas.LibroVentasMC
    Private ds As DataSet
    Private Posicion As Integer
    Private Modificando As Boolean
    Private canDecimales As Integer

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

    Private Sub LibroVenta_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Habilitar(False)
        CargarCodigos()
        Ultimo()
    End Sub

    ''' <summary>Table, code column, number column, description and search title of each code box.</summary>
    Private Function Busqueda(ByVal caja As TextBox) As String()
        Select Case caja.Name
            Case "TextBox2" : Return {"TIPOCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "DESCOMPROBANTE", "Tipos de Comprobante"}
            Case "TextBox4" : Return {"CLIENTES", "CODCLIENTE", "NUMCLIENTE", "RTRIM(APELLIDO)+', '+RTRIM(NOMBRE)", "Clientes"}
            Case "TextBox7" : Return {"MONEDA", "CODMONEDA", "NUMMONEDA", "DESMONEDA", "Monedas"}
            Case "TextBox17" : Return {"CENTROCOSTO", "CODCENTRO", "NUMCENTRO", "DESCENTRO", "Centros de Costo"}
            Case "TextBox9" : Return {"IVA", "CODIVA", "NUMIVA", "DESIVA", "IVA"}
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
        If caja.Text.Trim <> "" Then
            caja.Tag = FuncionBD.Validar_Tabla(b(1), b(0), b(2), caja.Text.Trim, EmpCodigo)
            If caja.Tag = 0 Then
                Mensaje("Codigo no existe...Verifique!!!")
                caja.Focus()
            Else
                Etiqueta(caja).Text = FuncionBD.Descripcion_Tabla(b(3), b(0), b(1), caja.Tag, EmpCodigo)
            End If
        End If
        Cambio(caja)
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
        If ventana.DialogResult = Windows.Forms.DialogResult.OK Then
            Mostrar(caja, ventana.ResultadoBusqueda.CodBuscar)
            Cambio(caja)
        End If
        ventana.Dispose()
    End Sub

    ''' <summary>A new currency brings its rates for the voucher date; a new VAT code recomputes the amounts.</summary>
    Private Sub Cambio(ByVal caja As TextBox)
        If caja Is TextBox7 Then
            MonedaCotizacion()
        ElseIf caja Is TextBox9 Then
            Calcular()
        End If
    End Sub

    Private Sub Fecha_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        If e.KeyChar = "*"c Then
            TextBox6.Text = Format(Now, "dd/MM/yyyy")
            Mensaje("Fecha de hoy cargada como fecha del comprobante")
            e.Handled = True
        End If
    End Sub

    ''' <summary>The amounts keep the decimals of the currency: none when MONEDA.DECIMALES is 0, else CANDECIMALESIMPORTE.</summary>
    Private Sub Decimales()
        If FuncionBD.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox7.Tag, EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = Val(CANDECIMALESIMPORTE)
        End If
    End Sub

    ''' <summary>The decimals of the currency, then its selling rates (and the second currency's) on the voucher date.</summary>
    Private Sub MonedaCotizacion()
        Decimales()
        If TextBox7.Tag = 0 Or Not IsDate(TextBox6.Text) Then Exit Sub
        Dim cotizaciones As DataRow = FuncionBD.Moneda_Cotizacion(EmpCodigo, TextBox7.Tag, TextBox6.Text).Tables(0).Rows(0)
        TextBox18.Text = "" & cotizaciones("Cotizacion1Venta")
        TextBox19.Text = "" & cotizaciones("Cotizacion2Venta")
        Calcular()
    End Sub

    Private Sub Importe_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox21.Validated, TextBox22.Validated
        If cmdGrabar.Enabled Then Calcular()
    End Sub

    ''' <summary>
    ''' Base = taxed / COHEFICIENTE and VAT = base * PORCENTAJEIVA / 100, each rounded to the
    ''' currency's decimals from the unrounded quotient; total = exempt + base + VAT. A rate with
    ''' no coefficient leaves the taxed amount as base and no VAT.
    ''' </summary>
    Private Sub Calcular()
        Dim gravada As Decimal = Monto(TextBox22.Text)
        Dim coeficiente As Decimal = CDec(Val(FuncionBD.Descripcion_Tabla("COHEFICIENTE", "IVA", "CODIVA", TextBox9.Tag, EmpCodigo)))
        Dim porcentaje As Decimal = CDec(Val(FuncionBD.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "CODIVA", TextBox9.Tag, EmpCodigo)))
        Dim baseImponible As Decimal = gravada
        Dim iva As Decimal = 0
        If coeficiente <> 0 Then
            baseImponible = Math.Round(gravada / coeficiente, canDecimales)
            iva = Math.Round(gravada / coeficiente * porcentaje / 100, canDecimales)
        End If
        TextBox24.Text = baseImponible
        TextBox23.Text = iva
        TextBox25.Text = Monto(TextBox21.Text) + baseImponible + iva
    End Sub

    Private Sub Limpiar()
        For Each caja As TextBox In {TextBox1, TextBox8, TextBox2, TextBox3, TextBox4, TextBox6, TextBox7, TextBox17, TextBox9, TextBox12, TextBox13, TextBox14, TextBox15, TextBox18, TextBox19, TextBox20, TextBox21, TextBox22, TextBox23, TextBox24, TextBox25}
            caja.Text = ""
            caja.Tag = 0
        Next
        For Each etiquetaCodigo As Label In {lblTextBox2, lblTextBox4, lblTextBox7, lblTextBox17, lblTextBox9, lblTextBox12, lblTextBox13}
            etiquetaCodigo.Text = ""
        Next
    End Sub

    ''' <summary>Edit mode enables the fields and Grabar/Cancelar; browse mode the navigation and edit buttons.</summary>
    Private Sub Habilitar(ByVal editar As Boolean)
        For Each caja As TextBox In {TextBox2, TextBox3, TextBox4, TextBox6, TextBox7, TextBox17, TextBox9, TextBox12, TextBox13, TextBox14, TextBox15, TextBox18, TextBox19, TextBox20, TextBox21, TextBox22}
            caja.ReadOnly = Not editar
        Next
        cmdGrabar.Enabled = editar
        cmdCancelar.Enabled = editar
        For Each boton As Button In {cmdNuevo, cmdModificar, cmdEliminar, cmdBuscar, cmdPrimero, cmdAnterior, cmdSiguiente, cmdUltimo}
            boton.Enabled = Not editar
        Next
    End Sub

    ''' <summary>
    ''' The codes of the single-VAT vouchers of the current fiscal period, for the navigation
    ''' buttons: those that are neither multi-VAT (no CODIVA, see DsRecorrerCodigoMIVA) nor
    ''' multi-account (no CUENTAH and CUENTAD, see DsRecorrerCodigoMC).
    ''' </summary>
    Private Sub CargarCodigos()
        Dim cnn As SqlConnection = New BD.ABD().Abrir()
        Try
            Dim da As New SqlDataAdapter("SELECT CODCONVENTAS FROM CONVENTAS WHERE CODIVA IS NOT NULL AND NOT (CUENTAH IS NULL AND CUENTAD IS NULL) " &
                                         "AND CODEMPRESA = @Empresa AND FECCOMPROBANTE BETWEEN CAST(@Inicio AS DATETIME) AND CAST(@Fin AS DATETIME) ORDER BY CODCONVENTAS", cnn)
            da.SelectCommand.Parameters.AddWithValue("@Empresa", EmpCodigo)
            da.SelectCommand.Parameters.AddWithValue("@Inicio", FuncionBD.Periodo_Fecha_Inicio(EmpCodigo))
            da.SelectCommand.Parameters.AddWithValue("@Fin", FuncionBD.Periodo_Fecha_Fin(EmpCodigo))
            ds = New DataSet
            da.Fill(ds)
        Finally
            cnn.Close()
        End Try
    End Sub

    Private Sub AsignarDataBinds(ByVal codigo As Long)
        Limpiar()
        Dim cabecera As DataTable = LibroVentasMC.DsRecorrerDescripcion(codigo, EmpCodigo).Tables(0)
        If cabecera.Rows.Count = 0 Then Exit Sub
        Dim r As DataRow = cabecera.Rows(0)
        TextBox1.Text = "" & r("CODCONVENTAS")
        TextBox8.Text = "" & r("NUMVENTA")
        Mostrar(TextBox2, r("CODCOMPROBANTE"))
        TextBox3.Text = "" & r("NUMCOMPROBANTE")
        Mostrar(TextBox4, r("CODCLIENTE"))
        If Not IsDBNull(r("FECCOMPROBANTE")) Then TextBox6.Text = Format(CDate(r("FECCOMPROBANTE")), "dd/MM/yyyy")
        Mostrar(TextBox7, r("CODMONEDA"))
        Mostrar(TextBox17, r("CODCENTRO"))
        Mostrar(TextBox9, r("CODIVA"))
        Mostrar(TextBox12, r("CODCTAD"))
        TextBox14.Text = "" & r("COMENTARIOD")
        Mostrar(TextBox13, r("CODCTAH"))
        TextBox15.Text = "" & r("COMENTARIOH")
        TextBox18.Text = "" & r("COTIZACION1")
        TextBox19.Text = "" & r("COTIZACION2")
        TextBox20.Text = "" & r("IMPORTERETENCION")
        TextBox21.Text = "" & r("IMPORTEEXENTA")
        TextBox22.Text = "" & r("IMPORTEGRABADA")
        TextBox23.Text = "" & r("IMPORTEIVA")
        TextBox24.Text = "" & r("IMPORTEBASEIMPO")
        TextBox25.Text = "" & r("TOTALCOMPROBANTE")
    End Sub

    Private Sub MostrarPosicion()
        If ds Is Nothing OrElse ds.Tables(0).Rows.Count = 0 Then
            Limpiar()
            Exit Sub
        End If
        Posicion = Math.Max(0, Math.Min(Posicion, ds.Tables(0).Rows.Count - 1))
        AsignarDataBinds(CLng(ds.Tables(0).Rows(Posicion)("CODCONVENTAS")))
    End Sub

    Private Function Monto(ByVal valor As Object) As Decimal
        If valor Is Nothing OrElse IsDBNull(valor) OrElse Not IsNumeric(valor) Then Return 0
        Return CDec(valor)
    End Function

    Private Function Texto(ByVal valor As Decimal) As String
        Return valor.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Sub Grabar()
        If TextBox2.Tag = 0 Then
            Mensaje("Ingrese el Tipo de comprobante ")
            TextBox2.Focus()
            Exit Sub
        End If
        If TextBox4.Tag = 0 Then
            Mensaje("Ingrese el Cliente ")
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
        If TextBox9.Tag = 0 Then
            Mensaje("Ingrese el IVA")
            TextBox9.Focus()
            Exit Sub
        End If
        If TextBox12.Tag = 0 Or TextBox13.Tag = 0 Then
            Mensaje("Debe ingresar las cuentas...verifique!!")
            TextBox12.Focus()
            Exit Sub
        End If
        For Each caja As TextBox In {TextBox18, TextBox19, TextBox20, TextBox21, TextBox22}
            If caja.Text.Trim <> "" AndAlso Not IsNumeric(caja.Text) Then
                Mensaje("Valor incorrecto..verifique")
                caja.Focus()
                Exit Sub
            End If
        Next
        Calcular()
        If Monto(TextBox25.Text) = 0 Then
            Mensaje("Ingrese Importes para Grabar")
            TextBox21.Focus()
            Exit Sub
        End If

        Dim cuentaI As String = CStr(FuncionBD.Validar_Tabla("CUENTAIVAHABER", "CONPARAMETRO", "CODEMPRESA", EmpCodigo, EmpCodigo))
        Dim porcentaje As String = Texto(CDec(Val(FuncionBD.Descripcion_Tabla("PORCENTAJEIVA", "IVA", "CODIVA", TextBox9.Tag, EmpCodigo))))
        Dim coeficiente As String = Texto(CDec(Val(FuncionBD.Descripcion_Tabla("COHEFICIENTE", "IVA", "CODIVA", TextBox9.Tag, EmpCodigo))))

        If Modificando Then
            If LibroVentasMC.Modificar(CLng(TextBox1.Text), UsuCodigo, EmpCodigo, CStr(TextBox2.Tag), CStr(SucCodigo), CStr(TextBox7.Tag), CStr(TextBox4.Tag), _
                    CStr(TextBox13.Tag), CStr(TextBox12.Tag), cuentaI, TextBox3.Text.Trim, TextBox6.Text, "0", Texto(Monto(TextBox21.Text)), Texto(Monto(TextBox20.Text)), _
                    Texto(Monto(TextBox22.Text)), Texto(Monto(TextBox23.Text)), Texto(Monto(TextBox18.Text)), Texto(Monto(TextBox19.Text)), Texto(Monto(TextBox24.Text)), _
                    CLng(TextBox17.Tag), "", "", CLng(TextBox9.Tag), porcentaje, coeficiente, 0, TextBox14.Text.Trim, TextBox15.Text.Trim, 0) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro no se ha modificado")
                Exit Sub
            End If
        Else
            If LibroVentasMC.Existe_Comprobante(CLng(TextBox2.Tag), TextBox3.Text.Trim, EmpCodigo) > 0 Then
                Mensaje("Comprobante de Venta ya Existe")
                TextBox3.Focus()
                Exit Sub
            End If
            Dim arr() As String = LibroVentasMC.Insertar(0, UsuCodigo, EmpCodigo, CStr(TextBox2.Tag), CStr(SucCodigo), CStr(TextBox7.Tag), CStr(TextBox4.Tag), _
                    CStr(TextBox13.Tag), CStr(TextBox12.Tag), cuentaI, TextBox3.Text.Trim, TextBox6.Text, "0", Texto(Monto(TextBox21.Text)), Texto(Monto(TextBox20.Text)), _
                    Texto(Monto(TextBox22.Text)), Texto(Monto(TextBox23.Text)), Texto(Monto(TextBox18.Text)), Texto(Monto(TextBox19.Text)), Texto(Monto(TextBox24.Text)), _
                    CLng(TextBox17.Tag), "", "", CLng(TextBox9.Tag), porcentaje, coeficiente, 0, TextBox14.Text.Trim, TextBox15.Text.Trim, 0)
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
            If CLng(ds.Tables(0).Rows(i)("CODCONVENTAS")) = codigo Then Posicion = i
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

    ''' <summary>A sale already passed to a journal entry (CODASIENTO above zero) can be neither changed nor deleted.</summary>
    Private Function TieneAsiento(ByVal accion As String) As Boolean
        Dim tempAsiento As Long = FuncionBD.Validar_Tabla("ISNULL(CODASIENTO, 0)", "CONVENTAS", "CODCONVENTAS", Val(TextBox1.Text), EmpCodigo)
        If tempAsiento > 0 Then
            Mensaje("La venta está relacionada con el Asiento Nº " & tempAsiento & ", Imposible " & accion)
            Return True
        End If
        Return False
    End Function

    Sub Modificar()
        If Val(TextBox1.Text) = 0 Then Exit Sub
        If TieneAsiento("modificar") Then Exit Sub
        Modificando = True
        Decimales()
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
            If LibroVentasMC.Eliminar(TextBox1.Text) Then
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
        BuscarLibroCuenta.Text = "Ventas"
        BuscarLibroCuenta.Miva = False
        BuscarLibroCuenta.MCuenta = False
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
