Imports System.Reflection
Imports System.Windows.Forms
Imports Contabilidad
Imports Xunit

''' <summary>
''' The processes of Contabilidad › Procesos run on entries made with Contabilidad › Asientos: the
''' renumbering of the period, and the year-end closing entry, its deletion (EliminarCierre, a form
''' no menu opens) and the opening entry of the next year.
''' </summary>
Public Class ProcesosTests
    Inherits PruebaForma

    ''' <summary>A postable account of the chart, numbered by its group (1 assets, 2 liabilities, 3 equity, 4 income).</summary>
    Private Function Cuenta(ByVal numero As String, ByVal nombre As String) As Long
        Dim c As Long = Siguiente("CODPLANCUENTA", "PLANCUENTAS")
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE, NIVELCUENTA) VALUES (@p0, @p1, @p2, @p3, 1, 3)", c, E.Codigo, numero, nombre)
        Return c
    End Function

    Private Function Lineas(ByVal codAsiento As Object) As String()
        Return Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH, RTRIM(COMENTARIO) FROM DETASIENTO WHERE CODASIENTO = @p0 ORDER BY CODDETASIENTO", codAsiento).Rows.Cast(Of DataRow).
            Select(Function(r) String.Format("{0} {1:0} {2:0} {3}", r(0), r(1), r(2), r(3))).ToArray()
    End Function

    <Fact>
    Public Sub RenumeracionDelPeriodo()
        Cuenta("10101", "CAJA") : Cuenta("30101", "CAPITAL")
        Clic(Asentar("20/03/2024", "10101", "100", "", "30101", "", "100"), "cmdGrabar")
        Clic(Asentar("10/02/2024", "10101", "50", "", "30101", "", "50"), "cmdGrabar")
        Clic(Asentar("05/01/2024", "10101", "20", "", "30101", "", "20"), "cmdGrabar")
        Dim numeros = Function() Filas("SELECT NUMASIENTO FROM ASIENTOS WHERE CODEMPRESA = @p0 ORDER BY FECHAASIENTO", E.Codigo).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
        Assert.Equal({3, 2, 1}, numeros())

        Dim f = Abrir(Of Renumeracion)("RenumeraciónDeAsientosToolStripMenuItem", "Renumeracion")
        C(f, "TextBox1").Text = "01/02/2024"
        Clic(f, "cmdRenumerar")
        Assert.Equal("No ha seleccionado si desea renumerar sus asientos", Aviso(f))
        Assert.Equal({3, 2, 1}, numeros())

        ' From a date on: in date order, after the highest number before that date.
        C(f, "Si").Checked = True
        Clic(f, "cmdRenumerar")
        Assert.Equal("Se han renumerado correctamente sus asientos", Aviso(f))
        Assert.Equal({3, 4, 5}, numeros())
        C(f, "TextBox1").Text = "01/01/2024"
        Clic(f, "cmdRenumerar")
        Assert.Equal({1, 2, 3}, numeros())
    End Sub

    ''' <summary>
    ''' The result account set in Contabilidad › Procesos › Parametros de Contabilidad: '*' in its box
    ''' opens the account lookup, where the account is found by its name, and Aceptar saves it after
    ''' the question.
    ''' </summary>
    Private Sub CuentaDeResultado(ByVal nombre As String)
        Dim f = Abrir(Of ConProcesos)("ParametrosDeContabilidadToolStripMenuItem", "ConProcesos")
        Dim reloj As New Timer With {.Interval = 200}
        AddHandler reloj.Tick, Sub()
                                   For Each b As Form In Application.OpenForms.OfType(Of BuscarCuenta)().ToList()
                                       CType(C(b, "txtBuscar"), TextBox).Text = nombre
                                       b.Close()
                                   Next
                               End Sub
        reloj.Start()
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C(f, "TxtConta6"), {New KeyPressEventArgs("*"c)})
        reloj.Dispose()
        Clic(f, "cmdAceptar")
        Assert.Equal("No desea guardar sus cambios?", Avisos.Last())
    End Sub

    <Fact>
    Public Sub CierreReaperturaYEliminacionDelCierre()
        Ejecutar("INSERT INTO ORDENPLANDECUENTAS (CODEMPRESA, ACTIVO, PASIVO, PATRIMONIO, INGRESOS, EGRESOS, RESULTADO) VALUES (@p0, 1, 2, 3, 4, 5, 6)", E.Codigo)
        Dim caja As Long = Cuenta("10101", "CAJA"), proveedores As Long = Cuenta("20101", "PROVEEDORES"), capital As Long = Cuenta("30101", "CAPITAL")
        Dim resultado As Long = Cuenta("30201", "RESULTADO DEL EJERCICIO"), ventas As Long = Cuenta("40101", "VENTAS")
        CuentaDeResultado("RESULTADO")
        Clic(Asentar("15/03/2024", "10101", "1.000", "", "30101", "", "1.000"), "cmdGrabar")
        Clic(Asentar("15/03/2024", "10101", "500", "", "20101", "", "300", "40101", "", "200"), "cmdGrabar")

        ' Closing: liabilities and equity debited, assets credited, the difference to the result account.
        Dim f = Abrir(Of GeneracionCierre)("CierreToolStripMenuItem", "GeneracionCierre")
        Clic(f, "cmdGenerar")
        Assert.Equal("Desea Generar el Asiento?", Avisos.Last())
        Assert.Equal("Asientos Generados " & vbCrLf & "Nros.:  3  ", Aviso(f))
        Dim cierre As DataRow = Filas("SELECT CODASIENTO, NUMASIENTO, FECHAASIENTO, GENERADO FROM ASIENTOS WHERE CODEMPRESA = @p0 AND MARCACIERRE = 2", E.Codigo).Rows.Cast(Of DataRow).Single()
        Assert.Equal({3D, 1D}, {CDec(cierre("NUMASIENTO")), CDec(cierre("GENERADO"))})
        Assert.Equal(#12/31/2024#, CDate(cierre("FECHAASIENTO")))
        Dim comentario As String = " ASIENTO DE CIERRE DEL EJERCICIO"
        Assert.Equal({proveedores & " 300 0" & comentario, capital & " 1000 0" & comentario, caja & " 0 1500" & comentario, resultado & " 200 0" & comentario}, Lineas(cierre("CODASIENTO")))

        ' Opening of 2025: the balances without the closing entry, mirrored; the period is left as it was.
        Dim r = Abrir(Of GeneracionReapertura)("ReaperturaToolStripMenuItem", "GeneracionReapertura")
        Assert.Equal(#1/1/2025#, CDate(C(r, "TextBox4").Text))
        Clic(r, "cmdGenerar")
        Assert.Equal("Asientos Generados " & vbCrLf & "Nros.:  1  ", Aviso(r))
        Dim apertura As DataRow = Filas("SELECT CODASIENTO, NUMASIENTO, MARCACIERRE, GENERADO FROM ASIENTOS WHERE CODEMPRESA = @p0 AND FECHAASIENTO = @p1", E.Codigo, #1/1/2025#).Rows.Cast(Of DataRow).Single()
        Assert.Equal({1D, 0D, 1D}, {CDec(apertura("NUMASIENTO")), CDec(apertura("MARCACIERRE")), CDec(apertura("GENERADO"))})
        comentario = " ASIENTO DE REAPERTURA"
        Assert.Equal({caja & " 1500 0" & comentario, proveedores & " 0 300" & comentario, capital & " 0 1000" & comentario, resultado & " 0 200" & comentario}, Lineas(apertura("CODASIENTO")))
        Assert.Equal({#1/1/2024#, #12/31/2024#}, Filas("SELECT INICIO, FIN FROM CONPARAMETRO WHERE CODEMPRESA = @p0", E.Codigo).Rows(0).ItemArray.Select(Function(v) CDate(v)))

        ' The closing entry deleted by its number after the question; it is archived as deleted.
        Dim el As New EliminarCierre
        el.Show()
        Escribir(el, "TextBox4", "3")
        Assert.Equal({"ASIENTO DE CIERRE DEL EJERCICIO", "1.500"}, {C(el, "Label4").Text.Trim(), C(el, "TxtMoneda4").Text})
        Clic(el, "cmdEliminar")
        Assert.Equal("¿Está seguro de eliminar este Asiento?", Avisos.Last())
        Assert.Equal("Registro Eliminado", Aviso(el))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODASIENTO = @p0", cierre("CODASIENTO"))))
        Assert.Equal(4, CInt(Valor("SELECT COUNT(*) FROM DETASIENTOELI D INNER JOIN ASIENTOSELI A ON A.CODASIENTOELI = D.CODASIENTOELI WHERE A.CODASIENTO = @p0 AND A.CODEMPRESA = @p1 AND A.MARCACIERRE = 2", cierre("CODASIENTO"), E.Codigo)))
        el.Close()
    End Sub

    <Fact>
    Public Sub LaCancelacionCorreUnaVezYDejaPasarAlCierre()
        Ejecutar("INSERT INTO ORDENPLANDECUENTAS (CODEMPRESA, ACTIVO, PASIVO, PATRIMONIO, INGRESOS, EGRESOS, RESULTADO) VALUES (@p0, 1, 2, 3, 4, 5, 6)", E.Codigo)
        Cuenta("10101", "CAJA") : Cuenta("40101", "VENTAS")
        Dim resultado As Long = Cuenta("30201", "RESULTADO DEL EJERCICIO")
        Ejecutar("UPDATE CONPARAMETRO SET CUENTARESULTADO = @p0, CUENTAVENTA = @p0 WHERE CODEMPRESA = @p1", resultado, E.Codigo)
        Clic(Asentar("15/03/2024", "10101", "200", "", "40101", "", "200"), "cmdGrabar")
        Dim f = Abrir(Of GeneracionCierre)("CancelaciónToolStripMenuItem", "GeneracionCancelacion")
        Clic(f, "cmdGenerar")
        Assert.StartsWith("Asientos Generados", Aviso(f))
        f.Close()

        ' The cancellation is not offered again, the closing that follows it still is.
        Assert.False(CType(C(Abrir(Of GeneracionCierre)("CancelaciónToolStripMenuItem", "GeneracionCancelacion"), "cmdGenerar"), Label).Visible)
        Assert.True(CType(C(Abrir(Of GeneracionCierre)("CierreToolStripMenuItem", "GeneracionCierre"), "cmdGenerar"), Label).Visible)
    End Sub

    <Fact>
    Public Sub LaReaperturaRechazaUnaFechaDeAsientoQueNoExiste()
        Dim r = Abrir(Of GeneracionReapertura)("ReaperturaToolStripMenuItem", "GeneracionReapertura")
        Escribir(r, "TextBox4", "31/02/2025")
        Assert.Equal("No ha ingresado una fecha correcta", Aviso(r))
    End Sub
End Class
