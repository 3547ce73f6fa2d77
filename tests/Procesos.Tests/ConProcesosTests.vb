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

    <Fact>
    Public Sub CopiaDeUnModeloDesdeElPrimerPaso()
        Dim m As Long = Modelo("1 ACTIVO", "101 CAJA")
        Dim f = Abrir(Of ConProcesos)("CopiarPlanDeCuentasToolStripMenuItem", "ConProcesos")
        Assert.True(C(f, "RadioButton1").Checked)
        Clic(f, "cmdSiguiente")
        ' The model picked with the mouse in the list of models.
        Dim modelos As DataGrid = CType(C(f, "DataGrid1"), DataGrid)
        Dim fila As Integer = CType(modelos.DataSource, DataTable).Rows.Cast(Of DataRow).ToList().FindIndex(Function(r) CLng(r("CODMODELO")) = m)
        modelos.CurrentRowIndex = fila
        Dim celda As Drawing.Rectangle = modelos.GetCellBounds(fila, 0)
        Llamar(modelos, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0))
        Clic(f, "cmdSiguiente")
        Clic(f, "cmdSiguiente")
        Assert.Equal("Desea copiar el plan de cuentas a la empresa EMPRESA " & E.Codigo & "?", Avisos.Single())
        Assert.Equal({"1 ACTIVO 1 0", "101 CAJA 2 1"}, Filas("SELECT NUMPLANCUENTA, RTRIM(DESPLANCUENTA), NIVELCUENTA, ASENTABLE FROM PLANCUENTAS WHERE CODEMPRESA = @p0 ORDER BY NUMPLANCUENTA", E.Codigo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) CStr(v)))))
        Assert.True(C(f, "RadioButton4").Checked)
    End Sub

    ''' <summary>The wizard of the second tab with one account typed in: loaded from the option given, previewed and confirmed.</summary>
    Private Sub CuentasDeOrden(ByVal modelo As Long, ByVal opcion As String, ByVal cuenta As String)
        Dim f = Abrir(Of ConProcesos)("EstablecerCuentasDeOrdenToolStripMenuItem", "ConProcesos")
        C(f, "comboModelo").SelectedValue = CDec(modelo)
        Clic(f, opcion)
        Assert.True(C(f, "cmdSiguiente2").Enabled)
        Clic(f, "cmdSiguiente2")
        Clic(f, "RadioOption5")
        C(f, "TxtConta1").SetText(cuenta)
        Llamar(CType(C(f, "TxtConta1"), Control), "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Clic(f, "cmdSiguiente2")
        Clic(f, "cmdSiguiente2")
        Assert.Equal("Desea establecer las cuentas visualizadas como cuentas de orden?", Avisos.Last())
        Assert.Equal("Se han establecido las cuentas de orden correctamente", Aviso(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub CuentasDeOrdenDeMiPlanYDeUnModelo()
        Dim m As Long = Modelo("1 ACTIVO", "6 ORDEN", "601 GARANTIAS")
        For Each c As String() In {({"1", "ACTIVO"}), ({"6", "ORDEN"}), ({"601", "GARANTIAS"})}
            Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, TIPOCUENTA) VALUES (@p0, @p1, @p2, @p3, 0)", Siguiente("CODPLANCUENTA", "PLANCUENTAS"), E.Codigo, c(0), c(1))
        Next
        CuentasDeOrden(m, "RadioOption3", "6")
        Assert.Equal({"1 0", "6 1", "601 1"}, Filas("SELECT NUMPLANCUENTA, TIPOCUENTA FROM PLANCUENTAS WHERE CODEMPRESA = @p0 ORDER BY NUMPLANCUENTA", E.Codigo).
                     Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & r(1)))
        CuentasDeOrden(m, "RadioOption2", "6")
        Assert.Equal({"1 ", "6 1", "601 1"}, Filas("SELECT NUMPLANCUENTAMOD, TIPOCUENTA FROM PLANES WHERE CODMODELO = @p0 ORDER BY NUMPLANCUENTAMOD", m).
                     Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & If(IsDBNull(r(1)), "", CStr(r(1)))))
    End Sub

    <Fact>
    Public Sub ParametrosMostradosAplicadosYMostradosDeNuevo()
        Dim f = Abrir(Of ConProcesos)("ParametrosDeContabilidadToolStripMenuItem", "ConProcesos")
        Assert.Equal({"EMPRESA " & E.Codigo, "CASA CENTRAL", "01/01/2024", "31/12/2024", "Marzo"}, Textos(f, "TextBox1", "TextBox2", "TextBox9", "TextBox10", "ComboBox1"))
        Assert.False(C(f, "cmdAplicar").Enabled)
        C(f, "TextBox5").Text = "JUAN PEREZ"
        C(f, "ComboBox1").SelectedIndex = 5
        Clic(f, "cmdAplicar")
        Assert.Equal("Parámetros guardados", C(f, "WinPopupParam").WinPopupMensaje)
        Assert.False(C(f, "cmdAplicar").Enabled)
        Assert.Equal({"JUAN PEREZ", "6"}, Filas("SELECT RTRIM(NOMCONTADOR), MES FROM CONPARAMETRO WHERE CODEMPRESA = @p0", E.Codigo).Rows(0).ItemArray.Select(Function(v) CStr(v)))
        f.Close()
        f = Abrir(Of ConProcesos)("ParametrosDeContabilidadToolStripMenuItem", "ConProcesos")
        Assert.Equal({"JUAN PEREZ", "Junio"}, Textos(f, "TextBox5", "ComboBox1"))
    End Sub
End Class
