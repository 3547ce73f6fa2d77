Option Strict Off
Option Explicit On

' Report class of InfLibroDiarioDirecto.rpt, in the shape of the generated report classes beside it; the layout
' itself is rendered by the Crystal Reports stand-in.
Partial Public Class InfLibroDiarioDirecto
    Inherits CrystalDecisions.CrystalReports.Engine.ReportClass

    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Property ResourceName() As String
        Get
            Return "InfLibroDiarioDirecto.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property

    Public Overrides Property NewGenerator() As Boolean
        Get
            Return True
        End Get
        Set
            'Do nothing
        End Set
    End Property

    Public Overrides Property FullResourceName() As String
        Get
            Return "Contabilidad.InfLibroDiarioDirecto.rpt"
        End Get
        Set
            'Do nothing
        End Set
    End Property
End Class
