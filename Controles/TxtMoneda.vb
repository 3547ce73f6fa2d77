Imports System.ComponentModel
Imports System.Globalization

Namespace TxtMoneda

    ''' <summary>
    ''' Text box for amounts. Text shows the amount in the current culture (es-PY: thousands dot,
    ''' decimal comma) with TxtMonedaDecimales decimals; TxtMonedaBase holds the same amount as SQL
    ''' takes it (no thousands separator, decimal point).
    ''' </summary>
    Public Class TxtMoneda
        Inherits TextBox

        Private _base As String = "0"
        Private _decimales As String
        Private _formateando As Boolean

        Public Sub New()
            MyBase.New()
            AddHandler DataBindings.CollectionChanged, AddressOf Enlazado
        End Sub

        ''' <summary>
        ''' A binding reads the box back as the amount it shows ("1.000.000,00" as 1000000, blank as
        ''' 0). Under Mono a binding keeps reading the box after DataBindings.Clear, and its own parse
        ''' refuses thousands separators, which kept the cursor in the box.
        ''' </summary>
        Private Sub Enlazado(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
            Dim enlace As Binding = TryCast(e.Element, Binding)
            If e.Action <> CollectionChangeAction.Add OrElse enlace Is Nothing Then Exit Sub
            RemoveHandler enlace.Parse, AddressOf Leer
            AddHandler enlace.Parse, AddressOf Leer
        End Sub

        Private Sub Leer(ByVal sender As Object, ByVal e As ConvertEventArgs)
            Dim importe As Decimal
            Dim numero As Boolean = Type.GetTypeCode(e.DesiredType) >= TypeCode.SByte AndAlso Type.GetTypeCode(e.DesiredType) <= TypeCode.Decimal
            If numero AndAlso TypeOf e.Value Is String AndAlso (CStr(e.Value).Trim = "" OrElse LeerTexto(CStr(e.Value), importe)) Then
                e.Value = Convert.ChangeType(importe, e.DesiredType, CultureInfo.InvariantCulture)
            End If
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>
        ''' The amount in SQL form, e.g. "1234.5". Setting it shows the amount formatted.
        ''' </summary>
        Public Property TxtMonedaBase() As String
            Get
                Return _base
            End Get
            Set(ByVal value As String)
                Dim importe As Decimal
                If LeerSQL(value, importe) Then
                    Mostrar(importe)
                Else
                    _base = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimals shown. Nothing or empty shows the amount's own decimals.
        ''' </summary>
        Public Property TxtMonedaDecimales() As String
            Get
                Return _decimales
            End Get
            Set(ByVal value As String)
                _decimales = value
            End Set
        End Property

        ''' <summary>
        ''' Shows an amount given as SQL or as a number: a point or a comma is the decimal
        ''' separator and blanks are dropped, so "7000000.000", "1210,5" and "1 234,50" all read.
        ''' </summary>
        Public Sub TextoSQL(ByVal valor As Object)
            Dim importe As Decimal
            If TypeOf valor Is String OrElse TypeOf valor Is Char Then
                If Not LeerSQL(CStr(valor), importe) Then importe = 0
            ElseIf valor Is Nothing OrElse IsDBNull(valor) Then
                importe = 0
            Else
                importe = Convert.ToDecimal(valor, CultureInfo.CurrentCulture)
            End If
            Mostrar(importe)
        End Sub

        ''' <summary>
        ''' Shows an amount given as text in the current culture (e.g. "1.234,5") or as a number.
        ''' </summary>
        Public Sub TextoText(ByVal valor As Object)
            Dim importe As Decimal
            If TypeOf valor Is String OrElse TypeOf valor Is Char Then
                If Not LeerTexto(CStr(valor), importe) Then importe = 0
            ElseIf valor Is Nothing OrElse IsDBNull(valor) Then
                importe = 0
            Else
                importe = Convert.ToDecimal(valor, CultureInfo.CurrentCulture)
            End If
            Mostrar(importe)
        End Sub

        ''' <summary>
        ''' Typing keeps TxtMonedaBase in step with the text; leaving the box formats it.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            If Not _formateando Then
                Dim importe As Decimal
                If LeerTexto(Text, importe) Then
                    _base = importe.ToString(CultureInfo.InvariantCulture)
                ElseIf Text.Trim = "" Then
                    _base = "0"
                Else
                    _base = Text.Trim
                End If
            End If
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            Dim importe As Decimal
            If LeerTexto(Text, importe) Then Mostrar(importe)
            MyBase.OnValidating(e)
        End Sub

        Private Sub Mostrar(ByVal importe As Decimal)
            _base = importe.ToString(CultureInfo.InvariantCulture)
            Dim formato As String
            If _decimales Is Nothing OrElse _decimales.Trim = "" Then
                formato = "#,##0.############################"
            Else
                formato = "N" & CInt(_decimales)
            End If
            _formateando = True
            Try
                Text = importe.ToString(formato, CultureInfo.CurrentCulture)
            Finally
                _formateando = False
            End Try
        End Sub

        Private Shared Function LeerSQL(ByVal texto As String, ByRef importe As Decimal) As Boolean
            If texto Is Nothing Then Return False
            Dim limpio As String = texto.Replace(" ", "").Replace(",", ".")
            Return Decimal.TryParse(limpio, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, importe)
        End Function

        Private Shared Function LeerTexto(ByVal texto As String, ByRef importe As Decimal) As Boolean
            If texto Is Nothing Then Return False
            Return Decimal.TryParse(texto.Trim, NumberStyles.Number, CultureInfo.CurrentCulture, importe)
        End Function

    End Class

End Namespace
