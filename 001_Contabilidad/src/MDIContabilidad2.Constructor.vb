Partial Public Class MDIContabilidad2
    Inherits System.Windows.Forms.Form

    Private talnoTec As New TalnoTec.Informes
    Private sentSistema As New Funcion.Sistema
    Private sentOrdenCuentas As New sentOrdenPlanDeCuentas.OrdenPlanDeCuentas

    Private sentFuncion As New Funcion.Funcion

    'Requerido por el Diseñador de Windows Forms

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Free managed components only on an explicit Dispose call; on the finalizer path they may
        ' already have been collected.
        If disposing Then
            ' components stays Nothing when the designer created no component needing a container,
            ' so it is checked before disposing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base form can release its window handle and controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
