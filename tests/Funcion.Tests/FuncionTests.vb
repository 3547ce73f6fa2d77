Imports Xunit

Public Class ColoresTests
    <Fact>
    Public Sub NombreDeColorDaSusComponentes()
        Dim nombre As String = Drawing.Color.DarkOrange.Name
        Assert.Equal(New Integer() {255, 140, 0}, New Integer() {Global.Funcion.Funcion.ColorRed(nombre), Global.Funcion.Funcion.ColorGreen(nombre), Global.Funcion.Funcion.ColorBlue(nombre)})
    End Sub

    <Fact>
    Public Sub ColorVacioODesconocidoEsNegro()
        For Each nombre As String In {"", Nothing, "NoEsUnColor"}
            Assert.Equal(0, Global.Funcion.Funcion.ColorRed(nombre) + Global.Funcion.Funcion.ColorGreen(nombre) + Global.Funcion.Funcion.ColorBlue(nombre))
        Next
    End Sub
End Class

Public Class AjusteTests
    <Fact>
    Public Sub RedondeaLaMitadHaciaArriba()
        Assert.Equal(1001D, Global.Funcion.Funcion.Ajuste(1000.5D, 0))
        Assert.Equal(1002D, Global.Funcion.Funcion.Ajuste(1001.5D, 0))
        Assert.Equal(-3D, Global.Funcion.Funcion.Ajuste(-2.5D, 0))
        Assert.Equal(12.35D, Global.Funcion.Funcion.Ajuste(12.345D, 2))
    End Sub
End Class

Public Class CadenasTests
    <Fact>
    Public Sub ReemplazarCambiaTodasLasApariciones()
        Assert.Equal("1,250,75", Global.Funcion.Cadenas.Reemplazar("1.250.75", ".", ","))
        Assert.Equal("", Global.Funcion.Cadenas.Reemplazar(Nothing, ".", ","))
    End Sub

    <Fact>
    Public Sub ExtraeCuentaDesdeUnoYToleraNulos()
        Assert.Equal("123456", Global.Funcion.Cadenas.Extrae("1234567890", 1, 6))
        Assert.Equal("3456", Global.Funcion.Cadenas.Extrae("1234567890", 3, 4))
        Assert.Equal("", Global.Funcion.Cadenas.Extrae(DBNull.Value, 1, 6))
    End Sub

    <Fact>
    Public Sub NumeroaLetrasEscribeElImporte()
        Assert.Equal("Cero", Global.Funcion.Cadenas.NumeroaLetras(0D))
        Assert.Equal("Cien", Global.Funcion.Cadenas.NumeroaLetras(100D))
        Assert.Equal("Ciento Quince", Global.Funcion.Cadenas.NumeroaLetras(115D))
        Assert.Equal("Mil Doscientos Cuarenta y Cinco", Global.Funcion.Cadenas.NumeroaLetras(1245D))
        Assert.Equal("Un Millón Quinientos Mil Veintiun", Global.Funcion.Cadenas.NumeroaLetras(1500021D))
        Assert.Equal("Dos Millones", Global.Funcion.Cadenas.NumeroaLetras(2000000D))
        Assert.Equal("Diez con Cincuenta Centavos", Global.Funcion.Cadenas.NumeroaLetras(10.5D))
    End Sub

    <Fact>
    Public Sub TextomesDaElNombreDelMes()
        Assert.Equal("Setiembre", Global.Funcion.Cadenas.textomes(9))
        Assert.Throws(Of IndexOutOfRangeException)(Function() Global.Funcion.Cadenas.textomes(13))
    End Sub
End Class
