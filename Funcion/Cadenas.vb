''' <summary>Text helpers for reports: replacing, cutting, month names and amounts in words.</summary>
Public Class Cadenas
    ''' <summary>Every occurrence of buscado in texto (a number is taken as its text) becomes reemplazo.</summary>
    Public Shared Function Reemplazar(ByVal texto As String, ByVal buscado As String, ByVal reemplazo As String) As String
        If String.IsNullOrEmpty(texto) OrElse String.IsNullOrEmpty(buscado) Then Return If(texto, "")
        Return texto.Replace(buscado, If(reemplazo, ""))
    End Function

    ''' <summary>largo characters of texto from position inicio (1 = first); NULL or Nothing gives "".</summary>
    Public Shared Function Extrae(ByVal texto As Object, ByVal inicio As Integer, ByVal largo As Integer) As String
        If texto Is Nothing OrElse IsDBNull(texto) Then Return ""
        Return Mid(CStr(texto), inicio, largo)
    End Function

    ''' <summary>Spanish name of month 1 to 12, as the reports print it.</summary>
    Public Shared Function textomes(ByVal mes As Integer) As String
        Dim meses() As String = {"Enero", "Febrero", "Marzo", "Abril", "Mayo", "Junio", "Julio", "Agosto", "Setiembre", "Octubre", "Noviembre", "Diciembre"}
        Return meses(mes - 1)
    End Function

    ''' <summary>
    ''' Amount in Spanish words, e.g. 1250 gives "Mil Doscientos Cincuenta". Cents, when there are
    ''' any, follow as "con ... Centavos".
    ''' </summary>
    Public Shared Function NumeroaLetras(ByVal numero As Decimal) As String
        numero = Math.Abs(Math.Round(numero, 2, MidpointRounding.AwayFromZero))
        Dim entero As Decimal = Decimal.Truncate(numero)
        Dim centavos As Integer = CInt((numero - entero) * 100)
        Dim texto As String = If(entero = 0, "Cero", Letras(entero))
        If centavos <> 0 Then texto &= " con " & Letras(centavos) & " Centavos"
        Return texto
    End Function

    Private Shared ReadOnly Unidades() As String = {"", "Un", "Dos", "Tres", "Cuatro", "Cinco", "Seis", "Siete", "Ocho", "Nueve", "Diez",
        "Once", "Doce", "Trece", "Catorce", "Quince", "Dieciseis", "Diecisiete", "Dieciocho", "Diecinueve", "Veinte",
        "Veintiun", "Veintidos", "Veintitres", "Veinticuatro", "Veinticinco", "Veintiseis", "Veintisiete", "Veintiocho", "Veintinueve"}
    Private Shared ReadOnly Decenas() As String = {"", "", "", "Treinta", "Cuarenta", "Cincuenta", "Sesenta", "Setenta", "Ochenta", "Noventa"}
    Private Shared ReadOnly Centenas() As String = {"", "Ciento", "Doscientos", "Trescientos", "Cuatrocientos", "Quinientos", "Seiscientos", "Setecientos", "Ochocientos", "Novecientos"}

    Private Shared Function Letras(ByVal n As Decimal) As String
        If n >= 1000000D Then
            Dim millones As Decimal = Decimal.Truncate(n / 1000000D)
            Dim resto As Decimal = n - millones * 1000000D
            Dim t As String = If(millones = 1, "Un Millón", Letras(millones) & " Millones")
            Return If(resto = 0, t, t & " " & Letras(resto))
        End If
        If n >= 1000D Then
            Dim miles As Decimal = Decimal.Truncate(n / 1000D)
            Dim resto As Decimal = n - miles * 1000D
            Dim t As String = If(miles = 1, "Mil", Letras(miles) & " Mil")
            Return If(resto = 0, t, t & " " & Letras(resto))
        End If
        Dim v As Integer = CInt(n)
        If v = 100 Then Return "Cien"
        Dim partes As New List(Of String)
        If v >= 100 Then partes.Add(Centenas(v \ 100)) : v = v Mod 100
        If v >= 30 Then
            partes.Add(Decenas(v \ 10) & If(v Mod 10 <> 0, " y " & Unidades(v Mod 10), ""))
        ElseIf v > 0 Then
            partes.Add(Unidades(v))
        End If
        Return String.Join(" ", partes)
    End Function
End Class
