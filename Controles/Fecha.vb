Imports System.ComponentModel
Imports System.Globalization

Namespace Fecha

    ''' <summary>
    ''' Date box. FechaCadena is the typed date as dd/MM/yyyy ("" while the box holds no valid
    ''' date), FechaDate the same date (1/1/1900 when there is none) and Mensaje what the box has to
    ''' say about its content ("" when all is well). '*' loads today's date.
    ''' </summary>
    Public Class Fecha
        Inherits TextBox

        Private Shared ReadOnly SinFecha As New Date(1900, 1, 1)
        Private Shared ReadOnly Formatos() As String = {"d/M/yyyy", "d/M/yy", "d-M-yyyy", "d-M-yy", "d.M.yyyy", "ddMMyyyy", "ddMMyy"}
        Private _mensaje As String = ""

        Public Sub New()
            MyBase.New()
            MaxLength = 10
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property FechaCadena() As String
            Get
                Dim f As Date
                If Leer(Text, f) Then Return f.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                Return ""
            End Get
        End Property

        Public Property FechaDate() As Date
            Get
                Dim f As Date
                If Leer(Text, f) Then Return f
                Return SinFecha
            End Get
            Set(ByVal value As Date)
                If value.Date = SinFecha Then
                    Text = ""
                Else
                    Text = value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                End If
            End Set
        End Property

        Public ReadOnly Property Mensaje() As String
            Get
                Return _mensaje
            End Get
        End Property

        ''' <summary>
        ''' Reads a date typed as day, month and year (separated by '/', '-' or '.', or run
        ''' together as ddMMyyyy), the day first as in es-PY.
        ''' </summary>
        Public Shared Function Leer(ByVal texto As String, ByRef fecha As Date) As Boolean
            If texto Is Nothing OrElse texto.Trim = "" Then Return False
            Return Date.TryParseExact(texto.Trim, Formatos, CultureInfo.InvariantCulture, DateTimeStyles.None, fecha)
        End Function

        ''' <summary>
        ''' The date is loaded before the form's own KeyPress handlers run, so they see its message.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If e.KeyChar = "*"c Then
                Text = Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                SelectionStart = Text.Length
                _mensaje = "Fecha de hoy cargada"
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            _mensaje = ""
            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>
        ''' Leaving the box writes a valid date as dd/MM/yyyy and a wrong one leaves a message.
        ''' </summary>
        Protected Overrides Sub OnValidating(ByVal e As CancelEventArgs)
            Dim f As Date
            If Text.Trim = "" Then
                _mensaje = ""
            ElseIf Leer(Text, f) Then
                Dim aviso As String = _mensaje
                Text = f.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                _mensaje = aviso
            Else
                _mensaje = "La fecha ingresada no es correcta"
            End If
            MyBase.OnValidating(e)
        End Sub

    End Class

End Namespace
