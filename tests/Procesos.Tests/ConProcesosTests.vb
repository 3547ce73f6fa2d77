Imports System.Reflection
Imports System.Windows.Forms
Imports Contabilidad
Imports Xunit

''' <summary>
''' Contabilidad › Procesos (ConProcesos, one form with three tabs) opened from its menu entries: a
''' model's chart copied into the company from the first step, order accounts set from the
''' company's chart and from a model, and the accounting parameters shown, applied and shown again.
''' </summary>
Public Class ConProcesosTests
    Inherits PruebaForma

    Private Shared Sub Llamar(ByVal control As Control, ByVal metodo As String, ByVal argumento As EventArgs)
        GetType(Control).GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {argumento})
    End Sub

    ''' <summary>A model whose accounts are given as "number name"; level 1 for one digit, postable below.</summary>
    Private Function Modelo(ByVal ParamArray cuentas() As String) As Long
        Dim m As Long = Siguiente("CODMODELO", "MODELO")
        Ejecutar("INSERT INTO MODELO (CODMODELO, CODEMPRESA, DESMODELO) VALUES (@p0, @p1, @p2)", m, E.Codigo, "MODELO " & m)
        For Each c As String In cuentas
            Dim partes() As String = c.Split(" "c)
            Ejecutar("INSERT INTO PLANES (CODPLANCUENTAMOD, CODMODELO, NUMPLANCUENTAMOD, DESPLANCUENTAMOD, TIPOCUENTAMOD, ASENTABLEMOD, NIVELCUENTAMOD, SUBCUENTAMOD) VALUES (@p0, @p1, @p2, @p3, 0, @p4, @p5, 0)",
                     Siguiente("CODPLANCUENTAMOD", "PLANES"), m, partes(0), partes(1), If(partes(0).Length > 1, 1, 0), If(partes(0).Length > 1, 2, 1))
        Next
        Return m
    End Function

    ''' <summary>Clicks the row of a grid whose column has that value, as the mouse does.</summary>
    Private Shared Sub Elegir(ByVal grilla As DataGrid, ByVal columna As String, ByVal valor As String)
        Dim fila As Integer = CType(grilla.DataSource, DataTable).Rows.Cast(Of DataRow).ToList().FindIndex(Function(r) CStr(r(columna)).Trim = valor)
        grilla.CurrentRowIndex = fila
        Dim celda As Drawing.Rectangle = grilla.GetCellBounds(fila, 0)
        Llamar(grilla, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0))
    End Sub

    ''' <summary>The first tab: the model picked in the list of models and copied into the company.</summary>
    Private Sub Copiar(ByVal f As ConProcesos, ByVal m As Long)
        Assert.True(C(f, "RadioButton1").Checked)
        Clic(f, "cmdSiguiente")
        Elegir(CType(C(f, "DataGrid1"), DataGrid), "CODMODELO", CStr(m))
        Clic(f, "cmdSiguiente")
        Clic(f, "cmdSiguiente")
        Assert.Equal("Desea copiar el plan de cuentas a la empresa EMPRESA " & E.Codigo & "?", Avisos.First(Function(a) a.StartsWith("Desea copiar")))
        Assert.True(C(f, "RadioButton4").Checked)
    End Sub

    <Fact>
    Public Sub CopiaDeUnModeloDesdeElPrimerPaso()
        Dim m As Long = Modelo("1 ACTIVO", "101 CAJA")
        Copiar(Abrir(Of ConProcesos)("CopiarPlanDeCuentasToolStripMenuItem", "ConProcesos"), m)
        Assert.Equal({"1 ACTIVO 1 0", "101 CAJA 2 1"}, Filas("SELECT NUMPLANCUENTA, RTRIM(DESPLANCUENTA), NIVELCUENTA, ASENTABLE FROM PLANCUENTAS WHERE CODEMPRESA = @p0 ORDER BY NUMPLANCUENTA", E.Codigo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))))
    End Sub

    ''' <summary>
    ''' One run of the second tab's wizard in the open window: the chart chosen by its option, then
    ''' an account typed in (Cargar nivel) or a level-1 account clicked in the grid (Nivel 1),
    ''' previewed and confirmed.
    ''' </summary>
    Private Sub CuentasDeOrden(ByVal f As ConProcesos, ByVal opcion As String, ByVal cuenta As String, ByVal porNivel As Boolean)
        Clic(f, opcion)
        Assert.True(C(f, "cmdSiguiente2").Enabled)
        Clic(f, "cmdSiguiente2")
        If porNivel Then
            Clic(f, "RadioOption6")
            Clic(f, "cmdSiguiente2")
            Assert.False(C(f, "cmdSiguiente2").Enabled)
            Elegir(CType(C(f, "dgOrden"), DataGrid), "NUMPLANCUENTA", cuenta)
        Else
            Clic(f, "RadioOption5")
            C(f, "TxtConta1").SetText(cuenta)
            Llamar(CType(C(f, "TxtConta1"), Control), "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
            Clic(f, "cmdSiguiente2")
        End If
        Assert.True(C(f, "dgOrden").Visible)
        Clic(f, "cmdSiguiente2")
        Assert.Equal("Desea establecer las cuentas visualizadas como cuentas de orden?", Avisos.Last())
        Assert.Equal("Se han establecido las cuentas de orden correctamente", Aviso(f))
        ' The notice hides after its time.
        C(f, "WinPopup1").Hide()
    End Sub

    Private Function Marcas(ByVal sql As String, ByVal clave As Long) As String()
        Return Filas(sql, clave).Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) If(IsDBNull(v), "-", CStr(v))))).ToArray()
    End Function

    ''' <summary>
    ''' Order accounts set by account and by level-1 account, run after run in one window,
    ''' on the company's chart and on a model (whose marks a copy carries into the company), stepped
    ''' back with Atras and cleared with Reestablecer.
    ''' </summary>
    <Fact>
    Public Sub CuentasDeOrdenPorCuentaYPorNivelDeMiPlanYDeUnModelo()
        Dim cuentas() As String = {"1 ACTIVO", "5 EGRESOS", "501 GASTOS", "6 ORDEN", "601 GARANTIAS"}
        Dim m As Long = Modelo(cuentas)
        For Each c As String In cuentas
            Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, TIPOCUENTA) VALUES (@p0, @p1, @p2, @p3, 0)", Siguiente("CODPLANCUENTA", "PLANCUENTAS"), E.Codigo, c.Split(" "c)(0), c.Split(" "c)(1))
        Next
        Dim plan As String = "SELECT NUMPLANCUENTA, TIPOCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = @p0 ORDER BY NUMPLANCUENTA"
        Dim planes As String = "SELECT NUMPLANCUENTAMOD, TIPOCUENTAMOD FROM PLANES WHERE CODMODELO = @p0 ORDER BY NUMPLANCUENTAMOD"
        Dim f = Abrir(Of ConProcesos)("EstablecerCuentasDeOrdenToolStripMenuItem", "ConProcesos")
        C(f, "comboModelo").SelectedValue = CDec(m)
        ' Atras: from the preview back to the choice of a level, from there back to the choice of the chart.
        Clic(f, "RadioOption3")
        Clic(f, "cmdSiguiente2")
        Clic(f, "RadioOption6")
        Clic(f, "cmdSiguiente2")
        Clic(f, "cmdAtras2")
        Assert.Equal({True, False, False, False}, {C(f, "RadioOption4").Checked, C(f, "RadioOption7").Checked, C(f, "dgOrden").Visible, C(f, "cmdSiguiente2").Enabled})
        Clic(f, "cmdAtras2")
        Assert.Equal({False, False}, {C(f, "RadioOption4").Checked, C(f, "cmdAtras2").Enabled})
        CuentasDeOrden(f, "RadioOption3", "501", False)
        CuentasDeOrden(f, "RadioOption3", "6", True)
        Assert.Equal({"1 0", "5 0", "6 1", "501 1", "601 1"}, Marcas(plan, E.Codigo))
        Clic(f, "RadioOption3")
        Clic(f, "cmdReestablecer")
        Assert.Equal({"1 0", "5 0", "6 0", "501 0", "601 0"}, Marcas(plan, E.Codigo))
        CuentasDeOrden(f, "RadioOption2", "501", False)
        CuentasDeOrden(f, "RadioOption2", "6", True)
        Assert.Equal({"1 0", "5 0", "6 1", "501 1", "601 1"}, Marcas(planes, m))
        C(f, "TabControl1").SelectedIndex = 0
        Copiar(f, m)
        Assert.Equal({"1 0", "5 0", "6 1", "501 1", "601 1"}, Marcas(plan, E.Codigo))
        C(f, "TabControl1").SelectedIndex = 1
        Clic(f, "RadioOption2")
        Clic(f, "cmdReestablecer")
        Assert.Equal("Se han reestablecido las cuentas de orden correctamente", Aviso(f))
        Assert.Equal({"1 0", "5 0", "6 0", "501 0", "601 0"}, Marcas(planes, m))
    End Sub

    ''' <summary>
    ''' A window made wider in the middle of the order accounts' wizard keeps its step: the grid of
    ''' level-1 accounts and the chosen options stay.
    ''' </summary>
    <Fact>
    Public Sub CuentasDeOrdenSiguenTrasAgrandarLaVentana()
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, TIPOCUENTA) VALUES (@p0, @p1, 6, 'ORDEN', 0)", Siguiente("CODPLANCUENTA", "PLANCUENTAS"), E.Codigo)
        Dim f = Abrir(Of ConProcesos)("EstablecerCuentasDeOrdenToolStripMenuItem", "ConProcesos")
        Clic(f, "RadioOption3")
        Clic(f, "cmdSiguiente2")
        Clic(f, "RadioOption6")
        Clic(f, "cmdSiguiente2")
        f.Width += 40
        Application.DoEvents()
        Assert.Equal({True, True, True, True}, {C(f, "RadioOption3").Checked, C(f, "RadioOption6").Checked, C(f, "RadioOption7").Checked, C(f, "dgOrden").Visible})
    End Sub

    <Fact>
    Public Sub ParametrosMostradosAplicadosYMostradosDeNuevo()
        Dim codigo As New Dictionary(Of String, Long)
        For Each numero As String In {"101", "201", "302", "303"}
            codigo(numero) = Siguiente("CODPLANCUENTA", "PLANCUENTAS")
            Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE) VALUES (@p0, @p1, @p2, 'CUENTA', 1)", codigo(numero), E.Codigo, numero)
        Next
        ' I.V.A Debe and Haber as an earlier lookup kept them; Perdidas y Ganancias and Resultado typed in.
        Ejecutar("UPDATE CONPARAMETRO SET CUENTAIVADEBE = @p0, CUENTAIVAHABER = @p1 WHERE CODEMPRESA = @p2", codigo("101"), codigo("201"), E.Codigo)
        Dim f = Abrir(Of ConProcesos)("ParametrosDeContabilidadToolStripMenuItem", "ConProcesos")
        Assert.Equal({"EMPRESA " & E.Codigo, "CASA CENTRAL", "01/01/2024", "31/12/2024", "Marzo"}, Textos(f, "TextBox1", "TextBox2", "TextBox9", "TextBox10", "ComboBox1"))
        Assert.False(C(f, "cmdAplicar").Enabled)
        C(f, "TxtConta5").Text = "303"
        C(f, "TxtConta6").Text = "302"
        C(f, "TextBox5").Text = "JUAN PEREZ"
        C(f, "ComboBox1").SelectedIndex = 5
        Clic(f, "cmdAplicar")
        Assert.Equal("Parámetros guardados", C(f, "WinPopupParam").WinPopupMensaje)
        Assert.False(C(f, "cmdAplicar").Enabled)
        Assert.Equal({"JUAN PEREZ", "6", CStr(codigo("101")), CStr(codigo("201")), CStr(codigo("303")), CStr(codigo("302"))}, Filas("SELECT RTRIM(NOMCONTADOR), MES, CUENTAIVADEBE, CUENTAIVAHABER, CUENTAVENTA, CUENTARESULTADO FROM CONPARAMETRO WHERE CODEMPRESA = @p0", E.Codigo).Rows(0).ItemArray.Select(Function(v) CStr(v)))
        f.Close()
        f = Abrir(Of ConProcesos)("ParametrosDeContabilidadToolStripMenuItem", "ConProcesos")
        Assert.Equal({"JUAN PEREZ", "Junio", "1.01", "2.01", "3.03", "3.02"}, Textos(f, "TextBox5", "ComboBox1", "TxtConta2", "TxtConta3", "TxtConta5", "TxtConta6"))
    End Sub
End Class
