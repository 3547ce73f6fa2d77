' Declares a Windows Forms window with navigation and edit buttons, a DataGrid, date, currency,
' color-picker and check-box controls, and form-level state such as DataTables, colors and
' counters. The constructor first builds the controls through InitializeComponent and then calls
' Limpiar, AsignarEventos, CargarParametrosContables, Configuraciones and HabilitarBotones in that
' fixed order. Dispose releases the designer's component container before the base form cleans up.
Imports Funcion.Funciones
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Drawing
Partial Public Class Asientos
    Inherits System.Windows.Forms.Form

    Dim SentAsientos As New SentAsientos.Asientos
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Declared without New, so these tables and dtDetalle stay Nothing until something assigns
    ''' them.
    ''' </summary>
    Dim dtCodigo, dtDescripcion As DataTable
    Dim dtDetalle As DataTable
    Dim Color1, Color2 As String
    Dim tipo As Byte
    Dim canDecimales As Integer
    Dim i As Integer
    Dim newRow1 As DataRow
    Dim EstadoDetalle As Integer
    Dim Linea As Integer
    Public Sub New()
        MyBase.New()
        'Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()
        ' These calls come after InitializeComponent because the designer creates the WithEvents
        ' controls there; before it, those fields are still Nothing.
        Limpiar()
        ' The form instance itself is passed, so the call receives the whole window rather than a
        ' single control.
        AsignarEventos(Me)
        CargarParametrosContables()
        Configuraciones()
        HabilitarBotones()
        'Agregue cualquier inicialización después de la llamada a InitializeComponent()
    End Sub
    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed resources are freed only when disposing is True, meaning the call came from
        ' Dispose rather than from the finalizer.
        If disposing Then
            ' components stays Nothing when the designer adds no non-visual components, so it is
            ' checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Dispose runs in both cases with the same flag, so the form's own handles are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents Tool1 As System.Windows.Forms.ToolTip
    Friend WithEvents dgDetalle As System.Windows.Forms.DataGrid
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

#Region "Procedimientos Generales del Formulario"

#Region "Procedimientos de Botones Estandar"

#End Region
#End Region

End Class
