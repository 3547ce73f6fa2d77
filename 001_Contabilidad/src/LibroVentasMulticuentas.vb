' Declares the state of a Windows Forms form: private account, currency, VAT and amount fields,
' public totals and a VAT DataTable that code outside the class can read and set, a form-level SQL
' data reader, and designer-created controls held in WithEvents fields so that Handles clauses
' bind to their events.
Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dim at class level makes this field and the other Dim fields Private, the same as the
    ''' explicit Private declarations.
    ''' </summary>
    Dim temp_cuentaContable As String
    Dim codigo_Contable As String
    ''' <summary>
    ''' In a single VB declaration each of the three names takes the trailing As Long type, so all
    ''' three are Long rather than Variant or Object.
    ''' </summary>
    Private CuentaD, CuentaH, CuentaI As Long
    Private modifica As Boolean
    Dim CodMoneda As Long
    Dim CodProveedor As Long
    Dim CodComprobante As Long
    Dim CodMoneda2 As Long
    Private codIva As Long
    Private CoheficienteIva As Decimal
    Private color1 As String
    Private color2 As String
    ''' <summary>
    ''' A data reader held at form level keeps its connection busy until it is closed, so each use
    ''' must close it before another command runs on that connection.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim Linea As Integer

    ''' <summary>
    ''' These amounts are Public fields rather than properties, so any code holding the form can
    ''' change them without validation; Decimal keeps money sums free of binary rounding.
    ''' </summary>
    Public MontoTotalExenta As Decimal
    Public MontoTotalGravada As Decimal
    Public TotalExenta As Decimal
    Public exentaD As Decimal
    Public exentaH As Decimal
    Public TotalGravada As Decimal
    Public gravadaD As Decimal
    Public gravadaH As Decimal
    Private Importe_Gravada As Decimal
    Private Importe_Exenta As Decimal
    Dim CanDecimales As Integer
    Private MontoExenta As Decimal
    Private MontoGravada As Decimal
    Public mon1 As Decimal
    Public mon2 As Decimal
    ''' <summary>
    ''' EstadoDetalle is an Integer, not an enum, so the code that sets it alone fixes which values
    ''' it can hold.
    ''' </summary>
    Private EstadoDetalle As Integer
    Private exentavieja As Decimal
    Private gravadavieja As Decimal
    Dim UltimoComentarioD As String
    Dim UltimoComentarioH As String
    Dim ultimocomentario As String
    Private tempGenerar As Integer
    ''' <summary>
    ''' The DataTable is exposed as a Public field, so callers can replace the whole table as well
    ''' as edit its rows.
    ''' </summary>
    Public mIVA As DataTable
    ''' <summary>
    ''' Set by LibroVentaMIVA (the entry Libro de Ventas Multi IVA): each sale then carries one
    ''' debit and one credit account (TxtConta1, TxtConta2), as that book's generation reads it,
    ''' with no account lines to balance, and the form goes through the sales without a single VAT
    ''' rate; otherwise the accounts come from the lines of the account panel.
    ''' </summary>
    Protected LibroMultiIva As Boolean

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields moves every
    ''' Handles-bound handler over to the new instance.
    ''' </summary>
    Friend WithEvents BottomRightColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents TopLeftColor As LaMarvin.Windows.Forms.ColorPicker
    Friend WithEvents cmdBuscarX As System.Windows.Forms.Button
    Friend WithEvents cmdBuscar As System.Windows.Forms.Button
    Friend WithEvents cmdUltimo As System.Windows.Forms.Button
    Friend WithEvents cmdEliminar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button
    Friend WithEvents cmdSiguiente As System.Windows.Forms.Button
    Friend WithEvents cmdAnterior As System.Windows.Forms.Button
    Friend WithEvents cmdPrimero As System.Windows.Forms.Button
    Friend WithEvents cmdModificar As System.Windows.Forms.Button
    Friend WithEvents cmdNuevo As System.Windows.Forms.Button
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents CheckBox6 As vbWindowsUI.FlatCheckBox
    Friend WithEvents FlatCheckBox1 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox5 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox4 As vbWindowsUI.FlatCheckBox
    Friend WithEvents CheckBox2 As vbWindowsUI.FlatCheckBox
    Friend WithEvents txtGenerar As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbCotizacion1Venta As System.Windows.Forms.RadioButton
    Friend WithEvents rbCotizacion1Compra As System.Windows.Forms.RadioButton
    Friend WithEvents cbTicket As vbWindowsUI.FlatCheckBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMoneda6 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda2 As TxtMoneda.TxtMoneda
    Friend WithEvents TxtMoneda1 As TxtMoneda.TxtMoneda
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TxtConta is a custom control from the TextConta namespace, distinct from the standard
    ''' TextBox fields around it.
    ''' </summary>
    Friend WithEvents TxtConta2 As TextConta.TxtConta
    Friend WithEvents TxtConta1 As TextConta.TxtConta
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox

End Class
