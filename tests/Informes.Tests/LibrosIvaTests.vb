Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The sales and purchase books with their VAT columns, from RangoLibroVentasIva and
''' RangoLibroComprasIva, in the company's main currency. Each book gets, in March 2024, one voucher
''' with 10% VAT (110000 with tax), 5% VAT (21000 with tax) and 5000 exempt, one annulled (sales
''' only), and one voucher in April outside the range.
''' </summary>
Public Class LibrosIvaTests
    Inherits PruebaInforme

    Private iva10, iva5, comprobante As Long

    Public Sub New()
        Ejecutar("UPDATE CONFIGURACION SET MONEDA1 = '1', MONEDA2 = '1', CANDECIMALESIMPORTE = 0 WHERE CODEMPRESA = @p0", e.Codigo)
        iva10 = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE) VALUES (@p0, @p1, '10', 'IVA 10%', 10, 1.1)", iva10, e.Codigo)
        iva5 = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE) VALUES (@p0, @p1, '5', 'IVA 5%', 5, 1.05)", iva5, e.Codigo)
        comprobante = Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, OTROS) VALUES (@p0, @p1, 'FC', 'FACTURA CONTADO', 0)", comprobante, e.Codigo)
        CotizacionDeHoy(1)
        Sesion()
    End Sub

    ''' <summary>The tax split of a voucher in MAGICIVA: 100000 + 10% and 20000 + 5%.</summary>
    Private Sub Impuestos(ByVal columna As String, ByVal codigo As Long)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, " & columna & ", CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, 110000, 10000)", Siguiente("CODMAGICIVA", "MAGICIVA"), codigo, iva10)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, " & columna & ", CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, 21000, 1000)", Siguiente("CODMAGICIVA", "MAGICIVA"), codigo, iva5)
    End Sub

    ''' <summary>The client PEREZ ANA of the company; returns its code.</summary>
    Private Function CrearCliente() As Long
        Dim c As Long = Siguiente("CODCLIENTE", "CLIENTES")
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'PEREZ', 'ANA', '80012345-1')", c, e.Codigo)
        Return c
    End Function

    ''' <summary>The company's US$, currency number 2, with the given decimals; returns its code.</summary>
    Private Function CrearDolar(Optional ByVal decimales As Integer = 2) As Long
        Dim d As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '2', 'DOLARES', 'US$', @p2, 2)", d, e.Codigo, decimales)
        Return d
    End Function

    Private Function Mostrar(Of T As {Form, New})(ByVal desde As String, ByVal hasta As String, Optional ByVal titulo As String = Nothing) As DataRow()
        Dim frm As T = Abrir(Of T)(titulo)
        Control(Of TextBox)(frm, "TextBox1").Text = desde
        Control(Of TextBox)(frm, "TextBox2").Text = hasta
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()
        Return detalle.Rows.Cast(Of DataRow).ToArray()
    End Function

    ''' <summary>Total, taxed 10%, VAT 10%, taxed 5%, VAT 5%, exempt of a row.</summary>
    Private Shared Function Columnas(ByVal r As DataRow) As Decimal()
        Return {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero7")), Dec(r("Numero3")), Dec(r("Numero4")), Dec(r("Numero6"))}
    End Function

    <Fact>
    Public Sub LibroVentas_separa_gravadas_e_impuestos_por_tasa()
        Dim cliente As Long = CrearCliente()
        For Each v In {New With {.Num = "001-001-0000001", .Fecha = #3/5/2024#, .Anulado = 0}, New With {.Num = "001-001-0000002", .Fecha = #3/6/2024#, .Anulado = 1},
                       New With {.Num = "001-001-0000003", .Fecha = #4/2/2024#, .Anulado = 0}}
            Dim cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
            Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                     "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p7, @p8, 1, 1, @p9, 0, 5000, 131000, 11000, 120000)",
                     cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, v.Num, v.Fecha, v.Anulado)
            Impuestos("CODCONVENTAS", cv)
        Next

        Dim filas() As DataRow = Mostrar(Of Contabilidad.RangoLibroVentasIva)("01/03/2024", "31/03/2024")

        Assert.Equal({"001-001-0000001", "001-001-0000002"}, filas.Select(Function(r) CStr(r("Campo7"))).ToArray())
        Assert.Equal({136000D, 100000D, 10000D, 20000D, 1000D, 5000D}, Columnas(filas(0)))
        Assert.Equal({"80012345-1", "05/03/2024"}, {CStr(filas(0)("Campo4")), CStr(filas(0)("Campo3"))})
        ' The annulled sale is listed as such, with no amounts.
        Assert.Equal("80012345-1 (Anulado)", CStr(filas(1)("Campo4")))
        Assert.Equal(New Decimal(5) {}, Columnas(filas(1)))
    End Sub

    ''' <summary>
    ''' A sale of the Libro de Ventas keeps its one rate (CODIVA) and its VAT line; the
    ''' Libro Ventas MultiIVA reads it by that line: 20000 taxed at 5% (1000 VAT) and 5000 exempt.
    ''' </summary>
    <Fact>
    Public Sub LibroVentasMultiIva_lee_la_venta_de_una_tasa_por_su_linea_de_iva()
        Dim cliente As Long = CrearCliente(), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODIVA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, 1, 0, 0, 5000, 21000, 1000, 20000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, iva5, #3/5/2024#)
        Ejecutar("INSERT INTO MAGICIVA (CODIVA, IMPORTE, IMPUESTO, CODCONVENTAS) VALUES (@p0, 21000, 1000, @p1)", iva5, cv)

        Dim r As DataRow = Mostrar(Of Contabilidad.RangoLibroVentas)("01/03/2024", "31/03/2024", "Libro de Ventas MIMC").Single()

        ' Taxed, VAT 10%, VAT 5%, exempt, total.
        Assert.Equal({20000D, 0D, 1000D, 5000D, 26000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero7")), Dec(r("Numero3")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>
    ''' The Libro de Ventas MIMC in the second currency (US$), with no factor, divides a sale by its
    ''' own rate of 0,4 with its decimals: 20000 taxed at 5% (1000 VAT) and 5000 exempt are
    ''' US$ 50000, 2500 and 12500.
    ''' </summary>
    <Fact>
    Public Sub LibroVentasMultiIva_convierte_con_una_cotizacion_menor_que_uno()
        Dim dolar As Long = CrearDolar(), cliente As Long = CrearCliente(), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Poner("MONEDA2", "2")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODIVA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, 0.4, 0, 0, 5000, 21000, 1000, 20000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, iva5, #3/5/2024#)
        Ejecutar("INSERT INTO MAGICIVA (CODIVA, IMPORTE, IMPUESTO, CODCONVENTAS) VALUES (@p0, 21000, 1000, @p1)", iva5, cv)

        Dim frm As Contabilidad.RangoLibroVentas = Abrir(Of Contabilidad.RangoLibroVentas)("Libro de Ventas MIMC")
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of TextBox)(frm, "TextBox10").Tag = CInt(dolar)
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim r As DataRow = Mostrado()(1).Rows(0)
        frm.Close()

        ' Taxed, VAT 10%, VAT 5%, exempt, total.
        Assert.Equal({50000D, 0D, 2500D, 12500D, 65000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero7")), Dec(r("Numero3")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>
    ''' The same sale of US$ with no VAT line of its own (its one rate in CODIVA) in the Libro de
    ''' Ventas MIMC: its taxed 20000 is divided by its rate of 0,4 as its VAT and exempt are.
    ''' </summary>
    <Fact>
    Public Sub LibroVentasMultiIva_convierte_la_gravada_de_una_venta_sin_lineas_de_iva()
        Dim dolar As Long = CrearDolar(), cliente As Long = CrearCliente(), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Poner("MONEDA2", "2")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODIVA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, 0.4, 0, 0, 5000, 21000, 1000, 20000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, iva5, #3/5/2024#)

        Dim frm As Contabilidad.RangoLibroVentas = Abrir(Of Contabilidad.RangoLibroVentas)("Libro de Ventas MIMC")
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of TextBox)(frm, "TextBox10").Tag = CInt(dolar)
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim r As DataRow = Mostrado()(1).Rows(0)
        frm.Close()

        ' Taxed, VAT, exempt.
        Assert.Equal({50000D, 2500D, 12500D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero3"))})
    End Sub

    ''' <summary>
    ''' The Control de Libro de Ventas Multi Cuentas of one branch lists that branch's sale, one
    ''' row for each of its account lines.
    ''' </summary>
    <Fact>
    Public Sub ControlLibroVentasMultiCuentas_lista_la_sucursal_elegida()
        Dim cliente As Long = CrearCliente(), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, '001-001-0000001', @p7, 1, 1, 0, 0, 0, 33000, 3000, 30000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, #3/5/2024#)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 1, @p1, 0, 33000, 0)", cv, Cuenta("1010101", "CLIENTES"))
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 2, @p1, 0, 30000, 1)", cv, Cuenta("4010101", "VENTAS"))

        Dim frm As Contabilidad.RangoLibroVentas = Abrir(Of Contabilidad.RangoLibroVentas)("Control de Libro de Ventas Multi Cuentas")
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of ComboBox)(frm, "ComboDS").SelectedValue = e.Sucursal
        Control(Of ComboBox)(frm, "ComboHS").SelectedValue = e.Sucursal
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim detalle As DataTable = Mostrado()(1)
        frm.Close()

        Assert.Equal({"001-001-0000001", "001-001-0000001"}, detalle.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo1"))).ToArray())
    End Sub

    ''' <summary>
    ''' A sale of the stock system (CODVENTA) of US$ 131000 at 7300 in the Libro de Ventas in US$
    ''' keeps its taxed amounts in US$: 100000 at 10% and 20000 at 5%.
    ''' </summary>
    <Fact>
    Public Sub LibroVentas_deja_la_gravada_de_una_venta_del_stock_en_su_moneda()
        Dim dolar As Long = CrearDolar(0), cliente As Long = CrearCliente(), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODVENTA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p0, '001-001-0000001', @p7, 7300, 7300, 0, 0, 0, 131000, 11000, 120000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, dolar, #3/5/2024#)
        Impuestos("CODCONVENTAS", cv)

        Dim frm As Contabilidad.RangoLibroVentasIva = Abrir(Of Contabilidad.RangoLibroVentasIva)()
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of TextBox)(frm, "TextBoxMon").Tag = dolar
        Control(Of TextBox)(frm, "TextBoxFactor").Text = "7300"
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim r As DataRow = Mostrado()(1).Rows.Cast(Of DataRow).Single()
        frm.Close()

        ' Taxed 10%, VAT 10%, taxed 5%, VAT 5%.
        Assert.Equal({100000D, 10000D, 20000D, 1000D}, {Dec(r("Numero2")), Dec(r("Numero7")), Dec(r("Numero3")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>
    ''' The Sub Diario de Ventas y Cobranzas credits the sales account with the taxed and
    ''' the exempt amount of a multi-account sale: 35000 debited, 30000 taxed + 2000 exempt + 3000 VAT.
    ''' </summary>
    <Fact>
    Public Sub SubDiarioVentasCobranzas_acredita_la_exenta()
        Dim cliente As Long = CrearCliente(), venta As Long = Siguiente("CODVENTA", "VENTAS"), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO VENTAS (CODVENTA, CODEMPRESA, CODCLIENTE, ESTADO) VALUES (@p0, @p1, @p2, 5)", venta, e.Codigo, cliente)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODVENTA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, 1, 0, 0, 2000, 33000, 3000, 30000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, venta, #3/5/2024#)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 1, @p1, 0, 35000, 0)", cv, Cuenta("1010101", "CLIENTES"))
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 2, @p1, 2000, 30000, 1)", cv, Cuenta("4010101", "VENTAS"))
        Ejecutar("INSERT INTO MAGICIVA (CODIVA, IMPORTE, IMPUESTO, CODCONVENTAS) VALUES (@p0, 33000, 3000, @p1)", iva10, cv)

        Dim filas() As DataRow = Mostrar(Of Contabilidad.RangoSubDiarioVentasCobranzas)("01/03/2024", "31/03/2024")

        ' Debit and credit of the sale.
        Assert.Equal({35000D, 35000D}, {filas.Sum(Function(r) Dec(r("Numero2"))), filas.Sum(Function(r) Dec(r("Numero3")))})
    End Sub

    ''' <summary>
    ''' The Sub Diario de Ventas y Cobranzas by date lists a sale that credits three sales accounts:
    ''' 33000 debited, 10000 + 11000 + 12000 exempt credited.
    ''' </summary>
    <Fact>
    Public Sub SubDiarioVentasCobranzas_lista_una_venta_de_tres_cuentas()
        Dim cliente As Long = CrearCliente(), venta As Long = Siguiente("CODVENTA", "VENTAS"), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO VENTAS (CODVENTA, CODEMPRESA, CODCLIENTE, ESTADO) VALUES (@p0, @p1, @p2, 5)", venta, e.Codigo, cliente)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODVENTA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, 1, 0, 0, 33000, 0, 0, 0)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, venta, #3/5/2024#)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 1, @p1, 33000, 0, 0)", cv, Cuenta("1010101", "CLIENTES"))
        For Each l In {New With {.Linea = 2, .Numero = "4010101", .Importe = 10000}, New With {.Linea = 3, .Numero = "4010102", .Importe = 11000},
                       New With {.Linea = 4, .Numero = "4010103", .Importe = 12000}}
            Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, @p1, @p2, @p3, 0, 1)",
                     cv, l.Linea, Cuenta(l.Numero, "VENTAS " & l.Linea), l.Importe)
        Next

        Dim filas() As DataRow = Mostrar(Of Contabilidad.RangoSubDiarioVentasCobranzas)("01/03/2024", "31/03/2024")

        Assert.Equal({33000D, 33000D}, {filas.Sum(Function(r) Dec(r("Numero2"))), filas.Sum(Function(r) Dec(r("Numero3")))})
    End Sub

    ''' <summary>
    ''' The Sub Diario de Ventas y Cobranzas by date in the main currency, with factor 1, shows a
    ''' sale of US$ 100 at 7000 as 700000 debited and credited.
    ''' </summary>
    <Fact>
    Public Sub SubDiarioVentasCobranzas_muestra_una_venta_en_dolares_en_la_moneda_principal()
        Dim dolar As Long = CrearDolar(), cliente As Long = CrearCliente(), venta As Long = Siguiente("CODVENTA", "VENTAS"), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO VENTAS (CODVENTA, CODEMPRESA, CODCLIENTE, ESTADO) VALUES (@p0, @p1, @p2, 5)", venta, e.Codigo, cliente)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODVENTA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 7000, 1, 0, 0, 100, 0, 0, 0)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, dolar, venta, #3/5/2024#)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 1, @p1, 100, 0, 0)", cv, Cuenta("1010101", "CLIENTES"))
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 2, @p1, 100, 0, 1)", cv, Cuenta("4010101", "VENTAS"))

        Dim frm As Contabilidad.RangoSubDiarioVentasCobranzas = Abrir(Of Contabilidad.RangoSubDiarioVentasCobranzas)()
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of TextBox)(frm, "TextBoxFactor").Text = "1"
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim filas() As DataRow = Mostrado()(1).Rows.Cast(Of DataRow).ToArray()
        frm.Close()

        Assert.Equal({700000D, 700000D}, {filas.Sum(Function(r) Dec(r("Numero2"))), filas.Sum(Function(r) Dec(r("Numero3")))})
    End Sub

    ''' <summary>
    ''' The Sub Diario de Ventas in the second currency (US$), with no factor, divides each sale by its own
    ''' rate with its decimals: an exempt sale of 650040 Gs at 6500,40 is US$ 100.
    ''' </summary>
    <Fact>
    Public Sub SubDiarioVentas_convierte_con_la_cotizacion_de_la_venta()
        Dim dolar As Long = CrearDolar(), cliente As Long = CrearCliente(), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("UPDATE CONFIGURACION SET MONEDA2 = @p1 WHERE CODEMPRESA = @p0", e.Codigo, dolar)
        Sesion()
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODIVA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, 6500.4, 0, 0, 650040, 0, 0, 0)",
                 cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, iva10, #3/5/2024#)

        Dim frm As Contabilidad.RangoSubDiarioVenta = Abrir(Of Contabilidad.RangoSubDiarioVenta)()
        Control(Of CheckedListBox)(frm, "CheckedListBox1").SetSelected(1, True)
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of TextBox)(frm, "TextBox5").Tag = CInt(dolar)
        Control(Of Button)(frm, "cmdRango").PerformClick()
        Dim detalle As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()

        Assert.Equal(100D, Math.Round(Dec(detalle.Rows(0)("Debito")), 2))
    End Sub

    ''' <summary>
    ''' The Sub Diario de Ventas of one Informes run by recording date and then by sale date: the
    ''' sale with no rate of its own takes the average rate of March's sales, (0 + 5000) / 2 = 2500,
    ''' not one filtered by the first run's recording dates too.
    ''' </summary>
    <Fact>
    Public Sub SubDiarioVentas_repetido_promedia_la_cotizacion_solo_en_las_fechas_nuevas()
        Dim cliente As Long = CrearCliente()
        For Each v In {New With {.Cotizacion = 0D, .Exenta = 500000D}, New With {.Cotizacion = 5000D, .Exenta = 2000000D}}
            Dim cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
            Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, CODIVA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                     "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '001-001-0000001', @p8, 1, @p9, 0, 0, @p10, 0, 0, 0)",
                     cv, e.Codigo, e.Sucursal, e.Centro, cliente, comprobante, e.Moneda, iva10, #3/5/2024#, v.Cotizacion, v.Exenta)
        Next
        Dim esquema As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LibrosIvaTests).Assembly.Location), "DsInfLibroDiario.xsd")
        Dim inf As New Contabilidad.Informes
        inf.InfSubDiarioVenta(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", 3, 0, 0, "01/03/2024", "31/03/2024", "", "", 0, 0, 1, 0, 0, 0, 0, "14", 0, CInt(e.Moneda) + 1)
        Dim ds As DataSet = inf.InfSubDiarioVenta(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", 2, 0, 0, "", "", "01/03/2024", "31/03/2024", 0, 0, 1, 0, 0, 0, 0, "14", 0, CInt(e.Moneda) + 1)

        Assert.Equal({200D, 400D}, ds.Tables("Detalle").Rows.Cast(Of DataRow).Where(Function(r) Dec(r("Debito")) <> 0).Select(Function(r) Math.Round(Dec(r("Debito")), 2)).ToArray())
    End Sub

    <Fact>
    Public Sub LibroCompras_separa_gravadas_e_impuestos_por_tasa()
        Dim proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'DISTRIBUIDORA', 'SA', '80099999-2')", proveedor, e.Codigo)
        For Each c In {New With {.Num = "002-001-0000010", .Fecha = #3/12/2024#}, New With {.Num = "002-001-0000011", .Fecha = #4/1/2024#}}
            Dim cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
            Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                     "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p7, @p8, 1, 1, 0, 5000, 131000, 11000, 120000)",
                     cc, e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, e.Moneda, c.Num, c.Fecha)
            Impuestos("CODCONCOMPRA", cc)
        Next

        Dim filas() As DataRow = Mostrar(Of Contabilidad.RangoLibroComprasIva)("01/03/2024", "31/03/2024")

        Assert.Equal({"002-001-0000010"}, filas.Select(Function(r) CStr(r("Campo7"))).ToArray())
        Assert.Equal({136000D, 100000D, 10000D, 20000D, 1000D, 5000D}, Columnas(filas(0)))
        Assert.Equal({"80099999-2", "DISTRIBUIDORA SA", "12/03/2024"}, {CStr(filas(0)("Campo4")).Trim, CStr(filas(0)("Campo5")), CStr(filas(0)("Campo3")).Trim})
    End Sub

    ''' <summary>
    ''' The purchase control report of one Informes run for March and then with no dates lists
    ''' both vouchers: March's dates don't stay in the filter.
    ''' </summary>
    <Fact>
    Public Sub LibroComprasControl_repetido_sin_fechas_lista_todo()
        Dim inf As New Contabilidad.Informes
        Assert.Equal({"002-001-0000010", "002-001-0000011"}, ControlDeMarzoYSinFechas(Function(esquema, desde, hasta) inf.InfLibroCompraControl(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", desde, hasta, 0, 0, 0, 0, "", "", 0, True, 1, False, 0, 0, 0, 0, "14", 1, CInt(e.Moneda))))
    End Sub

    ''' <summary>
    ''' Saves a voucher of March and one of April and runs informe (schema, from, to) for March and then
    ''' with no dates; returns the voucher numbers of the second run.
    ''' </summary>
    Private Function ControlDeMarzoYSinFechas(ByVal informe As Func(Of String, String, String, DataSet)) As String()
        Dim proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'DISTRIBUIDORA', 'SA', '80099999-2')", proveedor, e.Codigo)
        For Each c In {New With {.Num = "002-001-0000010", .Fecha = #3/12/2024#}, New With {.Num = "002-001-0000011", .Fecha = #4/1/2024#}}
            Dim cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
            Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                     "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p7, @p8, 1, 1, 0, 5000, 0, 0, 0)",
                     cc, e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, e.Moneda, c.Num, c.Fecha)
        Next
        Dim esquema As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LibrosIvaTests).Assembly.Location), "DsBalance.xsd")
        informe(esquema, "01/03/2024", "31/03/2024")
        Return informe(esquema, "", "").Tables("Detalle").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Campo1")).Trim).ToArray()
    End Function

    ''' <summary>
    ''' The Libro de Compras of the Hechauka menu in the voucher's own currency (US$, bought at 7000)
    ''' shows the voucher's amounts as entered: 100 taxed at 10% and 10 VAT, not the taxed base
    ''' converted to guaranies.
    ''' </summary>
    <Fact>
    Public Sub LibroComprasHechauka_en_la_moneda_del_comprobante_no_convierte_la_gravada()
        Dim dolar As Long = CrearDolar(), proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR"), cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'DISTRIBUIDORA', 'SA', '80099999-2')", proveedor, e.Codigo)
        Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, '002-001-0000010', @p7, 7000, 7000, 0, 0, 110, 10, 100)",
                 cc, e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, dolar, #3/12/2024#)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, 110, 10)", Siguiente("CODMAGICIVA", "MAGICIVA"), cc, iva10)

        Dim frm As Contabilidad.RangoLibroComprasIvaCOPIA = Abrir(Of Contabilidad.RangoLibroComprasIvaCOPIA)("Libro de Compras")
        Control(Of TextBox)(frm, "TextBox1").Text = "01/03/2024"
        Control(Of TextBox)(frm, "TextBox2").Text = "31/03/2024"
        Control(Of TextBox)(frm, "TextBoxMon").Tag = dolar
        Control(Of TextBox)(frm, "TextBoxFactor").Text = "7000"
        Using m As New Mensajes
            Control(Of Button)(frm, "cmdRango").PerformClick()
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim r As DataRow = Mostrado()(1).Rows.Cast(Of DataRow).Single()
        frm.Close()

        Assert.Equal({110D, 100D, 10D, 0D, 0D, 0D}, Columnas(r))
    End Sub

    ''' <summary>
    ''' The Libro de Compras MIVA adds up the VAT lines of one rate: 110000 and 55000 at 10% give
    ''' 15000 VAT on a 150000 base.
    ''' </summary>
    <Fact>
    Public Sub LibroComprasMultiIva_suma_las_lineas_de_una_misma_tasa()
        Dim proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR"), cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'DISTRIBUIDORA', 'SA', '80099999-2')", proveedor, e.Codigo)
        Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, '002-001-0000010', @p7, 1, 1, 0, 0, 165000, 15000, 150000)",
                 cc, e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, e.Moneda, #3/12/2024#)
        For Each importe In {110000, 55000}
            Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, @p3, @p4)", Siguiente("CODMAGICIVA", "MAGICIVA"), cc, iva10, importe, importe / 11)
        Next

        Dim r As DataRow = Mostrar(Of Contabilidad.RangoLibroCompras)("01/03/2024", "31/03/2024", "Libro de Compras MIVA").Single()

        ' Taxed, VAT 10%, VAT 5%, exempt, total.
        Assert.Equal({150000D, 15000D, 0D, 0D, 165000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero7")), Dec(r("Numero3")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>
    ''' The purchase book by expense type divides every amount by the factor, which the
    ''' form loads as the day's rate of the currency: two rent vouchers and one stationery voucher.
    ''' </summary>
    <Fact>
    Public Sub LibroComprasTipoDeGasto_resume_el_mes_por_tipo_de_gasto()
        CotizacionDeHoy(1)
        Dim tipo As Long = Siguiente("CODTIPOGASTO", "TIPOGASTO"), alquiler As Long = Siguiente("CODTIPOGASTODET", "TIPOGASTODET")
        Ejecutar("INSERT INTO TIPOGASTO (CODTIPOGASTO, CODEMPRESA, NUMTIPOGASTO, DESTIPOGASTO) VALUES (@p0, @p1, '1', 'ADMINISTRATIVOS')", tipo, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, CODTIPOGASTO, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, @p2, '1', 'ALQUILERES')", alquiler, e.Codigo, tipo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, CODTIPOGASTO, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, @p2, '2', 'PAPELERIA')", alquiler + 1, e.Codigo, tipo)
        Dim proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'INMOBILIARIA', 'SUR', '80000001-1')", proveedor, e.Codigo)
        For Each c In {New With {.Fecha = #3/5/2024#, .Gasto = alquiler, .Base = 1000000D, .Iva = 100000D, .Exenta = 0D},
                       New With {.Fecha = #3/20/2024#, .Gasto = alquiler + 1, .Base = 200000D, .Iva = 20000D, .Exenta = 50000D},
                       New With {.Fecha = #3/25/2024#, .Gasto = alquiler, .Base = 500000D, .Iva = 50000D, .Exenta = 0D}}
            Dim cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
            Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODTIPOGASTODET, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ACCION, IMPORTEBASEIMPO, IMPORTEIVA, IMPORTEEXENTA) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p0, @p7, 1, 1, 0, @p8, @p9, @p10)",
                     cc, e.Codigo, e.Sucursal, e.Centro, proveedor, c.Gasto, e.Moneda, c.Fecha, c.Base, c.Iva, c.Exenta)
        Next

        Dim filas() As DataRow = Mostrar(Of Contabilidad.RangoLibroCompras)("01/03/2024", "31/03/2024", "Libro de Compras - Tipo de Gasto")

        ' Taxed, VAT, exempt and total: the three vouchers by expense type, then the month by expense type.
        Dim importes = filas.Where(Function(r) Not IsDBNull(r("Numero4"))).Select(Function(r) String.Join(" ", If(IsDBNull(r("Campo10")), CStr(r("Campo3")), CStr(r("Campo10"))),
                                   Dec(r("Numero1")).ToString("0"), Dec(r("Numero2")).ToString("0"), Dec(r("Numero3")).ToString("0"), Dec(r("Numero4")).ToString("0")))
        Assert.Equal({"ALQUILERES 1000000 100000 0 1100000", "ALQUILERES 500000 50000 0 550000", "PAPELERIA 200000 20000 50000 270000",
                      "ALQUILERES 1500000 150000 0 1650000", "PAPELERIA 200000 20000 50000 270000"}, importes.ToArray())
    End Sub

    ''' <summary>
    ''' Over a range of thirteen months, March of each year is a month of its own in the purchase
    ''' book by expense type: its vouchers, its banner and its summary.
    ''' </summary>
    <Fact>
    Public Sub LibroComprasTipoDeGasto_no_junta_el_mismo_mes_de_dos_anios()
        CotizacionDeHoy(1)
        Dim tipo As Long = Siguiente("CODTIPOGASTO", "TIPOGASTO"), alquiler As Long = Siguiente("CODTIPOGASTODET", "TIPOGASTODET")
        Ejecutar("INSERT INTO TIPOGASTO (CODTIPOGASTO, CODEMPRESA, NUMTIPOGASTO, DESTIPOGASTO) VALUES (@p0, @p1, '1', 'ADMINISTRATIVOS')", tipo, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, CODTIPOGASTO, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, @p2, '1', 'ALQUILERES')", alquiler, e.Codigo, tipo)
        Dim proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'INMOBILIARIA', 'SUR', '80000001-1')", proveedor, e.Codigo)
        For Each c In {New With {.Fecha = #3/5/2023#, .Base = 1000000D, .Iva = 100000D}, New With {.Fecha = #3/5/2024#, .Base = 500000D, .Iva = 50000D}}
            Dim cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
            Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODTIPOGASTODET, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ACCION, IMPORTEBASEIMPO, IMPORTEIVA, IMPORTEEXENTA) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p0, @p7, 1, 1, 0, @p8, @p9, 0)",
                     cc, e.Codigo, e.Sucursal, e.Centro, proveedor, alquiler, e.Moneda, c.Fecha, c.Base, c.Iva)
        Next

        Dim filas() As DataRow = Mostrar(Of Contabilidad.RangoLibroCompras)("01/03/2023", "31/03/2024", "Libro de Compras - Tipo de Gasto")

        ' The banners, then taxed, VAT and total of each voucher and each month's summary, in order.
        Assert.Equal({"*** RESUMEN MES DE MARZO 2023***", "*** RESUMEN MES DE MARZO 2024***"},
                     filas.Where(Function(r) CStr(If(IsDBNull(r("Campo10")), "", r("Campo10"))).StartsWith("***")).Select(Function(r) CStr(r("Campo10"))).ToArray())
        Dim importes = filas.Where(Function(r) Not IsDBNull(r("Numero4"))).Select(Function(r) String.Join(" ", Dec(r("Numero1")).ToString("0"), Dec(r("Numero2")).ToString("0"), Dec(r("Numero4")).ToString("0")))
        Assert.Equal({"1000000 100000 1100000", "1000000 100000 1100000", "500000 50000 550000", "500000 50000 550000"}, importes.ToArray())
    End Sub

    ''' <summary>The purchase book by expense type of TalnoTec's Informes with no factor given shows the amounts as they are.</summary>
    <Fact>
    Public Sub LibroComprasTipoDeGasto_sin_factor_muestra_los_importes()
        Dim tipo As Long = Siguiente("CODTIPOGASTO", "TIPOGASTO"), alquiler As Long = Siguiente("CODTIPOGASTODET", "TIPOGASTODET"), proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO TIPOGASTO (CODTIPOGASTO, CODEMPRESA, NUMTIPOGASTO, DESTIPOGASTO) VALUES (@p0, @p1, '1', 'ADMINISTRATIVOS')", tipo, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, CODTIPOGASTO, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, @p2, '1', 'ALQUILERES')", alquiler, e.Codigo, tipo)
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'INMOBILIARIA', 'SUR', '80000001-1')", proveedor, e.Codigo)
        Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODTIPOGASTODET, CODMONEDA, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ACCION, IMPORTEBASEIMPO, IMPORTEIVA, IMPORTEEXENTA) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, @p0, @p7, 1, 1, 0, 1000000, 100000, 0)",
                 Siguiente("CODCONCOMPRA", "CONCOMPRAS"), e.Codigo, e.Sucursal, e.Centro, proveedor, alquiler, e.Moneda, #3/5/2024#)
        Dim esquema As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LibrosIvaTests).Assembly.Location), "DsBalance.xsd")
        Dim ds As DataSet
        Using m As New Mensajes
            ds = New TalnoTec.Informes().InfLibroCompra2(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/03/2024", "31/03/2024", 0, "", "", True, 1, False, 0, 0, 0, 0, "14")
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using

        ' Taxed, VAT and total of the voucher and of the month's summary.
        Assert.Equal({"1000000 100000 1100000", "1000000 100000 1100000"}, ds.Tables("Detalle").Rows.Cast(Of DataRow).Where(Function(r) Not IsDBNull(r("Numero4"))).Select(
                     Function(r) String.Join(" ", Dec(r("Numero1")).ToString("0"), Dec(r("Numero2")).ToString("0"), Dec(r("Numero4")).ToString("0"))).ToArray())
    End Sub

    ''' <summary>Saves the supplier DISTRIBUIDORA SA and the expense type MERCADERIAS of the type COMPRAS; gives back their codes.</summary>
    Private Sub ProveedorYGastoMercaderias(ByRef proveedor As Long, ByRef gasto As Long)
        proveedor = Siguiente("CODPROVEEDOR", "PROVEEDOR") : gasto = Siguiente("CODTIPOGASTODET", "TIPOGASTODET")
        Dim tipo As Long = Siguiente("CODTIPOGASTO", "TIPOGASTO")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'DISTRIBUIDORA', 'SA', '80099999-2')", proveedor, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTO (CODTIPOGASTO, CODEMPRESA, NUMTIPOGASTO, DESTIPOGASTO) VALUES (@p0, @p1, '1', 'COMPRAS')", tipo, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, CODTIPOGASTO, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, @p2, '1', 'MERCADERIAS')", gasto, e.Codigo, tipo)
    End Sub

    ''' <summary>TalnoTec's purchase book with VAT of March 2024 with the given factor; fails when it shows a message.</summary>
    Private Function LibroCompra2MIVADeMarzo(ByVal factor As Integer) As DataSet
        Dim esquema As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LibrosIvaTests).Assembly.Location), "DsBalance.xsd")
        Using m As New Mensajes
            Dim ds As DataSet = New TalnoTec.Informes().InfLibroCompra2MIVA(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/03/2024", "31/03/2024", 0, "", "", True, 1, False, 0, 0, 0, 0, "14", 0, factor)
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
            Return ds
        End Using
    End Function

    ''' <summary>The purchase book with VAT of TalnoTec's Informes with no factor given: 100000 at 10%.</summary>
    <Fact>
    Public Sub LibroComprasConIva_sin_factor_muestra_los_importes()
        Dim proveedor, gasto As Long
        ProveedorYGastoMercaderias(proveedor, gasto)
        Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, CODIVA, CODTIPOGASTODET, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p0, '002-001-0000010', @p9, 1, 1, 0, 0, 110000, 10000, 100000)",
                 Siguiente("CODCONCOMPRA", "CONCOMPRAS"), e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, e.Moneda, iva10, gasto, #3/12/2024#)
        Dim ds As DataSet = LibroCompra2MIVADeMarzo(0)

        Dim r As DataRow = ds.Tables("Detalle").Rows.Cast(Of DataRow).First(Function(f) Not IsDBNull(f("Numero4")))
        Assert.Equal({100000D, 10000D, 110000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>
    ''' The month's summary of the purchase book with VAT of TalnoTec's Informes, one expense type with a
    ''' multi-VAT voucher (10000 at 10%, 1000 at 5%) and a 10% voucher (5000): each CODIVA line shows its
    ''' own VAT at 10% and at 5%.
    ''' </summary>
    <Fact>
    Public Sub LibroComprasConIva_resume_el_iva_de_cada_tasa()
        Dim proveedor, gasto As Long
        ProveedorYGastoMercaderias(proveedor, gasto)
        For Each c In {New With {.Iva = CObj(DBNull.Value), .Base = 120000, .Impuesto = 11000}, New With {.Iva = CObj(iva10), .Base = 50000, .Impuesto = 5000}}
            Dim cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
            Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, CODIVA, CODTIPOGASTODET, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                     "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                     "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p0, @p0, @p9, 1, 1, 0, 0, @p10, @p11, @p12)",
                     cc, e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, e.Moneda, c.Iva, gasto, #3/12/2024#, c.Base + c.Impuesto, c.Impuesto, c.Base)
            If IsDBNull(c.Iva) Then
                Impuestos("CODCONCOMPRA", cc)
            Else
                Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, 55000, 5000)", Siguiente("CODMAGICIVA", "MAGICIVA"), cc, iva10)
            End If
        Next
        Dim ds As DataSet = LibroCompra2MIVADeMarzo(1)

        ' VAT 10% and VAT 5% of the summary's lines (the rows with no detail type in Campo10).
        Assert.Equal({"5000 0", "10000 1000"}, ds.Tables("Detalle").Rows.Cast(Of DataRow).Where(Function(r) IsDBNull(r("Campo10")) AndAlso Not IsDBNull(r("Numero4"))).Select(
                     Function(r) Dec(r("Numero2")).ToString("0") & " " & Dec(r("Numero7")).ToString("0")).OrderBy(Function(t) t.Length).ToArray())
    End Sub

    ''' <summary>A multi-VAT sale of March 2024 with a line of 110000 at 10% and then an exempt line of 5000 (a VAT code of 0%).</summary>
    Private Sub VentaConLineaExenta()
        Dim exenta As Long = Siguiente("CODIVA", "IVA"), cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE) VALUES (@p0, @p1, '0', 'EXENTA', 0, 1)", exenta, e.Codigo)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODCLIENTE, CODCOMPROBANTE, CODMONEDA, NUMVENTA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ANULADO, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, '001-001-0000001', @p7, 1, 1, 0, 0, 5000, 110000, 10000, 100000)",
                 cv, e.Codigo, e.Sucursal, e.Centro, CrearCliente(), comprobante, e.Moneda, #3/5/2024#)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONVENTAS, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, 110000, 10000)", Siguiente("CODMAGICIVA", "MAGICIVA"), cv, iva10)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONVENTAS, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, 5000, 0)", Siguiente("CODMAGICIVA", "MAGICIVA"), cv, exenta)
    End Sub

    ''' <summary>The Libro de Ventas MIVA takes the taxed base of the sale's 10% line alone: 100000, and 115000 in all.</summary>
    <Fact>
    Public Sub LibroVentasMIVA_no_suma_la_base_a_la_linea_exenta()
        VentaConLineaExenta()

        Dim r As DataRow = Mostrar(Of Contabilidad.RangoLibroVentas)("01/03/2024", "31/03/2024", "Libro de Ventas MIVA").Single()

        ' Taxed, VAT 10%, exempt, total.
        Assert.Equal({100000D, 10000D, 5000D, 115000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero3")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>The same sale in the Libro de Ventas MIVA of TalnoTec's Informes, with factor 1 in the company's currency.</summary>
    <Fact>
    Public Sub LibroVentasMIVA_de_TalnoTec_no_suma_la_base_a_la_linea_exenta()
        VentaConLineaExenta()
        Dim esquema As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(LibrosIvaTests).Assembly.Location), "DsBalance.xsd")
        Dim ds As DataSet
        Using m As New Mensajes
            ds = New TalnoTec.Informes().InfLibroVentasMIVA(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", "01/03/2024", "31/03/2024", 0, True, 1, False, 0, 0, 0, 0, "14", 0, 1, CInt(e.Moneda), CInt(e.Moneda), CInt(e.Moneda))
            Application.DoEvents()
            Assert.True(m.Textos.Count = 0, String.Join(vbLf, m.Textos))
        End Using
        Dim r As DataRow = ds.Tables("Detalle").Rows.Cast(Of DataRow).Single()

        ' Taxed, VAT 10%, exempt, total.
        Assert.Equal({100000D, 10000D, 5000D, 115000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero3")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>The purchase book with VAT of TalnoTec's Informes adds up a multi-VAT voucher's two lines at 10%: 110000 and 55000 give 15000 VAT.</summary>
    <Fact>
    Public Sub LibroComprasConIva_suma_las_lineas_de_una_misma_tasa()
        Dim proveedor, gasto As Long, cc As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
        ProveedorYGastoMercaderias(proveedor, gasto)
        Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCENTRO, CODPROVEEDOR, CODCOMPROBANTE, CODMONEDA, CODTIPOGASTODET, NUMCOMPRA, NUMCOMPROBANTE, FECCOMPROBANTE, " &
                 "COTIZACION1, COTIZACION2, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p0, '002-001-0000010', @p8, 1, 1, 0, 0, 165000, 15000, 150000)",
                 cc, e.Codigo, e.Sucursal, e.Centro, proveedor, comprobante, e.Moneda, gasto, #3/12/2024#)
        For Each importe In {110000, 55000}
            Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, @p3, @p4)", Siguiente("CODMAGICIVA", "MAGICIVA"), cc, iva10, importe, importe / 11)
        Next
        Dim ds As DataSet = LibroCompra2MIVADeMarzo(1)

        Dim r As DataRow = ds.Tables("Detalle").Rows.Cast(Of DataRow).First(Function(f) Not IsDBNull(f("Numero4")))
        ' Taxed, VAT 10%, VAT 5%, total.
        Assert.Equal({150000D, 15000D, 0D, 165000D}, {Dec(r("Numero1")), Dec(r("Numero2")), Dec(r("Numero7")), Dec(r("Numero4"))})
    End Sub

    ''' <summary>The same two vouchers in the purchase control report of TalnoTec's Informes, run for March and then with no dates.</summary>
    <Fact>
    Public Sub LibroComprasControl_de_TalnoTec_repetido_sin_fechas_lista_todo()
        Dim inf As New TalnoTec.Informes
        Assert.Equal({"002-001-0000010", "002-001-0000011"}, ControlDeMarzoYSinFechas(Function(esquema, desde, hasta) inf.InfLibroCompraControl(esquema, e.Codigo, "EMPRESA", e.Sucursal, "CASA CENTRAL", desde, hasta, 0, 0, 0, 0, "", "", 0, True, 1, False, 0, 0, 0, 0, "14", 1, CInt(e.Moneda))))
    End Sub
End Class
