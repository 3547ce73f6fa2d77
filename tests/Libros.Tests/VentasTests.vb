Imports System.Windows.Forms
Imports Xunit

''' <summary>The single-VAT sales book, its journal entries and their reversal, and the check of unbalanced sales entries, through the forms.</summary>
Public Class VentasTests
    Inherits PruebaFormulario

    Private clientes, ventas, ivaDebito, codCliente, codIva As Long

    Public Sub New()
        clientes = NuevaCuenta(e, "CLIENTES") : ventas = NuevaCuenta(e, "VENTAS") : ivaDebito = NuevaCuenta(e, "IVA DEBITO")
        Ejecutar("UPDATE CONPARAMETRO SET CUENTAIVAHABER = @p0 WHERE CODEMPRESA = @p1", ivaDebito, e.Codigo)
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONVENTAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"), e.Codigo)
        codCliente = Siguiente("CODCLIENTE", "CLIENTES")
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'C1', 'PEREZ', 'LUIS', '900456-7')", codCliente, e.Codigo)
        codIva = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE) VALUES (@p0, @p1, '10', 'IVA 10%', 10, 1.1)", codIva, e.Codigo)
    End Sub

    ''' <summary>Enters a sale of 110.000 taxed at 10% (customers debited, sales credited) in LibroVenta, in the currency numbered moneda, and saves it; returns the form.</summary>
    Private Function CargarVenta(ByVal fecha As String, Optional ByVal moneda As String = "1") As Form
        Dim f As Form = Abrir(Of Contabilidad.LibroVenta)()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = "001-001-0000001"
        Escribir(f, "TextBox4", "C1")
        Ctl(Of TextBox)(f, "TextBox6").Text = fecha
        Escribir(f, "TextBox7", moneda)
        Escribir(f, "TextBox17", "1")
        Escribir(f, "TextBox9", "10")
        Escribir(f, "TextBox12", CStr(clientes))
        Escribir(f, "TextBox13", CStr(ventas))
        Escribir(f, "TextBox22", "110000")
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub UnaVentaSeGrabaConSuBaseYSuIva()
        Dim f As Form = CargarVenta("15/03/2024")
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim c As DataTable = Filas("SELECT CODCLIENTE, CODIVA, CUENTAD, CUENTAH, CUENTAI, FECCOMPROBANTE, IMPORTEGRABADA, IMPORTEBASEIMPO, IMPORTEIVA, ACCION, CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(1, c.Rows.Count)
        Dim r As DataRow = c.Rows(0)
        Assert.Equal({codCliente, codIva, clientes, ventas, ivaDebito}, {CLng(r("CODCLIENTE")), CLng(r("CODIVA")), CLng(r("CUENTAD")), CLng(r("CUENTAH")), CLng(r("CUENTAI"))})
        Assert.Equal(#3/15/2024#, CDate(r("FECCOMPROBANTE")))
        Assert.Equal({110000D, 100000D, 10000D}, {CDec(r("IMPORTEGRABADA")), CDec(r("IMPORTEBASEIMPO")), CDec(r("IMPORTEIVA"))})
        Assert.True(CInt(r("ACCION")) = 0 AndAlso IsDBNull(r("CODASIENTO")))
        Assert.Equal("PEREZ, LUIS", Ctl(Of Label)(f, "lblTextBox4").Text)
        Assert.Equal({"" & codIva, "110000", "10000"}, LineaDeIva(f))
    End Sub

    ''' <summary>A sale of US$ 110.000 at 7.300 saved in LibroVenta is in the Libro de Ventas Hechauka in guaraníes with its total.</summary>
    <Fact>
    Public Sub ElLibroDeVentasHechaukaMuestraLaVentaEnDolares()
        Ejecutar("UPDATE CONFIGURACION SET MONEDA1 = '1', MONEDA2 = '1' WHERE CODEMPRESA = @p0", e.Codigo)
        Modulo.GetMethod("CargarConfiguraciones", Todo).Invoke(Nothing, Nothing)
        Dim dolar As Long = Siguiente("CODMONEDA", "MONEDA")
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '2', 'DOLARES', 'US$', 0, 2)", dolar, e.Codigo)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, 7300, 7300, @p2)", e.Codigo, dolar, #3/15/2024#)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, 1, 1, @p2)", e.Codigo, e.Moneda, Today)
        CargarVenta("15/03/2024", "2")
        Dim r As New Contabilidad.RangoLibroVentasIvaCOPIA With {.Text = "Libro de Ventas"}
        Abiertos.Add(r) : r.Show() : Application.DoEvents()
        Escribir(r, "TextBoxMon", "1")
        Ctl(Of TextBox)(r, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(r, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Ctl(Of Button)(r, "cmdRango").PerformClick())
        Assert.Empty(Dialogos)
        Assert.Equal(803000000D, CDec(Reporte().Tables(1).Rows.Cast(Of DataRow).Single()("Numero1")))
    End Sub

    ''' <summary>The VAT lines (MAGICIVA) of the sale the form shows, as code, IMPORTE and IMPUESTO in a row.</summary>
    Private Function LineaDeIva(ByVal f As Form) As String()
        Return Filas("SELECT CODIVA, IMPORTE, IMPUESTO FROM MAGICIVA WHERE CODCONVENTAS = @p0", CLng(Ctl(Of TextBox)(f, "TextBox1").Text)) _
            .Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray.Select(Function(x) CDec(x).ToString("0"))).ToArray()
    End Function

    <Fact>
    Public Sub LaLineaDeIvaSigueALaVentaModificadaYEliminada()
        Dim f As Form = CargarVenta("15/03/2024")
        Ctl(Of Button)(f, "cmdModificar").PerformClick()
        Escribir(f, "TextBox22", "220000")
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Assert.Equal("Registro Modificado", Aviso(f))
        Assert.Equal({"" & codIva, "220000", "20000"}, LineaDeIva(f))
        Dim codigo As Long = CLng(Ctl(Of TextBox)(f, "TextBox1").Text)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdEliminar").PerformClick())
        Assert.Equal("Registro Eliminado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM MAGICIVA WHERE CODCONVENTAS = @p0", codigo)))
    End Sub

    Private Function Generar(ByVal desde As String, ByVal hasta As String) As String
        Return GenerarAsientos(Of Contabilidad.GeneracionLibroVentas)(desde, hasta)
    End Function

    <Fact>
    Public Sub LaGeneracionDejaUnAsientoBalanceadoYMarcaLaVenta()
        CargarVenta("15/03/2024")
        Assert.StartsWith("Asientos Generados", Generar("01/03/2024", "31/03/2024"))
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.False(IsDBNull(codAsiento))
        Assert.Equal(#3/31/2024#, CDate(Valor("SELECT FECHAASIENTO FROM ASIENTOS WHERE CODASIENTO = @p0", codAsiento)))
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTED)", "")))
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTEH)", "")))
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & clientes)))
        Assert.Equal(10000D, CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito)))
        Assert.Equal(100000D, CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ventas)))
    End Sub

    <Fact>
    Public Sub LaGeneracionDeUnRangoSinVentasNoGeneraNada()
        CargarVenta("15/03/2024")
        Assert.Equal("No hay Asientos para Generar", Generar("01/04/2024", "30/04/2024"))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>Grouped by cost centre, two sales of one centre and one of another give one entry per centre, each in its own sales' centre.</summary>
    <Fact>
    Public Sub CadaAsientoDeLaGeneracionLlevaElCentroDeSusVentas()
        CargarVenta("15/03/2024")
        Dim primera As Object = Valor("SELECT CODCONVENTAS FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Dim otro As Long = Siguiente("CODCENTRO", "CENTROCOSTO")
        Ejecutar("INSERT INTO CENTROCOSTO (CODCENTRO, CODEMPRESA, NUMCENTRO, DESCENTRO) VALUES (@p0, @p1, '2', 'NORTE')", otro, e.Codigo)
        For Each centro As Object In {Valor("SELECT CODCENTRO FROM CONVENTAS WHERE CODCONVENTAS = @p0", primera), otro}
            Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODCENTRO, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, ACCION, CODIVA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CUENTAD, CUENTAH) " &
                     "SELECT @p0, CODEMPRESA, @p1, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, 0, CODIVA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CUENTAD, CUENTAH FROM CONVENTAS WHERE CODCONVENTAS = @p2",
                     Siguiente("CODCONVENTAS", "CONVENTAS"), centro, primera)
        Next
        Assert.StartsWith("Asientos Generados", Generar("01/03/2024", "31/03/2024"))
        Dim asentadas As DataTable = Filas("SELECT V.CODCENTRO, A.CODCENTRO AS CENTROASIENTO FROM CONVENTAS V INNER JOIN ASIENTOS A ON A.CODASIENTO = V.CODASIENTO WHERE V.CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(3, asentadas.Rows.Count)
        Assert.All(asentadas.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(CDec(r("CODCENTRO")), CDec(r("CENTROASIENTO"))))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>A journal entry of a sale (VENTAS, CONVENTAS) with the given debit and credit, commented with its company and amounts.</summary>
    Private Function AsientoDeVenta(ByVal debe As Decimal, ByVal haber As Decimal) As String
        Dim codAsiento As Long = Siguiente("CODASIENTO", "ASIENTOS"), codVenta As Long = Siguiente("CODVENTA", "VENTAS")
        Dim comentario As String = "VENTA " & e.Codigo & " " & debe & "/" & haber
        Ejecutar("INSERT INTO ASIENTOS (CODASIENTO, CODEMPRESA, NUMASIENTO, FECHAASIENTO) VALUES (@p0, @p1, @p0, @p2)", codAsiento, e.Codigo, #3/20/2024#)
        Ejecutar("INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, CODPLANCUENTA, COMENTARIO, IMPORTED, IMPORTEH) VALUES (@p0, 1, @p1, @p2, @p3, 0)", codAsiento, clientes, comentario, debe)
        Ejecutar("INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, CODPLANCUENTA, COMENTARIO, IMPORTED, IMPORTEH) VALUES (@p0, 2, @p1, @p2, 0, @p3)", codAsiento, ventas, comentario, haber)
        Ejecutar("INSERT INTO VENTAS (CODVENTA, CODEMPRESA, CODCLIENTE) VALUES (@p0, @p1, @p2)", codVenta, e.Codigo, codCliente)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODVENTA, CODASIENTO) VALUES (@p0, @p1, @p2, @p3)", Siguiente("CODCONVENTAS", "CONVENTAS"), e.Codigo, codVenta, codAsiento)
        Return comentario
    End Function

    <Fact>
    Public Sub LaVerificacionDeVentasListaElAsientoDesbalanceado()
        Dim desbalanceado As String = AsientoDeVenta(110000D, 100000D), balanceado As String = AsientoDeVenta(50000D, 50000D)
        Dim f As Form = Abrir(Of Contabilidad.Verificacionventas)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdConsulta").PerformClick())
        Assert.Empty(Dialogos)
        Assert.StartsWith("Asientos con diferencias entre Debe y Haber: ", CType(f.GetType().GetProperty("WinPopup1", Todo).GetValue(f), WinPopup.WinPopup).WinPopupMensaje)
        Dim dt As DataTable = CType(Ctl(Of DataGridView)(f, "DataGridView1").DataSource, DataTable)
        Dim filas() As DataRow = dt.Select("DESCRIPCION = '" & desbalanceado & "'")
        Assert.Equal(1, filas.Length)
        Assert.Equal({110000D, 100000D, -10000D}, {CDec(filas(0)("SUMADEBE")), CDec(filas(0)("SUMAHABER")), CDec(filas(0)("DIFERENCIA"))})
        Assert.Empty(dt.Select("DESCRIPCION = '" & balanceado & "'"))
    End Sub

    <Fact>
    Public Sub LaGeneracionSoloMarcaLasVentasQueAsienta()
        CargarVenta("15/03/2024")
        ' Sales of the other two books in the same group: a multi-account one (no accounts of its
        ' own) and a Multi IVA one (accounts, no single rate).
        For Each cuentas As Object() In {New Object() {DBNull.Value, DBNull.Value}, New Object() {clientes, ventas}}
            Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODCENTRO, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, ACCION, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CUENTAD, CUENTAH) " &
                     "SELECT @p0, CODEMPRESA, CODCENTRO, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, 0, 0, 55000, 5000, 50000, @p1, @p2 FROM CONVENTAS WHERE CODEMPRESA = @p3 AND CODIVA IS NOT NULL",
                     Siguiente("CODCONVENTAS", "CONVENTAS"), cuentas(0), cuentas(1), e.Codigo)
        Next
        Assert.StartsWith("Asientos Generados", Generar("01/03/2024", "31/03/2024"))
        Dim marcadas As DataTable = Filas("SELECT CODIVA FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CODASIENTO IS NOT NULL", e.Codigo)
        Assert.Equal(1, marcadas.Rows.Count)
        Assert.Equal(codIva, CLng(marcadas.Rows(0)("CODIVA")))
    End Sub

    <Fact>
    Public Sub LaReversionBorraElAsientoYDesmarcaLaVenta()
        CargarVenta("15/03/2024")
        Assert.StartsWith("Asientos Generados", Generar("01/03/2024", "31/03/2024"))
        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroVenta)("01/03/2024", "31/03/2024"))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>A mistyped Desde date with Hasta left empty is refused, and the entry stays: unchecked, the reversal would drop the date filter and revert every entry.</summary>
    <Fact>
    Public Sub LaReversionConUnaFechaMalEscritaSeRechaza()
        CargarVenta("15/03/2024")
        Assert.StartsWith("Asientos Generados", Generar("01/03/2024", "31/03/2024"))
        Assert.Equal("Debe cargar una fecha para Desde Fecha de Venta", Revertir(Of Contabilidad.ReversionLibroVenta)("32/03/2024", ""))
        Assert.False(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class
