Imports System.ComponentModel

Namespace WinPopup

    ''' <summary>
    ''' Pop-up notice placed on a form: a title bar and a message. WinPopupAutoShow = True shows it;
    ''' with WinPopupAutoHide it goes away after WinPopupAutoHideSpeed milliseconds, fading out
    ''' step by step (one step every WinPopupGosthSpeed milliseconds) when WinPopupGosth is on.
    ''' A click hides it at once.
    ''' </summary>
    Public Class WinPopup
        Inherits UserControl

        Private Const PasosDesvanecer As Integer = 10
        Private _titulo As String = ""
        Private _mensaje As String = ""
        Private _autoShow As Boolean
        Private _autoHide As Boolean
        Private _autoHideSpeed As Integer = 3000
        Private _gosth As Boolean
        Private _gosthSpeed As Integer = 25
        Private _paso As Integer
        Private WithEvents _espera As New Timer
        Private WithEvents _desvanecer As New Timer

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property WinPopupTitulo() As String
            Get
                Return _titulo
            End Get
            Set(ByVal value As String)
                _titulo = If(value, "")
                Invalidate()
            End Set
        End Property

        Public Property WinPopupMensaje() As String
            Get
                Return _mensaje
            End Get
            Set(ByVal value As String)
                _mensaje = If(value, "")
                Invalidate()
                If _autoShow Then Mostrar()
            End Set
        End Property

        Public Property WinPopupAutoShow() As Boolean
            Get
                Return _autoShow
            End Get
            Set(ByVal value As Boolean)
                _autoShow = value
                If value Then Mostrar()
            End Set
        End Property

        Public Property WinPopupAutoHide() As Boolean
            Get
                Return _autoHide
            End Get
            Set(ByVal value As Boolean)
                _autoHide = value
                If value AndAlso Visible Then ReiniciarEspera()
            End Set
        End Property

        Public Property WinPopupAutoHideSpeed() As Integer
            Get
                Return _autoHideSpeed
            End Get
            Set(ByVal value As Integer)
                _autoHideSpeed = value
            End Set
        End Property

        Public Property WinPopupGosth() As Boolean
            Get
                Return _gosth
            End Get
            Set(ByVal value As Boolean)
                _gosth = value
            End Set
        End Property

        Public Property WinPopupGosthSpeed() As Integer
            Get
                Return _gosthSpeed
            End Get
            Set(ByVal value As Integer)
                _gosthSpeed = value
            End Set
        End Property

        Private Sub Mostrar()
            _desvanecer.Stop()
            _paso = 0
            Visible = True
            BringToFront()
            Invalidate()
            If _autoHide Then ReiniciarEspera()
        End Sub

        Private Sub ReiniciarEspera()
            _espera.Stop()
            _espera.Interval = Math.Max(1, _autoHideSpeed)
            _espera.Start()
        End Sub

        Private Sub _espera_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _espera.Tick
            _espera.Stop()
            If _gosth Then
                _paso = 0
                _desvanecer.Interval = Math.Max(1, _gosthSpeed)
                _desvanecer.Start()
            Else
                Visible = False
            End If
        End Sub

        Private Sub _desvanecer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _desvanecer.Tick
            _paso += 1
            If _paso >= PasosDesvanecer Then
                _desvanecer.Stop()
                Visible = False
                _paso = 0
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            _espera.Stop()
            _desvanecer.Stop()
            Visible = False
            MyBase.OnClick(e)
        End Sub

        ''' <summary>
        ''' While fading, each step blends the colours a little more into the parent's background.
        ''' </summary>
        Private Function Mezcla(ByVal c As Color) As Color
            If _paso = 0 OrElse Parent Is Nothing Then Return c
            Dim fondo As Color = Parent.BackColor
            Dim t As Double = _paso / PasosDesvanecer
            Return Color.FromArgb(CInt(c.R + (CInt(fondo.R) - c.R) * t), CInt(c.G + (CInt(fondo.G) - c.G) * t), CInt(c.B + (CInt(fondo.B) - c.B) * t))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim alto As Integer = Math.Max(Font.Height + 4, 18)
            Using fondo As New SolidBrush(Mezcla(SystemColors.Info)), barra As New SolidBrush(Mezcla(BackColor)), _
                  texto As New SolidBrush(Mezcla(SystemColors.InfoText)), tituloBr As New SolidBrush(Mezcla(SystemColors.ActiveCaptionText)), _
                  negrita As New Font(Font, FontStyle.Bold), borde As New Pen(Mezcla(SystemColors.ControlDark))
                g.FillRectangle(fondo, ClientRectangle)
                g.FillRectangle(barra, 0, 0, Width, alto)
                g.DrawString(_titulo, negrita, tituloBr, New RectangleF(4, 2, Width - 8, alto - 2))
                g.DrawString(_mensaje, Font, texto, New RectangleF(6, alto + 4, Width - 12, Height - alto - 8))
                g.DrawRectangle(borde, 0, 0, Width - 1, Height - 1)
            End Using
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                _espera.Dispose()
                _desvanecer.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
