' Declares the state and controls of a Windows Forms window that combines a data grid, text and
' currency fields, check boxes, radio buttons and navigation buttons. The form keeps one DataSet,
' one DataTable and several helper objects as instance fields, so every handler in the class
' shares the same data. The constructor builds the designer controls before any other code can
' touch them. Dispose releases the designer component container and then hands over to the base
' form.
Imports System.Resources
Imports System.Data.SqlClient

Partial Public Class ConAsientos
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"
    ''' <summary>
    ''' These three helper objects are created once per form instance and shared by every method of
    ''' the class.
    ''' </summary>
    Dim sentFuncion As New Funcion.Funcion
    Dim sentfuncion2 As New Funcion.Cadenas
    Dim sentAsientos As New SentAsientos.Asientos
    Dim temp_CuentaContable As Long
    ''' <summary>
    ''' The field is typed As Object, so members called on it bind late at run time rather than
    ''' being checked when the code compiles.
    ''' </summary>
    Dim myDataSet As Object = New System.Data.DataSet("myDataSet")
    ''' <summary>
    ''' The table starts with no columns or rows.
    ''' </summary>
    Dim detAsiento As System.Data.DataTable = New System.Data.DataTable("detAsiento")
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it work before
    ''' anything assigns it.
    ''' </summary>
    Dim UltimoComentario As String = ""
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' A Decimal field starts at 0, so a difference that has never been computed reads as balanced.
    ''' </summary>
    Dim Diferencia As Decimal
    ''' <summary>
    ''' WithEvents lets Handles clauses attach to this grid, but the field is Nothing and raises no
    ''' events until an instance is assigned to it.
    ''' </summary>
    Private WithEvents myDataGrid As System.Windows.Forms.DataGrid
    Dim Linea As Integer
    Dim EstadoDetalle As Integer

    ''' <summary>
    ''' Starts True, unlike the other Boolean fields, which default to False.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' These two DataSets are separate instances, so filling or clearing one leaves the other
    ''' untouched.
    ''' </summary>
    Dim dsRecorrer As New DataSet
    Dim dsMoverAsiento As New DataSet
    ''' <summary>
    ''' A SqlDataReader keeps its connection busy until it is closed, so whoever assigns this field
    ''' must close it before opening another reader on the same connection.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim a As String
#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because the WithEvents control fields stay Nothing until
    ''' it assigns them.
    ''' </summary>
    Sub New()
        'Llamada necesaria para Diseñador.
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; on the finalizer path other managed
        ' objects may already be collected and must not be touched.
        If disposing Then
            ' components is Nothing when the designer has put no container-owned components on the
            ' form, so the check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both paths so the form's own window resources are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every designer control below is Friend WithEvents, so code elsewhere in the assembly can
    ''' reach it and Handles clauses can bind to its events.
    ''' </summary>
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dgAsiento As System.Windows.Forms.DataGrid
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gBSaldo As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbCerrado As System.Windows.Forms.CheckBox
    Friend WithEvents cbGenerado As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAsiento5 As System.Windows.Forms.TextBox
    Friend WithEvents txtAsiento2 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Defaults to False, so the first check of this flag sees that no tables have been added yet.
    ''' </summary>
    Dim TablesAlreadyAdded As Boolean

    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents txtAsiento1 As TextConta.TxtConta
    Friend WithEvents Linea1 As System.Windows.Forms.Label
    Friend WithEvents Linea3 As System.Windows.Forms.Label
    Friend WithEvents Linea2 As System.Windows.Forms.Label
    Friend WithEvents Linea4 As System.Windows.Forms.Label
    Friend WithEvents Linea5 As System.Windows.Forms.Label
    Friend WithEvents Linea6 As System.Windows.Forms.Label
    Dim FilaElegida As Integer
    ''' <summary>
    ''' Explicitly False at start, which matches the default for a Boolean field.
    ''' </summary>
    Dim ctrlPresionado As Boolean = False
    Friend WithEvents lblDiferencia As System.Windows.Forms.Label
    Friend WithEvents cbHistorico As System.Windows.Forms.CheckBox
    Friend WithEvents txtMoneda As System.Windows.Forms.TextBox
    Friend WithEvents lblMoneda As System.Windows.Forms.Label
    Friend WithEvents lblCotizacion1 As System.Windows.Forms.Label
    Friend WithEvents lblCotizacion2 As System.Windows.Forms.Label
    Friend WithEvents txtFecha As System.Windows.Forms.TextBox
    Friend WithEvents lblFecha As System.Windows.Forms.Label
    Friend WithEvents txtNumAsiento As System.Windows.Forms.TextBox
    Friend WithEvents lblAsiento As System.Windows.Forms.Label
    Friend WithEvents txtFocus As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbCotizacion2Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion2Compra As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion1Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion1Compra As System.Windows.Forms.RadioButton
    Friend WithEvents txtCentroCosto As System.Windows.Forms.TextBox
    Friend WithEvents lblCentroCosto As System.Windows.Forms.Label
    Friend WithEvents lblDesCentro As System.Windows.Forms.Label
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents txtCodAsiento As System.Windows.Forms.TextBox
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    ''' <summary>
    ''' These TxtMoneda fields use a custom control type rather than a plain TextBox.
    ''' </summary>
    Friend WithEvents txtAsiento4 As TxtMoneda.TxtMoneda
    Friend WithEvents txtAsiento3 As TxtMoneda.TxtMoneda
    Friend WithEvents txtDiferencia As TxtMoneda.TxtMoneda
    Friend WithEvents txtSaldoDeudora As TxtMoneda.TxtMoneda
    Friend WithEvents txtSaldoCuenta As TxtMoneda.TxtMoneda
    Friend WithEvents txtSaldoAcreedora As TxtMoneda.TxtMoneda
    Friend WithEvents txtCotizacion2 As TxtMoneda.TxtMoneda
    Friend WithEvents txtCotizacion1 As TxtMoneda.TxtMoneda
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents TxtMonedaTemp As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Borrar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Borrar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Copiar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Zoom2 As System.Windows.Forms.PictureBox
    Friend WithEvents Nuevo2 As System.Windows.Forms.PictureBox
    Friend WithEvents Copiar1 As System.Windows.Forms.PictureBox
    Friend WithEvents Zoom1 As System.Windows.Forms.PictureBox
    Friend WithEvents Nuevo1 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar2 As System.Windows.Forms.PictureBox
    Friend WithEvents Volcar1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' FlatCheckBox also comes from an external library rather than from System.Windows.Forms.
    ''' </summary>
    Friend WithEvents CheckBox1 As vbWindowsUI.FlatCheckBox
End Class
