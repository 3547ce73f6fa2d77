Namespace MetroFormCustomControls

    ''' <summary>
    ''' Flat button-like label of the main window; BorderColor colours its flat border.
    ''' </summary>
    Public Class CustomControl1
        Inherits Button

        Private _borderColor As Color = Color.Empty

        Public Property BorderColor() As Color
            Get
                Return _borderColor
            End Get
            Set(ByVal value As Color)
                _borderColor = value
                ' A flat border can't be transparent; Empty falls back to the default colour.
                If value <> Color.Transparent Then FlatAppearance.BorderColor = value
            End Set
        End Property

    End Class

End Namespace
