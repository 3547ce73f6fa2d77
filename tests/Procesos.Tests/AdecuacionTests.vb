Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The two report buttons of ABMDetAdecuacion (Adecuación › Modelo de Informe): one on a
''' model "BALANCE" with one line ACTIVO that takes account 101, the other on a model of two
''' columns.
''' </summary>
Public Class AdecuacionTests
    Inherits PruebaInforme

    <Fact>
    Public Sub LosBotonesMuestranLosModelosYElModeloElegido()
        Dim codigo As Long = New sentAdecuacion.Adecuacion().Insertar("BALANCE", 1, e.Usuario, e.Codigo)
        Ejecutar("INSERT INTO DETADECUACION (CODADECUACION, LINEA, COLADECUACION, DESCRIPCION, SIMBOLO) VALUES (@p0, 1, 1, 'ACTIVO', '+')", codigo)
        Ejecutar("INSERT INTO DET2ADECUACION (CODADECUACION, LINEA, SUBLINEA, COLADECUACION, CUENTA, DESCRIPCION, ACCION, SIMBOLO) VALUES (@p0, 1, 1, 1, 101, 'CAJA', 'D', '+')", codigo)
        Sesion()
        Dim frm As Contabilidad.ABMDetAdecuacion = Abrir(Of Contabilidad.ABMDetAdecuacion)()
        Control(Of Button)(frm, "cmdMostrar1").PerformClick()
        Dim modelos As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        Assert.Equal({"BALANCE 1"}, modelos.Rows.Cast(Of DataRow).Select(Function(f) CStr(f("Campo1")) & " " & CStr(f("Campo2"))).ToArray())
        Control(Of Button)(frm, "CmdImprimir1").PerformClick()
        Dim lineas As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()
        Assert.Equal({"BALANCE ACTIVO 101 CAJA D"}, lineas.Rows.Cast(Of DataRow).Select(Function(f) String.Join(" ", {f("Campo1"), f("Campo3"), f("Campo5"), f("Campo6"), f("Campo7")})).ToArray())
    End Sub

    ''' <summary>
    ''' A model of two columns saved as the form saves it (Grabar with the type's
    ''' column count), its line ACTIVO taking account 101 in column 1 and 102 in column 2: the
    ''' printed model (Imprimir) lists both, each under its column.
    ''' </summary>
    <Fact>
    Public Sub ElModeloImpresoMuestraLasCuentasDeCadaColumna()
        Dim adecuacion As New sentAdecuacion.Adecuacion()
        Dim codigo As Long = adecuacion.Insertar("BALANCE", 2, e.Usuario, e.Codigo)
        Dim lineas As New DataTable
        For Each columna As String In {"Codigo", "Descripcion", "Simbolo"}
            lineas.Columns.Add(columna)
        Next
        lineas.Rows.Add(7, "ACTIVO", "+")
        Dim cuentas As New DataTable
        For Each columna As String In {"Codigo", "Columna", "Cuenta", "Descripcion", "Saldo", "Simbolo"}
            cuentas.Columns.Add(columna)
        Next
        cuentas.Rows.Add(7, 1, 101, "CAJA", "Actual", "+")
        cuentas.Rows.Add(7, 2, 102, "BANCO", "Anterior", "-")
        Assert.True(adecuacion.Grabar(codigo, 2, lineas, cuentas))
        Sesion()
        Dim frm As Contabilidad.ABMDetAdecuacion = Abrir(Of Contabilidad.ABMDetAdecuacion)()
        Control(Of Button)(frm, "CmdImprimir1").PerformClick()
        Dim impreso As DataTable = Mostrado().Single(Function(t) t.TableName = "Detalle")
        frm.Close()
        Assert.Equal({"1 ACTIVO 101 CAJA Actual +", "2 ACTIVO 102 BANCO Anterior -"},
                     impreso.Rows.Cast(Of DataRow).Select(Function(f) String.Join(" ", {CDec(f("Numero1")).ToString(), f("Campo3"), f("Campo5"), f("Campo6"), f("Campo7"), f("Campo8")})).OrderBy(Function(t) t).ToArray())
    End Sub
End Class

