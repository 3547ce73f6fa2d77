''' <summary>
''' Libro de Compras Multi IVA: the purchase book of LibroCompra whose purchases are kept without a
''' single VAT rate (CODIVA), each line with its own, as the Multi IVA generation reads them.
''' </summary>
Public Class frmLibroCompraMIva
    Inherits LibroCompra

    Public Sub New()
        MyBase.New()
        MultiIva = True
    End Sub

End Class
