Imports System.Windows.Forms
Imports Xunit

''' <summary>Issue 9: the multi-account sales book, its generation by date and its reversal, through the forms.</summary>
Public Class VentasMCTests
    Inherits PruebaFormulario

    Private clientes, ventasA, ventasB, ivaDebito, codIva As Long

    Public Sub New()
        clientes = NuevaCuenta(e, "CLIENTES") : ventasA = NuevaCuenta(e, "VENTAS A") : ventasB = NuevaCuenta(e, "VENTAS B") : ivaDebito = NuevaCuenta(e, "IVA DEBITO")
        Ejecutar("INSERT INTO TIPOCOMPROBANTE (CODCOMPROBANTE, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, CONVENTAS) VALUES (@p0, @p1, '1', 'FACTURA', 1)", Siguiente("CODCOMPROBANTE", "TIPOCOMPROBANTE"), e.Codigo)
        Ejecutar("INSERT INTO CLIENTES (CODCLIENTE, CODEMPRESA, NUMCLIENTE, APELLIDO, NOMBRE, RUC) VALUES (@p0, @p1, 'C1', 'PEREZ', 'LUIS', '900456-7')", Siguiente("CODCLIENTE", "CLIENTES"), e.Codigo)
        codIva = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, COHEFICIENTE, CUENTADEBE, CUENTAHABER) VALUES (@p0, @p1, '10', 'IVA 10%', 10, 1.1, @p2, @p2)", codIva, e.Codigo, ivaDebito)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, 1, 1, @p2)", e.Codigo, e.Moneda, #3/15/2024#)
    End Sub

    ''' <summary>Raises a key press on a box, as typing the key does.</summary>
    Private Shared Sub Tecla(ByVal f As Form, ByVal caja As String, ByVal c As Char)
        GetType(Control).GetMethod("OnKeyPress", Todo).Invoke(Ctl(Of Control)(f, caja), {New KeyPressEventArgs(c)})
    End Sub

    ''' <summary>Presses '*' in the taxed total and answers the VAT dialog with one 10% line.</summary>
    Private Sub CargarIva(ByVal f As Form, ByVal importe As Decimal, ByVal impuesto As Decimal)
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each d As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf d Is Contabilidad.frmmagicIVA AndAlso d.Modal Then
                                           reloj.Stop()
                                           CType(d, Contabilidad.frmmagicIVA).mIva.Rows.Add(codIva, "10", "IVA 10%", importe, impuesto)
                                           CType(d.GetType().GetProperty("cmdAceptar", Todo).GetValue(d), Button).PerformClick()
                                       End If
                                   Next
                               End Sub
        reloj.Start()
        Try
            Tecla(f, "TxtMoneda4", "*"c)
        Finally
            reloj.Dispose()
        End Try
        Escribir(f, "TxtMoneda4", Ctl(Of Control)(f, "TxtMoneda4").Text)
    End Sub

    ''' <summary>Enters an account line in the panel and closes it with Enter in its comment.</summary>
    Private Shared Sub Linea(ByVal f As Form, ByVal cuenta As Long, ByVal lado As String, ByVal gravada As Decimal)
        Ctl(Of TextConta.TxtConta)(f, "TxtConta3").SetText(CStr(cuenta))
        Escribir(f, "TxtConta3", Ctl(Of Control)(f, "TxtConta3").Text)
        Ctl(Of ComboBox)(f, "ComboBox1").SelectedItem = lado
        Ctl(Of TxtMoneda.TxtMoneda)(f, "TxtMoneda14").TextoSQL(0)
        Ctl(Of TxtMoneda.TxtMoneda)(f, "TxtMoneda13").TextoSQL(gravada)
        Ctl(Of TextBox)(f, "TextBox10").Text = "VENTA " & lado
        Tecla(f, "TextBox10", ChrW(13))
    End Sub

    ''' <summary>Opens the sales book; with no sale in the period it says so in a message box, which is closed.</summary>
    Private Function AbrirVentas() As Form
        Dim f As Form = Nothing
        ConDialogos(Sub() f = Abrir(Of Contabilidad.LibroVentasMulticuentas)())
        Dialogos.Clear()
        Return f
    End Function

    ''' <summary>
    ''' Enters a sale of 110.000 with 10% VAT dated 15/03/2024 in LibroVentasMulticuentas and saves
    ''' it: customers debited 110.000, two sales accounts credited 60.000 and 40.000 (unless left
    ''' out), the VAT line 110.000/10.000.
    ''' </summary>
    Private Function CargarVenta(Optional ByVal conHaber As Boolean = True) As Form
        Dim f As Form = AbrirVentas()
        Ctl(Of Button)(f, "cmdNuevo").PerformClick()
        Escribir(f, "TextBox2", "1")
        Ctl(Of TextBox)(f, "TextBox3").Text = "001-001-0000001"
        Escribir(f, "TextBox4", "C1")
        Escribir(f, "TextBox6", "15/03/2024")
        Escribir(f, "TextBox7", "1")
        Escribir(f, "TxtMoneda3", "0")
        CargarIva(f, 110000D, 10000D)
        Escribir(f, "TxtMoneda9", "0")
        Tecla(f, "TxtMoneda6", ChrW(13))
        Linea(f, clientes, "DEBE", 110000D)
        If conHaber Then
            Linea(f, ventasA, "HABER", 60000D)
            Linea(f, ventasB, "HABER", 40000D)
        End If
        Ctl(Of Button)(f, "cmdGrabar").PerformClick()
        Return f
    End Function

    <Fact>
    Public Sub UnaVentaMultiCuentaSeGrabaSeEncuentraSeModificaYSeBorra()
        Dim f As Form = CargarVenta()
        Assert.StartsWith("Registro guardado correctamente", Aviso(f))
        Dim v As DataTable = Filas("SELECT CODCONVENTAS, FECCOMPROBANTE, IMPORTEGRABADA, IMPORTEIVA, IMPORTEBASEIMPO, CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(1, v.Rows.Count)
        Dim cod As Object = v.Rows(0)("CODCONVENTAS")
        Assert.Equal(#3/15/2024#, CDate(v.Rows(0)("FECCOMPROBANTE")))
        Assert.Equal({110000D, 10000D, 100000D}, {CDec(v.Rows(0)("IMPORTEGRABADA")), CDec(v.Rows(0)("IMPORTEIVA")), CDec(v.Rows(0)("IMPORTEBASEIMPO"))})
        Dim lineas As DataTable = Filas("SELECT CODPLANCUENTA, TIPOMOVIMIENTO, IMPORTENETOGRAVADO FROM CONVENTASDETALLE WHERE CODCONVENTAS = @p0 ORDER BY CONLINEA", cod)
        Assert.Equal({clientes, ventasA, ventasB}, lineas.Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))).ToArray())
        Assert.Equal({0, 1, 1}, lineas.Rows.Cast(Of DataRow).Select(Function(r) CInt(r(1))).ToArray())
        Assert.Equal(10000D, CDec(Valor("SELECT SUM(IMPUESTO) FROM MAGICIVA WHERE CODCONVENTAS = @p0", cod)))

        ' Found again by its code, as the search does.
        Dim g As Form = Abrir(Of Contabilidad.LibroVentasMulticuentas)()
        Llamar(g, "AsignarDataBindsBuscar", CLng(cod))
        Assert.Equal("001-001-0000001", Ctl(Of TextBox)(g, "TextBox3").Text.Trim())
        Assert.Equal("110.000", Ctl(Of Control)(g, "TxtMoneda4").Text)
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
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTED)", "")))
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTEH)", "")))
        Assert.Equal(110000D, CDec(lineas.Compute("SUM(IMPORTED)", "CODPLANCUENTA = " & clientes)))
        Assert.Equal({60000D, 40000D, 10000D}, {CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ventasA)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ventasB)), CDec(lineas.Compute("SUM(IMPORTEH)", "CODPLANCUENTA = " & ivaDebito))})

        Dim f As Form = Abrir(Of Contabilidad.ReversionLibroVentasMC)()
        Ctl(Of TextBox)(f, "TextBox1").Text = "01/03/2024"
        Ctl(Of TextBox)(f, "TextBox2").Text = "31/03/2024"
        ConDialogos(Sub() Llamar(f, "cmdRevertir_Click", f, EventArgs.Empty))
        Assert.StartsWith("Asientos Revertidos", Aviso(f))
        Assert.True(IsDBNull(Valor("SELECT CODASIENTO FROM CONVENTAS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class
