Imports Xunit

''' <summary>
''' The year-end processes run on entries saved as ConAsientos saves them
''' (NuevoAsiento + GrabarAsiento), called as the forms Renumeracion, GeneracionCierre,
''' GeneracionReapertura and EliminarCierre call them. Account groups: 1 Activo, 2 Pasivo,
''' 3 Patrimonio, 4 Ingresos, 5 Egresos, 6 Resultados.
''' </summary>
Public Class CierreTests
    Inherits PruebaBD
    Implements IDisposable

    Private e As Empresa = NuevaEmpresa()
    ' GrabarAsiento shows a failure in a message box: closed here so that a failure fails the test.
    Private avisos As New Mensajes
    Private caja, proveedores, capital, resultado, ventas, gastos As Long
    Private asientos As New SentAsientos.Asientos

    Public Sub New()
        caja = Cuenta(101, "CAJA") : proveedores = Cuenta(201, "PROVEEDORES") : capital = Cuenta(301, "CAPITAL")
        resultado = Cuenta(302, "RESULTADO DEL EJERCICIO") : ventas = Cuenta(401, "VENTAS") : gastos = Cuenta(501, "GASTOS")
        Ejecutar("UPDATE CONPARAMETRO SET CUENTARESULTADO = @p0, CUENTAVENTA = @p0 WHERE CODEMPRESA = @p1", resultado, e.Codigo)
        ' Saved out of date order: the third entry is dated before the second.
        Grabar(#1/10/2024#, caja, capital, "1.000.000")
        Grabar(#3/15/2024#, caja, ventas, "500.000")
        Grabar(#2/20/2024#, gastos, proveedores, "200.000")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        avisos.Dispose()
    End Sub

    Private Function Cuenta(ByVal numero As Long, ByVal nombre As String) As Long
        Dim c As Long = Siguiente("CODPLANCUENTA", "PLANCUENTAS")
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE) VALUES (@p0, @p1, @p2, @p3, 1)", c, e.Codigo, numero, nombre)
        Return c
    End Function

    ''' <summary>As ConAsientos: the detail grid's columns, amounts as the amount boxes show them.</summary>
    Private Sub Grabar(ByVal fecha As Date, ByVal debe As Long, ByVal haber As Long, ByVal importe As String)
        Dim d As New DataTable
        For Each c As String In {"Debe", "Haber", "Comentario"}
            d.Columns.Add(c, GetType(String))
        Next
        d.Columns.Add("CodCuenta", GetType(Long))
        d.Rows.Add(importe, "0", "MOVIMIENTO", debe)
        d.Rows.Add("0", importe, "MOVIMIENTO", haber)
        Dim r() As String = asientos.GrabarAsiento(e.Moneda, e.Usuario, e.Centro, e.Sucursal, asientos.NuevoAsiento(e.Codigo), e.Codigo, fecha, 1, 1, 0, 0, 0, d)
        Assert.NotEqual("0", r(0))
    End Sub

    ''' <summary>Each line of an entry as "NUMPLANCUENTA debe haber".</summary>
    Private Function Lineas(ByVal codAsiento As Object) As String()
        Return Filas("SELECT P.NUMPLANCUENTA, D.IMPORTED, D.IMPORTEH FROM DETASIENTO D, PLANCUENTAS P WHERE D.CODPLANCUENTA = P.CODPLANCUENTA AND D.CODASIENTO = @p0 ORDER BY D.CODDETASIENTO", codAsiento) _
            .Rows.Cast(Of DataRow).Select(Function(f) CLng(f(0)) & " " & CLng(f(1)) & " " & CLng(f(2))).ToArray()
    End Function

    Private Function Generados(ByVal marca As Integer) As DataTable
        Return Filas("SELECT CODASIENTO, NUMASIENTO, FECHAASIENTO FROM ASIENTOS WHERE CODEMPRESA = @p0 AND GENERADO = 1 AND MARCACIERRE = @p1 ORDER BY CODASIENTO", e.Codigo, marca)
    End Function

    Private Function Cancelar() As String()
        Return New sentGenerar.Generar().GenerarAsientoCancelacion(e.Usuario, e.Codigo, e.Sucursal, "01/01/2024", "31/12/2024", "31/12/2024",
            "ASIENTO DE CANCELACION DEL EJERCICIO", "ASIENTO DE CIERRE DEL EJERCICIO", e.Centro, e.Moneda, "1", "1", "1", "2", "4", "5", "6", "3")
    End Function

    Private Function Cerrar() As String()
        Return New sentGenerar.Generar().GenerarAsientoCierre(e.Usuario, e.Codigo, e.Sucursal, "01/01/2024", "31/12/2024", "31/12/2024",
            "ASIENTO DE CANCELACION DEL EJERCICIO", "ASIENTO DE CIERRE DEL EJERCICIO", e.Centro, e.Moneda, "1", "1", "1", "2", "4", "5", "6", "3")
    End Function

    <Fact>
    Public Sub LaCancelacionYElCierreSaldanLasCuentas()
        Dim n() As String = Cancelar()
        Dim cancelacion As DataTable = Generados(2)
        Assert.Equal(1, cancelacion.Rows.Count)
        Assert.Equal("4", n(1))
        ' Income debited, expenses credited, the difference credited to CUENTAVENTA (here the result account).
        Assert.Equal({"401 500000 0", "501 0 200000", "302 0 300000"}, Lineas(cancelacion.Rows(0)(0)))
        n = Cerrar()
        Dim cierre As DataTable = Generados(2)
        Assert.Equal({"4", "5"}, {CStr(cierre.Rows(0)(1)), n(1)})
        Assert.Equal({"201 200000 0", "301 1000000 0", "302 300000 0", "101 0 1500000"}, Lineas(cierre.Rows(1)(0)))
    End Sub

    <Fact>
    Public Sub LaCancelacionMultiCuentaAcreditaLaDiferenciaALaCuentaDeVentas()
        Call New sentGenerarMC.GenerarMC().GenerarAsientoCancelacion(e.Usuario, e.Codigo, e.Sucursal, "01/01/2024", "31/12/2024", "31/12/2024",
            "ASIENTO DE CANCELACION DEL EJERCICIO", "ASIENTO DE CIERRE DEL EJERCICIO", e.Centro, e.Moneda, "1", "1", "1", "2", "4", "5", "6", "3")
        Assert.Equal({"401 500000 0", "501 0 200000", "302 0 300000"}, Lineas(Generados(2).Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub ElCierreMultiCuentaSinCancelacionSaldaContraLaCuentaDeResultado()
        Dim n() As String = New sentGenerarMC.GenerarMC().GenerarAsientoCierre(e.Usuario, e.Codigo, e.Sucursal, "01/01/2024", "31/12/2024", "31/12/2024",
            "ASIENTO DE CANCELACION DEL EJERCICIO", "ASIENTO DE CIERRE DEL EJERCICIO", e.Centro, e.Moneda, "1", "1", "1", "2", "4", "5", "6", "3")
        ' Assets 1.500.000 credited against 1.200.000 of liabilities and equity: the result account takes the 300.000.
        Assert.Equal("4", n(1))
        Assert.Equal({"201 200000 0", "301 1000000 0", "101 0 1500000", "302 300000 0"}, Lineas(Generados(2).Rows(0)(0)))
    End Sub
End Class
