Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports Contabilidad
Imports Xunit

''' <summary>
''' The accounting masters of the Contabilidad menu (Moneda with its rates, IVA, Tipo de Gastos with
''' its lines, Tipo de Comprobante, Presupuesto), each opened from its entry: a record saved, found
''' again, changed and deleted, and one mistake that the form refuses with its message.
''' </summary>
Public Class ContablesTests
    Inherits PruebaForma

    ''' <summary>Leaves a box as the user does: Validating, then Validated and Leave; False when Validating keeps the cursor in it.</summary>
    Private Shared Function Validar(ByVal f As Form, ByVal caja As String, ByVal texto As String) As Boolean
        Dim control As Control = CType(C(f, caja), Control)
        control.Focus()
        control.Text = texto
        Dim tipo As Type = GetType(Control)
        Dim salida As New CancelEventArgs
        tipo.GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {salida})
        tipo.GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        tipo.GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
        Return Not salida.Cancel
    End Function

    <Fact>
    Public Sub MonedaYCotizaciones()
        Dim f = Abrir(Of Moneda)("MonedaToolStripMenuItem", "MonedaEstado")
        Assert.Equal("GUARANIES", C(f, "TextBox3").Text)
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "1")
        Assert.Equal("Código Existe..!!!", Aviso(f))
        Escribir(f, "TextBox2", "usd")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox3").Text = "DOLAR"
        C(f, "TextBox5").Text = "US$"
        C(f, "CheckBox1").Checked = True
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro grabado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODMONEDA, RTRIM(DESMONEDA) AS D, PRIORIDAD, DECIMALES, RTRIM(SIMBOLO) AS S FROM MONEDA WHERE CODEMPRESA = @p0 AND NUMMONEDA = 'USD'", E.Codigo).Rows(0)
        Assert.Equal({CObj("DOLAR"), 0L, True, "US$"}, {fila("D"), CLng(fila("PRIORIDAD")), fila("DECIMALES"), fila("S")})

        Clic(f, "cmdPrimero")
        Assert.Equal("GUARANIES", C(f, "TextBox3").Text)
        Clic(f, "cmdUltimo")
        Assert.Equal({"USD", "DOLAR", "US$"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text, C(f, "TextBox5").Text})
        Assert.True(C(f, "CheckBox1").Checked)

        ' The day's rates: saved once, changed in place, deleted.
        Clic(f, "cmdGrilla")
        Clic(f, "cmdNuevoCoti")
        Dim hoy As String = Date.Today.ToString("dd/MM/yyyy")
        Assert.Equal(hoy, C(f, "TextBox6").Text)
        C(f, "TxtMoneda1").Text = "7.300"
        C(f, "TxtMoneda2").Text = "7.350"
        Clic(f, "cmdGrabarCoti")
        Assert.Equal("Se ha guardado correctamente la cotización", Aviso(f))
        C(f, "TxtMoneda2").Text = "7.400"
        Clic(f, "cmdGrabarCoti")
        Assert.Equal("Se ha modificado correctamente la cotización", Aviso(f))
        Dim tasas As DataTable = Filas("SELECT FACTORCOBRO, FACTORVENTA FROM COTIZACION WHERE CODMONEDA = @p0", fila("CODMONEDA"))
        Assert.Equal({7300D, 7400D}, {CDec(tasas.Rows.Cast(Of DataRow).Single()(0)), CDec(tasas.Rows(0)(1))})
        Assert.Equal(1, CType(C(f, "dGCotizacion").DataSource, DataTable).Rows.Count)
        Clic(f, "cmdEliminarCoti")
        Assert.Equal("Desea eliminar la cotización de la moneda DOLAR  y con fecha " & hoy & "?", Avisos.Single())
        Assert.Equal("La cotización se ha eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM COTIZACION WHERE CODMONEDA = @p0", fila("CODMONEDA"))))

        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "DOLAR AMERICANO"
        C(f, "Si").Checked = True
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro modificado correctamente", Aviso(f))
        ' One default currency a company: the old one loses it.
        Assert.Equal({"DOLAR AMERICANO"}, Filas("SELECT RTRIM(DESMONEDA) FROM MONEDA WHERE CODEMPRESA = @p0 AND PRIORIDAD = 1", E.Codigo).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar la moneda DOLAR AMERICANO?", Avisos.Last())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM MONEDA WHERE CODMONEDA = @p0", fila("CODMONEDA"))))
    End Sub

    <Fact>
    Public Sub Iva()
        Dim debe As Long = NuevaCuenta(E, "IVA CREDITO FISCAL")
        Dim haber As Long = NuevaCuenta(E, "IVA DEBITO FISCAL")
        Dim f = Abrir(Of Contabilidad.Iva)("IVAToolStripMenuItem", "IvaEstado")
        Clic(f, "cmdNuevo")
        Validar(f, "TextBox2", "i10")
        Assert.Equal("Codigo Nuevo", Aviso(f))
        Validar(f, "TxtMoneda1", "10")
        Clic(f, "cmdGrabar")
        Assert.Equal("Debe cargar una Descripción", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM IVA WHERE CODEMPRESA = @p0", E.Codigo)))

        Validar(f, "TextBox3", "iva 10")
        Escribir(f, "TxtConta1", CStr(haber))
        Escribir(f, "TxtConta2", CStr(debe))
        Assert.Equal("IVA CREDITO FISCAL", C(f, "Label9").Text)
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODIVA, RTRIM(DESIVA) AS D, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER FROM IVA WHERE CODEMPRESA = @p0 AND NUMIVA = 'I10'", E.Codigo).Rows(0)
        Assert.Equal({CObj("IVA 10"), 10D, 1.1D, CDec(debe), CDec(haber)}, {fila("D"), CDec(fila("PORCENTAJEIVA")), CDec(fila("COHEFICIENTE")), CDec(fila("CUENTADEBE")), CDec(fila("CUENTAHABER"))})

        Clic(f, "cmdPrimero")
        Assert.Equal({"I10", "IVA 10", "IVA DEBITO FISCAL", "IVA CREDITO FISCAL"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text, C(f, "Label8").Text, C(f, "Label9").Text})

        Clic(f, "cmdModificar")
        Validar(f, "TextBox3", "iva diez")
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal("IVA DIEZ", Valor("SELECT RTRIM(DESIVA) FROM IVA WHERE CODIVA = @p0", fila("CODIVA")))

        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM IVA WHERE CODIVA = @p0", fila("CODIVA"))))
    End Sub

    <Fact>
    Public Sub TipoDeGastoYSusLineas()
        Dim cuenta As Long = NuevaCuenta(E, "COMBUSTIBLES Y LUBRICANTES")
        Dim f = Abrir(Of TipoGasto)("TipoDeGastosToolStripMenuItem", "TipoGasto")
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "G1")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox3").Text = "MOVILIDAD"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro grabado correctamente", Aviso(f))
        Dim codigo As Object = Valor("SELECT CODTIPOGASTO FROM TIPOGASTO WHERE CODEMPRESA = @p0 AND NUMTIPOGASTO = 'G1' AND DESTIPOGASTO = 'MOVILIDAD'", E.Codigo)

        ' A line of the type, with its account.
        Escribir(f, "TextBox5", "D1")
        C(f, "TextBox6").Text = "NAFTA"
        Escribir(f, "TxtConta1", CStr(cuenta))
        Clic(f, "CmdGrabar1")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Assert.Equal(CDec(cuenta), CDec(Valor("SELECT CODPLANCUENTA FROM TIPOGASTODET WHERE CODTIPOGASTO = @p0 AND NUMTIPOGASTODET = 'D1' AND DESTIPOGASTODET = 'NAFTA'", codigo)))

        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "G1")
        Assert.Equal("Código Existe..!!!", Aviso(f))
        Clic(f, "cmdCancelar")

        Clic(f, "cmdPrimero")
        Assert.Equal({"G1", "MOVILIDAD"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text})
        Dim lineas As DataTable = CType(C(f, "DataGrid1").DataSource, DataTable)
        Assert.Equal({"D1", "NAFTA", CStr(cuenta)}, {CStr(lineas.Rows.Cast(Of DataRow).Single()(0)), CStr(lineas.Rows(0)(1)), CStr(lineas.Rows(0)(2))})

        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "MOVILIDAD Y VIATICOS"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro modificado correctamente", Aviso(f))
        Assert.Equal("MOVILIDAD Y VIATICOS", Valor("SELECT RTRIM(DESTIPOGASTO) FROM TIPOGASTO WHERE CODTIPOGASTO = @p0", codigo))

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el Tipo de Gasto  MOVILIDAD Y VIATICOS", Avisos.Single())
        Assert.Equal("Registro eliminado correctamente", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT (SELECT COUNT(*) FROM TIPOGASTO WHERE CODTIPOGASTO = @p0) + (SELECT COUNT(*) FROM TIPOGASTODET WHERE CODTIPOGASTO = @p0)", codigo)))
    End Sub

    ''' <summary>Types '*' in the voucher type of the tax authority and picks the code in the search window that opens.</summary>
    Private Shared Sub ElegirCodigoSet(ByVal f As Form, ByVal codigo As String)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf d Is BuscadoresGrilla AndAlso d.Visible Then
                                           reloj.Stop()
                                           C(d, "txtFiltro").Text = codigo
                                           CType(C(d, "cmdAceptar"), Button).PerformClick()
                                           ' With no such code the window stays open: it is closed, and nothing is chosen.
                                           If d.Visible Then d.Close()
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C(f, "TextBox4"), {New KeyPressEventArgs("*"c)})
        Finally
            reloj.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TipoDeComprobante()
        Dim cuenta As Long = NuevaCuenta(E, "CAJA")
        Dim f = Abrir(Of Comprobante)("TipoDeComprobanteToolStripMenuItem", "ComprobanteEstado")
        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "FC")
        Assert.Equal("Código Nuevo!!!", Aviso(f))
        C(f, "TextBox3").Text = "FACTURA CONTADO"
        C(f, "CheckBox1").Checked = True
        C(f, "CheckBox2").Checked = True
        Escribir(f, "TxtConta1", CStr(cuenta))
        Assert.Equal("CAJA", C(f, "Label4").Text)
        ' '*' in the tax authority's voucher type opens its catalogue, where 109 is chosen.
        ElegirCodigoSet(f, "109")
        Assert.Equal("FACTURA", C(f, "TextBox4").Text)
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODCOMPROBANTE, RTRIM(DESCOMPROBANTE) AS D, COMPRAS, VENTAS, COBROS, CODPLANCUENTA, CODCOMPROBANTESET FROM TIPOCOMPROBANTE WHERE CODEMPRESA = @p0 AND NUMTIPOCOMPRO = 'FC'", E.Codigo).Rows(0)
        Assert.Equal({CObj("FACTURA CONTADO"), 1L, 1L, 0L, CLng(cuenta), 109L}, {fila("D"), CLng(fila("COMPRAS")), CLng(fila("VENTAS")), CLng(fila("COBROS")), CLng(fila("CODPLANCUENTA")), CLng(fila("CODCOMPROBANTESET"))})
        ' After an insert the form shows the last type, the one saved.
        Assert.Equal({"FC", "FACTURA CONTADO", "CAJA", "FACTURA"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text, C(f, "Label4").Text, C(f, "TextBox4").Text})
        Assert.True(C(f, "CheckBox2").Checked)

        Clic(f, "cmdNuevo")
        Escribir(f, "TextBox2", "FC")
        Assert.Equal("Código Existe..!!!", Aviso(f))
        Assert.Equal("", C(f, "TextBox2").Text)
        Clic(f, "cmdCancelar")

        Clic(f, "cmdPrimero")
        Assert.Equal("FC", C(f, "TextBox2").Text)
        Clic(f, "cmdModificar")
        C(f, "TextBox3").Text = "FACTURA CREDITO"
        C(f, "CheckBox1").Checked = False
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro Modificado", Aviso(f))
        Dim cambiada As DataRow = Filas("SELECT RTRIM(DESCOMPROBANTE), COMPRAS, VENTAS FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = @p0", fila("CODCOMPROBANTE")).Rows(0)
        Assert.Equal({CObj("FACTURA CREDITO"), 0L, 1L}, {cambiada(0), CLng(cambiada(1)), CLng(cambiada(2))})

        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el Tipo de Comprobante FC?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = @p0", fila("CODCOMPROBANTE"))))
    End Sub

    <Fact>
    Public Sub Presupuesto()
        Dim cuenta As Long = NuevaCuenta(E, "SUELDOS")
        Dim f = Abrir(Of Contabilidad.Presupuesto)("PresupuestoToolStripMenuItem", "Presupuesto")
        Clic(f, "cmdNuevo")
        Assert.Equal({"2024", "1", "GUARANIES"}, {C(f, "TextBox2").Text, C(f, "TextBox3").Text, C(f, "Label19").Text})
        Escribir(f, "TxtConta1", CStr(cuenta))
        Assert.Equal("SUELDOS", C(f, "Label18").Text)
        C(f, "TxtMoneda1").Text = "1.000.000"
        C(f, "TxtMoneda12").Text = "2.500.000"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODMONEDA, CODPLANCUENTA, MES1, MES2, MES12 FROM PRESUPUESTO WHERE CODEMPRESA = @p0 AND CODPRESUPUESTO = @p1 AND CODANHO = 2024", E.Codigo, cuenta).Rows(0)
        Assert.Equal({CDec(E.Moneda), CDec(cuenta), 1000000D, 0D, 2500000D}, {CDec(fila(0)), CDec(fila(1)), CDec(fila(2)), CDec(fila(3)), CDec(fila(4))})

        ' The same account again in the same year.
        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", CStr(cuenta))
        Assert.Equal("Esta cuenta ya está presupuestada para este período..!!!", Aviso(f))
        Clic(f, "cmdCancelar")

        Clic(f, "cmdPrimero")
        Assert.Equal({"SUELDOS", "2024", "1.000.000"}, {C(f, "Label18").Text, C(f, "TextBox2").Text, Split(C(f, "TxtMoneda1").Text, ",")(0)})

        Clic(f, "cmdModificar")
        C(f, "TxtMoneda2").Text = "1.200.000"
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro modificado correctamente", Aviso(f))
        Assert.Equal(1200000D, CDec(Valor("SELECT MES2 FROM PRESUPUESTO WHERE CODPRESUPUESTO = @p0 AND CODANHO = 2024", cuenta)))

        Clic(f, "cmdEliminar")
        Assert.Equal("Esta seguro de eliminar SUELDOS del año 2024?", Avisos.Single())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM PRESUPUESTO WHERE CODPRESUPUESTO = @p0", cuenta)))
    End Sub

    ''' <summary>
    ''' A budget in dollars, entered after a budget in guaraníes is shown: the rates of the day come
    ''' in as 7.300 (buying) and 7.350 (selling), the selling one is chosen and saved as it is.
    ''' </summary>
    <Fact>
    Public Sub PresupuestoEnMonedaExtranjera()
        Dim dolar As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, 'USD', 'DOLAR', 'US$', 1, 0)", dolar, E.Codigo)
        Dim tasa As String = "INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, CODUSUARIO, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)"
        Ejecutar(tasa, E.Codigo, dolar, E.Usuario, 7300, 7350, Today)
        Ejecutar(tasa, E.Codigo, E.Moneda, E.Usuario, 1, 1, Today)
        Dim sueldos As Long = NuevaCuenta(E, "SUELDOS"), alquileres As Long = NuevaCuenta(E, "ALQUILERES")
        Dim f = Abrir(Of Contabilidad.Presupuesto)("PresupuestoToolStripMenuItem", "Presupuesto")
        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", CStr(sueldos))
        C(f, "TxtMoneda1").Text = "1.000.000"
        Clic(f, "cmdGrabar")
        ' A new budget takes the buying rates of the day of its currency and the second one.
        Assert.Equal({1D, 1D}, Filas("SELECT COTIZACION1, COTIZACION2 FROM PRESUPUESTO WHERE CODPRESUPUESTO = @p0 AND CODANHO = 2024", sueldos).Rows(0).ItemArray.Select(Function(v) CDec(v)))
        Clic(f, "cmdPrimero")
        Assert.Equal("SUELDOS", C(f, "Label18").Text)

        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", CStr(alquileres))
        Escribir(f, "TextBox3", "USD")
        Assert.Equal({"DOLAR", "7.300"}, {C(f, "Label19").Text, C(f, "TxtMoneda13").Text})
        C(f, "rbcotizacion1venta").Checked = True
        Assert.True(Validar(f, "TxtMoneda13", C(f, "TxtMoneda13").Text))
        Assert.True(Validar(f, "TxtMoneda1", "2.000.000"))
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro guardado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT CODMONEDA, COTIZACION1, COTIZACION2, MES1 FROM PRESUPUESTO WHERE CODPRESUPUESTO = @p0 AND CODANHO = 2024", alquileres).Rows(0)
        Assert.Equal({CDec(dolar), 7350D, 1D, 2000000D}, {CDec(fila(0)), CDec(fila(1)), CDec(fila(2)), CDec(fila(3))})
    End Sub

    <Fact>
    Public Sub PresupuestoSinCotizacionDelDia()
        Dim euro As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, 'EUR', 'EURO', 'E', 1, 0)", euro, E.Codigo)
        Dim f = Abrir(Of Contabilidad.Presupuesto)("PresupuestoToolStripMenuItem", "Presupuesto")
        Clic(f, "cmdNuevo")
        Escribir(f, "TxtConta1", CStr(NuevaCuenta(E, "VIATICOS")))
        Escribir(f, "TextBox3", "EUR")
        Assert.Equal("No existe una cotización cargada para la fecha " & C(f, "TextBox1").Text & " , por favor ingrese una", Aviso(f))
        Assert.Equal({"0", "0"}, Textos(f, "TxtMoneda13", "TxtMoneda14"))
    End Sub
End Class
