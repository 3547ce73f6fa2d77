Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 11 item 3: the two report buttons of ABMDetAdecuacion (Adecuación › Modelo de Informe) on a
''' model "BALANCE" with one line ACTIVO that takes account 101.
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
End Class
