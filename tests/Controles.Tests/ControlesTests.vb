Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports Xunit

''' <summary>
''' The program runs in es-PY (decimal comma, thousands dot, day first), so every test does too.
''' </summary>
Public Class ControlesTests
    Implements IDisposable

    Private ReadOnly _anterior As CultureInfo

    Public Sub New()
        _anterior = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = _anterior
    End Sub

    ' The report code puts STR(x,15,3) text into the box, calls TextoSQL and reads the amount
    ' back with CDbl(Text) (Informes.LibroVenta / TalnoTec Informes.LibroVentasMIVA).
    <Fact>
    Public Sub TxtMoneda_TextoSQL_convierte_STR_de_SQL_en_importe_legible()
        Using aux As New TxtMoneda.TxtMoneda
            aux.Text = "    7000000.000"
            aux.TextoSQL(aux.Text)
            Assert.Equal(7000000.0, CDbl(aux.Text))
            Assert.Equal("7.000.000", aux.Text)
            Assert.Equal("7000000.000", aux.TxtMonedaBase)
        End Using
    End Sub

    <Fact>
    Public Sub TxtMoneda_TextoSQL_acepta_coma_decimal_blancos_y_numeros()
        Using caja As New TxtMoneda.TxtMoneda
            caja.TxtMonedaDecimales = "2"
            ' LibroVentasMulticuentas passes a label's "1.234,50" with its dots blanked out.
            caja.TextoSQL("1 234,50")
            Assert.Equal("1234.50", caja.TxtMonedaBase)
            Assert.Equal("1.234,50", caja.Text)
            caja.TextoSQL(1210.5D)
            Assert.Equal("1210.5", caja.TxtMonedaBase)
            Assert.Equal("1.210,50", caja.Text)
            caja.TextoSQL("")
            Assert.Equal("0", caja.TxtMonedaBase)
        End Using
    End Sub

    <Fact>
    Public Sub TxtMoneda_TextoText_lee_el_texto_de_la_cultura()
        Using caja As New TxtMoneda.TxtMoneda
            caja.TxtMonedaDecimales = "0"
            caja.TextoText("1.234,6")
            Assert.Equal("1234.6", caja.TxtMonedaBase)
            Assert.Equal("1.235", caja.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TxtMoneda_lo_escrito_llega_a_TxtMonedaBase()
        Using caja As New TxtMoneda.TxtMoneda
            caja.Text = "-1.210,5"
            Assert.Equal("-1210.5", caja.TxtMonedaBase)
            Assert.True(caja.TxtMonedaBase < 0)
            caja.Text = "-"
            Assert.Equal("-", caja.TxtMonedaBase)
            caja.Text = ""
            Assert.Equal("0", caja.TxtMonedaBase)
            caja.TxtMonedaBase = "0"
            Assert.Equal("0", caja.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TxtConta_muestra_la_cuenta_con_la_mascara_y_da_su_nivel()
        Using caja As New TextConta.TxtConta
            caja.Mask = "#&##&##&##&###"
            caja.SetText("10101")
            Assert.Equal("1.01.01", caja.Text)
            Assert.Equal("10101", caja.Cuenta)
            Assert.Equal(3L, caja.NivelCuenta)

            ' Text that already carries separators, and digits beyond the mask.
            caja.SetText("1.01.01.01.0015")
            Assert.Equal("1.01.01.01.001", caja.Text)
            Assert.Equal("1010101001", caja.Cuenta)
            Assert.Equal(5L, caja.NivelCuenta)

            ' Typing goes through the mask too.
            caja.Text = "101"
            Assert.Equal("1.01", caja.Text)
            Assert.Equal(2L, caja.NivelCuenta)
        End Using
    End Sub

    <Fact>
    Public Sub TxtConta_Reset_deja_la_cuenta_en_cero()
        Using caja As New TextConta.TxtConta
            caja.Mask = "#&##&##&##&###"
            caja.SetText("10101")
            caja.Reset = True
            Assert.Equal("", caja.Text)
            Assert.Equal("0", caja.Cuenta)
            Assert.Equal(0L, caja.NivelCuenta)
        End Using
    End Sub

    Private Class FechaProbada
        Inherits Fecha.Fecha

        Public Sub Salir()
            OnValidating(New CancelEventArgs)
        End Sub

        Public Sub Teclear(ByVal c As Char)
            OnKeyPress(New KeyPressEventArgs(c))
        End Sub
    End Class

    <Fact>
    Public Sub Fecha_lee_dia_mes_anio()
        Using caja As New FechaProbada
            caja.Text = "5/3/2024"
            Assert.Equal("05/03/2024", caja.FechaCadena)
            Assert.Equal(New Date(2024, 3, 5), caja.FechaDate)
            caja.Text = "05032024"
            Assert.Equal("05/03/2024", caja.FechaCadena)
            caja.Salir()
            Assert.Equal("05/03/2024", caja.Text)
            Assert.Equal("", caja.Mensaje)
        End Using
    End Sub

    <Fact>
    Public Sub Fecha_invalida_queda_vacia_y_deja_mensaje()
        Using caja As New FechaProbada
            caja.Text = "31/02/2024"
            Assert.Equal("", caja.FechaCadena)
            Assert.Equal(New Date(1900, 1, 1), caja.FechaDate)
            caja.Salir()
            Assert.NotEqual("", caja.Mensaje)

            caja.FechaDate = New Date(1900, 1, 1)
            Assert.Equal("", caja.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Fecha_asterisco_carga_hoy()
        Using caja As New FechaProbada
            caja.Teclear("*"c)
            Assert.Equal(Today, caja.FechaDate)
            Assert.NotEqual("", caja.Mensaje)
        End Using
    End Sub

End Class
