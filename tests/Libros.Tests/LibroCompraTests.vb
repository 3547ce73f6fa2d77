Imports System.Windows.Forms
Imports Xunit

''' <summary>Issue 9: a purchase entered in the form LibroCompra (its rows are those GeneracionLibroComprasMIvaMCuenta reads: CODIVA NULL, lines, MAGICIVA).</summary>
Public Class LibroCompraTests
    Inherits PruebaFormulario

    Private mercaderias, proveedores, ivaCredito, codComprobante, codProveedor As Long

    Public Sub New()
        mercaderias = NuevaCuenta(e, "MERCADERIAS") : proveedores = NuevaCuenta(e, "PROVEEDORES") : ivaCredito = NuevaCuenta(e, "IVA CREDITO")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, '0', 'EXENTO', 0, 0, @p2, @p2)", Siguiente("CODIVA", "IVA"), e.Codigo, ivaCredito)
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, '10', 'IVA 10%', 10, 11, @p2, @p2)", Siguiente("CODIVA", "IVA"), e.Codigo, ivaCredito)
        codComprobante = Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONCOMPRAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", codComprobante, e.Codigo)
        codProveedor = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, NUMPROVEEDOR, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'P1', 'GOMEZ', 'ANA', '800123-4')", codProveedor, e.Codigo)
        Ejecutar("INSERT INTO TIPOGASTODET (CODTIPOGASTODET, CODEMPRESA, NUMTIPOGASTODET, DESTIPOGASTODET) VALUES (@p0, @p1, '1', 'MERCADERIAS')", Siguiente("CODTIPOGASTODET", "TIPOGASTODET"), e.Codigo)
    End Sub

    ''' <summary>Adds a line: account, VAT combo index, exempt or taxed amount (with its VAT), movement (0 debit, 1 credit).</summary>
    Private Shared Sub Linea(ByVal f As Form, ByVal cuenta As Long, ByVal iva As Integer, ByVal exenta As String, ByVal gravada As String, ByVal impuesto As String, ByVal movimiento As Integer)
        Escribir(f, "TxtConta1", CStr(Valor("SELECT RTRIM(NUMPLANCUENTA) FROM PLANCUENTAS WHERE CODPLANCUENTA = @p0", cuenta)))
        Ctl(Of ComboBox)(f, "FlatComboBox2").SelectedIndex = iva
        Ctl(Of Control)(f, "TxtMoneda3").Text = exenta
        Ctl(Of Control)(f, "TxtMoneda4").Text = gravada
        Ctl(Of Control)(f, "TxtMoneda12").Text = impuesto
        Ctl(Of ComboBox)(f, "FlatComboBox1").SelectedIndex = movimiento
        If movimiento = 0 Then Escribir(f, "TextBox9", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = "COMPRA DE MERCADERIAS"
        Llamar(f, "AgregarDetalle")
    End Sub

    ''' <summary>Enters and saves a purchase of 110.000 with 10.000 VAT (goods debited, the supplier credited) for supplier P1 on voucher type 1.</summary>
    Private Function Grabar() As Form
        Dim f As Form = Abrir(Of Contabilidad.LibroCompra)()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Ctl(Of Control)(f, "Fecha1").Text = "15/03/2024"
        Escribir(f, "TextBox6", "1")
        Escribir(f, "TextBox5", "P1")
        Linea(f, mercaderias, 1, "0", "110000", "10000", 0)
        Linea(f, proveedores, 0, "110000", "0", "0", 1)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Return f
    End Function

    <Fact>
    Public Sub UnaCompraSeGrabaConSusLineasYSuIvaYSeMuestra()
        Dim f As Form = Grabar()
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim c As DataTable = Filas("SELECT CODCONCOMPRA, NUMCOMPRA, FECCOMPROBANTE, IMPORTEGRABADA, IMPORTEIVA, CODIVA, CODASIENTO, CODCOMPROBANTE, CODPROVEEDOR FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(1, c.Rows.Count)
        Assert.Equal(#3/15/2024#, CDate(c.Rows(0)("FECCOMPROBANTE")))
        Assert.Equal({codComprobante, codProveedor}, {CLng(c.Rows(0)("CODCOMPROBANTE")), CLng(c.Rows(0)("CODPROVEEDOR"))})
        ' The debit line keeps its taxed amount net of the VAT, which stands in MAGICIVA.
        Assert.Equal(100000D, CDec(Valor("SELECT IMPORTENETOGRAVADO FROM CONCOMPRASDETALLE WHERE CODCONCOMPRA = @p0 AND TIPOMOVIMIENTO = 0", c.Rows(0)(0))))
        Assert.Equal(10000D, CDec(Valor("SELECT SUM(IMPUESTO) FROM MAGICIVA WHERE CODCONCOMPRA = @p0", c.Rows(0)(0))))
        ' Found again: the form shows the saved purchase (last one after saving).
        Assert.Equal("1", Ctl(Of Label)(f, "Label1").Text)
        Assert.Empty(Dialogos)
    End Sub

    <Fact>
    Public Sub LaGeneracionDejaUnAsientoBalanceadoYLaReversionLoBorra()
        Grabar()
        Dim g As Form = Abrir(Of Contabilidad.GeneracionLibroComprasMIvaMCuenta)()
        Ctl(Of TextBox)(g, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(g, "TextBox2").Text = "31/03/2024"
        Escribir(g, "TextBox4", "31/03/2024")
        Ctl(Of TextBox)(g, "TextBox5").Text = "COMPRAS DE MARZO"
        ConDialogos(Sub() Llamar(g, "cmdGenerar_Click", g, EventArgs.Empty))
        Assert.StartsWith("Asientos Generados", Aviso(g))
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.False(IsDBNull(codAsiento))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal({100000D, 10000D, 110000D}, {CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & mercaderias)), _
            CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & ivaCredito)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & proveedores))})
        Assert.Equal(CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", "")))

        Dim r As Form = Abrir(Of Contabilidad.ReversionLibroCompraMIvaMCuenta)()
        Ctl(Of TextBox)(r, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(r, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Llamar(r, "cmdRevertir_Click", r, EventArgs.Empty))
        Assert.StartsWith("Asientos Revertidos", Aviso(r))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class
