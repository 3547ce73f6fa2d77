Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The two report buttons of ABMDetAdecuacion (Adecuación › Modelo de Informe): issue 11 item 3 on a
''' model "BALANCE" with one line ACTIVO that takes account 101, issue 14 item 4 on a model of two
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
    ''' Issue 14 item 4: a model of two columns saved as the form saves it (Grabar with the type's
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
