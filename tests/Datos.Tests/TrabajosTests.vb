Imports Xunit

''' <summary>The batches with the hardest SQL, run by the program's own classes.</summary>
Public Class GenerarVentasTests
    Inherits PruebaBD

    Private e As Empresa
    Private caja, ventas, iva As Long

    Public Sub New()
        e = NuevaEmpresa()
        caja = NuevaCuenta(e, "CAJA") : ventas = NuevaCuenta(e, "VENTAS") : iva = NuevaCuenta(e, "IVA DEBITO")
        Dim codIva As Long = Siguiente("CODIVA", "IVA")
        Ejecutar("INSERT INTO IVA (CODIVA, CODEMPRESA, NUMIVA, DESIVA, PORCENTAJEIVA, CUENTADEBE) VALUES (@p0, @p1, '10', 'IVA 10%', 10, @p2)", codIva, e.Codigo, iva)
        Venta(#3/5/2024#, 100000, codIva, 0)
        Venta(#3/5/2024#, 200000, codIva, 0)
        Venta(#3/6/2024#, 100000, codIva, 0)
        Venta(#3/6/2024#, 500000, codIva, 1)
        Ejecutar("INSERT INTO COTIZACION (CODEMPRESA, CODMONEDA, FACTORCOBRO, FACTORVENTA, FECHAMOVIMIENTO) VALUES (@p0, @p1, 7100, 7250.5, @p2)", e.Codigo, e.Moneda, Today)
    End Sub

    ''' <summary>A sale of neto + 10% VAT: the customer's line on the debit side, sales and VAT on the credit side.</summary>
    Private Sub Venta(ByVal fecha As Date, ByVal neto As Decimal, ByVal codIva As Long, ByVal anulado As Integer)
        Dim cv As Long = Siguiente("CODCONVENTAS", "CONVENTAS")
        Ejecutar("INSERT INTO CONVENTAS (CODCONVENTAS, ACCION, ANULADO, CODEMPRESA, CODSUCURSAL, FECCOMPROBANTE, COTIZACION1, NUMCOMPROBANTE) VALUES (@p0, 0, @p1, @p2, @p3, @p4, 1, @p0)",
                 cv, anulado, e.Codigo, e.Sucursal, fecha)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 1, @p1, 0, @p2, 0)", cv, caja, neto * 1.1D)
        Ejecutar("INSERT INTO CONVENTASDETALLE (CODCONVENTAS, CONLINEA, CODPLANCUENTA, IMPORTEEXENTO, IMPORTENETOGRAVADO, TIPOMOVIMIENTO) VALUES (@p0, 2, @p1, 0, @p2, 1)", cv, ventas, neto)
        Ejecutar("INSERT INTO MAGICIVA (CODMAGICIVA, CODCONVENTAS, CODIVA, IMPORTE, IMPUESTO) VALUES (@p0, @p1, @p2, @p3, @p4)", Siguiente("CODMAGICIVA", "MAGICIVA"), cv, codIva, neto, neto / 10)
    End Sub

    Private Function Generar() As String()
        Return New sentGenerar.Generar().GenerarAsientosLibroVentasMIvaMCuentaPorFecha(e.Usuario, e.Codigo, e.Sucursal, e.Centro, 0, "", e.Moneda)
    End Function

    <Fact>
    Public Sub GeneraUnAsientoPorDiaDeVentas()
        Dim reg() As String = Generar()
        Dim asientos As DataTable = Filas("SELECT CODASIENTO, NUMASIENTO, FECHAASIENTO, COTIZACION1, GENERADO FROM ASIENTOS WHERE CODEMPRESA = @p0 ORDER BY CODASIENTO", e.Codigo)
        Assert.Equal(2, asientos.Rows.Count)
        Assert.Equal({CLng(asientos.Rows(0)(0)), CLng(asientos.Rows(1)(0))}, {CLng(reg(1)), CLng(reg(2))})
        Assert.Equal({1D, 2D}, {CDec(asientos.Rows(0)("NUMASIENTO")), CDec(asientos.Rows(1)("NUMASIENTO"))})
        Assert.Equal(#3/5/2024#, CDate(asientos.Rows(0)("FECHAASIENTO")))
        Assert.Equal(7250.5D, CDec(asientos.Rows(0)("COTIZACION1")))
        Dim lineas As DataTable = Filas("SELECT CODDETASIENTO, CODPLANCUENTA, IMPORTED, IMPORTEH, RTRIM(COMENTARIO) FROM DETASIENTO WHERE CODASIENTO = @p0 ORDER BY CODDETASIENTO", asientos.Rows(0)(0))
        Assert.Equal(3, lineas.Rows.Count)
        Assert.Equal({caja, 330000D, 0D}, {CLng(lineas.Rows(0)(1)), CDec(lineas.Rows(0)(2)), CDec(lineas.Rows(0)(3))})
        Assert.Equal(300000D, CDec(Valor("SELECT IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0 AND CODPLANCUENTA = @p1", asientos.Rows(0)(0), ventas)))
        Assert.Equal(30000D, CDec(Valor("SELECT IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0 AND CODPLANCUENTA = @p1", asientos.Rows(0)(0), iva)))
        Assert.Equal("Ventas del dia 05/03/2024", lineas.Rows(0)(4))
        ' The annulled sale keeps no entry; the others point at their day's entry.
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CODASIENTO IS NULL", e.Codigo)))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODASIENTO = @p0", asientos.Rows(0)(0))))
    End Sub

    <Fact>
    Public Sub SinVentasPendientesNoGeneraNada()
        Generar()
        Dim reg() As String = Generar()
        Assert.Equal({"0", "0"}, {reg(1), reg(2)})
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    <Fact>
    Public Sub LaReversionDevuelveLasVentasYGuardaLosAsientosEliminados()
        Generar()
        Dim numeros() As String = New sentGenerar.Generar().ReversionAsientosLibroVentasMIvaMCuentaPorFechaPorSucursal(e.Usuario, e.Codigo, "")
        Assert.Equal({"1", "2"}, {numeros(1), numeros(2)})
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(4, CInt(Valor("SELECT COUNT(*) FROM CONVENTAS WHERE CODEMPRESA = @p0 AND CODASIENTO IS NULL", e.Codigo)))
        Assert.Equal(2, CInt(Valor("SELECT COUNT(*) FROM ASIENTOSELI WHERE CODEMPRESA = @p0 AND USUELIMINADO = @p1", e.Codigo, e.Usuario)))
        Assert.Equal(440000D, CDec(Valor("SELECT SUM(D.IMPORTED) FROM DETASIENTOELI D INNER JOIN ASIENTOSELI A ON A.CODASIENTOELI = D.CODASIENTOELI WHERE A.CODEMPRESA = @p0", e.Codigo)))
    End Sub
