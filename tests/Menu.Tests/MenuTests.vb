Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Entries of the main window clicked by the administrator of a new install: each opens its form
''' (its Load reads the program's ElriVo.XML and the database) and closes it again, with no error
''' and no message.
''' </summary>
Public Class MenuTests
    Inherits PruebaBD

    <Theory>
    <InlineData("UsuarioToolStripMenuItem1", "Usuario")>
    <InlineData("EstablecerCuentasDeOrdenToolStripMenuItem", "ConProcesos")>
    <InlineData("TiposDeComprobanteToolStripMenuItem", "RangoTipoComprobante")>
    Public Sub La_entrada_abre_y_cierra_su_formulario(ByVal entrada As String, ByVal formulario As String)
        Sesion(1, 1, 1, 1)
        Llamar("CargarConfiguraciones")
        Dim errores As New List(Of Exception)
        Dim anotar As ThreadExceptionEventHandler = Sub(s, e) errores.Add(e.Exception)
        AddHandler Application.ThreadException, anotar
        Try
            Using m As New Mensajes
                Dim mdi As New Contabilidad.MDIContabilidad2
                mdi.Show()
                Application.DoEvents()
                Miembro(Of ToolStripMenuItem)(mdi, entrada).PerformClick()
                Application.DoEvents()
                Dim f As Form = Application.OpenForms.Cast(Of Form).Single(Function(x) x.GetType().Name = formulario)
                Assert.True(f.Visible)
                f.Close()
                Application.DoEvents()
                Assert.True(f.IsDisposed)
                mdi.Close()
                Assert.Empty(m.Textos)
            End Using
        Finally
            RemoveHandler Application.ThreadException, anotar
        End Try
        Assert.Empty(errores)
    End Sub
End Class
