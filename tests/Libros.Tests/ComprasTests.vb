Imports System.Windows.Forms
Imports Xunit

''' <summary>The multi-account purchase book, its journal entries and their reversal, through the forms.</summary>
Public Class ComprasTests
    Inherits PruebaFormulario

    Private mercaderias, proveedores, ivaCredito, ivaDebito, caja, codProveedor As Long

    Public Sub New()
        mercaderias = NuevaCuenta(e, "MERCADERIAS") : proveedores = NuevaCuenta(e, "PROVEEDORES") : ivaCredito = NuevaCuenta(e, "IVA CREDITO")
        ivaDebito = NuevaCuenta(e, "IVA DEBITO") : caja = NuevaCuenta(e, "CAJA")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONCOMPRAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"), e.Codigo)
        codProveedor = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, NUMPROVEEDOR, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'P1', 'GOMEZ', 'ANA', '800123-4')", codProveedor, e.Codigo)
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, '10', 'IVA 10%', 10, @p2, @p3)", Siguiente("CODIVA", "IVA"), e.Codigo, ivaCredito, ivaDebito)
    End Sub

    ''' <summary>
    ''' Enters a purchase of 100.000 + 10% VAT (goods debited, the supplier credited with 110.000) in
    ''' frmLibroCompraMultiCuentas, a cash line entered by mistake deleted with the Delete key, and saves it;
    ''' returns the popup's notice.
    ''' </summary>
    Private Function CargarCompra(ByVal fecha As String, ByVal numero As String, Optional ByVal comentario As String = "", Optional ByVal centro As String = "1") As String
        Dim f As Form = Abrir(Of Contabilidad.frmLibroCompraMultiCuentas)()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = numero
        Escribir(f, "TextBox4", "P1")
        Ctl(Of TextBox)(f, "TextBox6").Text = fecha
        Escribir(f, "TextBox7", "1")
        Escribir(f, "TextBox17", centro)
        Ctl(Of TextBox)(f, "TextBox18").Text = "1"
        Linea(f, "dgCuentas", "Cuenta", {"Cuenta", CStr(mercaderias), "CodTipoMovimiento", "Debe", "Grabado", "100000", "Comentario", comentario})
        Linea(f, "dgCuentas", "Cuenta", {"Cuenta", CStr(caja), "CodTipoMovimiento", "Haber", "Grabado", "1"})
        Linea(f, "dgCuentas", "Cuenta", {"Cuenta", CStr(proveedores), "CodTipoMovimiento", "Haber", "Grabado", "110000"})
        Linea(f, "dgIva", "NumIVA", {"NumIVA", "10", "Importe", "110000", "Impuesto", "10000"})
        Dim dg As DataGridView = Ctl(Of DataGridView)(f, "dgCuentas")
        dg.CurrentCell = dg.Rows(1).Cells("Cuenta")
        dg.Rows(1).Selected = True
        GetType(DataGridView).GetMethod("ProcessDeleteKey", Todo).Invoke(dg, {Keys.Delete})
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Return Aviso(f)
    End Function

    ''' <summary>
    ''' Adds a line to a grid with the values its cells take when typed or picked (the movement as
    ''' the Tipo combo shows it) and ends the edit of its code cell, so the form looks the code up.
    ''' </summary>
    Friend Shared Sub Linea(ByVal f As Form, ByVal grilla As String, ByVal columnaCodigo As String, ByVal valores() As Object)
        Dim dg As DataGridView = Ctl(Of DataGridView)(f, grilla)
        Dim r As DataGridViewRow = dg.Rows(dg.Rows.Add())
        For i As Integer = 0 To valores.Length - 1 Step 2
            r.Cells(CStr(valores(i))).Value = valores(i + 1)
        Next
        GetType(DataGridView).GetMethod("OnCellEndEdit", Todo).Invoke(dg, {New DataGridViewCellEventArgs(dg.Columns(columnaCodigo).Index, r.Index)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub UnaCompraSeGrabaConSusLineasYSuIva()
        Dim aviso As String = CargarCompra("15/03/2024", "001-001-0000001")
        Assert.StartsWith("Registro guardado correctamente", aviso)
        Dim c As DataTable = Filas("SELECT CODCONCOMPRA, NUMCOMPRA, CODPROVEEDOR, FECCOMPROBANTE, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CODIVA, CODASIENTO FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(1, c.Rows.Count)
        Assert.Equal(codProveedor, CLng(c.Rows(0)("CODPROVEEDOR")))
        Assert.Equal(#3/15/2024#, CDate(c.Rows(0)("FECCOMPROBANTE")))
        Assert.Equal({100000D, 10000D, 100000D}, {CDec(c.Rows(0)("IMPORTEGRABADA")), CDec(c.Rows(0)("IMPORTEIVA")), CDec(c.Rows(0)("IMPORTEBASEIMPO"))})
        Assert.True(IsDBNull(c.Rows(0)("CODIVA")) AndAlso IsDBNull(c.Rows(0)("CODASIENTO")))
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, TIPOMOVIMIENTO, IMPORTENETOGRAVADO FROM CONCOMPRASDETALLE WHERE CODCONCOMPRA = @p0 ORDER BY CONLINEA", c.Rows(0)(0))
        Assert.Equal(2, lineas.Rows.Count)
        Assert.Equal({mercaderias, proveedores}, {CLng(lineas.Rows(0)(0)), CLng(lineas.Rows(1)(0))})
        Assert.Equal({0, 1}, {CInt(lineas.Rows(0)(1)), CInt(lineas.Rows(1)(1))})
        Assert.Equal(10000D, CDec(Valor("SELECT SUM(IMPUESTO) FROM MAGICIVA WHERE CODCONCOMPRA = @p0", c.Rows(0)(0))))
    End Sub

    <Fact>
    Public Sub UnaCompraFueraDelPeriodoFiscalSeRechaza()
        Assert.Equal("La Fecha del Comprobante está fuera del Periodo Fiscal Actual", CargarCompra("15/03/2023", "001-001-0000002"))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>A line whose comment is longer than its column (80 characters) can't be stored: the whole purchase is rolled back and the form says so.</summary>
    <Fact>
    Public Sub UnaCompraCuyaLineaNoSeGrabaNoSeAnunciaGuardada()
        Assert.Equal("El Registro no se ha guardado", CargarCompra("15/03/2024", "001-001-0000003", New String("X"c, 100)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>Fills the generation form for March and clicks Generar (answering Yes); returns its notice.</summary>
    Private Function Generar() As String
        Dim f As Form = Abrir(Of Contabilidad.GeneracionLibroComprasMIvaMCuenta)()
        Ctl(Of TextBox)(f, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(f, "TextBox2").Text = "31/03/2024"
        Escribir(f, "TextBox4", "31/03/2024")
        Ctl(Of TextBox)(f, "TextBox5").Text = "COMPRAS DE MARZO"
        ConDialogos(Sub() Llamar(f, "cmdGenerar_Click", f, EventArgs.Empty))
        Return Aviso(f)
    End Function

    <Fact>
    Public Sub LaGeneracionDejaUnAsientoBalanceadoYMarcaLaCompra()
        CargarCompra("15/03/2024", "001-001-0000001")
        Assert.StartsWith("Asientos Generados", Generar())
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.False(IsDBNull(codAsiento))
        Assert.Equal(#3/31/2024#, CDate(Valor("SELECT FECHAASIENTO FROM ASIENTOS WHERE CODASIENTO = @p0", codAsiento)))
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0 ORDER BY CODDETASIENTO", codAsiento)
        Assert.Equal(CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", "")))
        ' The VAT is debited to the rate's CUENTADEBE, not to its CUENTAHABER.
        Assert.Equal(10000D, CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & ivaCredito)))
        Assert.Empty(lineas.Select("CODPLANCUENTA = " & ivaDebito))
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & proveedores)))
    End Sub

    ''' <summary>Grouped by centre, two purchases of centre 1 and one of centre 2 give two entries, each in its purchases' centre.</summary>
    <Fact>
    Public Sub CadaAsientoDeLaGeneracionLlevaElCentroDeSusCompras()
        TresComprasEnDosCentros()
        Assert.StartsWith("Asientos Generados", Generar())
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONCOMPRAS C INNER JOIN ASIENTOS A ON A.CODASIENTO = C.CODASIENTO WHERE C.CODEMPRESA = @p0 AND A.CODCENTRO <> C.CODCENTRO", e.Codigo)))
    End Sub

    ''' <summary>The same purchases through GenerarMC's generation: its second entry is saved in centre 2.</summary>
    <Fact>
    Public Sub CadaAsientoDeLaGeneracionMultiCuentaLlevaElCentroDeSusCompras()
        TresComprasEnDosCentros()
        Dim r() As String = New sentGenerarMC.GenerarMC().GenerarAsientosLibroComprasMIvaMCuenta(e.Usuario, e.Codigo, e.Sucursal, "01/03/2024", "31/03/2024", 0, 0, 0, "31/03/2024", "COMPRAS DE MARZO", 0, e.Moneda, 1, 0, True, True, True, True, True, False, 0, 0)
        Assert.Equal({"1", "2"}, {r(1), r(2)})
        Assert.Equal({"1", "2"}, {CStr(Valor("SELECT C.NUMCENTRO FROM CENTROCOSTO C INNER JOIN ASIENTOS A ON A.CODCENTRO = C.CODCENTRO WHERE A.CODEMPRESA = @p0 AND A.NUMASIENTO = 1", e.Codigo)).Trim(),
                                  CStr(Valor("SELECT C.NUMCENTRO FROM CENTROCOSTO C INNER JOIN ASIENTOS A ON A.CODCENTRO = C.CODCENTRO WHERE A.CODEMPRESA = @p0 AND A.NUMASIENTO = 2", e.Codigo)).Trim()})
    End Sub

    ''' <summary>Two purchases of centre 1 and one of centre 2, all of 15/03/2024.</summary>
    Private Sub TresComprasEnDosCentros()
        Ejecutar("INSERT INTO CENTROCOSTO (CODCENTRO, CODEMPRESA, NUMCENTRO, DESCENTRO, PRIORIDAD) VALUES (@p0, @p1, '2', 'ADMINISTRACION', 0)", Siguiente("CODCENTRO", "CENTROCOSTO"), e.Codigo)
        CargarCompra("15/03/2024", "001-001-0000001")
        CargarCompra("15/03/2024", "001-001-0000002")
        CargarCompra("15/03/2024", "001-001-0000003", "", "2")
    End Sub

    <Fact>
    Public Sub LaReversionBorraElAsientoYLiberaLaCompra()
        CargarCompra("15/03/2024", "001-001-0000001")
        Generar()
        Dim f As Form = Abrir(Of Contabilidad.ReversionLibroCompraMIvaMCuenta)()
        Ctl(Of TextBox)(f, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(f, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Llamar(f, "cmdRevertir_Click", f, EventArgs.Empty))
        Assert.StartsWith("Asientos Revertidos", Aviso(f))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONCOMPRAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    <Fact>
    Public Sub LaReversionSinParametrosSeRechaza()
        Dim f As Form = Abrir(Of Contabilidad.ReversionLibroCompraMIvaMCuenta)()
        ConDialogos(Sub() Llamar(f, "cmdRevertir_Click", f, EventArgs.Empty))
        Assert.Equal("No ha cargado ningún parametro", Aviso(f))
        Assert.Empty(Dialogos)
    End Sub
End Class
