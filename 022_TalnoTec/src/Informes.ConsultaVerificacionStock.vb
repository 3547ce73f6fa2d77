' Builds the data set for a stock verification report. It first reads the file named by Direccion.
' It then copies each row of detDetalle, in code order, into the "Detalle" table. Last, it adds a
' single "Cabecera" row with the company description. Errors go to a message box, and whatever was
' filled so far is still returned.
Imports System.Data.SqlClient
Imports BD.clsBD

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports sentAdecuacion.sentenciasAdecuacion

Partial Public Class Informes

    ''' <summary>
    ''' The XML at Direccion must already define "Detalle" and "Cabecera" tables whose columns match
    ''' the names written below, or the copy stops at the first missing one.
    ''' </summary>
    Function infConsultaVerificacionStock(ByVal Direccion As String, ByVal EmpCodigo As Long, ByVal EmpDescripcion As String, ByVal SucCodigo As Long, ByVal SucDescripcion As String, ByVal detDetalle As DataTable) As DataSet
        Dim archivo As New DataSet
        archivo.ReadXml(Direccion)
        Dim Fila As DataRow
        Dim I, J As Integer
        Dim NumeroCuenta, NumeroCuentaAnt, CodigoDet, CodigoDetAnt As Long
        Dim ImportePesosDebe, ImportePesosHaber As Decimal
        Dim DescripcionCuenta, Codigo, Codigo1, CuentaPadre As String
        Dim OtrosCostos, TotalOtrosCostos As Decimal
        Dim QuiebreDebe, QuiebreHaber As Decimal
        Dim QuiebreDebeSinAcum, QuiebreHaberSinAcum, QuiebreimportePesos As Decimal
        Dim Fecha, Descripcion, CodigoAsientoModelo, Naturaleza1, FechaAnt As String
        Dim ImportePesos, ImportePesosACero As Decimal
        Dim Encontro As Boolean
        Dim FechaAsiento, CodProvStock As String
        Dim JDesde, SumaFechasAsientos, CantFechas As Integer
        Dim IvaDebFiscal, NroStock, CodFecVerif, CodAsiento, NroSubStock, Naturaleza, CodTabla As String
        Dim Neto21, Iva21, Exento, Neto10, Iva10, Sistema, importeOtrosConceptos, importePercepcionesImp As Decimal
        Dim NumerFecha As Long
        Dim FechaVerificacion As DateTime
        Dim Negrita As Integer
        Try
            NumeroCuentaAnt = 0
            CodigoDet = 0
            Codigo1 = " "
            SumaFechasAsientos = 0
            CantFechas = 0
            JDesde = 0
            QuiebreimportePesos = 0
            ' Sorting the default view also sorts the caller's view of detDetalle. Rows are copied
            ' in ascending "Codigo" order, so codes 7, 3, 5 arrive as 3, 5, 7.
            detDetalle.DefaultView.Sort = "Codigo"
            For I = 0 To detDetalle.DefaultView.Count - 1
                Fila = archivo.Tables("Detalle").NewRow
                ' Code, description and entry date go to text fields; debit sum, credit sum and
                ' their difference go to numeric fields.
                Fila("Campo1") = detDetalle.DefaultView(I).Item("codigo")
                Fila("Campo2") = detDetalle.DefaultView(I).Item("descripcion")
                Fila("Campo3") = detDetalle.DefaultView(I).Item("FECHAASIENTO")
                Fila("Numero1") = detDetalle.DefaultView(I).Item("SUMADEBE")
                Fila("Numero2") = detDetalle.DefaultView(I).Item("SUMAHABER")
                Fila("Numero3") = detDetalle.DefaultView(I).Item("DIFERENCIA")
                archivo.Tables("Detalle").Rows.Add(Fila)
                CodigoDet = CodigoDet + 1
            Next

            Fila = archivo.Tables("Cabecera").NewRow
            Fila("Campo1") = EmpDescripcion
            archivo.Tables("Cabecera").Rows.Add(Fila)
        Catch Exc As Exception
            ' The exception is not rethrown, so the returned data set may be partly filled.
            MsgBox(Exc.ToString)
        Finally
        End Try
        Return archivo
    End Function
End Class
