Imports System.ComponentModel

Namespace TextConta

    ''' <summary>
    ''' Account-code box. Mask gives the digit groups of the code: '#' is a digit and '&amp;' the
    ''' separator shown as '.', so with "#&amp;##&amp;##" the digits 10101 show as "1.01.01". Cuenta
    ''' is the code without separators ("0" when empty) and NivelCuenta the number of groups it
    ''' reaches.
    ''' </summary>
    Public Class TxtConta
        Inherits TextBox

        Private _mask As String = ""
        Private _cuenta As String = "0"
        Private _nivel As Long
        Private _reset As Boolean
        Private _formateando As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Mask() As String
            Get
                Return _mask
            End Get
            Set(ByVal value As String)
                _mask = If(value, "")
                ' Reassigning the mask redraws the current code with it.
                SetText(Text)
            End Set
        End Property

        Public Property Cuenta() As String
            Get
                Return _cuenta
            End Get
            Set(ByVal value As String)
                _cuenta = If(value Is Nothing OrElse value.Trim = "", "0", value.Trim)
            End Set
        End Property

        Public Property NivelCuenta() As Long
            Get
                Return _nivel
            End Get
            Set(ByVal value As Long)
                _nivel = value
            End Set
        End Property

        ''' <summary>
        ''' Setting it to True empties the box.
        ''' </summary>
        Public Property Reset() As Boolean
            Get
                Return _reset
            End Get
            Set(ByVal value As Boolean)
                _reset = value
                If value Then Text = ""
            End Set
        End Property

        ''' <summary>
        ''' Shows a code, given with or without separators, through the mask.
        ''' </summary>
        Public Sub SetText(ByVal valor As String)
            _formateando = True
            Try
                Text = Enmascarar(Digitos(valor))
                SelectionStart = Text.Length
            Finally
                _formateando = False
            End Try
            Actualizar()
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Not _formateando Then
                Dim formateado As String = Enmascarar(Digitos(Text))
                If formateado <> Text Then
                    SetText(formateado)
                Else
                    Actualizar()
                End If
            End If
            MyBase.OnTextChanged(e)
        End Sub

        Private Sub Actualizar()
            Dim d As String = Digitos(Text)
            Cuenta = d
            _nivel = Nivel(d.Length)
        End Sub

        Private Shared Function Digitos(ByVal valor As String) As String
            If valor Is Nothing Then Return ""
            Dim sb As New System.Text.StringBuilder
            For Each c As Char In valor
                If Char.IsDigit(c) Then sb.Append(c)
            Next
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Puts the digits into the mask, as far as they go; digits beyond the mask are dropped.
        ''' </summary>
        Private Function Enmascarar(ByVal d As String) As String
            If _mask = "" Then Return d
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer = 0
            For Each m As Char In _mask
                If i >= d.Length Then Exit For
                If m = "#"c Then
                    sb.Append(d(i))
                    i += 1
                ElseIf m = "&"c Then
                    sb.Append("."c)
                End If
            Next
            Return sb.ToString
        End Function

        ''' <summary>
        ''' The group of the mask that holds the last of n digits; 0 for no digits.
        ''' </summary>
        Private Function Nivel(ByVal n As Integer) As Long
            If n = 0 Then Return 0
            If _mask = "" Then Return 1
            Dim grupo As Long = 1
            Dim vistos As Integer = 0
            For Each m As Char In _mask
                If m = "&"c Then
                    grupo += 1
                ElseIf m = "#"c Then
                    vistos += 1
                    If vistos = n Then Return grupo
                End If
            Next
            Return grupo
        End Function

    End Class

End Namespace
