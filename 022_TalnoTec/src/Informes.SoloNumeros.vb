Partial Public Class Informes
    ''' <summary>
    ''' Keeps digits only, e.g. "12.345,67" becomes "1234567"; text without digits gives Nothing.
    ''' Used by the "#LINEA" and "T" formulas of the adecuación reports
    ''' (Informes.FlujoEfectivo, Informes.FlujoEfectivoVariacion).
    ''' </summary>
    Public Shared Function SoloNumeros(ByVal Micadena As String) As String
        Dim newtext As String = Nothing
        For i As Integer = 1 To Len(Micadena)
            If InStr("0123456789", Mid(Micadena, i, 1)) > 0 Then newtext = newtext & Mid(Micadena, i, 1)
        Next
        Return newtext
    End Function
End Class
