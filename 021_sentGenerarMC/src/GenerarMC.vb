' Builds an in-memory table of accounting-entry lines and appends rows to it. MakeTable creates
' the table held in the class field detAsiento, and MakeDataSet adds one line per call, so
' MakeTable has to run first. The other fields declared here are shared across the partial class.
#Region "Imports"
Imports System
Imports System.Data.SqlClient
Imports System.Data
Imports System.Object
#End Region

Partial Public Class GenerarMC

    'PREESTABLECER  VARIABLES
    Dim sql As String
    Dim sqltemp As String
    Dim dar As SqlDataReader
    Dim dar2 As SqlDataReader
    Dim dar3 As SqlDataReader
    Dim da As SqlDataAdapter
    Dim cnn As New SqlConnection
    Dim cnn2 As New SqlConnection
    Dim cnn3 As New SqlConnection
    Dim cnn4 As New SqlConnection
    Dim cmd As SqlCommand
    Dim cmd2 As SqlCommand
    Dim cmd3 As SqlCommand
    Dim ds As New DataSet
    Dim dr As SqlDataReader
    Dim sentFuncion As New Funcion.Funcion
    Dim sentFuncion2 As New Funcion.Cadenas
    Dim sentAsientos As New SentAsientos.Asientos
    Dim SentLibroCompra As New SentLibroComprasMultiCuentas.LibroComprasMultiCuentas
    Dim SentLibroVenta As New SentLibroVentasMultiCuentas.LibroVentasMC

    ''' <summary>
    ''' Stays Nothing until MakeTable runs, and MakeDataSet fails if it is called before then.
    ''' </summary>
    Dim detAsiento As DataTable
    Dim detAsiento2 As DataTable
    Dim detAsiento3 As DataTable
    Dim CanAsientos As Long
    Dim a(9999999) As String
    Dim Orden As Long
    Dim nroAsientosRevertidos(9999999) As String
    Dim OrdenCuenta As String


    ''' <summary>
    ''' Each call replaces detAsiento with a new empty table, which throws away any rows added
    ''' earlier.
    ''' </summary>
    Private Sub MakeTable()
        detAsiento = New DataTable("detAsiento")

        Dim Asientos As New DataColumn("Asientos", GetType(System.Int64))
        Dim Lin As New DataColumn("Lin", GetType(System.Int64))
        Dim Cuenta As New DataColumn("Cuenta", GetType(System.Int64))
        Dim CodCuenta As New DataColumn("CodCuenta", GetType(System.Int64))
        Dim Descripcion As New DataColumn("Descripcion", GetType(System.String))
        Dim Debe As New DataColumn("Debe", GetType(System.String))
        Dim Haber As New DataColumn("Haber", GetType(System.String))
        Dim Comentario As New DataColumn("Comentario", GetType(System.String))
        Dim Eliminado As New DataColumn("Eliminado", GetType(System.Int16))
        Dim CodCentro As New DataColumn("CodCentro", GetType(System.Int64))
        Dim CodMoneda As New DataColumn("CodMoneda", GetType(System.Int64))


        ' Columns are placed in the order of these Add calls, so CodCuenta is ninth in the table
        ' even though it is declared fourth.
        detAsiento.Columns.Add(Asientos)
        detAsiento.Columns.Add(Lin)
        detAsiento.Columns.Add(Cuenta)
        detAsiento.Columns.Add(Descripcion)
        detAsiento.Columns.Add(Debe)
        detAsiento.Columns.Add(Haber)
        detAsiento.Columns.Add(Comentario)
        detAsiento.Columns.Add(Eliminado)
        detAsiento.Columns.Add(CodCuenta)
        detAsiento.Columns.Add(CodCentro)
        detAsiento.Columns.Add(CodMoneda)

    End Sub

    ''' <summary>
    ''' Debe and Haber are stored as strings, not numbers. CodMoneda defaults to 0 and Codigo_Centro
    ''' defaults to 1.
    ''' </summary>
    Private Sub MakeDataSet(Asiento As Long, Cuenta As String, Descripcion As String, Debe As String, Haber As String, Comentario As String, Codigo_Cuenta As Long, Optional CodMoneda As Long = 0, Optional Codigo_Centro As Long = 1)

        Dim nRow As Integer
        Dim myrow As DataRow

        ' Lin is a 1-based line number. With three rows already in the table, the new row gets Lin
        ' 4 and is written through index 3.
        nRow = detAsiento.Rows.Count + 1
        myrow = detAsiento.NewRow()
        myrow("Lin") = nRow


        ' The row is filled after it is added, through index nRow - 1, which works because
        ' Rows.Add puts the row at the end.
        detAsiento.Rows.Add(myrow)

        detAsiento.Rows(nRow - 1)("Asientos") = Asiento
        detAsiento.Rows(nRow - 1)("Cuenta") = Cuenta
        detAsiento.Rows(nRow - 1)("Descripcion") = Descripcion
        detAsiento.Rows(nRow - 1)("Debe") = Debe
        detAsiento.Rows(nRow - 1)("Haber") = Haber
        detAsiento.Rows(nRow - 1)("Comentario") = Comentario
        ' Every new line starts with Eliminado set to 0.
        detAsiento.Rows(nRow - 1)("Eliminado") = 0
        detAsiento.Rows(nRow - 1)("CodCuenta") = Codigo_Cuenta
        detAsiento.Rows(nRow - 1)("CodCentro") = Codigo_Centro
        detAsiento.Rows(nRow - 1)("CodMoneda") = CodMoneda

    End Sub


End Class
