Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>The Hechauka 211 and C.O.A export files of a period's purchases, and the revaluation process and its annulment, through the forms; the Hechauka 221 export, the opening balances of the fixed assets and the depreciation entry.</summary>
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

    ''' <summary>A sale of 20/03/2024 to LOPEZ JUAN, RUC 1234567-8: 200.000 taxed at 10% (20.000 VAT), in the sales the C.O.A reads as the 221 export (by the OpcionHechauka of the shipped ElriVo.XML).</summary>
    Private Sub Venta()
        Global_("IMPORTEMINIMO", "0") : Global_("COMPROBANTESVENTAS", " AND TC.CODEMPRESA = " & e.Codigo)
        Ejecutar("INSERT INTO VENTASCONFIG (CODCONFIG, CODEMPRESA, CLIENTE, RANGOTICKET) VALUES (@p0, @p1, 0, 0)", Siguiente("CODCONFIG", "VENTASCONFIG"), e.Codigo)
        Vender("10", #3/20/2024#, "LOPEZ", "JUAN", "1234567-8", 200000, 0)
    End Sub

    ''' <summary>A sale numbered 001-001-(numero) to a new client: neto taxed at 10% (the VAT on top) and exenta exempt, in the main currency (code 1, which the exports read through IVA_VENTA) or in moneda at rate 1.</summary>
    Private Sub Vender(ByVal numero As String, ByVal fecha As Date, ByVal apellido As String, ByVal nombre As String, ByVal ruc As String, ByVal neto As Decimal, ByVal exenta As Decimal, Optional ByVal moneda As Long = 1)
        Dim cliente As Long = Siguiente("CODCLIENTE", "CLIENTES"), venta As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE, RUC, CLIENTEEXENTO) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 0)", cliente, e.Codigo, "C" & numero, apellido, nombre, ruc)
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, CODCLIENTE, CODMONEDA, FECCOMPROBANTE, NUMVENTA, NUMCOMPROBANTE, TIPODOCUMENTO, " &
                 "IMPORTEGRABADA, IMPORTEEXENTA, IMPORTEIVA, IMPORTERETENCION, COTIZACION1, ANULADO, EXPORTACION, ACCION) " &
                 "VALUES (@p0, @p1, @p2, (SELECT MAX(CODCOMPROBANTE) FROM TIPOCOMPROBANTE WHERE CODEMPRESA = @p1), @p3, @p4, @p5, @p6, @p7, 1, @p8, @p9, @p10, 0, 1, 0, 0, 0)",
                 venta, e.Codigo, e.Sucursal, cliente, moneda, fecha, numero, "001-001-" & numero.PadLeft(7, "0"c), neto, exenta, neto / 10)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONVENTAS, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p0, (SELECT MAX(CODIVA) FROM IVA WHERE CODEMPRESA = @p1), @p2, @p3)", venta, e.Codigo, neto * 1.1D, neto / 10)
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

    ''' <summary>A sales return of the period to the general client of VENTASCONFIG goes in the 211 as consolidated amounts, not under that client's name.</summary>
    <Fact>
    Public Sub ElHechauka211ConsolidaLaDevolucionDelClienteGeneral()
        Dim cliente As Long = Siguiente("CODCLIENTE", "CLIENTES"), comprobante As Long = Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE")
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE, RUC, CLIENTEEXENTO) VALUES (@p0, @p1, '0', 'CLIENTE', 'OCASIONAL', '44444401-7', 0)", cliente, e.Codigo)
        Ejecutar("INSERT INTO VENTASCONFIG (CODCONFIG, CODEMPRESA, CLIENTE, RANGOTICKET) VALUES (@p0, @p1, @p2, 0)", Siguiente("CODCONFIG", "VENTASCONFIG"), e.Codigo, cliente)
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE) VALUES (@p0, @p1, 'NC', 'NOTA DE CREDITO')", comprobante, e.Codigo)
        Ejecutar("INSERT INTO DEVOLUCION (CODDEVOLUCION, CODCLIENTE, CODCOMPROBANTE, CODEMPRESA, CODMONEDA, CODSUCURSAL, COTIZACION1, ESTADO, FECHADEVOLUCION, TOTALEXENTA) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 1, 0, @p6, 50000)",
                 Siguiente("CODDEVOLUCION", "DEVOLUCION"), cliente, comprobante, e.Codigo, e.Moneda, e.Sucursal, #3/22/2024#)
        Dim f As Form = Cargar211()
        Assert.Equal({"Importes Consolidados"}, CType(Ctl(Of DataGrid)(f, "DataGrid1").DataSource, DataTable).Select("TIPO = 2").Select(Function(r) CStr(r("NOMBRE"))))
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
        Ejecutar(sql, activoNuevo, e.Codigo, e.Sucursal, e.Moneda, "1", 1000000, #6/1/2023#)
        Ejecutar(sql, activoConSaldo, e.Codigo, e.Sucursal, e.Moneda, "2", 800000, #1/1/2020#)
        Ejecutar(sql, activoNuevo + 2, e.Codigo, e.Sucursal, e.Moneda, "3", 300000, #2/1/2025#)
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

    <Fact>
    Public Sub ElHechauka221ExportaLasVentasDelPeriodoConSusTotales()
        Compra()
        Venta()
        Global_("OPCIONHECHAUKA", "2")
        ' A second sale with an exempt amount, which the loader gives as text, in another currency.
        Vender("11", #3/25/2024#, "GOMEZ", "ANA", "800123-4", 100000, 50000, e.Moneda)
        Dim f As Form = Abrir(Of Contabilidad.Hechauka221)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Llamar(Ctl(Of Control)(f, "cmdCargar"), "OnClick", EventArgs.Empty)
        Assert.Equal("Se han cargado 2 registros para exportar", Aviso(f))
        Ctl(Of TextBox)(f, "TextBox3").Text = carpeta
        ConDialogos(Sub() Llamar(Ctl(Of Control)(f, "cmdExportar"), "OnClick", EventArgs.Empty))
        Assert.Empty(Dialogos)
        Assert.Equal("Se han exportado los 2 Registros cargados ", Aviso(f))
        Dim lineas() As String = File.ReadAllLines(Path.Combine(carpeta, "Ventas_" & Format(Now, "yyyyMM") & "_80012345-6.txt"))
        Assert.Equal(String.Join(vbTab, "1", "202403", "1", "921", "221", "80012345", "6", "CONTRIBUYENTE SA", "456789", "1", "LUIS PAEZ", "2", "380000", "2", "0", "0"), lineas(0))
        Assert.Equal({String.Join(vbTab, "2", "1234567", "8", "LOPEZ JUAN", "1", "001-001-0000010", "20/03/2024", "200000", "20000", "0", "0", "0", "220000", "1", "0", ""),
                      String.Join(vbTab, "2", "800123", "4", "GOMEZ ANA", "1", "001-001-0000011", "25/03/2024", "100000", "10000", "0", "0", "50000", "160000", "1", "0", "")},
                     lineas.Skip(1).OrderBy(Function(l) l))
    End Sub

    ''' <summary>The 221 by the shipped loader (OpcionHechauka 1) counts in its header, beside the sale, this company's purchase return of the period and not another company's.</summary>
    <Fact>
    Public Sub ElHechauka221CuentaSoloLasDevolucionesDeComprasDeLaEmpresa()
        Compra()
        Venta()
        Global_("OPCIONHECHAUKA", "1")
        For Each empresa As Long In {e.Codigo, e.Codigo + 1000}
            Ejecutar("INSERT INTO DEVOLUCIONCOMPRA (CODDEVOLUCION, CODEMPRESA, FECHADEVOLUCION, TOTALDEVOLUCION, COTIZACION1) VALUES (@p0, @p1, @p2, 5000, 1)", Siguiente("CODDEVOLUCION", "DEVOLUCIONCOMPRA"), empresa, #3/22/2024#)
        Next
        Dim f As Form = Abrir(Of Contabilidad.Hechauka221)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Llamar(Ctl(Of Control)(f, "cmdCargar"), "OnClick", EventArgs.Empty)
        Assert.Equal("2", Ctl(Of Control)(f, "TxtMoneda1").Text)
    End Sub

    ''' <summary>The 221 of the company of a new install, whose VENTASCONFIG comes with the schema, counts in its header the lines it loads.</summary>
    <Fact>
    Public Sub ElHechauka221DeLaEmpresaInicialCuentaSusLineas()
        e = New Empresa With {.Codigo = 1, .Sucursal = 1}
        Global_("EmpCodigo", 1) : Global_("OPCIONHECHAUKA", "2") : Global_("IMPORTEMINIMO", "0") : Global_("COMPROBANTESVENTAS", " AND TC.CODEMPRESA = 1")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONVENTAS) VALUES (@p0, 1, 'F221', 'FACTURA', 1)", Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"))
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA) VALUES (@p0, 1, '10', 'IVA 10%', 10)", Siguiente("CODIVA", "IVA"))
        Vender("12", #3/20/2024#, "LOPEZ", "JUAN", "1234567-8", 200000, 0)
        Dim f As Form = Abrir(Of Contabilidad.Hechauka221)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Llamar(Ctl(Of Control)(f, "cmdCargar"), "OnClick", EventArgs.Empty)
        Dim lineas As Integer = CType(Ctl(Of DataGrid)(f, "DataGrid1").DataSource, DataTable).Select("TIPO <> 1").Length
        Assert.True(lineas > 0)
        Assert.Equal("Se han cargado " & lineas & " registros para exportar", Aviso(f))
    End Sub

    ''' <summary>Resolución 90 › Ventas for 01/03/2024–31/03/2024, a month below 10, whose file name the form cuts from the Hasta box as the program writes it back.</summary>
    <Fact>
    Public Sub LaResolucion90ExportaLasVentasDeMarzo()
        Compra()
        Venta()
        Ejecutar("UPDATE TIPOCOMPROBANTE SET CODCOMPROBANTESET = 109, TXT = 1 WHERE CODEMPRESA = @p0", e.Codigo)
        Dim f As Form = Abrir(Of Contabilidad.RES90Ventas)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Llamar(Ctl(Of Control)(f, "cmdCargar"), "OnClick", EventArgs.Empty)
        Ctl(Of TextBox)(f, "TextBox3").Text = carpeta
        ConDialogos(Sub() Llamar(Ctl(Of Control)(f, "cmdExportar"), "OnClick", EventArgs.Empty))
        Assert.Empty(Dialogos)
        ' The export takes every company's vouchers of the period, so other runs' sales may stand beside this one.
        Assert.Contains(String.Join(vbTab, "1", "11", "1234567", "LOPEZ JUAN", "109", "20/03/2024", "0", "001-001-0000010", "220000", "0", "0", "220000", "2", "N", "N", "N", "N", "", ""),
                        File.ReadAllLines(Path.Combine(carpeta, "80012345_REG_032024_V0001.txt")))
    End Sub

    ''' <summary>Resolución 90 › Compras loads only the purchases that the suppliers' condition (ProveedoresH) lets through, as the 211 does: of two purchases of March, the one from the supplier left out is not loaded.</summary>
    <Fact>
    Public Sub LaResolucion90DeComprasAplicaLaCondicionDeProveedores()
        Compra()
        Compra()
        Ejecutar("UPDATE TIPOCOMPROBANTE SET TXT = 1 WHERE CODEMPRESA = @p0", e.Codigo)
        Global_("PROVEEDORES", " AND PR.CODEMPRESA = " & e.Codigo & " AND PR.CODPROVEEDOR <> " & CLng(Valor("SELECT MAX(CODPROVEEDOR) FROM PROVEEDOR WHERE CODEMPRESA = @p0", e.Codigo)))
        Dim f As Form = Abrir(Of Contabilidad.RES90Compras)()
        Escribir(f, "TextBox1", "01/03/2024")
        Escribir(f, "TextBox2", "31/03/2024")
        Llamar(Ctl(Of Control)(f, "cmdCargar"), "OnClick", EventArgs.Empty)
        Assert.Equal("Se ha cargado 1 registro para exportar", Aviso(f))
    End Sub

    ''' <summary>
    ''' Two assets depreciated over 10 years, each credited to its own account: one bought on
    ''' 15/03/2020 at 1.200.000 (80.000 for 2024), one on 10/06/2021 at 600.000 (25.000); the
    ''' period's depreciation debits the account of CONPARAMETRO. The second may be in another cost
    ''' centre. Returns {depreciation, credit 1, credit 2}.
    ''' </summary>
    Private Function ActivosQueSeDeprecian(Optional ByVal centroDelSegundo As Long = 0) As Long()
        Dim cuentas() As Long = {NuevaCuenta(e, "DEPRECIACION DEL EJERCICIO"), NuevaCuenta(e, "DEPRECIACION ACUM. RODADOS"), NuevaCuenta(e, "DEPRECIACION ACUM. MUEBLES")}
        Ejecutar("UPDATE CONPARAMETRO SET CUENTADEPRECIACION = @p0 WHERE CODEMPRESA = @p1", cuentas(0), e.Codigo)
        Dim vida As Long = Siguiente("CODVIDAUTIL", "VIDAUTIL")
        Ejecutar("INSERT INTO VIDAUTIL (CODVIDAUTIL, CODEMPRESA, DESVIDAUTIL, CANTIDADANHO) VALUES (@p0, @p1, 'DIEZ AÑOS', 10)", vida, e.Codigo)
        Dim sql As String = "INSERT INTO ACTIVOFIJO (CODACTIVO, CODEMPRESA, CODSUCURSAL, CODMONEDA, CODCENTRO, CODVIDAUTIL, CUENTADEPRECIA, NUMACTIVO, DESACTIVO, COSTO, COHEFIACTUAL, FECADQUISICION) " &
                            "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p0, 'ACTIVO', @p7, 1, @p8)"
        Ejecutar(sql, Siguiente("CODACTIVO", "ACTIVOFIJO"), e.Codigo, e.Sucursal, e.Moneda, e.Centro, vida, cuentas(1), 1200000, #3/15/2020#)
        Ejecutar(sql, Siguiente("CODACTIVO", "ACTIVOFIJO"), e.Codigo, e.Sucursal, e.Moneda, If(centroDelSegundo = 0, e.Centro, centroDelSegundo), vida, cuentas(2), 600000, #6/10/2021#)
        Return cuentas
    End Function

    ''' <summary>
    ''' Runs the period's revaluation process, then Asiento de Depreciación as the menu opens it, grouped
    ''' by cost centre or not; returns the lines written, each as entry number, centre, account, debit, credit.
    ''' </summary>
    Private Function Depreciar(ByVal agrupar As Boolean) As Decimal()
        Assert.Equal("Revaluo generado: 2 Activos", Revaluo("Proceso de Revaluo"))
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, 1, 1, @p2)", e.Codigo, e.Moneda, Today)
        Dim f As New Contabilidad.GeneracionRevaluo With {.Text = "Generación Asiento Depreciación"}
        Abiertos.Add(f)
        f.Show()
        Application.DoEvents()
        Ctl(Of CheckBox)(f, "agruparCC").Checked = agrupar
        Ctl(Of TextBox)(f, "TextBox4").Text = "31/12/2024"
        Ctl(Of TextBox)(f, "TextBox5").Text = "DEPRECIACION 2024"
        ConDialogos(Sub() Llamar(Ctl(Of Control)(f, "cmdGenerar"), "OnClick", EventArgs.Empty))
        Assert.Equal({"Desea Generar el Asiento?"}, Dialogos)
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM REVALUO WHERE CODEMPRESA = @p0 AND CODASIDEP IS NULL", e.Codigo)))
        Return Filas("SELECT A.NUMASIENTO, A.CODCENTRO, D.CODPLANCUENTA, D.IMPORTED, D.IMPORTEH FROM DETASIENTO D INNER JOIN ASIENTOS A ON A.CODASIENTO = D.CODASIENTO " &
                     "WHERE A.CODEMPRESA = @p0 ORDER BY A.NUMASIENTO, D.CODDETASIENTO", e.Codigo).Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray.Select(Function(v) CDec(v))).ToArray()
    End Function

    <Fact>
    Public Sub ElAsientoDeDepreciacionSinAgruparDebitaLoQueAcreditaCadaCuenta()
        Dim cuentas() As Long = ActivosQueSeDeprecian()
        Assert.Equal({1D, e.Centro, cuentas(0), 105000D, 0D, 1D, e.Centro, cuentas(1), 0D, 80000D, 1D, e.Centro, cuentas(2), 0D, 25000D}, Depreciar(False))
    End Sub

    <Fact>
    Public Sub ElAsientoDeDepreciacionAgrupadoDaUnAsientoBalanceadoPorCentro()
        Dim centro As Long = Siguiente("CODCENTRO", "CENTROCOSTO")
        Ejecutar("INSERT INTO CENTROCOSTO (CODCENTRO, CODEMPRESA, NUMCENTRO, DESCENTRO, PRIORIDAD) VALUES (@p0, @p1, '2', 'ADMINISTRACION', 0)", centro, e.Codigo)
        Dim cuentas() As Long = ActivosQueSeDeprecian(centro)
        Assert.Equal({1D, e.Centro, cuentas(0), 80000D, 0D, 1D, e.Centro, cuentas(1), 0D, 80000D, 2D, centro, cuentas(0), 25000D, 0D, 2D, centro, cuentas(2), 0D, 25000D}, Depreciar(True))
    End Sub

    ''' <summary>Sets a box's text and leaves it (Validating, then Validated); False when the box keeps the cursor.</summary>
    Private Shared Function Dejar(ByVal f As Form, ByVal caja As String, ByVal texto As String) As Boolean
        Dim c As Control = Ctl(Of Control)(f, caja)
        c.Text = texto
        Dim salida As New CancelEventArgs
        GetType(Control).GetMethod("OnValidating", Todo).Invoke(c, {salida})
        If Not salida.Cancel Then GetType(Control).GetMethod("OnValidated", Todo).Invoke(c, {EventArgs.Empty})
        Return Not salida.Cancel
    End Function

    <Fact>
    Public Sub LaCargaDeSaldoGrabaUnActivoNuevoTrasElQueMuestra()
        Activos()
        Dim f As Form = Abrir(Of Contabilidad.frmSaldoActivo)()
        Assert.Equal("2", Ctl(Of TextBox)(f, "TextBox2").Text)
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = "2023"
        Assert.True(Dejar(f, "TxtMoneda1", "1.000.000"))
        Assert.True(Dejar(f, "TxtMoneda2", "100.000"))
        Assert.True(Dejar(f, "TxtMoneda3", "100.000"))
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Assert.Equal("Registro grabado correctamente", Aviso(f))
        Dim fila As DataRow = Filas("SELECT ANO, RAVALUOANTERIOR, DEPRECIAACUMULADA, CUOTADEPRE, INICIO, FIN FROM REVALUO WHERE CODACTIVO = @p0 AND ACCION = 1", activoNuevo).Rows(0)
        Assert.Equal({2023D, 1000000D, 100000D, 100000D}, {CDec(fila(0)), CDec(fila(1)), CDec(fila(2)), CDec(fila(3))})
        Assert.Equal({#1/1/2023#, #12/31/2023#}, {CDate(fila(4)), CDate(fila(5))})
    End Sub

    <Fact>
    Public Sub LaCargaDeSaldoNoGrabaUnCodigoQueNoEsUnActivo()
        Activos()
        Dim f As Form = Abrir(Of Contabilidad.frmSaldoActivo)()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "99")
        Assert.Equal("El Código no existe", Aviso(f))
        Ctl(Of TextBox)(f, "TextBox3").Text = "2023"
        Assert.True(Dejar(f, "TxtMoneda1", "500.000"))
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Assert.Equal("El registro no se ha grabado", Aviso(f))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM REVALUO WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class
