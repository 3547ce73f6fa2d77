Partial Public Class RangoResumenIVAVenta

    Private informe As New Informes

End Class
