Imports System.ComponentModel

Namespace Botones

    ''' <summary>
    ''' Flat tool button of the program's forms; BorderStyle draws a one-pixel border
    ''' (FixedSingle), none (None) or the raised standard look (Fixed3D).
    ''' </summary>
    Public Class BotonBorde
        Inherits Button

        Private _borderStyle As BorderStyle = BorderStyle.None

        Public Sub New()
            MyBase.New()
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property BorderStyle() As BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As BorderStyle)
                _borderStyle = value
                Select Case value
                    Case BorderStyle.Fixed3D
                        FlatStyle = FlatStyle.Standard
                    Case BorderStyle.FixedSingle
                        FlatStyle = FlatStyle.Flat
                        FlatAppearance.BorderSize = 1
                    Case Else
                        FlatStyle = FlatStyle.Flat
                        FlatAppearance.BorderSize = 0
                End Select
            End Set
        End Property

    End Class

End Namespace

Namespace cmdAbrir
    Public Class cmdAbrir
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdGrabar
    Public Class cmdGrabar
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdNuevo
    Public Class cmdNuevo
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdBorrar
    Public Class cmdBorrar
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdImprimir
    Public Class cmdImprimir
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdDeshacer
    Public Class cmdDeshacer
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdCargar
    Public Class cmdCargar
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace cmdBuscar
    Public Class cmdBuscar
        Inherits Botones.BotonBorde
        Public Sub New()
        End Sub
        Public Sub New(ByVal container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace
