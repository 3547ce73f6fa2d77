' Windows Forms window for a purchase ledger that holds navigation and edit buttons, a date
' control, currency boxes, colour pickers, a detail grid and popup and checkbox controls. The
' constructor builds the controls and then runs setup calls in a fixed order. Form-level fields
' keep one ledger data object, one IVA data object, the data tables and a working row for every
' method of the form to share.
Imports System.Drawing
Imports System.Drawing.Rectangle
Imports System.Drawing.Brush
Imports SentLibroCompra

Imports System.Drawing.Graphics
Partial Public Class LibroCompra
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    Public Sub New()
        ' InitializeComponent runs before Limpiar, AsignarEventos, Configuraciones and
        ' HabilitarBotones, so those calls find the controls already created.
        MyBase.New()
        InitializeComponent()
        Limpiar()
        Principal.AsignarEventos(Me)
        Me.Configuraciones()
        HabilitarBotones()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only on an explicit Dispose, when disposing is
        ' True; the base class is disposed in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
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
#End Region
#Region " Codigo Escrito "
    ''' <summary>
    ''' Each open form creates its own instance of these two objects at construction.
    ''' </summary>
    Dim SentLibroCompra As New SentLibroCompra.LibroCompra
    Dim SentIva As New SentIva.IVA
    ''' <summary>
    ''' Starts as True, so its first reading on a new form is True until code sets it.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    Dim dtCodigo As System.Data.DataTable
    Dim dtDescripcion As System.Data.DataTable
    Dim dtDetalle As System.Data.DataTable
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' As a Byte this holds only 0 to 255.
    ''' </summary>
    Dim tipo As Byte
    Dim canDecimales As Integer
    Dim i As Integer
    Dim newRow1 As System.Data.DataRow
    Dim EstadoDetalle As Integer
    Dim Linea As Integer
    Dim ds1 As System.Data.DataSet
    ''' <summary>
    ''' True in frmLibroCompraMIva (Libro de Compras Multi IVA), whose purchases are kept without
    ''' CODIVA, as its generation reads them.
    ''' </summary>
    Protected MultiIva As Boolean
#End Region
End Class