End Class

Public Class AsientosTests
    Inherits PruebaBD

    Private e As Empresa = NuevaEmpresa()
    Private caja As Long = NuevaCuenta(e, "CAJA"), capital As Long = NuevaCuenta(e, "CAPITAL")

    Private Function Detalle(ByVal cuentaHaber As Object) As DataTable
        Dim t As New DataTable
        For Each c As String In {"DEBE", "HABER", "CODPLANCUENTA", "COMENTARIO"}
            t.Columns.Add(c, GetType(String))
        Next
        t.Rows.Add("1.234,50", "0", caja, "Aporte")
        t.Rows.Add("0", "1.234,50", cuentaHaber, "Aporte")
        Return t
    End Function

    Private Function Insertar(ByVal numero As String, ByVal cuentaHaber As Object) As Boolean
        Return New SentAsientos.Asientos().Insertar(numero, "15/03/2024", 1, CStr(e.Moneda), "1", "1", Detalle(cuentaHaber), "01/01/2024", "31/12/2024", e.Sucursal, e.Usuario, e.Codigo)
    End Function

    <Fact>
    Public Sub InsertarGuardaAsientoLineasYAuditoria()
        Assert.True(Insertar("1", capital))
        Dim a As DataTable = Filas("SELECT CODASIENTO, NUMASIENTO, FECHAASIENTO FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)
        Assert.Equal(1, a.Rows.Count)
        Assert.Equal({1D, 0D}, {CDec(a.Rows(0)("NUMASIENTO")), 0D})
        Assert.Equal(#3/15/2024#, CDate(a.Rows(0)("FECHAASIENTO")))
        Dim l As DataTable = Filas("SELECT CODPLANCUENTA, IMPORTED, IMPORTEH FROM DETASIENTO WHERE CODASIENTO = @p0 ORDER BY CODDETASIENTO", a.Rows(0)(0))
        Assert.Equal({caja, 1234.5D, 0D}, {CLng(l.Rows(0)(0)), CDec(l.Rows(0)(1)), CDec(l.Rows(0)(2))})
        Assert.Equal({capital, 0D, 1234.5D}, {CLng(l.Rows(1)(0)), CDec(l.Rows(1)(1)), CDec(l.Rows(1)(2))})
        Dim au As DataTable = Filas("SELECT RTRIM(MOVIMIENTO), INSERTAR, DETALLE FROM AUDITORIAMOVIMIENTOS WHERE EMPRESA = @p0", e.Codigo)
        Assert.Equal(1, au.Rows.Count)
        Assert.Equal({"Asientos", "1", "2"}, {CStr(au.Rows(0)(0)), CStr(au.Rows(0)(1)), CStr(au.Rows(0)(2)).Trim})
    End Sub

    <Fact>
    Public Sub UnNumeroOcupadoPasaAlSiguienteLibre()
        Assert.True(Insertar("15", capital))
        Assert.True(Insertar("16", capital))
        Assert.True(Insertar("15", capital))
        Assert.Equal(17D, CDec(Valor("SELECT MAX(NUMASIENTO) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
    End Sub

    <Fact>
    Public Sub UnaLineaInvalidaDeshaceTodoElAsientoPorSuNombre()
        Assert.False(Insertar("1", "NO ES CUENTA"))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ASIENTOS WHERE CODEMPRESA = @p0", e.Codigo)))
        Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM AUDITORIAMOVIMIENTOS WHERE EMPRESA = @p0", e.Codigo)))
    End Sub
End Class

Public Class CotizacionTests
    Inherits PruebaBD

    <Fact>
    Public Sub CargarCotizacionDevuelveFechasEImportesRedondeados()
        Dim e As Empresa = NuevaEmpresa()
        Dim c As New sentCotizacion.Cotizacion
        Assert.True(c.Insertar("02/01/2024", e.Moneda, e.Usuario, e.Codigo, "7250.456", "7100.25"))
        Assert.True(c.Insertar("01/02/2024", e.Moneda, e.Usuario, e.Codigo, "7300", "7150"))
        Assert.True(c.ExisteCotizacionDeHoy("01/02/2024", CStr(e.Moneda), e.Codigo))
        Dim t As DataTable = c.CargarCotizacion(e.Codigo, e.Moneda, 2).Tables(0)
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal({"02/01/2024", "01/02/2024"}, {CStr(t.Rows(0)("FechaMovimiento")), CStr(t.Rows(1)("FechaMovimiento"))})
        Assert.Equal({7250.46D, 7100.25D}, {CDec(t.Rows(0)("FACTORVENTA")), CDec(t.Rows(0)("FACTORCOBRO"))})
    End Sub
End Class

Public Class VerificacionTests
    Inherits PruebaBD

    Private Function Asiento(ByVal e As Empresa, ByVal debe As Decimal, ByVal haber As Decimal) As Long
        Dim cod As Long = Siguiente("CODASIENTO", "ASIENTOS")
        Ejecutar("INSERT INTO ASIENTOS (CODASIENTO, CODEMPRESA, NUMASIENTO, FECHAASIENTO) VALUES (@p0, @p1, @p0, @p2)", cod, e.Codigo, #4/10/2024#)
        Ejecutar("INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, IMPORTED, IMPORTEH) VALUES (@p0, 1, @p1, 0)", cod, debe)
        Ejecutar("INSERT INTO DETASIENTO (CODASIENTO, CODDETASIENTO, IMPORTED, IMPORTEH) VALUES (@p0, 2, 0, @p1)", cod, haber)
        Ejecutar("INSERT INTO MOVIASIENTO (CODASIENTO, CODASIENTOCONTA) VALUES (@p0, @p0)", cod)
        Return cod
    End Function

    <Fact>
    Public Sub VerificacionPreviaListaSoloLosAsientosDescuadrados()
        Dim e As Empresa = NuevaEmpresa()
        Dim malo As Long = Asiento(e, 1000, 900), bueno As Long = Asiento(e, 500, 500)
        Dim t As DataTable = New SentVerificacion.Verificacion().VerificacionPrevia(e.Codigo, "01/04/2024", "30/04/2024")
        Dim filas() As DataRow = t.Select("NUMERO = " & malo)
        Assert.Single(filas)
        Assert.Equal({1000D, 900D, -100D}, {CDec(filas(0)("SUMADEBE")), CDec(filas(0)("SUMAHABER")), CDec(filas(0)("DIFERENCIA"))})
        Assert.Empty(t.Select("NUMERO = " & bueno))
        Assert.Empty(New SentVerificacion.Verificacion().VerificacionPrevia(e.Codigo, "01/05/2024", "31/05/2024").Select("NUMERO = " & malo))
    End Sub

    <Fact>
    Public Sub VerificacionGeneralRecalculaElStockPorSucursal()
        Dim e As Empresa = NuevaEmpresa()
        Dim prod As Long = Siguiente("CODPRODUCTO", "PRODUCTOS"), compra As Long = Siguiente("CODCOMPRA", "COMPRAS"), venta As Long = Siguiente("CODVENTA", "VENTAS")
        Ejecutar("INSERT INTO PRODUCTOS (CODPRODUCTO, CODEMPRESA, CODIGOBARRA, DESPRODUCTO) VALUES (@p0, @p1, @p2, 'ARTICULO')", prod, e.Codigo, "P" & prod)
        Ejecutar("INSERT INTO PRODUCTOSUCURSAL (CODPRODUCTO, CODSUCURSAL, CANTIDAD) VALUES (@p0, @p1, 99)", prod, e.Sucursal)
        Ejecutar("INSERT INTO COMPRAS (CODCOMPRA, CODEMPRESA, CODSUCURSAL, FECHACOMPRA) VALUES (@p0, @p1, @p2, @p3)", compra, e.Codigo, e.Sucursal, #2/1/2024#)
        Ejecutar("INSERT INTO COMPRASDETALLE (CODCOMPRA, CODPRODUCTO, CANTIDADCOMPRA) VALUES (@p0, @p1, 10)", compra, prod)
        Ejecutar("INSERT INTO VENTAS (CODVENTA, CODEMPRESA, CODSUCURSAL, FECHAVENTA, ESTADO) VALUES (@p0, @p1, @p2, @p3, 0)", venta, e.Codigo, e.Sucursal, #2/2/2024#)
        Ejecutar("INSERT INTO VENTASDETALLE (CODVENTA, CODPRODUCTO, CANTIDADVENTA) VALUES (@p0, @p1, 3)", venta, prod)
        Assert.Equal(0L, New SentVerificacion.Verificacion().VerificacionGeneral(e.Codigo, "WHERE NUMSUCURSAL = '1'", "P" & prod))
        Assert.Equal(7D, CDec(Valor("SELECT CANTIDAD FROM PRODUCTOSUCURSAL WHERE CODPRODUCTO = @p0", prod)))
    End Sub
End Class
