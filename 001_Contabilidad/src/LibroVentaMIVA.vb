''' <summary>
''' Libro de Ventas Multi IVA: the sales book of LibroVentasMulticuentas in which each sale carries
''' its VAT lines and one debit and one credit account, as the Multi IVA generation reads them.
''' </summary>
Public Class LibroVentaMIVA
    Inherits LibroVentasMulticuentas

    Public Sub New()
        MyBase.New()
        LibroMultiIva = True
    End Sub

End Class
