Imports System.Reflection
Imports System.Windows.Forms
Imports Contabilidad
Imports Xunit

''' <summary>
''' Contabilidad › Asientos (ConAsientos) opened from its menu entry: an entry with several debit
''' and credit lines saved, read back, changed (with its audit row) and deleted (archived), and the
''' mistakes the form refuses with their messages.
''' </summary>
Public Class AsientosTests
    Inherits PruebaForma

    Private Shared Function Grilla(ByVal f As ConAsientos) As String()
        Return CType(C(f, "dgAsiento").DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) String.Format("{0} {1} {2} {3}", r("Cuenta"), r("Debe"), r("Haber"), r("Comentario"))).ToArray()
    End Function

    <Fact>
    Public Sub AsientoGrabadoLeidoModificadoYEliminado()
        Dim caja As Long = NuevaCuenta(E, "CAJA"), banco As Long = NuevaCuenta(E, "BANCO"), ventas As Long = NuevaCuenta(E, "VENTAS")
        Dim f = Asentar("15/03/2024")
        Assert.Equal({"1", "1", "GENERAL", "GUARANIES"}, {C(f, "txtNumAsiento").Text, C(f, "txtCentroCosto").Text, C(f, "lblDesCentro").Text, C(f, "txtMoneda").Text})
        Linea(f, caja, "1.000", "", "COBRO")
        Linea(f, banco, "500", "")
        Linea(f, ventas, "", "1.500", "VENTA")
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro grabado correctamente con el Nro: 1", Aviso(f))
        Dim cabecera As DataRow = Filas("SELECT CODASIENTO, NUMASIENTO, FECHAASIENTO, CODCENTRO, CODMONEDA, CODSUCURSAL, COTIZACION1, MARCACIERRE, GENERADO FROM ASIENTOS WHERE CODEMPRESA = @p0", E.Codigo).Rows(0)
        Assert.Equal({1D, CDec(E.Centro), CDec(E.Moneda), CDec(E.Sucursal), 1D, 0D, 0D},
                     {CDec(cabecera("NUMASIENTO")), CDec(cabecera("CODCENTRO")), CDec(cabecera("CODMONEDA")), CDec(cabecera("CODSUCURSAL")), CDec(cabecera("COTIZACION1")), CDec(cabecera("MARCACIERRE")), CDec(cabecera("GENERADO"))})
        Assert.Equal(#3/15/2024#, CDate(cabecera("FECHAASIENTO")))
        Dim codigo As Object = cabecera("CODASIENTO")
        Dim lineas = Function() Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH, RTRIM(COMENTARIO) FROM DETASIENTO WHERE CODASIENTO = @p0 ORDER BY CODDETASIENTO", codigo).Rows.Cast(Of DataRow).
                         Select(Function(r) String.Format("{0} {1:0} {2:0} {3}", r(0), r(1), r(2), r(3))).ToArray()
        Assert.Equal({caja & " 1000 0 COBRO", banco & " 500 0 ", ventas & " 0 1500 VENTA"}, lineas())

        ' Read back in a new window: the header and the lines the form shows.
        f.Close()
        f = Abrir(Of ConAsientos)("AsientosToolStripMenuItem", "ConAsientosEstado")
        Clic(f, "cmdUltimo")
        Assert.Equal({CStr(codigo), "1", "1", "GENERAL", "GUARANIES"}, {C(f, "txtCodAsiento").Text, C(f, "txtNumAsiento").Text, C(f, "txtCentroCosto").Text, C(f, "lblDesCentro").Text, C(f, "txtMoneda").Text})
        Assert.Equal(#3/15/2024#, CDate(C(f, "txtFecha").Text))
        Assert.Equal({caja & " 1.000 0 COBRO", banco & " 500 0 ", ventas & " 0 1.500 VENTA"}, Grilla(f))
        Assert.Equal(0D, CDec(C(f, "txtDiferencia").Text))

        ' Changed: another date and two more lines; the old entry is archived (ELIMINADO 2) and audited.
        Clic(f, "cmdModificar")
        Assert.Equal("Desea modificar el asiento", Avisos.Last())
        Escribir(f, "txtFecha", "20/03/2024")
        Linea(f, caja, "200", "")
        Linea(f, ventas, "", "200", "AJUSTE")
        Clic(f, "cmdGrabar")
        Assert.Equal("Registro modificado correctamente", Aviso(f))
        Assert.Equal(#3/20/2024#, CDate(Valor("SELECT FECHAASIENTO FROM ASIENTOS WHERE CODASIENTO = @p0", codigo)))
        Assert.Equal({caja & " 1000 0 COBRO", banco & " 500 0 ", ventas & " 0 1500 VENTA", caja & " 200 0 ", ventas & " 0 200 AJUSTE"}, lineas())
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM DETASIENTOELI D INNER JOIN ASIENTOSELI A ON A.CODASIENTOELI = D.CODASIENTOELI WHERE A.CODASIENTO = @p0 AND A.ELIMINADO = 2 AND A.CODEMPRESA = @p1", codigo, E.Codigo)))
        Dim auditoria As DataRow = Filas("SELECT RTRIM(MOVIMIENTO), RTRIM(SUCURSAL), RTRIM(NUMERO), RTRIM(MONEDA), RTRIM(DETALLE), RTRIM(USUARIO), RTRIM(NIVEL), INSERTAR, MODIFICAR, ELIMINAR, FECHAMOVIMIENTO FROM AUDITORIAMOVIMIENTOS WHERE EMPRESA = @p0", E.Codigo).Rows.Cast(Of DataRow).Single()
        Assert.Equal({"Asientos", "CASA CENTRAL", "1", "GUARANIES", "5", "USU" & E.Usuario, "Administrador", "0", "1", "0"}, auditoria.ItemArray.Take(10).Select(Function(v) CStr(v)))
        Assert.Equal(#3/20/2024#, CDate(auditoria(10)))

        ' Deleted after the question: the entry and its lines are archived (ELIMINADO 1) and gone.
        Clic(f, "cmdEliminar")
        Assert.Equal("Desea eliminar el asiento", Avisos.Last())
        Assert.Equal("Registro eliminado correctamente", Aviso(f))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODASIENTO = @p0", codigo)) + CInt(Valor("SELECT COUNT(*) FROM DETASIENTO WHERE CODASIENTO = @p0", codigo)))
        Assert.Equal(5, CInt(Valor("SELECT COUNT(*) FROM DETASIENTOELI D INNER JOIN ASIENTOSELI A ON A.CODASIENTOELI = D.CODASIENTOELI WHERE A.CODASIENTO = @p0 AND A.ELIMINADO = 1 AND A.USUELIMINADO = @p1 AND A.CODEMPRESA = @p2", codigo, E.Usuario, E.Codigo)))
        Assert.Equal("", C(f, "txtNumAsiento").Text)
    End Sub

    ''' <summary>The lines the grid itself holds (its own list, not the form's table), as "cuenta debe haber".</summary>
    Private Shared Function Vista(ByVal f As ConAsientos) As String()
        Dim g As DataGrid = CType(C(f, "dgAsiento"), DataGrid)
        Dim lista As CurrencyManager = CType(GetType(DataGrid).GetProperty("ListManager", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(g, Nothing), CurrencyManager)
        Return Enumerable.Range(0, lista.Count).Select(Function(i) String.Format("{0} {1} {2}", g(i, 1), g(i, 3), g(i, 4))).ToArray()
    End Function

    <Fact>
    Public Sub TresAsientosEnUnaVentanaUnoEliminadoYLaNavegacionSigue()
        Dim caja As Long = NuevaCuenta(E, "CAJA"), ventas As Long = NuevaCuenta(E, "VENTAS")
        Dim f = Abrir(Of ConAsientos)("AsientosToolStripMenuItem", "ConAsientosEstado")
        ' The picture that starts a new line keeps the designer's size with its placeholder image.
        Assert.Equal(New Drawing.Size(25, 25), CType(C(f, "Nuevo1"), Control).Size)
        For Each importe As String In {"100", "200", "300"}
            Clic(f, "cmdNuevo")
            Escribir(f, "txtFecha", "15/03/2024")
            Linea(f, caja, importe, "")
            ' The grid itself holds the first line: the place a click on it would take is found.
            Assert.False(CType(C(f, "dgAsiento"), DataGrid).GetCellBounds(0, 0).IsEmpty)
            Linea(f, ventas, "", importe)
            Assert.Equal({caja & " " & importe & " 0", ventas & " 0 " & importe}, Vista(f))
            Clic(f, "cmdGrabar")
        Next
        Assert.Equal({"1 100", "2 200", "3 300"}, Filas("SELECT A.NUMASIENTO, SUM(D.IMPORTED) FROM ASIENTOS A INNER JOIN DETASIENTO D ON D.CODASIENTO = A.CODASIENTO WHERE A.CODEMPRESA = @p0 GROUP BY A.NUMASIENTO ORDER BY A.NUMASIENTO", E.Codigo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Format("{0:0} {1:0}", r(0), r(1))))

        Clic(f, "cmdPrimero")
        Clic(f, "cmdSiguiente")
        Clic(f, "cmdEliminar")
        Assert.Equal("Registro eliminado correctamente", Aviso(f))
        ' A click on a button first takes the focus from the emptied number box the delete left it in.
        Assert.True(CType(C(f, "cmdPrimero"), Control).Focus())
        Clic(f, "cmdPrimero")
        Assert.Equal({"1", caja & " 100 0", ventas & " 0 100"}, {C(f, "txtNumAsiento").Text}.Concat(Vista(f)))
        Clic(f, "cmdSiguiente")
        Assert.Equal({"3", caja & " 300 0", ventas & " 0 300"}, {C(f, "txtNumAsiento").Text}.Concat(Vista(f)))
    End Sub

    ''' <summary>A line refused with a message stays in the line editors, to be corrected.</summary>
    <Fact>
    Public Sub LineaRechazadaQuedaEnLosEditores()
        Dim caja As Long = NuevaCuenta(E, "CAJA")
        Dim f = Asentar("15/03/2024")
        Linea(f, caja, "100", "50")
        Assert.Equal("No puede cargar valores en la columna Deudora y la Acreedora al mismo tiempo", Aviso(f))
        Assert.Equal({"100", "50"}, Textos(f, "txtAsiento3", "txtAsiento4"))
    End Sub

    ''' <summary>
    ''' The Asientos window (which no menu entry opens) with no quotation for its date: an account
    ''' left after typing shows no balances instead of dividing by the quotation 0.
    ''' </summary>
    <Fact>
    Public Sub CuentaSinCotizacionNoMuestraSaldos()
        Dim caja As Long = NuevaCuenta(E, "CAJA")
        Dim f As New Contabilidad.Asientos
        f.Show()
        CType(C(f, "cmdGrabar"), Control).Enabled = True
        C(f, "TxtMoneda1").Text = "0"
        C(f, "TxtConta1").SetText(CStr(caja))
        Escribir(f, "TxtConta1", C(f, "TxtConta1").Text)
        Assert.Equal({"CAJA", ""}, Textos(f, "Label9", "TxtMoneda5"))
        f.Close()
    End Sub

    <Fact>
    Public Sub AsientoDescuadradoOFueraDelPeriodoRechazado()
        Dim caja As Long = NuevaCuenta(E, "CAJA"), ventas As Long = NuevaCuenta(E, "VENTAS")
        Dim f = Asentar("15/03/2024", caja, "1.000", "", ventas, "", "900")
        Assert.Equal(100D, CDec(C(f, "txtDiferencia").Text))
        Clic(f, "cmdGrabar")
        Assert.Equal("Aún existe una diferencia en  las lineas", Aviso(f))

        Linea(f, ventas, "", "100")
        Escribir(f, "txtFecha", "15/03/2025")
        Assert.Equal("La Fecha del Asiento está fuera del Periodo Fiscal Actual", Aviso(f))
        C(f, "WinPopup1").WinPopupMensaje = ""
        Clic(f, "cmdGrabar")
        Assert.Equal("La Fecha del Asiento está fuera del Periodo Fiscal Actual", Aviso(f))
        Assert.True(C(f, "cmdGrabar").Enabled)
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", E.Codigo)))
    End Sub
End Class
