Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>Issue 9: the Hechauka 211 and C.O.A export files of a period's purchases, and the revaluation process and its annulment, through the forms.</summary>
Public Class ExportesTests
    Inherits PruebaFormulario

    Private carpeta As String = Path.Combine(Path.GetTempPath(), "exportes-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(carpeta)
        Ejecutar("UPDATE EMPRESA SET RUCCONTRIBUYENTE = '80012345-6', NOMCONTRIBUYENTE = 'CONTRIBUYENTE SA', RUCREPRESENTANTE = '4567891', NOMREPRESENTANTE = 'LUIS PAEZ' WHERE CODEMPRESA = @p0", e.Codigo)
        ' ProveedoresH (ElriVo.XML): the condition the exports add to the purchases they read, here this company's.
        Global_("PROVEEDORES", " AND PR.CODEMPRESA = " & e.Codigo) : Global_("COMPROBANTES", "")
    End Sub

    ''' <summary>A purchase of 15/03/2024: 100.000 taxed at 10% (10.000 VAT) from GOMEZ ANA, RUC 800123-4.</summary>
    Private Sub Compra()
        Dim comprobante As Long = Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"), proveedor As Long = Siguiente("CODPROVEEDOR", "PROVEEDOR")
        Dim iva As Long = Siguiente("CODIVA", "IVA"), compra As Long = Siguiente("CODCONCOMPRA", "CONCOMPRAS")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONCOMPRAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", comprobante, e.Codigo)
        Ejecutar("INSERT INTO PROVEEDOR (CODPROVEEDOR, CODEMPRESA, NUMPROVEEDOR, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'P1', 'GOMEZ', 'ANA', '800123-4')", proveedor, e.Codigo)
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA) VALUES (@p0, @p1, '10', 'IVA 10%', 10)", iva, e.Codigo)
        Ejecutar("INSERT INTO CONCOMPRAS (CODCONCOMPRA, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODPROVEEDOR, FECCOMPROBANTE, NUMCOMPROBANTE, NROTIMBRADO, TIPODOCUMENTO, " &
                 "IMPORTEGRABADA, IMPORTEEXENTA, IMPORTEIVA, COTIZACION1, ACCION) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, '001-001-0000001', '12345678', 1, 100000, 0, 10000, 1, 0)",
                 compra, e.Codigo, e.Sucursal, comprobante, proveedor, #3/15/2024#)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONCOMPRA, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p0, @p1, 110000, 10000)", compra, iva)
    End Sub

    ''' <summary>A sale of 20/03/2024 to LOPEZ JUAN, RUC 1234567-8: 200.000 taxed at 10% (20.000 VAT), in the sales the C.O.A reads as the 221 export (OpcionHechauka 1).</summary>
    Private Sub Venta()
        Global_("OPCIONHECHAUKA", "1") : Global_("IMPORTEMINIMO", "0") : Global_("COMPROBANTESVENTAS", " AND TC.CODEMPRESA = " & e.Codigo)
        Dim cliente As Long = Siguiente("CODCLIENTE", "CLIENTES"), venta As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO VENTASCONFIG (CODCONFIG, CODEMPRESA, CLIENTE, RANGOTICKET) VALUES (@p0, @p1, 0, 0)", Siguiente("CODCONFIG", "VENTASCONFIG"), e.Codigo)
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE, RUC, CLIENTEEXENTO) VALUES (@p0, @p1, 'C1', 'LOPEZ', 'JUAN', '1234567-8', 0)", cliente, e.Codigo)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODCLIENTE, CODMONEDA, FECCOMPROBANTE, NUMVENTA, NUMCOMPROBANTE, TIPODOCUMENTO, " &
                 "IMPORTEGRABADA, IMPORTEEXENTA, IMPORTEIVA, IMPORTERETENCION, COTIZACION1, ANULADO, EXPORTACION, ACCION) " &
                 "VALUES (@p0, @p1, @p2, (SELECT MAX(CODCOMPROBANTE) FROM TIPOCOMPROBANTE WHERE CODEMPRESA = @p1), @p3, @p4, @p5, '10', '001-001-0000010', 1, 200000, 0, 20000, 0, 1, 0, 0, 0)",
                 venta, e.Codigo, e.Sucursal, cliente, e.Moneda, #3/20/2024#)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONVENTAS, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p0, (SELECT MAX(CODIVA) FROM IVA WHERE CODEMPRESA = @p1), 220000, 20000)", venta, e.Codigo)
    End Sub

    Private Const Detalle As String = "2" & vbTab & "800123" & vbTab & "4" & vbTab & "GOMEZ ANA" & vbTab & "12345678" & vbTab & "1" & vbTab & "001-001-0000001" & vbTab & "15/03/2024" & vbTab &
        "100000" & vbTab & "10000" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "1" & vbTab & "0"
    Private Const Cabecera As String = "1" & vbTab & "202403" & vbTab & "1" & vbTab & "911" & vbTab & "211" & vbTab & "80012345" & vbTab & "6" & vbTab & "CONTRIBUYENTE SA" & vbTab &
        "456789" & vbTab & "1" & vbTab & "LUIS PAEZ" & vbTab & "1" & vbTab & "100000" & vbTab & "NO" & vbTab & "2"

    ''' <summary>Opens the 211 export, loads March 2024 and returns the form.</summary>
    Private Function Cargar211() As Form
        Dim f As Form = Abrir(Of Contabilidad.Hechauka211NuevaVersion)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Llamar(Ctl(Of Control)(f, "cmdCargar"), "OnClick", EventArgs.Empty)
        Return f
    End Function

    <Fact>
    Public Sub ElHechauka211EscribeLaCabeceraYLaCompraDelPeriodo()
        Compra()
        Dim f As Form = Cargar211()
        Assert.Equal("Se han cargado 1 registros para exportar", Aviso(f))
        Ctl(Of TextBox)(f, "TextBox3").Text = carpeta & "\"
        ConDialogos(Sub() Llamar(Ctl(Of Control)(f, "cmdExportar"), "OnClick", EventArgs.Empty))
        Assert.Empty(Dialogos)
        Assert.Equal("Se han exportado los 2 Registros cargados ", Aviso(f))
        Dim archivo As String = Path.Combine(carpeta, "Compras_" & Format(Now, "yyyyMM") & "_80012345-6.txt")
        Assert.Equal({Cabecera, Detalle}, File.ReadAllLines(archivo))
    End Sub

    <Fact>
    Public Sub ElHechauka211SinDireccionNoExporta()
        Compra()
        Dim f As Form = Cargar211()
        Llamar(Ctl(Of Control)(f, "cmdExportar"), "OnClick", EventArgs.Empty)
        Assert.Equal("No ha especificado una Dirección para la exportación", Aviso(f))
        Assert.Empty(Directory.GetFiles(carpeta))
    End Sub

    <Fact>
    Public Sub LaCOAEscribeLasComprasYLasVentasDelPeriodoEnElArchivoElegido()
        Compra()
        Venta()
        Dim f As Form = Abrir(Of Contabilidad.frmCOA)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Dim archivo As String = Path.Combine(carpeta, "coa.txt")
        Dim dialogo As FileDialog = CType(f.GetType().GetProperty("SaveFileDialog1", Todo).GetValue(f), FileDialog)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   Dim ventana As Form = CType(GetType(CommonDialog).GetField("form", Todo).GetValue(dialogo), Form)
                                   If ventana Is Nothing OrElse Not ventana.Visible Then Exit Sub
                                   Dialogos.Add(dialogo.FileName)
                                   CType(GetType(FileDialog).GetField("fileNameComboBox", Todo).GetValue(dialogo), ComboBox).Text = archivo
                                   CType(GetType(FileDialog).GetField("openSaveButton", Todo).GetValue(dialogo), Button).PerformClick()
                               End Sub
        reloj.Start()
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        reloj.Dispose()
        Assert.Equal({"COA_202403_80012345-6.txt"}, Dialogos)
        Assert.Equal("Se han exportado 4 registros", Aviso(f))
        Assert.Equal({Cabecera, Detalle, "1" & vbTab & "202403" & vbTab & "1" & vbTab & "921" & vbTab & "221" & vbTab & "80012345" & vbTab & "6" & vbTab & "CONTRIBUYENTE SA" & vbTab & "456789" & vbTab & "1" & vbTab & "LUIS PAEZ" & vbTab & "1" & vbTab & "220000",
                      "2" & vbTab & "1234567" & vbTab & "8" & vbTab & "LOPEZ JUAN" & vbTab & "1" & vbTab & "001-001-0000010" & vbTab & "20/03/2024" & vbTab & "200000" & vbTab & "20000" & vbTab & "0" & vbTab & "0" & vbTab & "0" & vbTab & "220000"}, File.ReadAllLines(archivo))
    End Sub

    Private activoNuevo, activoConSaldo As Long

    ''' <summary>
    ''' Three fixed assets: one bought in 2023 at 1.000.000 (coefficient 1,1), one with an opening
    ''' balance of 2023 (value 500.000, depreciation 50.000), and one bought after the period.
    ''' </summary>
    Private Sub Activos()
        activoNuevo = Siguiente("CODACTIVO", "ACTIVOFIJO") : activoConSaldo = activoNuevo + 1
        Dim sql As String = "INSERT INTO ACTIVOFIJO (CODACTIVO, CODEMPRESA, CODSUCURSAL, CODMONEDA, NUMACTIVO, DESACTIVO, COSTO, COHEFIACTUAL, FECADQUISICION) VALUES (@p0, @p1, @p2, @p3, @p4, 'ACTIVO', @p5, 1.1, @p6)"
        Ejecutar(sql, activoNuevo, e.Codigo, e.Sucursal, e.Moneda, "A1", 1000000, #6/1/2023#)
        Ejecutar(sql, activoConSaldo, e.Codigo, e.Sucursal, e.Moneda, "A2", 800000, #1/1/2020#)
        Ejecutar(sql, activoNuevo + 2, e.Codigo, e.Sucursal, e.Moneda, "A3", 300000, #2/1/2025#)
        Assert.True(New Global.SentRevaluo.Revaluo().InsertarSaldoActivo(e.Usuario, e.Codigo, e.Sucursal, "01/01/2023", "31/12/2023", e.Moneda, e.Moneda, True, activoConSaldo, "500000", "50000", "0"))
    End Sub

    ''' <summary>Opens RangoProcRevaluo under the menu's title (the fiscal period 2024 filled in) and clicks its button; returns its notice.</summary>
    Private Function Revaluo(ByVal titulo As String) As String
        Dim f As New Contabilidad.RangoProcRevaluo With {.Text = titulo}
        Abiertos.Add(f)
        f.Show()
        Application.DoEvents()
        Assert.Equal({"01/01/2024", "31/12/2024"}, {Ctl(Of TextBox)(f, "TextBox1").Text, Ctl(Of TextBox)(f, "TextBox2").Text})
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdRango").PerformClick())
        Return CType(f.GetType().GetProperty("WinPopup1", Todo).GetValue(f), WinPopup.WinPopup).WinPopupMensaje
    End Function

    Private Function Procesados() As DataTable
        Return Filas("SELECT CODACTIVO, ANO, COHEFICIENTE, RAVALUOANTERIOR, DEPRECIAACUMULADA, INICIO, FIN FROM REVALUO WHERE CODEMPRESA = @p0 AND ACCION = 0 ORDER BY CODACTIVO", e.Codigo)
    End Function

    <Fact>
    Public Sub ElProcesoDeRevaluoCreaUnaFilaPorActivoDelPeriodo()
        Activos()
        Assert.Equal("Revaluo generado: 2 Activos", Revaluo("Proceso de Revaluo"))
        Dim r As DataTable = Procesados()
        Assert.Equal({activoNuevo, activoConSaldo}, r.Rows.Cast(Of DataRow).Select(Function(x) CLng(x("CODACTIVO"))))
        Assert.Equal({1000000D, 0D, 1.1D, 2024D}, {CDec(r.Rows(0)("RAVALUOANTERIOR")), CDec(r.Rows(0)("DEPRECIAACUMULADA")), CDec(r.Rows(0)("COHEFICIENTE")), CDec(r.Rows(0)("ANO"))})
        Assert.Equal({500000D, 50000D}, {CDec(r.Rows(1)("RAVALUOANTERIOR")), CDec(r.Rows(1)("DEPRECIAACUMULADA"))})
        Assert.Equal({#1/1/2024#, #12/31/2024#}, {CDate(r.Rows(0)("INICIO")), CDate(r.Rows(0)("FIN"))})
        Assert.Equal("No hay Activos para procesar en el periodo", Revaluo("Proceso de Revaluo"))
    End Sub

    <Fact>
    Public Sub LaAnulacionBorraElProcesoYDejaLosSaldos()
        Activos()
        Revaluo("Proceso de Revaluo")
        Assert.Equal("Revaluo anulado: 2 Activos", Revaluo("Anulación de Revaluo"))
        Assert.Equal({"Desea anular el Revaluo del periodo"}, Dialogos)
        Assert.Equal(0, Procesados().Rows.Count)
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM REVALUO WHERE CODEMPRESA = @p0 AND ACCION = 1", e.Codigo)))
    End Sub

    <Fact>
    Public Sub NoSeAnulaUnRevaluoConAsientos()
        Activos()
        Revaluo("Proceso de Revaluo")
        Ejecutar("UPDATE REVALUO SET CODASIENTO = 1 WHERE CODEMPRESA = @p0 AND CODACTIVO = @p1 AND ACCION = 0", e.Codigo, activoNuevo)
        Assert.Equal("El Revaluo del periodo ya tiene asientos generados, Imposible anular", Revaluo("Anulación de Revaluo"))
        Assert.Empty(Dialogos)
        Assert.Equal(2, Procesados().Rows.Count)
    End Sub
End Class
