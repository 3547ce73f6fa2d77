Namespace SentActivoFijo

    ''' <summary>
    ''' Fixed assets. The form frmSaldoActivo only creates an instance; its rows are kept through
    ''' SentRevaluo.Revaluo.
    ''' </summary>
    Public Class ActivoFijo
    End Class

End Namespace
