' Holds the form's fields and lifecycle. The constructor runs InitializeComponent before Skin, so
' any designer controls Skin uses already exist. Dispose releases the designer's component
' container before the base form cleans up.
Imports MetroFramework
Partial Public Class AsistenteEmpresas
    Inherits System.Windows.Forms.Form

    Dim Color1 As String
    Dim Color2 As String
    Dim talnoTec As New TalnoTec.Informes
    Dim Direccion As String
    Dim sentSistema As New Funcion.Sistema
    Dim sentFuncion As New Funcion.Funcion
    Dim frm As New VerInformes


    ''' <summary>
    ''' These fields have no As clause, so they are typed Object and late-bound. Each control is
    ''' constructed with the form instance and is not added to any container here.
    ''' </summary>
    Dim ImagenEncabezado = New PictureBox
    Dim btnMaximizar1 = New PictureBox
    Dim btnCerrar = New PictureBox
    Dim btnMinimizar = New PictureBox
    Dim btnMaximizar2 = New PictureBox
    Dim PanBtn = New Panel
    Dim lblNombre = New Label
    Dim PictureBox6 = New PictureBox
    Dim Linea1 = New Label
    Dim Linea2 = New Label
    Dim Linea3 = New Label

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdCerrar As System.Windows.Forms.Button
    Friend WithEvents cmdFinalizar As System.Windows.Forms.Button
    Friend WithEvents cmdAtras As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente2 As System.Windows.Forms.Button


    Sub New()
        InitializeComponent()
        ' Calling Skin before InitializeComponent would expose it to WithEvents controls that are
        ' still Nothing.
        Skin()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on explicit disposal, not during finalization.
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both cases, so the form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub


End Class
