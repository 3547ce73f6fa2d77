Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The accounting reports run from their Rango forms on entries of a company made here:
''' cash 1010101, suppliers 2010101 and sales 4010101; entry 1 (02/01) cash 1000 / sales 1000,
''' entry 2 (15/01) cash 400 / suppliers 400, entry 3 (10/02) suppliers 250 / cash 250.
''' </summary>
Public Class InformesContablesTests
    Inherits PruebaInforme

    Private caja, proveedores, ventas As Long

    Public Sub New()
        ' MONEDA1/MONEDA2 hold the number of the company's currency, as the settings form saves them.
        Ejecutar("UPDATE CONFIGURACION SET MONEDA1 = '1', MONEDA2 = '1' WHERE CODEMPRESA = @p0", e.Codigo)
        caja = Cuenta("1010101", "CAJA") : proveedores = Cuenta("2010101", "PROVEEDORES") : ventas = Cuenta("4010101", "VENTAS")
        Asiento(1, #1/2/2024#, caja, 1000D, 0D, ventas, 0D, 1000D)
        Asiento(2, #1/15/2024#, caja, 400D, 0D, proveedores, 0D, 400D)
        Asiento(3, #2/10/2024#, proveedores, 250D, 0D, caja, 0D, 250D)
        Sesion()
    End Sub

    Private Shared Function Fila(ByVal t As DataTable, ByVal cuenta As String) As DataRow
        Return t.Rows.Cast(Of DataRow).Single(Function(r) CStr(r("Campo1")) = cuenta)
    End Function

    ''' <summary>Each detail row as its account number and its balance (Numero4), e.g. "1010101 1400".</summary>
    Private Shared Function CuentasYSaldos(ByVal t As DataTable) As String()
        Return t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo2")) & " " & Dec(r("Numero4")).ToString("0")).ToArray()
    End Function

    <Fact>
    Public Sub LibroMayor_arrastra_el_saldo_anterior_al_rango()
        Dim frm As Contabilidad.RangoLibroMayor = Abrir(Of Contabilidad.RangoLibroMayor)()
        Control(Of TextBox)(frm, "TextBox1").Text = "01/02/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "29/02/2024"
        Control(Of TextBox)(frm, "TextBox3").Text = "1"
        Control(Of TextBox)(frm, "TextBox4").Text = "5"
        Control(Of Button)(frm, "cmdMostrar").PerformClick()
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()

        Dim c As DataRow = Fila(detalle, "1010101")
        Assert.Equal({"CAJA", "ASIENTO 3"}, {CStr(c("Campo2")), CStr(c("Campo4"))})
        Assert.Equal(#2/10/2024#, CDate(c("Campo3")))
        Assert.Equal({250D, 1400D, 1150D}, {Dec(c("Numero4")), Dec(c("Numero9")), Dec(c("Numero5"))})
        Dim p As DataRow = Fila(detalle, "2010101")
        Assert.Equal({250D, 150D}, {Dec(p("Numero3")), Dec(p("Numero6"))})
        ' Sales had no entry in February: listed with its name only.
        Dim v As DataRow = Fila(detalle, "4010101")
        Assert.Equal("", CStr(v("Campo3")))
        Assert.Equal(0D, Dec(v("Numero3")) + Dec(v("Numero4")))
    End Sub

    <Fact>
    Public Sub LibroMayor_arrastra_el_saldo_neto_de_una_cuenta_de_gastos()
        ' Expenses 5010101: 300 in January, 100 of it returned in January, 50 in February.
        Dim gastos As Long = Cuenta("5010101", "GASTOS")
        Asiento(4, #1/5/2024#, gastos, 300D, 0D, caja, 0D, 300D)
        Asiento(5, #1/20/2024#, caja, 100D, 0D, gastos, 0D, 100D)
        Asiento(6, #2/12/2024#, gastos, 50D, 0D, caja, 0D, 50D)
        Dim frm As Contabilidad.RangoLibroMayor = Abrir(Of Contabilidad.RangoLibroMayor)()
        Control(Of TextBox)(frm, "TextBox1").Text = "01/02/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "29/02/2024"
        Control(Of TextBox)(frm, "TextBox3").Text = "5"
        Control(Of TextBox)(frm, "TextBox4").Text = "6"
        Control(Of Button)(frm, "cmdMostrar").PerformClick()
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()

        ' The 200 carried from January plus February's 50.
        Assert.Equal({50D, 250D}, {Dec(Fila(detalle, "5010101")("Numero3")), Dec(Fila(detalle, "5010101")("Numero5"))})
    End Sub

    <Fact>
    Public Sub LibroMayor_rechaza_el_rango_de_fechas_invertido()
        Dim frm As Contabilidad.RangoLibroMayor = Abrir(Of Contabilidad.RangoLibroMayor)()
        Control(Of TextBox)(frm, "TextBox1").Text = "29/02/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "01/02/2024"
        Control(Of TextBox)(frm, "TextBox3").Text = "1"
        Control(Of TextBox)(frm, "TextBox4").Text = "5"
        Control(Of Button)(frm, "cmdMostrar").PerformClick()
        Assert.Equal("El Hasta no puede ser menor al desde. Favor Verifique....", Aviso(frm))
        Assert.Null(Leer("reporte"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub BalanceDeSumasYSaldos_suma_cada_cuenta_en_el_rango()
        Dim frm As Contabilidad.RangoBalances = Abrir(Of Contabilidad.RangoBalances)()
        Control(Of ComboBox)(frm, "ComboBox1").SelectedIndex = 1
        Control(Of TextBox)(frm, "TextBox1").Text = "01/01/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/01/2024"
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()

        Dim filas = detalle.Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("Campo2")))
        Assert.Equal({"1010101", "2010101", "4010101"}, filas.Keys.ToArray())
        Assert.Equal({1400D, 0D, 1400D, 0D}, {Dec(filas("1010101")("Numero3")), Dec(filas("1010101")("Numero4")), Dec(filas("1010101")("Numero5")), Dec(filas("1010101")("Numero6"))})
        Assert.Equal({0D, 400D, 400D}, {Dec(filas("2010101")("Numero3")), Dec(filas("2010101")("Numero4")), Dec(filas("2010101")("Numero6"))})
        Assert.Equal({1000D, 1000D}, {Dec(filas("4010101")("Numero4")), Dec(filas("4010101")("Numero6"))})
        ' Debits and credits of the period balance.
        Assert.Equal(detalle.Rows.Cast(Of DataRow).Sum(Function(r) Dec(r("Numero3"))), detalle.Rows.Cast(Of DataRow).Sum(Function(r) Dec(r("Numero4"))))
    End Sub

    <Fact>
    Public Sub BalanceGeneral_muestra_los_saldos_a_la_cotizacion_del_dia()
        CotizacionDeHoy(1)
        Dim frm As Contabilidad.RangoBalances = Abrir(Of Contabilidad.RangoBalances)()
        Control(Of TextBox)(frm, "TextBox1").Text = "01/01/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/01/2024"
        Assert.Equal("1", Control(Of TextBox)(frm, "TextBoxFactor").Text)
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()

        ' Assets debit minus credit, liabilities credit minus debit; sales are not in the balance.
        Assert.Equal({"1010101 1400", "2010101 400"}, CuentasYSaldos(detalle))
    End Sub

    <Fact>
    Public Sub Resolucion173_muestra_el_saldo_de_cada_linea_en_dos_periodos()
        CotizacionDeHoy(1)
        Dim modelo As Long = New sentAdecuacion.Adecuacion().Insertar("SITUACION", 1, e.Usuario, e.Codigo)
        Ejecutar("INSERT INTO COLUMNASADECUACION (CODADECUACION, COLUMNA, DESCRIPCION) VALUES (@p0, 1, 'IMPORTE')", modelo)
        For Each l In {New With {.Linea = 1, .Nombre = "CAJA", .Cuenta = 1010101}, New With {.Linea = 2, .Nombre = "PROVEEDORES", .Cuenta = 2010101}}
            Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, @p1, 1, @p2, '+')", modelo, l.Linea, l.Nombre)
            Ejecutar("INSERT INTO DET2ADECUACION (CODADECUACION, LINEA, SUBLINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) VALUES (@p0, @p1, @p1, 1, @p2, @p3, 'Actual', '+')",
                     modelo, l.Linea, l.Cuenta, l.Nombre)
        Next
        Dim frm As Contabilidad.RangoFlujo = Abrir(Of Contabilidad.RangoFlujo)()
        Dim fechas() As String = {"01/01/2024", "10/01/2024", "01/01/2024", "31/01/2024", "01/02/2024", "29/02/2024"}
        For i As Integer = 0 To 5
            Control(Of TextBox)(frm, "TextBox" & (i + 1)).Text = fechas(i)
        Next
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()

        ' Each line: its balance to 10/01 (entry 1 only) and to 31/01 (entries 1 and 2).
        Assert.Equal({"CAJA 1000 1400", "PROVEEDORES 0 400"},
                     detalle.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", CStr(r("Campo1")), Dec(r("Numero1")).ToString("0"), Dec(r("Numero2")).ToString("0"))).ToArray())
    End Sub

    <Fact>
    Public Sub Resolucion173_da_resultado_cero_en_un_periodo_sin_ingresos_ni_gastos()
        CotizacionDeHoy(1)
        Ejecutar("UPDATE CONPARAMETRO SET CUENTARESULTADO = @p0 WHERE CODEMPRESA = @p1", Cuenta("6010101", "RESULTADO DEL EJERCICIO"), e.Codigo)
        Dim modelo As Long = New sentAdecuacion.Adecuacion().Insertar("SITUACION", 1, e.Usuario, e.Codigo)
        Ejecutar("INSERT INTO COLUMNASADECUACION (CODADECUACION, COLUMNA, DESCRIPCION) VALUES (@p0, 1, 'IMPORTE')", modelo)
        Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, 1, 1, 'RESULTADO', '+')", modelo)
        Ejecutar("INSERT INTO DET2ADECUACION (CODADECUACION, LINEA, SUBLINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) VALUES (@p0, 1, 1, 1, 0, '#RESULTADO', 'Actual', 'F')", modelo)
        Dim frm As Contabilidad.RangoFlujo = Abrir(Of Contabilidad.RangoFlujo)()
        Dim fechas() As String = {"01/02/2024", "29/02/2024", "01/01/2024", "31/01/2024", "01/01/2024", "31/01/2024"}
        For i As Integer = 0 To 5
            Control(Of TextBox)(frm, "TextBox" & (i + 1)).Text = fechas(i)
        Next
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()

        ' February has no income or expense entry: its result is 0; January's sales give 1000.
        Assert.Equal({"RESULTADO 0 1000"},
                     detalle.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", CStr(r("Campo1")), Dec(r("Numero1")).ToString("0"), Dec(r("Numero2")).ToString("0"))).ToArray())
    End Sub

    <Fact>
    Public Sub Resolucion173_da_el_resultado_con_sus_decimales()
        CotizacionDeHoy(1)
        Asiento(4, #1/20/2024#, caja, 250.75D, 0D, ventas, 0D, 250.75D)
        Ejecutar("UPDATE CONPARAMETRO SET CUENTARESULTADO = @p0 WHERE CODEMPRESA = @p1", Cuenta("6010101", "RESULTADO DEL EJERCICIO"), e.Codigo)
        Dim modelo As Long = New sentAdecuacion.Adecuacion().Insertar("SITUACION", 1, e.Usuario, e.Codigo)
        Ejecutar("INSERT INTO COLUMNASADECUACION (CODADECUACION, COLUMNA, DESCRIPCION) VALUES (@p0, 1, 'IMPORTE')", modelo)
        Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, 1, 1, 'RESULTADO', '+')", modelo)
        Ejecutar("INSERT INTO DET2ADECUACION (CODADECUACION, LINEA, SUBLINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) VALUES (@p0, 1, 1, 1, 0, '#RESULTADO', 'Actual', 'F')", modelo)
        Dim frm As Contabilidad.RangoFlujo = Abrir(Of Contabilidad.RangoFlujo)()
        Dim fechas() As String = {"01/02/2024", "29/02/2024", "01/01/2024", "31/01/2024", "01/01/2024", "31/01/2024"}
        For i As Integer = 0 To 5
            Control(Of TextBox)(frm, "TextBox" & (i + 1)).Text = fechas(i)
        Next
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()

        ' January's sales of 1000 and 250,75 give a result of 1250,75.
        Assert.Equal(1250.75D, Dec(detalle.Rows.Cast(Of DataRow).Single()("Numero2")))
    End Sub

    <Fact>
    Public Sub Sin_cotizacion_del_dia_los_informes_que_dividen_por_el_factor_lo_piden()
        Call New sentAdecuacion.Adecuacion().Insertar("SITUACION", 1, e.Usuario, e.Codigo)
        Dim formularios() As Form = {Abrir(Of Contabilidad.RangoBalances)(), Abrir(Of Contabilidad.RangoFlujo)(), Abrir(Of Contabilidad.RangoLibroCompras)("Libro de Compras - Tipo de Gasto"),
                                 Abrir(Of Contabilidad.RangoLibroComprasIva)(), Abrir(Of Contabilidad.RangoLibroVentasIva)()}
        For Each frm As Form In formularios
            For i As Integer = 1 To If(TypeOf frm Is Contabilidad.RangoFlujo, 5, 1) Step 2
                Control(Of TextBox)(frm, "TextBox" & i).Text = "01/01/2024"
                Control(Of TextBox)(frm, "TextBox" & (i + 1)).Text = "31/01/2024"
            Next
            Assert.Equal("0", Control(Of TextBox)(frm, "TextBoxFactor").Text)
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Assert.Equal("Debe ingresar un Factor de Cotizacion para este tipo de moneda...", Aviso(frm))
            frm.Close()
        Next
        Assert.Null(Leer("reporte"))
    End Sub

    <Fact>
    Public Sub LibroDiario_por_fecha_lista_los_asientos_del_rango()
        Dim frm As Contabilidad.RangoLibroDiario = Abrir(Of Contabilidad.RangoLibroDiario)()
        Dim lista As CheckedListBox = Control(Of CheckedListBox)(frm, "CheckedListBox1")
        lista.SelectedIndex = 1
        Application.DoEvents()
        Control(Of TextBox)(frm, "TextBox1").Text = "01/01/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/01/2024"
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim tablas As IList(Of DataTable) = Mostrado()
        frm.Close()

        Dim detalle() As DataRow = tablas(1).Rows.Cast(Of DataRow).ToArray()
        ' Entries 1 and 2 only, two lines each; entry 3 (February) is outside the range.
        Assert.Equal({"1", "1", "2", "2"}, detalle.Select(Function(r) CStr(r("NroAsiento")).Trim).ToArray())
        Assert.Equal(1400D, detalle.Sum(Function(r) Dec(r("Debito"))))
        Assert.Equal(1400D, detalle.Sum(Function(r) Dec(r("Haber"))))
    End Sub

    <Fact>
    Public Sub LibroDiario_por_numero_lista_solo_la_sucursal_elegida()
        ' Entry 4 (20/01) of a second branch, within the numbers and dates asked for.
        Dim otra As Long = Siguiente("CODSUCURSAL", "SUCURSAL")
        Ejecutar("INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, CODUSUARIO, NUMSUCURSAL, DESSUCURSAL) VALUES (@p0, @p1, 1, '2', 'SUCURSAL 2')", otra, e.Codigo)
        Ejecutar("UPDATE ASIENTOS SET CODSUCURSAL = @p0 WHERE CODASIENTO = @p1", otra, Asiento(4, #1/20/2024#, caja, 300D, 0D, ventas, 0D, 300D))
        Dim frm As Contabilidad.RangoLibroDiario = Abrir(Of Contabilidad.RangoLibroDiario)()
        Control(Of CheckedListBox)(frm, "CheckedListBox1").SelectedIndex = 0
        Application.DoEvents()
        Control(Of TextBox)(frm, "TextBox1").Text = "1"
        Control(Of TextBox)(frm, "TextBox2").Text = "4"
        Control(Of TextBox)(frm, "TextBox3").Text = "01/01/2024"
        Control(Of TextBox)(frm, "TextBox4").Text = "31/01/2024"
        Control(Of ComboBox)(frm, "ComboDS").SelectedValue = e.Sucursal
        Control(Of ComboBox)(frm, "ComboHS").SelectedValue = e.Sucursal
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim tablas As IList(Of DataTable) = Mostrado()
        frm.Close()

        ' Entries 1 and 2 of the first branch; entry 4 is of the other branch, entry 3 outside the dates.
        Assert.Equal({"1", "1", "2", "2"}, tablas(1).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("NroAsiento")).Trim).ToArray())
    End Sub

    <Fact>
    Public Sub LibroDiarioResumen_por_numero_lista_los_debitos_y_creditos_del_mes()
        Dim frm As Contabilidad.RangoLibroDiario = Abrir(Of Contabilidad.RangoLibroDiario)()
        Control(Of CheckedListBox)(frm, "CheckedListBox1").SelectedIndex = 0
        Application.DoEvents()
        Control(Of CheckBox)(frm, "CheckBox2").Checked = True
        Control(Of TextBox)(frm, "TextBox1").Text = "1"
        Control(Of TextBox)(frm, "TextBox2").Text = "3"
        Control(Of TextBox)(frm, "TextBox3").Text = "01/01/2024"
        Control(Of TextBox)(frm, "TextBox4").Text = "31/01/2024"
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim tablas As IList(Of DataTable) = Mostrado()
        frm.Close()

        ' January's entries 1 and 2: the two debits of cash, then the credits by account.
        Dim detalle() As DataRow = tablas(1).Rows.Cast(Of DataRow).ToArray()
        Assert.Equal({"1010101", "1010101", "2010101", "4010101"}, detalle.Select(Function(r) CStr(r("Codigo"))).ToArray())
        Assert.Equal({1400D, 1400D}, {detalle.Sum(Function(r) Dec(r("Debito"))), detalle.Sum(Function(r) Dec(r("Haber")))})
    End Sub

    <Fact>
    Public Sub Cotizaciones_desde_una_moneda_lista_solo_las_monedas_desde_ella()
        Dim dolar As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '2', 'DOLARES', 'US$', 1, 0)", dolar, e.Codigo)
        CotizacionDeHoy(1)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, CODUSUARIO, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, @p2, 7300, 7350, @p3)", e.Codigo, dolar, e.Usuario, Today)
        Dim frm As Contabilidad.RangoMoneda = Abrir(Of Contabilidad.RangoMoneda)("Cotizaciones")
        ' Desde: the dollar (the list is in code order, "-- TODOS --" last); Hasta stays on all.
        Control(Of ComboBox)(frm, "FCMONDESDE").SelectedIndex = 1
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()

        Assert.Equal({"2 7350"}, detalle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo1")) & " " & Dec(r("Numero1")).ToString("0")).ToArray())
    End Sub

    <Fact>
    Public Sub Geografia_abre_sin_paises_cargados()
        ' An error in Load reaches Application.ThreadException, as in the menu's tests.
        Dim errores As New List(Of Exception)
        Dim anotar As Threading.ThreadExceptionEventHandler = Sub(s, ev) errores.Add(ev.Exception)
        AddHandler Application.ThreadException, anotar
        Try
            Dim frm As Contabilidad.RangoGeografia = Abrir(Of Contabilidad.RangoGeografia)("RangoGeografia - Departamentos")
            Assert.Equal(0, Control(Of ComboBox)(frm, "ComboBox1").Items.Count)
            frm.Close()
        Finally
            RemoveHandler Application.ThreadException, anotar
        End Try
        Assert.Empty(errores)
    End Sub

    <Fact>
    Public Sub PlanDeCuentas_lista_las_cuentas_de_la_empresa()
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE, NIVELCUENTA) VALUES (@p0, @p1, 1, 'ACTIVO', 0, 1)", Siguiente("CODPLANCUENTA", "PLANCUENTAS"), e.Codigo)
        Dim sistema As Long = Siguiente("CODSISTEMAS", "SISTEMAS"), modulo As Long = Siguiente("CODMODULO", "MODULOS")
        Ejecutar("INSERT INTO SISTEMAS (CODSISTEMAS, CODEMPRESA, NUMSISTEMAS, DESSISTEMAS) VALUES (@p0, @p1, '1', 'CONTABILIDAD')", sistema, e.Codigo)
        Ejecutar("INSERT INTO MODULOS (CODMODULO, CODEMPRESA, CODSISTEMAS, DESMODULO) VALUES (@p0, @p1, @p2, 'ConPlan')", modulo, e.Codigo, sistema)
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT], [PRINT]) VALUES (@p0, @p1, @p2, 1, 1)", e.Usuario, modulo, e.Codigo)
        ' Informes > Plan de Cuentas of the main window.
        Dim mdi As New Contabilidad.MDIContabilidad
        GetType(Contabilidad.MDIContabilidad).GetMethod("MenuInformesPlanDeCuentas_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(mdi, {mdi, EventArgs.Empty})
        Dim detalle As DataTable = Mostrado()(1)
        mdi.Dispose()

        ' The parent account first, then its postable children in account order.
        Assert.Equal({"1", "1010101", "2010101", "4010101"}, detalle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("CodCuenta")).Trim).ToArray())
        Assert.Equal({"ACTIVO", "No"}, {CStr(detalle.Rows(0)("DesCuenta")), CStr(detalle.Rows(0)("Imputable")).Trim})
        Assert.Equal({"CAJA", "Sí"}, {CStr(detalle.Rows(1)("DesCuenta")).Trim, CStr(detalle.Rows(1)("Imputable")).Trim})
    End Sub

    Private Shared ReadOnly Esquema As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(InformesContablesTests).Assembly.Location), "DsBalance.xsd")

    ''' <summary>
    ''' The Libro Mayor of Informes in another currency: entry 3 has no rate of its own and takes the
    ''' average rate of the company's entries in its main currency, (3 + 3 + 0) / 3 = 2.
    ''' </summary>
    <Fact>
    Public Sub LibroMayor_sin_cotizacion_del_asiento_usa_el_promedio_de_la_moneda_principal()
        Ejecutar("UPDATE ASIENTOS SET COTIZACION2 = CASE WHEN NUMASIENTO = 3 THEN 0 ELSE 3 END WHERE CODEMPRESA = @p0", e.Codigo)
        Dim ds As DataSet = New Contabilidad.Informes().InfLibroMayor(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/02/2024", "29/02/2024",
                 "1", "2", "4", "5", "6", "3", "", "", "1", "2", "01/01/2024", "31/12/2024", 0, 0, 0, 0, "14", FactorCambio:=0, MonInforme:=CInt(e.Moneda) + 1, MonPrincipal:=CInt(e.Moneda))

        ' Cash's credit of 250 in entry 3, at 2.
        Dim r As DataRow = ds.Tables("Detalle").Rows.Cast(Of DataRow).Single(Function(f) CStr(f("Campo1")) = "1010101" AndAlso CStr(f("Campo4")) = "ASIENTO 3")
        Assert.Equal(125D, Dec(r("Numero4")))
    End Sub

    ''' <summary>The Balance General of Informes with no factor given shows the balances as they are.</summary>
    <Fact>
    Public Sub BalanceGeneral_sin_factor_muestra_los_saldos()
        Dim ds As DataSet = New Contabilidad.Informes().InfBalandeDeSituacion(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024",
                 "1", "2", "4", "5", "6", "3", "", "", "1", "5", 0, 0, 0, 0, "14")

        Assert.Equal({"1010101 1400", "2010101 400"}, CuentasYSaldos(ds.Tables("Detalle")))
    End Sub

    ''' <summary>The Balance General of TalnoTec's Informes with no factor given shows the balances as they are.</summary>
    <Fact>
    Public Sub BalanceGeneral_de_TalnoTec_sin_factor_muestra_los_saldos()
        Dim ds As DataSet = New TalnoTec.Informes().InfBalandeDeSituacion(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024",
                 "1", "2", "4", "5", "6", "3", "", "", "1", "5", 0, 0, 0, 0, "14")

        Assert.Equal({"1010101 1400", "2010101 400"}, CuentasYSaldos(ds.Tables("Detalle")))
    End Sub

    ''' <summary>The Cuadro de Resultado of TalnoTec's Informes with no factor given shows January's sales.</summary>
    <Fact>
    Public Sub CuadroDeResultado_de_TalnoTec_sin_factor_muestra_los_saldos()
        Dim ds As DataSet = New TalnoTec.Informes().InfCuandroResultado(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024",
                 "1", "2", "4", "5", "6", "3", "", "", "1", "5", 0, 0, 0, 0, "14")

        Assert.Equal({"4010101 1000"}, CuentasYSaldos(ds.Tables("Detalle")))
    End Sub

    ''' <summary>The balance of an account that the Resolución 173 reports add up, with no factor given: cash's 1400 of January.</summary>
    <Fact>
    Public Sub Saldo_sin_factor_da_el_saldo_de_la_cuenta()
        Assert.Equal(1400D, New TalnoTec.Informes().Saldo("1010101", e.Codigo, e.Sucursal, "01/01/2024", "31/01/2024", "1", "2", "3", "4", "5", "6", "", "", 0, 0, 0, 0)(1))
    End Sub

    ''' <summary>
    ''' The PNUD balance classes a result account by the whole result group code (61), though the
    ''' expense code (5) is shorter: its credit of 700 is the exercise's result.
    ''' </summary>
    <Fact>
    Public Sub BalancePNUD_clasifica_el_resultado_por_su_codigo_de_grupo()
        Dim resultado As Long = Cuenta("6101001", "RESULTADO")
        Asiento(4, #1/20/2024#, caja, 700D, 0D, resultado, 0D, 700D)
        Dim ds As DataSet = New Contabilidad.Informes().InfBalanceSumasSaldoPNUD(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024",
                 "1", "2", "4", "5", "61", "3", 0, 0, 0, 0, "14", CInt(e.Moneda), CInt(e.Moneda))

        Dim r As DataRow = ds.Tables("Detalle").Rows.Cast(Of DataRow).Single(Function(f) CStr(f("Campo2")) = "6101001")
        Assert.Equal(700D, Dec(r("Numero6")))
    End Sub

    ''' <summary>
    ''' Budget execution for January: sales budgeted 1000 in January, expenses budgeted only in
    ''' February. Both accounts are listed, the expenses with a January budget of 0, and the header follows.
    ''' </summary>
    <Fact>
    Public Sub EjecucionPresupuestaria_lista_la_cuenta_sin_presupuesto_en_el_rango()
        Dim gastos As Long = Cuenta("5010101", "GASTOS")
        For Each p() As Object In {New Object() {ventas, 1000D, 0D}, New Object() {gastos, 0D, 500D}}
            Ejecutar("INSERT INTO PRESUPUESTO (CODPRESUPUESTO, CODANHO, CODEMPRESA, CODMONEDA, CODPLANCUENTA, CODSUCURSAL, COTIZACION1, COTIZACION2, MES1, MES2, MES3, MES4, MES5, MES6, MES7, MES8, MES9, MES10, MES11, MES12) " &
                     "VALUES (@p0, 2024, @p1, @p2, @p0, @p3, 1, 1, @p4, @p5, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)", p(0), e.Codigo, e.Moneda, e.Sucursal, p(1), p(2))
        Next
        Using m As New Mensajes
            Dim ds As DataSet = New Contabilidad.Informes().InfEjecucion(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024", 1, 1, "4", "5",
                     "ENERO", "ENERO", 0, 0, 0, 0, "14", 0, CInt(e.Moneda), "GUARANIES", CInt(e.Moneda), CInt(e.Moneda))

            Assert.Empty(m.Textos)
            Assert.Equal({"4010101 1000 1000", "5010101 0 0"}, ds.Tables("Detalle").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo1")) & " " & Dec(r("Numero1")).ToString("0") & " " & Dec(r("Numero2")).ToString("0")).ToArray())
            Assert.Equal(2D, Dec(ds.Tables("Cabecera").Rows.Cast(Of DataRow).Single()("Numero1")))
        End Using
    End Sub

    ''' <summary>
    ''' Budget execution for January when the sales entry was saved with no second rate (0): its 1000
    ''' in the company's currency is the amount executed.
    ''' </summary>
    <Fact>
    Public Sub EjecucionPresupuestaria_lee_el_asiento_sin_segunda_cotizacion()
        Ejecutar("UPDATE ASIENTOS SET COTIZACION2 = 0 WHERE CODEMPRESA = @p0 AND NUMASIENTO = 1", e.Codigo)
        Ejecutar("INSERT INTO PRESUPUESTO (CODPRESUPUESTO, CODANHO, CODEMPRESA, CODMONEDA, CODPLANCUENTA, CODSUCURSAL, COTIZACION1, COTIZACION2, MES1, MES2, MES3, MES4, MES5, MES6, MES7, MES8, MES9, MES10, MES11, MES12) " &
                 "VALUES (@p0, 2024, @p1, @p2, @p0, @p3, 1, 1, 1000, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)", ventas, e.Codigo, e.Moneda, e.Sucursal)
        Using m As New Mensajes
            Dim ds As DataSet = New Contabilidad.Informes().InfEjecucion(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024", 1, 1, "4", "5",
                     "ENERO", "ENERO", 0, 0, 0, 0, "14", 0, CInt(e.Moneda), "GUARANIES", CInt(e.Moneda), CInt(e.Moneda))

            Assert.Empty(m.Textos)
            Assert.Equal({"4010101 1000 1000"}, ds.Tables("Detalle").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo1")) & " " & Dec(r("Numero1")).ToString("0") & " " & Dec(r("Numero2")).ToString("0")).ToArray())
        End Using
    End Sub

    ''' <summary>Sales budgeted 100 in January in a third currency at rates 3 and 1,5: 100 × 3 / 1,5 = 200 in the company's currency.</summary>
    <Fact>
    Public Sub EjecucionPresupuestaria_convierte_el_presupuesto_con_la_cotizacion_con_decimales()
        Dim euro As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '3', 'EURO', 'E', 2, 3)", euro, e.Codigo)
        Ejecutar("INSERT INTO PRESUPUESTO (CODPRESUPUESTO, CODANHO, CODEMPRESA, CODMONEDA, CODPLANCUENTA, CODSUCURSAL, COTIZACION1, COTIZACION2, MES1, MES2, MES3, MES4, MES5, MES6, MES7, MES8, MES9, MES10, MES11, MES12) " &
                 "VALUES (@p0, 2024, @p1, @p2, @p0, @p3, 3, 1.5, 100, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)", ventas, e.Codigo, euro, e.Sucursal)
        Dim ds As DataSet = New Contabilidad.Informes().InfEjecucion(Esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/01/2024", "31/01/2024", 1, 1, "4", "5",
                 "ENERO", "ENERO", 0, 0, 0, 0, "14", 0, CInt(e.Moneda), "GUARANIES", CInt(e.Moneda), CInt(e.Moneda))

        Assert.Equal(200D, Dec(ds.Tables("Detalle").Rows.Cast(Of DataRow).Single()("Numero1")))
    End Sub
End Class

''' <summary>
''' The inventory book from the rows of CONINVENTARIO, and the fixed-asset revaluation
''' worksheet of a fiscal year with the date check of its form.
''' </summary>
Public Class LibroInventarioYRevaluoTests
    Inherits PruebaInforme

    Public Sub New()
        Sesion()
    End Sub

    <Fact>
    Public Sub LibroInventario_lista_las_filas_de_la_empresa()
        Ejecutar("INSERT INTO CONINVENTARIO (CODEMPRESA, DESCONINVENTARIO, NUMERO1, NUMERO2, NUMERO3) VALUES (@p0, 'MERCADERIAS', 150, 12000, 1800000)", e.Codigo)
        Ejecutar("INSERT INTO CONINVENTARIO (CODEMPRESA, DESCONINVENTARIO, NUMERO1, NUMERO2, NUMERO3) VALUES (@p0, 'UTILES DE OFICINA', 20, 5000, 100000)", e.Codigo)
        Ejecutar("INSERT INTO CONINVENTARIO (CODEMPRESA, DESCONINVENTARIO, NUMERO1, NUMERO2, NUMERO3) VALUES (@p0, 'DE OTRA EMPRESA', 1, 1, 1)", e.Codigo + 1)
        Dim frm As Contabilidad.RangoConInventario = Abrir(Of Contabilidad.RangoConInventario)()
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()

        Assert.Equal({"MERCADERIAS 150 12000 1800000", "UTILES DE OFICINA 20 5000 100000"},
                     detalle.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", CStr(r("Campo1")), Dec(r("Numero1")).ToString("0"), Dec(r("Numero2")).ToString("0"), Dec(r("Numero3")).ToString("0"))).OrderBy(Function(t) t).ToArray())
    End Sub

    ''' <summary>
    ''' A vehicle bought 15/04/2022, 5 years of life, carried at 1000000 with 200000 depreciated,
    ''' revalued for 2024 at its coefficient 1.05.
    ''' </summary>
    <Fact>
    Public Sub HojaDeTrabajo_revalua_y_deprecia_el_activo_del_ejercicio()
        Dim vida As Long = Siguiente("CODVIDAUTIL", "VIDAUTIL"), activo As Long = Siguiente("CODACTIVO", "ACTIVOFIJO")
        Ejecutar("INSERT INTO VIDAUTIL (CODVIDAUTIL, CODEMPRESA, CODUSUARIO, DESVIDAUTIL, CANTIDADANHO) VALUES (@p0, @p1, @p2, 'CINCO AÑOS', 5)", vida, e.Codigo, e.Usuario)
        Ejecutar("INSERT INTO ACTIVOFIJO (CODACTIVO, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODUSUARIO, CODVIDAUTIL, NUMACTIVO, DESACTIVO, COSTO, FECADQUISICION, CUENTAACTIVO, COHEFIACTUAL) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, '1', 'CAMIONETA', 1000000, @p6, @p7, 1.05)", activo, e.Codigo, e.Sucursal, e.Centro, e.Usuario, vida, #4/15/2022#, Cuenta("1020101", "RODADOS"))
        Ejecutar("INSERT INTO REVALUO (CODREVALUO, CODEMPRESA, CODSUCURSAL, CODUSUARIO, CODACTIVO, INICIO, FIN, RAVALUOANTERIOR, DEPRECIAACUMULADA) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 1000000, 200000)",
                 Siguiente("CODREVALUO", "REVALUO"), e.Codigo, e.Sucursal, e.Usuario, activo, #1/1/2024#, #12/31/2024#)
        Dim frm As Contabilidad.RangoRevaluo = Abrir(Of Contabilidad.RangoRevaluo)("Hoja de Trabajo")
        Control(Of TextBox)(frm, "TextBox1").Text = "01/01/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/12/2024"
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim fila As DataRow = Mostrado()(1).Rows.Cast(Of DataRow).Single()
        frm.Close()

        ' Revalued 1050000 (+50000), depreciation 210000 a year, accumulated 210000 + 210000, net 1050000 - 420000.
        Assert.Equal("CAMIONETA RODADOS", CStr(fila("Campo1")) & " " & CStr(fila("Campo2")))
        Assert.Equal({1050000D, 50000D, 210000D, 420000D, 630000D}, {Dec(fila("Numero9")), Dec(fila("Numero10")), Dec(fila("Numero13")), Dec(fila("Numero14")), Dec(fila("Numero16"))})
        Assert.Equal(630000D, CDec(Valor("SELECT NETO FROM REVALUO WHERE CODACTIVO = @p0", activo)))
    End Sub

    <Fact>
    Public Sub CargaDeSaldos_lista_solo_los_activos_de_la_empresa()
        Dim otra As Empresa = NuevaEmpresa()
        For Each a In {New With {.Empresa = e.Codigo, .Nombre = "CAMIONETA"}, New With {.Empresa = otra.Codigo, .Nombre = "DE OTRA EMPRESA"}}
            Dim activo As Long = Siguiente("CODACTIVO", "ACTIVOFIJO")
            Ejecutar("INSERT INTO ACTIVOFIJO (CODACTIVO, CODEMPRESA, DESACTIVO) VALUES (@p0, @p1, @p2)", activo, a.Empresa, a.Nombre)
            Ejecutar("INSERT INTO REVALUO (CODREVALUO, ACCION, CODEMPRESA, CODACTIVO, INICIO, FIN, RAVALUOANTERIOR, DEPRECIAACUMULADA, CUOTADEPRE) VALUES (@p0, 1, @p1, @p2, @p3, @p4, 1000000, 200000, 200000)",
                     Siguiente("CODREVALUO", "REVALUO"), a.Empresa, activo, #1/1/2024#, #12/31/2024#)
        Next
        Dim sistema As Long = Siguiente("CODSISTEMAS", "SISTEMAS"), modulo As Long = Siguiente("CODMODULO", "MODULOS")
        Ejecutar("INSERT INTO SISTEMAS (CODSISTEMAS, CODEMPRESA, NUMSISTEMAS, DESSISTEMAS) VALUES (@p0, @p1, '1', 'CONTABILIDAD')", sistema, e.Codigo)
        Ejecutar("INSERT INTO MODULOS (CODMODULO, CODEMPRESA, CODSISTEMAS, DESMODULO) VALUES (@p0, @p1, @p2, 'SaldoActivo')", modulo, e.Codigo, sistema)
        Ejecutar("INSERT INTO MODULOUSUARIO (CODUSUARIO, CODMODULO, CODEMPRESA, [SELECT], [PRINT]) VALUES (@p0, @p1, @p2, 1, 1)", e.Usuario, modulo, e.Codigo)
        ' Informes > Revaluo > Carga de Saldo del Activo Fijo.
        GetType(Contabilidad.MDIContabilidad).GetMethod("Listado", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {"SaldoActivo", "CargaDeSaldosActivo"})
        Dim detalle As DataTable = Mostrado()(1)

        Assert.Equal({"CAMIONETA"}, detalle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo2"))).ToArray())
    End Sub

    <Fact>
    Public Sub Revaluo_rechaza_una_fecha_sin_anio()
        Dim frm As Contabilidad.RangoRevaluo = Abrir(Of Contabilidad.RangoRevaluo)("Revaluo Impositivo")
        Control(Of TextBox)(frm, "TextBox1").Text = "31/12"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/12/2024"
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Assert.Equal("El campo Desde no es una fecha válida", Aviso(frm))
        Assert.Null(Leer("reporte"))
        frm.Close()
    End Sub
End Class