''' <summary>
''' Adecuación › Modelo de Informe from the menu: a new model's lines and their accounts per column
''' entered in one opening of the form, each line and account picked in its grid as a click does.
''' </summary>
Public Class ModeloDeInformeTests
    Inherits PruebaForma

    ''' <summary>A click on a row of the grid: the cell's place, as the grid itself holds its rows.</summary>
    Private Shared Sub Fila(ByVal f As Form, ByVal grilla As String, ByVal fila As Integer)
        Dim g As DataGrid = CType(C(f, grilla), DataGrid)
        Dim celda As Drawing.Rectangle = g.GetCellBounds(fila, 0)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, {New MouseEventArgs(MouseButtons.Left, 1, celda.X + 2, celda.Y + 2, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Two lines, each taking CAJA in column 1 and BANCO in column 2: every new line and every
    ''' column's first account shows in its grid and can be clicked, and Grabar stores them all.
    ''' </summary>
    <Fact>
    Public Sub DosLineasConSusCuentasPorColumnaEnUnaVentana()
        Dim cuentas As Long() = {NuevaCuenta(E, "CAJA"), NuevaCuenta(E, "BANCO")}
        Dim codigo As Long = New sentAdecuacion.Adecuacion().Insertar("BALANCE", 2, E.Usuario, E.Codigo)
        Dim f = Abrir(Of Contabilidad.ABMDetAdecuacion)("ModeloDeInformeToolStripMenuItem", "ABMDetAdecuacion")
        Dim lineas As String() = {"ACTIVO", "PASIVO"}
        For l As Integer = 0 To 1
            Clic(f, "Nuevo2")
            C(f, "TextBox1").Text = lineas(l)
            C(f, "TextBox2").Text = "+"
            Clic(f, "Volcar2")
            Fila(f, "dgAdecuacion", l)
            Assert.Equal(lineas(l), C(f, "TextBox1").Text)
            For columna As Integer = 1 To 2
                C(f, "NumericUpDown1").Value = CDec(columna)
                Clic(f, "CmdNuevo1")
                C(f, "TxtConta1").SetText(CStr(cuentas(columna - 1)))
                C(f, "TextBox4").Text = "+"
                Clic(f, "Volcar4")
                Fila(f, "dgAdecuacion2", 0)
                Assert.Equal(CStr(cuentas(columna - 1)), C(f, "TxtConta1").Cuenta)
            Next
        Next
        Clic(f, "CmdGrabar1")
        Assert.Equal("Se grabaron correctamento los datos", Aviso(f))
        Assert.Equal({"1 1 " & cuentas(0), "1 2 " & cuentas(1), "2 1 " & cuentas(0), "2 2 " & cuentas(1)},
                     Filas("SELECT LINEA, COLADECUACION, CUENTA FROM DET2ADECUACION WHERE CODADECUACION = @p0 ORDER BY LINEA, COLADECUACION", codigo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Format("{0:0} {1:0} {2:0}", r(0), r(1), r(2))))
    End Sub

    ''' <summary>
    ''' Two lines, each taking its account: the first line deleted, the account of the line left
    ''' is changed and Grabar stores the change on that line.
    ''' </summary>
    <Fact>
    Public Sub TrasBorrarUnaLineaSeCambiaLaCuentaDeLaQueQueda()
        Dim cuentas As Long() = {NuevaCuenta(E, "CAJA"), NuevaCuenta(E, "BANCO")}
        Dim codigo As Long = New sentAdecuacion.Adecuacion().Insertar("BALANCE", 1, E.Usuario, E.Codigo)
        Dim f = Abrir(Of Contabilidad.ABMDetAdecuacion)("ModeloDeInformeToolStripMenuItem", "ABMDetAdecuacion")
        For l As Integer = 0 To 1
            Clic(f, "Nuevo2")
            C(f, "TextBox1").Text = {"ACTIVO", "PASIVO"}(l)
            C(f, "TextBox2").Text = "+"
            Clic(f, "Volcar2")
            Fila(f, "dgAdecuacion", l)
            Clic(f, "CmdNuevo1")
            C(f, "TxtConta1").SetText(CStr(cuentas(l)))
            C(f, "ComboBox2").SelectedIndex = 0
            C(f, "TextBox4").Text = "+"
            Clic(f, "Volcar4")
        Next
        Fila(f, "dgAdecuacion", 0)
        Clic(f, "Borrar2")
        Fila(f, "dgAdecuacion", 0)
        Fila(f, "dgAdecuacion2", 0)
        C(f, "TxtConta1").SetText(CStr(cuentas(0)))
        Clic(f, "Volcar4")
        Clic(f, "CmdGrabar1")
        Assert.Equal("Se grabaron correctamento los datos", Aviso(f))
        Assert.Equal({"1 PASIVO " & cuentas(0)},
                     Filas("SELECT D.LINEA, RTRIM(D.DESCRIPCION), C.CUENTA FROM DETADECUACION D INNER JOIN DET2ADECUACION C ON C.CODADECUACION = D.CODADECUACION AND C.LINEA = D.LINEA AND C.COLADECUACION = D.COLADECUACION WHERE D.CODADECUACION = @p0", codigo).
                     Rows.Cast(Of DataRow).Select(Function(r) String.Format("{0:0} {1} {2:0}", r(0), r(1), r(2))))
    End Sub
End Class
