' Declares the form's fields (helpers, a SQL connection, datasets, flags), its constructor and its
' Dispose override.
Imports System.data.sqlClient
Imports Funcion.Usuario
Imports Excel = Microsoft.Office.Interop.Excel
Imports vb = Microsoft.VisualBasic
Imports System.IO.Path
Imports System.Data.OleDb

Partial Public Class LibroVentasMulticuentas
    Inherits System.Windows.Forms.Form
    Dim max As New Funcion.Funcion
    Dim sentFuncion As New Funcion.Funcion
    Dim LibroVentasMC As New SentLibroVentasMultiCuentas.LibroVentasMC
    Dim estado As Integer = 0
    Dim conectar As New Funcion.Funcion   'Para abrir y cerrar conexion
    Dim cnn As New SqlClient.SqlConnection ' Nos trae la conexión establecida
    Dim sentSistema As New Funcion.Sistema
    Dim CargarDatos As Boolean = True
    Dim ds As New DataSet
    Dim DsMover As New DataSet
    Dim detCuenta As New DataTable
    Dim myDataSet As New DataSet("myDataSet")
    Dim CargarUltimo As Integer = 0

    ''' <summary>
    ''' VB field initializers run before this body, so every field above exists when
    ''' InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components may be Nothing when the form has no designer-managed components, hence
            ' the check.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether or not disposing is True, so base form cleanup always happens.
        MyBase.Dispose(disposing)
    End Sub

End Class
