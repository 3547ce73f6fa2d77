Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The form LibroCompra as Libro de Compras › Libro de Compras (module LibroCompraEstado)
''' and as Libro de Compras Multi IVA › Libro de Compras MIVA (module LibroCompraMIVA, frmLibroCompraMIva) opens it, and
''' each book's generation and reversal of what it saved.
''' </summary>
Public Class LibroCompraTests
    Inherits PruebaFormulario

    Private mercaderias, proveedores, ivaCredito10, ivaCredito5, ivaCompras, codComprobante, codProveedor As Long

    Public Sub New()
        mercaderias = NuevaCuenta(e, "MERCADERIAS") : proveedores = NuevaCuenta(e, "PROVEEDORES") : ivaCompras = NuevaCuenta(e, "IVA COMPRAS")
        ivaCredito10 = NuevaCuenta(e, "IVA CREDITO 10") : ivaCredito5 = NuevaCuenta(e, "IVA CREDITO 5")
        Dim ivaDebito As Long = NuevaCuenta(e, "IVA DEBITO")
        ' With the working month set, the session loads the fiscal period the form numbers, lists and checks by.
        Ejecutar("UPDATE CONPARAMETRO SET CUENTAIVADEBE = @p0, MES = 3 WHERE CODEMPRESA = @p1", ivaCompras, e.Codigo)
        Modulo.GetMethod("CargarParametrosContables", Todo).Invoke(Nothing, Nothing)
        ' The VAT combo lists the rates lowest first: index 0 exempt, 1 the 5%, 2 the 10%.
        For Each tasa As Object() In {New Object() {"0", "EXENTO", 0, 0, ivaCredito10}, New Object() {"5", "IVA 5%", 5, 21, ivaCredito5}, New Object() {"10", "IVA 10%", 10, 11, ivaCredito10}}
            Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)", _
                     Siguiente("CODIVA", "IVA"), e.Codigo, tasa(0), tasa(1), tasa(2), tasa(3), tasa(4), ivaDebito)
        Next
        codComprobante = Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONCOMPRAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", codComprobante, e.Codigo)
        codProveedor = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, NUMPROVEEDOR, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'P1', 'GOMEZ', 'ANA', '800123-4')", codProveedor, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, '1', 'MERCADERIAS')", Siguiente("CODTIPOGASTODET", "TIPOGASTODET"), e.Codigo)
    End Sub

    ''' <summary>
    ''' Adds a line: account, VAT combo index, exempt and taxed amounts, the VAT typed in its box (Nothing
    ''' leaves the box empty, as a credit line has it), movement (0 debit, 1 credit).
    ''' </summary>
    Private Shared Sub Linea(ByVal f As Form, ByVal cuenta As Long, ByVal iva As Integer, ByVal exenta As String, ByVal gravada As String, ByVal impuesto As String, ByVal movimiento As Integer)
        Escribir(f, "TxtConta1", CStr(Valor("SELECT RTRIM(NUMPLANCUENTA) FROM PLANCUENTAS WHERE CODPLANCUENTA = @p0", cuenta)))
        Ctl(Of ComboBox)(f, "FlatComboBox2").SelectedIndex = iva
        Ctl(Of Control)(f, "TxtMoneda3").Text = exenta
        Ctl(Of Control)(f, "TxtMoneda4").Text = gravada
        If impuesto IsNot Nothing Then Ctl(Of Control)(f, "TxtMoneda12").Text = impuesto
        Ctl(Of ComboBox)(f, "FlatComboBox1").SelectedIndex = movimiento
        If movimiento = 0 Then Escribir(f, "TextBox9", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = "COMPRA DE MERCADERIAS"
        Llamar(f, "AgregarDetalle")
    End Sub

    ''' <summary>Opens the form as the menu entry of the module does, and starts a purchase of supplier P1 on voucher type 1 dated 15/03/2024.</summary>
    Private Function Nueva(Of T As {Form, New})(ByVal modulo As String) As Form
        Global_("ModuloCodigo", modulo)
        Dim f As Form = Abrir(Of T)()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Ctl(Of Control)(f, "Fecha1").Text = "15/03/2024"
        Escribir(f, "TextBox6", "1")
        Escribir(f, "TextBox5", "P1")
        Ctl(Of TextBox)(f, "TextBox7").Text = "001-001-0000123"
        Ctl(Of TextBox)(f, "TextBox8").Text = "12345678"
        Return f
    End Function

    ''' <summary>Fills a generation form for March and clicks Generar (answering Yes); returns its notice.</summary>
    Private Function Generar(Of T As {Form, New})() As String
        Dim g As Form = Abrir(Of T)()
        Ctl(Of TextBox)(g, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(g, "TextBox2").Text = "31/03/2024"
        Escribir(g, "TextBox4", "31/03/2024")
        Ctl(Of TextBox)(g, "TextBox5").Text = "COMPRAS DE MARZO"
        ConDialogos(Sub() Llamar(g, "cmdGenerar_Click", g, EventArgs.Empty))
        Return Aviso(g)
    End Function

    ''' <summary>Fills a reversal form for March and clicks Revertir (answering Yes); returns its notice.</summary>
    Private Function Revertir(Of T As {Form, New})() As String
        Dim r As Form = Abrir(Of T)()
        Ctl(Of TextBox)(r, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(r, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Llamar(r, "cmdRevertir_Click", r, EventArgs.Empty))
        Return Aviso(r)
    End Function

    ''' <summary>The lines of the entry a purchase was posted to, as account → debit and account → credit.</summary>
    Private Shared Function Lineas(ByVal codAsiento As Object) As DataTable
        Return Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
    End Function

    <Fact>
    Public Sub UnaCompraDelLibroDeComprasSeGrabaSeModificaSeGeneraYSeRevierte()
        Dim f As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, proveedores, 0, "110000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim c As DataRow = Filas("SELECT CODCONCOMPRA, CODIVA, CUENTAD, CUENTAH, RTRIM(NUMCOMPROBANTE) AS NUMCOMPROBANTE, RTRIM(NROTIMBRADO) AS NROTIMBRADO FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
        Assert.False(IsDBNull(c("CODIVA")))
        Assert.Equal({mercaderias, proveedores}, {CLng(c("CUENTAD")), CLng(c("CUENTAH"))})
        Assert.Equal({"001-001-0000123", "12345678"}, {CStr(c("NUMCOMPROBANTE")), CStr(c("NROTIMBRADO"))})

        ' Shown again (the last purchase after saving) with its lines, then changed: one more line of each side.
        Assert.Equal({"001-001-0000123", "12345678", "P1"}, {Ctl(Of TextBox)(f, "TextBox7").Text, Ctl(Of TextBox)(f, "TextBox8").Text, Ctl(Of TextBox)(f, "TextBox5").Text})
        Ctl(Of Button)(f, "cmdModificar").PerformClick()
        Linea(f, mercaderias, 2, "0", "55000", "5000", 0)
        Linea(f, proveedores, 0, "55000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal({165000D, 15000D}, {CDec(Valor("SELECT IMPORTEGRABADA FROM CONCOMPRAS WHERE CODCONCOMPRA = @p0", c(0))), CDec(Valor("SELECT IMPORTEIVA FROM CONCOMPRAS WHERE CODCONCOMPRA = @p0", c(0)))})

        Assert.StartsWith("Asientos Generados", Generar(Of Contabilidad.GeneracionLibroCompras)())
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODCONCOMPRA = @p0", c(0))
        Dim l As DataTable = Lineas(codAsiento)
        Assert.Equal({150000D, 15000D, 165000D}, {CDec(l.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & mercaderias)), _
            CDec(l.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & ivaCompras)), CDec(l.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & proveedores))})
        Assert.Equal(CDec(l.Compute("SUM(IMPORTED)", "")), CDec(l.Compute("SUM(IMPORTEH)", "")))

        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroCompra)())
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODCONCOMPRA = @p0", c(0))))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>
    ''' A line picked in the grid comes back into the line's boxes and, changed, is changed in its place:
    ''' the purchase is saved with its two lines, the credit one with its new amount.
    ''' </summary>
    <Fact>
    Public Sub UnaLineaElegidaEnLaGrillaSeCorrigeEnSuLugar()
        Dim f As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, proveedores, 0, "100000", "0", Nothing, 1)
        Dim grilla As DataGrid = Ctl(Of DataGrid)(f, "dgDetalle")
        Dim celda As Drawing.Rectangle = grilla.GetCellBounds(1, 0)
        Llamar(f, "dgDetalle_MouseUp", grilla, New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0))
        Assert.Equal("100.000", Ctl(Of Control)(f, "TxtMoneda3").Text)
        Ctl(Of Control)(f, "TxtMoneda3").Text = "110000"
        Llamar(f, "AgregarDetalle")
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim l As DataTable = Filas("SELECT D.TIPOMOVIMIENTO, D.IMPORTEEXENTO FROM CONCOMPRASDETALLE D INNER JOIN CONCOMPRAS C ON C.CODCONCOMPRA = D.CODCONCOMPRA WHERE C.CODEMPRESA = @p0 ORDER BY D.CONLINEA", e.Codigo)
        Assert.Equal(2, l.Rows.Count)
        Assert.Equal(110000D, CDec(l.Rows(1)("IMPORTEEXENTO")))
    End Sub

    ''' <summary>
    ''' Cancelling a modification shows the purchase again as it is stored: the changed voucher number
    ''' and the added line are gone.
    ''' </summary>
    <Fact>
    Public Sub CancelarUnaModificacionMuestraLaCompraGrabada()
        Dim f As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, proveedores, 0, "110000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Ctl(Of Button)(f, "cmdModificar").PerformClick()
        Ctl(Of TextBox)(f, "TextBox7").Text = "001-001-0000999"
        Linea(f, mercaderias, 2, "0", "55000", "5000", 0)
        Ctl(Of Button)(f, "cmdCancelar").PerformClick()
        Assert.Equal("001-001-0000123", Ctl(Of TextBox)(f, "TextBox7").Text)
        Assert.Equal(2, CType(GetType(Contabilidad.LibroCompra).GetField("dtDetalle", Todo).GetValue(f), DataTable).Rows.Count)
    End Sub

    ''' <summary>The Detalle rows of a report of March from its form opened with the menu's caption, in the currency given (factor: its rate of the day).</summary>
    Private Function Informe(Of T As {Form, New})(ByVal titulo As String, Optional ByVal moneda As String = "1") As DataRow()
        Dim r As New T With {.Text = titulo}
        Abiertos.Add(r) : r.Show() : Application.DoEvents()
        Escribir(r, "TextBoxMon", moneda)
        Ctl(Of TextBox)(r, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(r, "TextBox2").Text = "31/03/2024"
        If titulo = "Libro Mayor Compendio" Then
            ' The account range that this book asks for.
            Ctl(Of TextBox)(r, "TextBox9").Text = "1"
            Ctl(Of TextBox)(r, "TextBox10").Text = "9"
        End If
        ConDialogos(Sub() Ctl(Of Button)(r, "cmdRango").PerformClick())
        Return Reporte().Tables(1).Rows.Cast(Of DataRow).ToArray()
    End Function

    ''' <summary>
    ''' Libro de Compras (IVA) and Libro Compras MultiIVA show a purchase of 150000 + 15000 at 10% and a Multi IVA
    ''' purchase of 100000 + 10000 at 10% and 50000 + 2500 at 5% as entered; a purchase of US$ 100 + 10 at 10% (rate 7000) shows
    ''' in guaraníes converted and in Libro Compras MultiIVA in US$ as entered. Libro Mayor Compendio totals each
    ''' purchase with its VAT once.
    ''' </summary>
    <Fact>
    Public Sub LosInformesDeComprasMuestranLoIngresado()
        Ejecutar("UPDATE CONFIGURACION SET MONEDA1 = '1', MONEDA2 = '1' WHERE CODEMPRESA = @p0", e.Codigo)
        Ejecutar("UPDATE IVA SET COHEFICIENTE = 1 + PORCENTAJEIVA / 100 WHERE CODEMPRESA = @p0", e.Codigo)
        Ejecutar("UPDATE TIPOCOMPROBANTE SET OTROS = 0 WHERE CODEMPRESA = @p0", e.Codigo)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, CODUSUARIO, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, @p2, 1, 1, @p3)", e.Codigo, e.Moneda, e.Usuario, Today)
        Modulo.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
        Dim f As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Linea(f, mercaderias, 2, "0", "165000", "15000", 0)
        Linea(f, proveedores, 0, "165000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Dim g As Form = Nueva(Of Contabilidad.frmLibroCompraMIva)("LibroCompraMIVA")
        Linea(g, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(g, mercaderias, 1, "0", "52500", "2500", 0)
        Linea(g, proveedores, 0, "162500", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(g, "cmdGrabar").PerformClick())
        Dim dolar As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '2', 'DOLARES', 'US$', 1, 2)", dolar, e.Codigo)
        For Each dia As Date In {Today, #3/15/2024#}
            Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, CODUSUARIO, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, @p2, 7000, 7000, @p3)", e.Codigo, dolar, e.Usuario, dia)
        Next
        Dim h As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Ctl(Of TextBox)(h, "TextBox7").Text = "001-001-0000124"
        Escribir(h, "TextBox2", "2")
        Linea(h, mercaderias, 2, "0", "110", "10", 0)
        Linea(h, proveedores, 0, "110", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(h, "cmdGrabar").PerformClick())

        ' Libro de Compras (IVA): total, taxed 10%, VAT 10%, taxed 5%, VAT 5% (rows of one day in any order).
        Dim iva = Informe(Of Contabilidad.RangoLibroComprasIva)("Libro de Compras").Select(Function(r) String.Join(" ", {"Numero1", "Numero2", "Numero7", "Numero3", "Numero4"}.Select(Function(c) CDec(r(c)).ToString("0")))).OrderBy(Function(x) x).ToArray()
        Assert.Equal({"162500 100000 10000 50000 2500", "165000 150000 15000 0 0", "770000 700000 70000 0 0"}, iva)
        ' Libro Compras MultiIVA: taxed, VAT 10%, VAT 5%, total.
        Dim miva = Informe(Of Contabilidad.RangoLibroCompras)("Libro de Compras MIVA").Select(Function(r) String.Join(" ", {"Numero1", "Numero2", "Numero7", "Numero4"}.Select(Function(c) CDec(r(c)).ToString("0")))).OrderBy(Function(x) x).ToArray()
        Assert.Equal({"150000 10000 2500 162500", "150000 15000 0 165000", "700000 70000 0 770000"}, miva)
        Dim usd As DataRow = Informe(Of Contabilidad.RangoLibroCompras)("Libro de Compras MIVA", "2").Single(Function(r) CStr(r("Campo2")).Trim = "001-001-0000124")
        Assert.Equal("100 10 0 110", String.Join(" ", {"Numero1", "Numero2", "Numero7", "Numero4"}.Select(Function(c) CDec(usd(c)).ToString("0"))))
        Dim compendio = Informe(Of Contabilidad.RangoLibroCompras)("Libro Mayor Compendio").Select(Function(r) CDec(r("Numero5")).ToString("0")).OrderBy(Function(x) x).ToArray()
        Assert.Equal({"162500", "165000", "770000"}, compendio)
    End Sub

    ''' <summary>
    ''' Sub Diario Libro de Compras shows the VAT line of a purchase of the Libro de Compras on the account that
    ''' the generation debits the VAT to (CUENTAIVADEBE): 100000 + 10000 at 10%, by voucher date.
    ''' </summary>
    <Fact>
    Public Sub SubDiarioDeComprasMuestraLaCuentaDelIva()
        Ejecutar("UPDATE CONFIGURACION SET MONEDA1 = '1', MONEDA2 = '1' WHERE CODEMPRESA = @p0", e.Codigo)
        Modulo.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
        Dim f As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, proveedores, 0, "110000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Dim r As New Contabilidad.RangoSubDiarioCompra With {.Text = "Rango SubDiario Compra Multicuenta"}
        Abiertos.Add(r) : r.Show() : Application.DoEvents()
        Ctl(Of CheckedListBox)(r, "CheckedListBox1").SetSelected(1, True)
        Ctl(Of TextBox)(r, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(r, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Ctl(Of Button)(r, "cmdRango").PerformClick())
        ' Account, debit and credit of each line.
        Dim lineas = Reporte().Tables(1).Rows.Cast(Of DataRow).Select(Function(l) String.Join(" ", ("" & l("Codigo")).Trim, CDec(l("Debito")).ToString("0"), CDec(l("Haber")).ToString("0"))).ToArray()
        Assert.Equal({mercaderias & " 100000 0", ivaCompras & " 10000 0", proveedores & " 0 110000"}, lineas)
    End Sub

    ''' <summary>Escape in a box closes LibroCompra, which closes itself on the key first, and the program goes on.</summary>
    <Fact>
    Public Sub EscapeCierraElLibroDeCompras()
        Global_("ModuloCodigo", "LibroCompraEstado")
        Dim f As Form = Abrir(Of Contabilidad.LibroCompra)()
        Dim caja As Control = Ctl(Of Control)(f, "TextBox9")
        Dim tecla() As Object = {Message.Create(caja.Handle, &H102, New IntPtr(27), IntPtr.Zero)}
        GetType(Control).GetMethod("ProcessKeyMessage", Todo).Invoke(caja, tecla)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub UnaCompraMultiIvaSeGrabaSeModificaSeGeneraYSeRevierte()
        Dim f As Form = Nueva(Of Contabilidad.frmLibroCompraMIva)("LibroCompraMIVA")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, proveedores, 0, "110000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Dim cod As Object = Valor("SELECT CODCONCOMPRA FROM CONCOMPRAS WHERE CODEMPRESA = @p0 AND CODIVA IS NULL", e.Codigo)
        Assert.False(IsDBNull(cod))

        ' Changed: a second rate on the same purchase.
        Ctl(Of Button)(f, "cmdModificar").PerformClick()
        Linea(f, mercaderias, 1, "0", "52500", "2500", 0)
        Linea(f, proveedores, 0, "52500", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Assert.Equal("Registro Modificado", Aviso(f))

        Assert.StartsWith("Asientos Generados", Generar(Of Contabilidad.GeneracionLibroComprasMIVA)())
        Dim l As DataTable = Lineas(Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODCONCOMPRA = @p0", cod))
        Assert.Equal({150000D, 10000D, 2500D, 162500D}, {CDec(l.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & mercaderias)), CDec(l.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & ivaCredito10)), _
            CDec(l.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & ivaCredito5)), CDec(l.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & proveedores))})
        Assert.Equal(CDec(l.Compute("SUM(IMPORTED)", "")), CDec(l.Compute("SUM(IMPORTEH)", "")))

        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroCompraMIVA)())
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODCONCOMPRA = @p0", cod)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>
    ''' With every grouping option off, Libro de Compras MIVA posts the month's purchases into one balanced entry,
    ''' and a second run of the same form posts a purchase entered since into its own balanced entry.
    ''' </summary>
    <Fact>
    Public Sub SinAgruparCadaGeneracionDelFormularioAsientaLasComprasEnUnAsiento()
        Dim f As Form = Nueva(Of Contabilidad.frmLibroCompraMIva)("LibroCompraMIVA")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, mercaderias, 1, "0", "52500", "2500", 0)
        Linea(f, proveedores, 0, "162500", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Dim g As Form = Abrir(Of Contabilidad.GeneracionLibroComprasMIVA)()
        For Each opcion As String In {"agruparCC", "agruparTC", "agruparM", "agruparFC"}
            Ctl(Of CheckBox)(g, opcion).Checked = False
        Next
        Ctl(Of TextBox)(g, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(g, "TextBox2").Text = "31/03/2024"
        Escribir(g, "TextBox4", "31/03/2024")
        Ctl(Of TextBox)(g, "TextBox5").Text = "COMPRAS DE MARZO"
        ConDialogos(Sub() Llamar(g, "cmdGenerar_Click", g, EventArgs.Empty))
        Assert.StartsWith("Asientos Generados", Aviso(g))
        Assert.Equal({162500D, 162500D}, Totales("001-001-0000123"))

        Dim h As Form = Nueva(Of Contabilidad.frmLibroCompraMIva)("LibroCompraMIVA")
        Ctl(Of TextBox)(h, "TextBox7").Text = "001-001-0000124"
        Linea(h, mercaderias, 2, "0", "22000", "2000", 0)
        Linea(h, proveedores, 0, "22000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(h, "cmdGrabar").PerformClick())
        ConDialogos(Sub() Llamar(g, "cmdGenerar_Click", g, EventArgs.Empty))
        Assert.StartsWith("Asientos Generados", Aviso(g))
        Assert.Equal({22000D, 22000D}, Totales("001-001-0000124"))
        Assert.NotEqual(Asiento("001-001-0000123"), Asiento("001-001-0000124"))
    End Sub

    ''' <summary>
    ''' When a later entry of Libro de Compras MIVA can't be saved (the two purchases of the second voucher type
    ''' total 10.000.000.000.000 net, past the amount columns), the entry saved before it is undone: no entry
    ''' stays, no purchase stays posted, and the form reports the error.
    ''' </summary>
    <Fact>
    Public Sub UnAsientoQueNoSeGrabaDeshaceLosAsientosGrabadosAntes()
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONCOMPRAS) VALUES (@p0, @p1, '2', 'DESPACHO', 1)", Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"), e.Codigo)
        For Each compra As String() In {New String() {"1", "001-001-0000123", "110000", "10000"}, New String() {"2", "001-001-0000124", "5500000000000", "500000000000"}, New String() {"2", "001-001-0000125", "5500000000000", "500000000000"}}
            Dim f As Form = Nueva(Of Contabilidad.frmLibroCompraMIva)("LibroCompraMIVA")
            Escribir(f, "TextBox6", compra(0))
            Ctl(Of TextBox)(f, "TextBox7").Text = compra(1)
            Linea(f, mercaderias, 2, "0", compra(2), compra(3), 0)
            Linea(f, proveedores, 0, compra(2), "0", Nothing, 1)
            ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Next
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM CONCOMPRAS WHERE CODEMPRESA = @p0 AND CODIVA IS NULL", e.Codigo)))
        Assert.Equal("Ha ocurrido un Error al Generar los Asientos", Generar(Of Contabilidad.GeneracionLibroComprasMIVA)())
        Assert.True(IsDBNull(Asiento("001-001-0000123")))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>The entry a purchase (by its voucher number) is posted to; DBNull while it is not.</summary>
    Private Function Asiento(ByVal comprobante As String) As Object
        Return Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODEMPRESA = @p0 AND NUMCOMPROBANTE = @p1", e.Codigo, comprobante)
    End Function

    ''' <summary>Debit and credit totals of a purchase's entry.</summary>
    Private Function Totales(ByVal comprobante As String) As Decimal()
        Dim l As DataTable = Lineas(Asiento(comprobante))
        Return {CDec(l.Compute("SUM(IMPORTED)", "")), CDec(l.Compute("SUM(IMPORTEH)", ""))}
    End Function

    <Fact>
    Public Sub CadaLibroListaGeneraYRevierteSoloSusCompras()
        Dim f As Form = Nueva(Of Contabilidad.frmLibroCompraMIva)("LibroCompraMIVA")
        Linea(f, mercaderias, 2, "0", "110000", "10000", 0)
        Linea(f, mercaderias, 1, "0", "52500", "2500", 0)
        Linea(f, proveedores, 0, "162500", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Dim g As Form = Nueva(Of Contabilidad.LibroCompra)("LibroCompraEstado")
        Ctl(Of TextBox)(g, "TextBox7").Text = "001-001-0000124"
        Linea(g, mercaderias, 2, "0", "22000", "2000", 0)
        Linea(g, proveedores, 0, "22000", "0", Nothing, 1)
        ConDialogos(Sub() Ctl(Of Button)(g, "cmdGrabar").PerformClick())
        ' A multi-account purchase of 50.000 + 10% VAT in its own book.
        Dim m As Form = Abrir(Of Contabilidad.frmLibroCompraMultiCuentas)()
        Ctl(Of Button)(m, "cmdNuevo").PerformClick()
        For Each caja As String() In {New String() {"TextBox2", "1"}, New String() {"TextBox4", "P1"}, New String() {"TextBox7", "1"}, New String() {"TextBox17", "1"}}
            Escribir(m, caja(0), caja(1))
        Next
        Ctl(Of TextBox)(m, "TextBox3").Text = "001-001-0000200"
        Ctl(Of TextBox)(m, "TextBox6").Text = "15/03/2024"
        ComprasTests.Linea(m, "dgCuentas", "Cuenta", {"Cuenta", CStr(mercaderias), "CodTipoMovimiento", "Debe", "Grabado", "50000"})
        ComprasTests.Linea(m, "dgCuentas", "Cuenta", {"Cuenta", CStr(proveedores), "CodTipoMovimiento", "Haber", "Grabado", "55000"})
        ComprasTests.Linea(m, "dgIva", "NumIVA", {"NumIVA", "10", "Importe", "55000", "Impuesto", "5000"})
        Ctl(Of Button)(m, "cmdGrabar").PerformClick()
        Assert.StartsWith("Registro guardado correctamente", Aviso(m))

        ' Each form lists its own book's purchases only: the first of the multi-account book and the
        ' last of the Multi IVA book (shown again with its lines as entered) are their own.
        Ctl(Of Button)(m, "cmdPrimero").PerformClick()
        Assert.Equal("001-001-0000200", Ctl(Of TextBox)(m, "TextBox3").Text)
        Global_("ModuloCodigo", "LibroCompraMIVA")
        f = Abrir(Of Contabilidad.frmLibroCompraMIva)()
        Ctl(Of Button)(f, "cmdUltimo").PerformClick()
        Assert.Equal({"001-001-0000123", "162.500", "162.500"}, {Ctl(Of TextBox)(f, "TextBox7").Text, Ctl(Of Control)(f, "TxtMoneda9").Text, Ctl(Of Control)(f, "TxtMoneda10").Text})
        Assert.Equal(3, CType(GetType(Contabilidad.LibroCompra).GetField("dtDetalle", Todo).GetValue(f), DataTable).Rows.Count)

        ' Each generation posts its own book's purchase into a balanced entry, and each reversal removes that entry only.
        Assert.StartsWith("Asientos Generados", Generar(Of Contabilidad.GeneracionLibroComprasMIVA)())
        Assert.Equal({162500D, 162500D}, Totales("001-001-0000123"))
        Assert.True(IsDBNull(Asiento("001-001-0000124")) AndAlso IsDBNull(Asiento("001-001-0000200")))
        Assert.StartsWith("Asientos Generados", Generar(Of Contabilidad.GeneracionLibroComprasMIvaMCuenta)())
        Assert.Equal({55000D, 55000D}, Totales("001-001-0000200"))
        Assert.NotEqual(Asiento("001-001-0000123"), Asiento("001-001-0000200"))
        Assert.StartsWith("Asientos Generados", Generar(Of Contabilidad.GeneracionLibroCompras)())
        Assert.Equal({22000D, 22000D}, Totales("001-001-0000124"))

        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroCompraMIVA)())
        Assert.True(IsDBNull(Asiento("001-001-0000123")))
        Assert.False(IsDBNull(Asiento("001-001-0000200")) OrElse IsDBNull(Asiento("001-001-0000124")))
        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroCompraMIvaMCuenta)())
        Assert.True(IsDBNull(Asiento("001-001-0000200")))
        Assert.False(IsDBNull(Asiento("001-001-0000124")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class
