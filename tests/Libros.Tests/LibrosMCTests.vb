Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The multi-account sales book and the Multi IVA book that opens the same form,
''' with their generations by date and their reversals, through the forms.
''' </summary>
Public Class VentasMCTests
    Inherits PruebaFormulario

    Private clientes, ventasA, ventasB, ivaDebito, ivaDebito5, codIva, codIva5 As Long

    Public Sub New()
        clientes = NuevaCuenta(e, "CLIENTES") : ventasA = NuevaCuenta(e, "VENTAS A") : ventasB = NuevaCuenta(e, "VENTAS B") : ivaDebito = NuevaCuenta(e, "IVA DEBITO") : ivaDebito5 = NuevaCuenta(e, "IVA DEBITO 5")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONVENTAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"), e.Codigo)
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'C1', 'PEREZ', 'LUIS', '900456-7')", Siguiente("CODCLIENTE", "CLIENTES"), e.Codigo)
        codIva = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, '10', 'IVA 10%', 10, 1.1, @p2, @p2)", codIva, e.Codigo, ivaDebito)
        codIva5 = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, '5', 'IVA 5%', 5, 1.05, @p2, @p2)", codIva5, e.Codigo, ivaDebito5)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, 1, 1, @p2)", e.Codigo, e.Moneda, #3/15/2024#)
    End Sub

    ''' <summary>Raises a key press on a box, as typing the key does.</summary>
    Private Shared Sub Tecla(ByVal f As Form, ByVal caja As String, ByVal c As Char)
        GetType(Control).GetMethod("OnKeyPress", Todo).Invoke(Ctl(Of Control)(f, caja), {New KeyPressEventArgs(c)})
    End Sub

    ''' <summary>
    ''' Presses '*' in the taxed total and types the VAT dialog's lines in its grid as a user does,
    ''' cell after cell from the last row down (10% on 110.000 with 10.000 of VAT, then, unless
    ''' only one line is asked for, 5% on 52.500 with 2.500), then accepts it.
    ''' </summary>
    Private Sub CargarIva(ByVal f As Form, Optional ByVal unaLinea As Boolean = False)
        Dim lineas()() As String = {New String() {CStr(codIva), "10", "IVA 10%", "110000", "10000"}, New String() {CStr(codIva5), "5", "IVA 5%", "52500", "2500"}}
        If unaLinea Then lineas = {lineas(0)}
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf d Is Contabilidad.frmmagicIVA AndAlso d.Modal Then
                                           reloj.Stop()
                                           Dim g As DataGridView = CType(d.GetType().GetProperty("dgIVA", Todo).GetValue(d), DataGridView)
                                           For Each linea As String() In lineas
                                               Dim fila As Integer = g.Rows.Count - 1
                                               For columna As Integer = 0 To linea.Length - 1
                                                   g.CurrentCell = g.Rows(fila).Cells(columna)
                                                   g.BeginEdit(True)
                                                   g.EditingControl.Text = linea(columna)
                                                   Application.DoEvents()
                                               Next
                                               g.CurrentCell = g.Rows(fila).Cells(linea.Length)
                                           Next
                                           CType(d.GetType().GetProperty("cmdAceptar", Todo).GetValue(d), Button).PerformClick()
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            Ctl(Of Control)(f, "TxtMoneda4").Focus()
            Tecla(f, "TxtMoneda4", "*"c)
        Finally
            reloj.Dispose()
        End Try
    End Sub

    ''' <summary>Types an account in an account box and leaves it.</summary>
    Private Shared Sub EscribirCuenta(ByVal f As Form, ByVal caja As String, ByVal codigo As Long)
        Ctl(Of TextConta.TxtConta)(f, caja).SetText(CStr(codigo))
        Escribir(f, caja, Ctl(Of Control)(f, caja).Text)
    End Sub

    ''' <summary>Enters an account line in the panel and closes it with Enter in its comment.</summary>
    Private Shared Sub Linea(ByVal f As Form, ByVal cuenta As Long, ByVal lado As String, ByVal gravada As Decimal, Optional ByVal comentario As String = Nothing)
        EscribirCuenta(f, "TxtConta3", cuenta)
        Ctl(Of ComboBox)(f, "ComboBox1").SelectedItem = lado
        Ctl(Of TxtMoneda.TxtMoneda)(f, "TxtMoneda14").TextoSQL(0)
        Ctl(Of TxtMoneda.TxtMoneda)(f, "TxtMoneda13").TextoSQL(gravada)
        Ctl(Of TextBox)(f, "TextBox10").Text = If(comentario, "VENTA " & lado)
        Tecla(f, "TextBox10", ChrW(13))
    End Sub

    ''' <summary>
    ''' Opens the sales book as its menu entry does: the Multi IVA entry opens LibroVentaMIVA. Any
    ''' dialog is answered and kept in Dialogos.
    ''' </summary>
    Private Function AbrirVentas(Optional ByVal multiIva As Boolean = False) As Contabilidad.LibroVentasMulticuentas
        Dim f As Contabilidad.LibroVentasMulticuentas = If(multiIva, New Contabilidad.LibroVentaMIVA, New Contabilidad.LibroVentasMulticuentas)
        Abiertos.Add(f)
        ConDialogos(Sub()
                        f.Show()
                        Application.DoEvents()
                    End Sub)
        Return f
    End Function

    ''' <summary>
    ''' Nuevo and the voucher of a sale dated 15/03/2024 with the given number: 162.500 taxed through
    ''' the VAT dialog (two rates, 12.500 of VAT), the total left as leaving its box does.
    ''' </summary>
    Private Sub Cabecera(ByVal f As Form, ByVal numero As String, Optional ByVal unaLinea As Boolean = False)
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = numero
        Escribir(f, "TextBox4", "C1")
        Escribir(f, "TextBox6", "15/03/2024")
        Escribir(f, "TextBox7", "1")
        Escribir(f, "TxtMoneda3", "0")
        Escribir(f, "TxtMoneda9", "0")
        CargarIva(f, unaLinea)
        Escribir(f, "TxtMoneda4", Ctl(Of Control)(f, "TxtMoneda4").Text)
    End Sub

    ''' <summary>
    ''' Enters a sale of 162.500 (VAT 10.000 at 10% and 2.500 at 5%) dated 15/03/2024 in
    ''' LibroVentasMulticuentas and saves it: customers debited 162.500, two sales accounts
    ''' credited 100.000 and 50.000 (unless left out).
    ''' </summary>
    Private Function CargarVenta(Optional ByVal conHaber As Boolean = True) As Form
        Dim f As Form = AbrirVentas()
        Cabecera(f, "001-001-0000001")
        Tecla(f, "TxtMoneda6", ChrW(13))
        Linea(f, clientes, "DEBE", 162500D)
        If conHaber Then
            Linea(f, ventasA, "HABER", 100000D)
            Linea(f, ventasB, "HABER", 50000D)
        End If
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub UnLibroVacioAbreSinMensajes()
        Dim f As Form = AbrirVentas()
        Assert.Empty(Dialogos)
        Assert.Equal("", Ctl(Of TextBox)(f, "TextBox3").Text)
    End Sub

    <Fact>
    Public Sub UnaVentaMultiCuentaSeGrabaSeEncuentraSeModificaYSeBorra()
        Dim f As Form = CargarVenta()
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim v As DataTable = Filas("SELECT CODCONVENTAS, FECCOMPROBANTE, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CODASIENTO, CUENTAD, CUENTAH FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(1, v.Rows.Count)
        Dim cod As Object = v.Rows(0)("CODCONVENTAS")
        Assert.Equal(#3/15/2024#, CDate(v.Rows(0)("FECCOMPROBANTE")))
        Assert.Equal({162500D, 12500D, 150000D}, {CDec(v.Rows(0)("IMPORTEGRABADA")), CDec(v.Rows(0)("IMPORTEIVA")), CDec(v.Rows(0)("IMPORTEBASEIMPO"))})
        Assert.True(IsDBNull(v.Rows(0)("CUENTAD")) AndAlso IsDBNull(v.Rows(0)("CUENTAH")))
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, TIPOMOVIMIENTO, IMPORTENETOGRAVADO FROM CONVENTASDETALLE WHERE CODCONVENTAS = @p0 ORDER BY CONLINEA", cod)
        Assert.Equal({clientes, ventasA, ventasB}, lineas.Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray())
        Assert.Equal({0, 1, 1}, lineas.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(1))).ToArray())
        Dim iva As DataTable = Filas("SELECT CODIVA, IMPORTE, IMPUESTO FROM MAGICIVA WHERE CODCONVENTAS = @p0 ORDER BY IMPUESTO DESC", cod)
        Assert.Equal({codIva, codIva5}, iva.Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray())
        Assert.Equal({110000D, 10000D, 52500D, 2500D}, {CDec(iva.Rows(0)(1)), CDec(iva.Rows(0)(2)), CDec(iva.Rows(1)(1)), CDec(iva.Rows(1)(2))})

        ' Found again by its code, as the search does, with its branch (code and number differ) named.
        Dim g As Form = Abrir(Of Contabilidad.LibroVentasMulticuentas)()
        Llamar(g, "AsignarDataBindsBuscar", CLng(cod))
        Assert.Equal("001-001-0000001", Ctl(Of TextBox)(g, "TextBox3").Text.Trim())
        Assert.Equal("CASA CENTRAL", Ctl(Of Control)(g, "Label40").Text.Trim())
        Assert.Equal("162.500", Ctl(Of Control)(g, "TxtMoneda4").Text)
        Assert.Equal(3, CType(Ctl(Of DataGrid)(g, "dgDetalle").DataSource, DataTable).Rows.Count)

        ' Changed: a new voucher number.
        Ctl(Of Button)(g, "cmdModificar").PerformClick()
        Ctl(Of TextBox)(g, "TextBox3").Text = "001-001-0000009"
        Ctl(Of Button)(g, "cmdGrabar").PerformClick()
        Assert.Equal("Registro Modificado", Aviso(g))
        Assert.Equal("001-001-0000009", CStr(Valor("SELECT RTRIM(NUMCOMPROBANTE) FROM CONVENTAS WHERE CODCONVENTAS = @p0", cod)))
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM CONVENTASDETALLE WHERE CODCONVENTAS = @p0", cod)))

        ' Deleted, answering Yes.
        ConDialogos(Sub() Ctl(Of Button)(g, "cmdEliminar").PerformClick())
        Assert.Equal("Registro Eliminado", Aviso(g))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTASDETALLE WHERE CODCONVENTAS = @p0", cod)))
    End Sub

    <Fact>
    Public Sub UnaVentaConLasCuentasSinCompletarSeRechaza()
        Dim f As Form = CargarVenta(conHaber:=False)
        Assert.Equal("Existen diferencias a completar en las cuentas...verifique", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>A line whose comment is longer than its column (80 characters) can't be stored: the whole sale is rolled back and the form says so.</summary>
    <Fact>
    Public Sub UnaVentaCuyaLineaNoSeGrabaNoSeAnunciaGuardada()
        Dim f As Form = AbrirVentas()
        Cabecera(f, "001-001-0000001")
        Tecla(f, "TxtMoneda6", ChrW(13))
        Linea(f, clientes, "DEBE", 162500D, New String("X"c, 100))
        Linea(f, ventasA, "HABER", 100000D)
        Linea(f, ventasB, "HABER", 50000D)
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick())
        Assert.Equal("El Registro no se ha guardado", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>A sale marked void with no amounts, whose void the user then declines, is not saved unvoided without its amounts.</summary>
    <Fact>
    Public Sub UnaAnulacionRechazadaSinImportesNoSeGraba()
        Dim f As Form = AbrirVentas()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = "001-001-0000001"
        Escribir(f, "TextBox4", "C1")
        Escribir(f, "TextBox6", "15/03/2024")
        Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
        ConDialogos(Sub() Ctl(Of Button)(f, "cmdGrabar").PerformClick(), DialogResult.No)
        Assert.Equal("Ingrese Moneda, Centro de costo e Importes para Grabar", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>Fills the generation form for March and clicks Generar (answering Yes); returns its notice.</summary>
    Private Function Generar() As String
        Dim f As Form = Abrir(Of Contabilidad.GeneracionLibroVentasMC)()
        Ctl(Of TextBox)(f, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(f, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Llamar(f, "cmdGenerar_Click", f, EventArgs.Empty))
        Return Aviso(f)
    End Function

    <Fact>
    Public Sub LaGeneracionDejaUnAsientoBalanceadoYLaReversionLoBorra()
        CargarVenta()
        Assert.StartsWith("Se han Generado asientos", Generar())
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.False(IsDBNull(codAsiento))
        Assert.Equal(#3/15/2024#, CDate(Valor("SELECT FECHAASIENTO FROM ASIENTOS WHERE CODASIENTO = @p0", codAsiento)))
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal(162500D, CDec(lineas.Compute("SUM(IMPORTED)", "")))
        Assert.Equal(162500D, CDec(lineas.Compute("SUM(IMPORTEH)", "")))
        Assert.Equal(162500D, CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & clientes)))
        Assert.Equal({100000D, 50000D, 10000D, 2500D}, {CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ventasA)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ventasB)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito5))})

        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroVentasMC)("01/03/2024", "31/03/2024"))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    <Fact>
    Public Sub TrasUnaVentaNuevoPreparaOtraYSuTotalDejaIrElFoco()
        CargarVenta()
        ' Opened again, the book shows the sale saved with the number 001-001-0000001.
        Dim f As Form = AbrirVentas()
        Assert.Equal("001-001-0000001", Ctl(Of TextBox)(f, "TextBox3").Text.Trim())
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Assert.Equal({"####", "1"}, {Ctl(Of TextBox)(f, "TextBox8").Text, Ctl(Of TextBox)(f, "TextBox3").Text})
        Assert.True(Ctl(Of Button)(f, "cmdGrabar").Enabled)
        ' The taxed total set by the VAT dialog is left for the next box, and the voucher totalled.
        CargarIva(f)
        Assert.True(Ctl(Of Control)(f, "TextBox17").Focus())
        Assert.Equal("162.500", Ctl(Of Control)(f, "TxtMoneda6").Text)
        Assert.Empty(Dialogos)
    End Sub

    ''' <summary>The full InsertarMIVA and ModificarMC keep the stamp number (timbrado) as the text given, its leading zero too.</summary>
    <Fact>
    Public Sub InsertarMIVAYModificarMCGuardanElTimbradoComoSeEscribe()
        Dim cod As String = Nothing
        ConDialogos(Sub() cod = New SentLibroVentasMultiCuentas.LibroVentasMC().InsertarMIVA(0, e.Usuario, e.Codigo, "1", CStr(e.Sucursal), CStr(e.Moneda), "1", "0", "0", "001-001-0000001", "15/03/2024", "0", "0", "0", "0", "0", "1", "1", "0", 1, "", "", 0, "", "", 0,
                    New DataTable, New DataTable, 0, 1, 1, 1, 0, "07654321", 0, "NULL", "NULL", "NULL", "NULL", "", "")(0))
        Assert.Equal("07654321", CStr(Valor("SELECT NROTIMBRADO FROM CONVENTAS WHERE CODCONVENTAS = @p0", cod)))
        Assert.True(New SentLibroVentasMultiCuentas.LibroVentasMC().ModificarMC(CLng(cod), e.Usuario, e.Codigo, "1", CStr(e.Sucursal), CStr(e.Moneda), "1", "0", "0", "001-001-0000001", "15/03/2024", "0", "0", "0", "0", "0", "1", "1", "0", 1, "", "", 0, "", "", 0,
                    New DataTable, New DataTable, 0, 1, 1, 1, 0, "01234567", 0, "NULL", "NULL", "NULL", "NULL", "", ""))
        Assert.Equal("01234567", CStr(Valor("SELECT NROTIMBRADO FROM CONVENTAS WHERE CODCONVENTAS = @p0", cod)))
    End Sub

    ''' <summary>A change whose account line can't be stored (its comment is longer than its column) is rolled back and ModificarMC says so: it returns False and the sale keeps what it had.</summary>
    <Fact>
    Public Sub ModificarMCConUnaLineaQueNoSeGrabaDevuelveFalse()
        Dim cod As String = Nothing
        ConDialogos(Sub() cod = New SentLibroVentasMultiCuentas.LibroVentasMC().InsertarMIVA(0, e.Usuario, e.Codigo, "1", CStr(e.Sucursal), CStr(e.Moneda), "1", "0", "0", "001-001-0000001", "15/03/2024", "0", "0", "0", "0", "0", "1", "1", "0", 1, "", "", 0, "", "", 0,
                    New DataTable, New DataTable, 0, 1, 1, 1, 0, "07654321", 0, "NULL", "NULL", "NULL", "NULL", "", "")(0))
        Dim lineas As New DataTable
        For Each columna As String In {"Codigo", "Exenta", "Gravada", "CodTipo", "Comentario"} : lineas.Columns.Add(columna) : Next
        lineas.Rows.Add(CStr(clientes), "0", "162500", "0", New String("X"c, 100))
        Assert.False(New SentLibroVentasMultiCuentas.LibroVentasMC().ModificarMC(CLng(cod), e.Usuario, e.Codigo, "1", CStr(e.Sucursal), CStr(e.Moneda), "1", "0", "0", "001-001-0000001", "15/03/2024", "0", "0", "0", "0", "0", "1", "1", "0", 1, "", "", 0, "", "", 0,
                    New DataTable, lineas, 0, 1, 1, 1, 0, "01234567", 0, "NULL", "NULL", "NULL", "NULL", "", ""))
        Assert.Equal("07654321", CStr(Valor("SELECT NROTIMBRADO FROM CONVENTAS WHERE CODCONVENTAS = @p0", cod)))
    End Sub

    ''' <summary>DsRecorrerDescripcionMIVAMC with no sale given returns no VAT lines and shows no error.</summary>
    <Fact>
    Public Sub LasLineasDeIvaSinVentaNoDanError()
        Dim ds As DataSet = Nothing
        ConDialogos(Sub() ds = New SentLibroVentasMultiCuentas.LibroVentasMC().DsRecorrerDescripcionMIVAMC())
        Assert.Empty(Dialogos)
        Assert.Equal(0, ds.Tables(0).Rows.Count)
    End Sub

    ''' <summary>Saves the cost centre 2 NORTE of the company; returns its code.</summary>
    Private Function CentroNorte() As Long
        Dim norte As Long = Siguiente("CODCENTRO", "CENTROCOSTO")
        Ejecutar("INSERT INTO CENTROCOSTO (CODCENTRO, CODEMPRESA, NUMCENTRO, DESCENTRO) VALUES (@p0, @p1, '2', 'NORTE')", norte, e.Codigo)
        Return norte
    End Function

    ''' <summary>
    ''' Saves a single-VAT sale of 110.000 (10.000 of VAT) in the given cost centre, at the given rate and
    ''' date, customers debited and sales A credited; returns its code.
    ''' </summary>
    Private Function VentaDeUnIva(ByVal centro As Object, ByVal cotizacion As Decimal, Optional ByVal fecha As Date = #3/15/2024#) As Long
        Dim codigo As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODCENTRO, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, ACCION, CODIVA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CUENTAD, CUENTAH) " &
                 "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p5, 1, @p6, 0, @p7, 0, 110000, 10000, 100000, @p8, @p9)",
                 codigo, e.Codigo, centro, Valor("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODEMPRESA = @p0", e.Codigo), e.Moneda, cotizacion, fecha, codIva, clientes, ventasA)
        Return codigo
    End Function

    ''' <summary>
    ''' Runs g's generation of the single-VAT sales of the month that starts on desde, dated its last day,
    ''' with the grouping asked and IVA DEBITO as the VAT account; no dialog is shown.
    ''' </summary>
    Private Sub GenerarUnIva(ByVal g As sentGenerarMC.GenerarMC, ByVal agruparCC As Boolean, ByVal agruparFC As Boolean, Optional ByVal desde As Date = #3/1/2024#)
        Ejecutar("UPDATE CONPARAMETRO SET CUENTAIVAHABER = @p0 WHERE CODEMPRESA = @p1", ivaDebito, e.Codigo)
        Dim hasta As String = desde.AddMonths(1).AddDays(-1).ToString("dd/MM/yyyy")
        ConDialogos(Sub() g.GenerarAsientosLibroVentas(e.Usuario, e.Codigo, e.Sucursal, desde.ToString("dd/MM/yyyy"), hasta, 0, 0, 0, hasta, "VENTAS", e.Centro, e.Moneda, 1D, 1D, True, agruparCC, False, False, agruparFC))
        Assert.Empty(Dialogos)
    End Sub

    ''' <summary>
    ''' GenerarMC's generation of the single-VAT sales, grouped by cost centre and rate: two sales of one
    ''' centre at rate 1 and one of another centre at rate 2 give one entry per group, each in the centre
    ''' and at the rate of its own sales.
    ''' </summary>
    <Fact>
    Public Sub CadaAsientoDeLaGeneracionMultiCuentaLlevaElCentroYLaCotizacionDeSusVentas()
        Dim norte As Long = CentroNorte()
        VentaDeUnIva(e.Centro, 1D) : VentaDeUnIva(e.Centro, 1D) : VentaDeUnIva(norte, 2D)
        GenerarUnIva(New sentGenerarMC.GenerarMC(), True, True)
        Dim asentadas As DataTable = Filas("SELECT V.CODCENTRO, V.COTIZACION1, A.CODCENTRO AS CENTROASIENTO, A.COTIZACION1 AS COTIZACIONASIENTO FROM CONVENTAS V INNER JOIN ASIENTOS A ON A.CODASIENTO = V.CODASIENTO WHERE V.CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(3, asentadas.Rows.Count)
        Assert.All(asentadas.Rows.Cast(Of DataRow), Sub(r) Assert.Equal({CDec(r("CODCENTRO")), CDec(r("COTIZACION1"))}, {CDec(r("CENTROASIENTO")), CDec(r("COTIZACIONASIENTO"))}))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>
    ''' GenerarMC's generation of the single-VAT sales links to its entry only the sales it posts: the
    ''' multi-account sale of CargarVenta, in the same centre and month as a single-VAT sale, stays unposted.
    ''' </summary>
    <Fact>
    Public Sub LaGeneracionMultiCuentaDelLibroIvaDejaSinAsientoLaVentaMultiCuenta()
        CargarVenta()
        Dim multiCuenta As Object = Valor("SELECT CODCONVENTAS FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Dim unIva As Long = VentaDeUnIva(Valor("SELECT CODCENTRO FROM CONVENTAS WHERE CODCONVENTAS = @p0", multiCuenta), 1D)
        GenerarUnIva(New sentGenerarMC.GenerarMC(), True, False)
        Assert.False(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODCONVENTAS = @p0", unIva)))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODCONVENTAS = @p0", multiCuenta)))
    End Sub

    ''' <summary>
    ''' GenerarMC's generation of the single-VAT sales, grouped by cost centre: when the second centre's
    ''' entry can't be saved (its two sales add up past the amount column), the first centre's entry is
    ''' undone too and no sale stays linked.
    ''' </summary>
    <Fact>
    Public Sub UnAsientoMultiCuentaQueNoSeGrabaDeshaceLosAsientosGrabadosAntes()
        Dim norte As Long = CentroNorte()
        VentaDeUnIva(e.Centro, 1D)
        Ejecutar("UPDATE CONVENTAS SET IMPORTEGRABADA = 5500000000000, IMPORTEIVA = 500000000000, IMPORTEBASEIMPO = 5000000000000 WHERE CODCONVENTAS IN (@p0, @p1)", VentaDeUnIva(norte, 1D), VentaDeUnIva(norte, 1D))
        Ejecutar("UPDATE CONPARAMETRO SET CUENTAIVAHABER = @p0 WHERE CODEMPRESA = @p1", ivaDebito, e.Codigo)
        ConDialogos(Sub() Call New sentGenerarMC.GenerarMC().GenerarAsientosLibroVentas(e.Usuario, e.Codigo, e.Sucursal, "01/03/2024", "31/03/2024", 0, 0, 0, "31/03/2024", "VENTAS", e.Centro, e.Moneda, 1D, 1D, True, True, False, False, False))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CODASIENTO IS NOT NULL", e.Codigo)))
    End Sub

    ''' <summary>GenerarMC's generation of the single-VAT sales with no grouping posts the two sales of the month in one balanced entry.</summary>
    <Fact>
    Public Sub LaGeneracionMultiCuentaDelLibroIvaSinAgruparAsientaLasVentasEnUnAsiento()
        Dim ventas() As Long = {VentaDeUnIva(e.Centro, 1D), VentaDeUnIva(e.Centro, 1D)}
        GenerarUnIva(New sentGenerarMC.GenerarMC(), False, False)
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODCONVENTAS = @p0", ventas(0))
        Assert.False(IsDBNull(codAsiento))
        Assert.Equal(codAsiento, Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODCONVENTAS = @p0", ventas(1)))
        Dim lineas As DataTable = Filas("SELECT IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal({220000D, 220000D}, {CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", ""))})
    End Sub

    ''' <summary>One GenerarMC that generates the single-VAT sales of March and then those of April saves April's entry balanced, with its sale.</summary>
    <Fact>
    Public Sub UnaSegundaGeneracionMultiCuentaDelLibroIvaDejaSuAsientoBalanceado()
        VentaDeUnIva(e.Centro, 1D)
        Dim abril As Long = VentaDeUnIva(e.Centro, 1D, #4/15/2024#)
        Dim g As New sentGenerarMC.GenerarMC()
        GenerarUnIva(g, True, False)
        GenerarUnIva(g, True, False, #4/1/2024#)
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODCONVENTAS = @p0", abril)
        Assert.False(IsDBNull(codAsiento))
        Dim lineas As DataTable = Filas("SELECT IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal({110000D, 110000D}, {CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", ""))})
    End Sub

    ''' <summary>GenerarMC's generation of one entry per sale posts the multi-account sale of CargarVenta in a balanced entry of its own.</summary>
    <Fact>
    Public Sub LaGeneracionDeUnaVentaPorAsientoAsientaLaVenta()
        CargarVenta()
        ConDialogos(Sub() Call New sentGenerarMC.GenerarMC().Generarunaventaunasiento(e.Usuario, e.Codigo, e.Sucursal, "01/03/2024", "31/03/2024", 0, 0, 0, "31/03/2024", "VENTAS", e.Centro, e.Moneda, 1D, 1D, True, False, False, False, False, False, 0, 0))
        Assert.Empty(Dialogos)
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.False(IsDBNull(codAsiento))
        Dim lineas As DataTable = Filas("SELECT IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal({162500D, 162500D}, {CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", ""))})
    End Sub

    ''' <summary>Copies the sale primera, its lines and its VAT lines, as a sale of the given cost centre.</summary>
    Private Shared Sub CopiarVenta(ByVal primera As Object, ByVal centro As Object)
        Dim copia As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, CODEMPRESA, CODCENTRO, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, ACCION, ANULADO, NUMVENTA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO) " &
                 "SELECT @p0, CODEMPRESA, @p1, CODCOMPROBANTE, CODMONEDA, COTIZACION1, COTIZACION2, CODCLIENTE, FECCOMPROBANTE, ACCION, ANULADO, NUMVENTA, IMPORTEEXENTA, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO FROM CONVENTAS WHERE CODCONVENTAS = @p2", copia, centro, primera)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, COMENTARIO, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) " &
                 "SELECT @p0, CONLINEA, CODPLANCUENTA, COMENTARIO, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO FROM CONVENTASDETALLE WHERE CODCONVENTAS = @p1", copia, primera)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONVENTAS, CODIVA, IMPORTE, IMPUESTO) SELECT CODMAGICIVA, @p0, CODIVA, IMPORTE, IMPUESTO FROM MAGICIVA WHERE CODCONVENTAS = @p1", copia, primera)
    End Sub

    ''' <summary>GenerarMC's generation of the multi-account sales of March, grouped by cost centre; no dialog is shown.</summary>
    Private Sub GenerarMultiIvaMultiCuentaPorCentro()
        ConDialogos(Sub() Call New sentGenerarMC.GenerarMC().GenerarAsientosLibroVentasMIvaMCuenta(e.Usuario, e.Codigo, e.Sucursal, "01/03/2024", "31/03/2024", 0, 0, 0, "31/03/2024", "VENTAS", e.Centro, e.Moneda, 1D, 1D, True, True, False, False, False, False, 0, 0))
        Assert.Empty(Dialogos)
    End Sub

    ''' <summary>
    ''' GenerarMC's generation of the multi-account sales, grouped by cost centre: when the entry of two
    ''' copies in another centre can't be saved (their sum passes the amount column), the entry of
    ''' CargarVenta's sale is undone too and no sale stays linked.
    ''' </summary>
    <Fact>
    Public Sub UnAsientoMultiIvaMultiCuentaQueNoSeGrabaDeshaceLosAsientosGrabadosAntes()
        CargarVenta()
        Dim primera As Object = Valor("SELECT CODCONVENTAS FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Dim norte As Long = CentroNorte()
        CopiarVenta(primera, norte) : CopiarVenta(primera, norte)
        Ejecutar("UPDATE CONVENTASDETALLE SET IMPORTENETOGRAVADO = IMPORTENETOGRAVADO * 50000000 WHERE CODCONVENTAS IN (SELECT CODCONVENTAS FROM CONVENTAS WHERE CODCENTRO = @p0)", norte)
        Ejecutar("UPDATE MAGICIVA SET IMPORTE = IMPORTE * 50000000, IMPUESTO = IMPUESTO * 50000000 WHERE CODCONVENTAS IN (SELECT CODCONVENTAS FROM CONVENTAS WHERE CODCENTRO = @p0)", norte)
        ConDialogos(Sub() Call New sentGenerarMC.GenerarMC().GenerarAsientosLibroVentasMIvaMCuenta(e.Usuario, e.Codigo, e.Sucursal, "01/03/2024", "31/03/2024", 0, 0, 0, "31/03/2024", "VENTAS", e.Centro, e.Moneda, 1D, 1D, True, True, False, False, False, False, 0, 0))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CODASIENTO IS NOT NULL", e.Codigo)))
    End Sub

    ''' <summary>
    ''' GenerarMC's generation of the multi-account sales, grouped by cost centre: the sale of CargarVenta
    ''' and a copy of it in its centre, and a copy in another centre, give one entry per centre, each in
    ''' the centre of its own sales.
    ''' </summary>
    <Fact>
    Public Sub CadaAsientoDeLaGeneracionMultiIvaMultiCuentaLlevaElCentroDeSusVentas()
        CargarVenta()
        Dim primera As Object = Valor("SELECT CODCONVENTAS FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Dim norte As Long = CentroNorte()
        CopiarVenta(primera, Valor("SELECT CODCENTRO FROM CONVENTAS WHERE CODCONVENTAS = @p0", primera))
        CopiarVenta(primera, norte)
        GenerarMultiIvaMultiCuentaPorCentro()
        Dim asentadas As DataTable = Filas("SELECT V.CODCENTRO, A.CODCENTRO AS CENTROASIENTO FROM CONVENTAS V INNER JOIN ASIENTOS A ON A.CODASIENTO = V.CODASIENTO WHERE V.CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(3, asentadas.Rows.Count)
        Assert.All(asentadas.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(CDec(r("CODCENTRO")), CDec(r("CENTROASIENTO"))))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    ''' <summary>
    ''' GenerarMC's generation of the multi-account sales, grouped by cost centre, credits the VAT of every
    ''' entry to the rates' debit VAT account, as it does for the last entry: the sale of CargarVenta and a
    ''' copy of it in another centre, with the rates' credit account set apart.
    ''' </summary>
    <Fact>
    Public Sub CadaAsientoDeLaGeneracionMultiIvaMultiCuentaAcreditaElIvaALaMismaCuenta()
        CargarVenta()
        Dim norte As Long = CentroNorte()
        CopiarVenta(Valor("SELECT CODCONVENTAS FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo), norte)
        Ejecutar("UPDATE IVA SET CUENTAHABER = @p0 WHERE CODEMPRESA = @p1", NuevaCuenta(e, "IVA A COBRAR"), e.Codigo)
        GenerarMultiIvaMultiCuentaPorCentro()
        Dim lineas As DataTable = Filas("SELECT D.CODPLANCUENTA, D.IMPORTEH FROM DETASIENTO D, ASIENTOS A WHERE D.CODASIENTO = A.CODASIENTO AND A.CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal({20000D, 5000D}, {CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito5))})
    End Sub

    ''' <summary>
    ''' Enters a sale in the Multi IVA book as its menu entry opens it: the voucher of Cabecera with
    ''' customers as its debit account and sales A as its credit account.
    ''' </summary>
    Private Function CargarVentaMultiIva(Optional ByVal unaLinea As Boolean = False) As Form
        Dim f As Form = AbrirVentas(multiIva:=True)
        Cabecera(f, "001-001-0000002", unaLinea)
        EscribirCuenta(f, "TxtConta1", clientes)
        EscribirCuenta(f, "TxtConta2", ventasA)
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Return f
    End Function

    ''' <summary>A single VAT line typed and accepted without leaving its row is kept.</summary>
    <Fact>
    Public Sub UnaVentaMultiIvaConUnaSolaLineaDeIvaLaGuarda()
        Dim f As Form = CargarVentaMultiIva(unaLinea:=True)
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim iva As DataTable = Filas("SELECT M.CODIVA, M.IMPORTE, M.IMPUESTO FROM MAGICIVA M, CONVENTAS V WHERE M.CODCONVENTAS = V.CODCONVENTAS AND V.CODEMPRESA = @p0", e.Codigo)
        Assert.Equal({CDec(codIva), 110000D, 10000D}, iva.Rows.Cast(Of DataRow).SelectMany(Function(r) r.ItemArray.Select(Function(x) CDec(x))).ToArray())
    End Sub

    Private Function GenerarMultiIva() As String
        Return GenerarAsientos(Of Contabilidad.GeneracionLibroVentasMIVA)("01/03/2024", "31/03/2024")
    End Function

    <Fact>
    Public Sub UnaVentaMultiIvaSeGeneraBalanceadaYSuReversionLaBorra()
        Dim f As Form = CargarVentaMultiIva()
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim v As DataRow = Filas("SELECT CODIVA, CUENTAD, CUENTAH FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo).Rows(0)
        Assert.True(IsDBNull(v("CODIVA")))
        Assert.Equal({clientes, ventasA}, {CLng(v("CUENTAD")), CLng(v("CUENTAH"))})
        ' The book opened again shows the sale with its two accounts.
        Dim g As Form = AbrirVentas(multiIva:=True)
        Assert.Equal({CStr(clientes), CStr(ventasA)}, {Ctl(Of TextConta.TxtConta)(g, "TxtConta1").Cuenta, Ctl(Of TextConta.TxtConta)(g, "TxtConta2").Cuenta})

        Assert.StartsWith("Asientos Generados", GenerarMultiIva())
        Dim codAsiento As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0", codAsiento)
        Assert.Equal({162500D, 162500D}, {CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", ""))})
        Assert.Equal(162500D, CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & clientes)))
        Assert.Equal({150000D, 10000D, 2500D}, {CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ventasA)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito5))})

        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroVentaMIVA)("01/03/2024", "31/03/2024"))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    <Fact>
    Public Sub LaGeneracionYLaReversionMultiIvaDejanFueraLasVentasMultiCuenta()
        CargarVenta()
        CargarVentaMultiIva()
        Assert.StartsWith("Asientos Generados", GenerarMultiIva())
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CUENTAD IS NULL", e.Codigo)))
        Dim lineas As DataTable = Filas("SELECT D.IMPORTED, D.IMPORTEH FROM DETASIENTO D, ASIENTOS A WHERE D.CODASIENTO = A.CODASIENTO AND A.CODEMPRESA = @p0", e.Codigo)
        Assert.Equal({162500D, 162500D}, {CDec(lineas.Compute("SUM(IMPORTED)", "")), CDec(lineas.Compute("SUM(IMPORTEH)", ""))})

        ' With the multi-account book generated too, the Multi IVA reversal removes only its own entry.
        Assert.StartsWith("Se han Generado asientos", Generar())
        Dim asientoMC As Object = Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CUENTAD IS NULL", e.Codigo)
        Assert.StartsWith("Asientos Revertidos", Revertir(Of Contabilidad.ReversionLibroVentaMIVA)("01/03/2024", "31/03/2024"))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CUENTAD IS NOT NULL", e.Codigo)))
        Assert.Equal(asientoMC, Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CUENTAD IS NULL", e.Codigo))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class
