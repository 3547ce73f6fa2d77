Partial Class DsInfLibroDiario
    Partial Class DetalleDataTable

    End Class

End Class
