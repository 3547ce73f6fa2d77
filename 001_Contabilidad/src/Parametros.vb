''' <summary>
''' Groups user, company and branch identifiers, search keys, decimal totals and two DataTables as
''' public fields with no logic, so any code holding an instance reads and writes them directly.
''' </summary>
Public Class Parametros
    Public CodUsuario As Integer
    Public CodEmpresa As Integer
    Public CodSucursal As Integer
    Public Usuario As String
    Public Empresa As String
    Public Nivel As Integer
    Public Sucursal As String
    Public CodBuscar As String
    Public CodBuscarCuenta As String
    Public NumBuscarCuenta As String
    Public TotalImporte As Decimal
    Public TotalImpuesto As Decimal
    Public TotalGrabada As Decimal
    ''' <summary>
    ''' Both DataTable fields start as Nothing until assigned.
    ''' </summary>
    Public MagicIVATable As DataTable
    Public TipoOperacionIVATable As DataTable
    Public CodigoBuscar As String
    Public NumeroBuscar As String
    Public DescripcionBuscar As String
    Public Campo1 As String
    Public Campo2 As String
    Public Campo3 As String
    Public Campo4 As String
End Class
