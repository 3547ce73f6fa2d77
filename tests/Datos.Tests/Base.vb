Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports Xunit

' Tests share the database Contabilidad of the stand-in (stubs/SqlServer/start.sh); each test makes
' its own company with MAX()+1 codes, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A company made for one test: branch, user, currency, cost centre and fiscal year 2024.</summary>
Public Class Empresa
    Public Codigo, Sucursal, Usuario, Moneda, Centro As Long
End Class

Public MustInherit Class PruebaBD
    Shared Sub New()
        ' Total.xml beside BD.dll: the port and database start.sh was given ($SQLSERVER_PORT or 1433,
        ' $SQLSERVER_DATABASE or Contabilidad).
        Dim archivo As String = Path.Combine(Path.GetDirectoryName(GetType(BD.ABD).Assembly.Location), "Total.xml")
        Dim texto As String = Text.RegularExpressions.Regex.Replace(File.ReadAllText(archivo), "127\.0\.0\.1,\d+", "127.0.0.1," & If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "1433"))
        File.WriteAllText(archivo, Text.RegularExpressions.Regex.Replace(texto, "Initial Catalog=[^;""]*", "Initial Catalog=" & If(Environment.GetEnvironmentVariable("SQLSERVER_DATABASE"), "Contabilidad")))
    End Sub

    Protected Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("es-PY")
    End Sub

    Protected Shared Function Comando(ByVal cnn As SqlConnection, ByVal sql As String, ByVal p() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, cnn)
        For i As Integer = 0 To p.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(p(i), DBNull.Value))
        Next
        Return cmd
    End Function

    ''' <summary>Runs sql with the values as @p0, @p1, ...</summary>
    Protected Shared Sub Ejecutar(ByVal sql As String, ByVal ParamArray p() As Object)
        Using cnn As SqlConnection = New BD.ABD().Abrir()
            Comando(cnn, sql, p).ExecuteNonQuery()
        End Using
    End Sub

    Protected Shared Function Valor(ByVal sql As String, ByVal ParamArray p() As Object) As Object
        Using cnn As SqlConnection = New BD.ABD().Abrir()
            Return Comando(cnn, sql, p).ExecuteScalar()
        End Using
    End Function

    Protected Shared Function Filas(ByVal sql As String, ByVal ParamArray p() As Object) As DataTable
        Dim t As New DataTable
        Using cnn As SqlConnection = New BD.ABD().Abrir()
            Dim da As New SqlDataAdapter(Comando(cnn, sql, p))
            da.Fill(t)
        End Using
        Return t
    End Function

    Protected Shared Function Siguiente(ByVal campo As String, ByVal tabla As String) As Long
        Return CLng(Valor("SELECT ISNULL(MAX(" & campo & "), 0) + 1 FROM " & tabla))
    End Function

    Protected Shared Function NuevaEmpresa(Optional ByVal conPeriodo As Boolean = True) As Empresa
        Dim e As New Empresa With {.Codigo = Siguiente("CODEMPRESA", "EMPRESA"), .Sucursal = Siguiente("CODSUCURSAL", "SUCURSAL"),
            .Usuario = Siguiente("CODUSUARIO", "USUARIO"), .Moneda = Siguiente("CODMONEDA", "MONEDA"), .Centro = Siguiente("CODCENTRO", "CENTROCOSTO")}
        Ejecutar("INSERT INTO EMPRESA (CODEMPRESA, DESEMPRESA, CODUSUARIO, PREDETERMINADA) VALUES (@p0, @p1, 1, 0)", e.Codigo, "EMPRESA " & e.Codigo)
        Ejecutar("INSERT INTO SUCURSAL (CODSUCURSAL, CODEMPRESA, CODUSUARIO, NUMSUCURSAL, DESSUCURSAL) VALUES (@p0, @p1, 1, '1', 'CASA CENTRAL')", e.Sucursal, e.Codigo)
        Ejecutar("INSERT INTO USUARIO (CODUSUARIO, CODEMPRESA, DESUSUARIO, PASSUSUARIO, NIVELCUENTA) VALUES (@p0, @p1, @p2, 'x', 1)", e.Usuario, e.Codigo, "USU" & e.Usuario)
        Ejecutar("INSERT INTO MONEDA (CODMONEDA, CODEMPRESA, NUMMONEDA, DESMONEDA, SIMBOLO, DECIMALES, PRIORIDAD) VALUES (@p0, @p1, '1', 'GUARANIES', 'Gs', 0, 1)", e.Moneda, e.Codigo)
        Ejecutar("INSERT INTO CONFIGURACION (CODCONFIGURACION, CODEMPRESA, MONEDA1, MONEDA2) VALUES (@p0, @p1, @p2, @p2)", Siguiente("CODCONFIGURACION", "CONFIGURACION"), e.Codigo, e.Moneda)
        Ejecutar("INSERT INTO CENTROCOSTO (CODCENTRO, CODEMPRESA, NUMCENTRO, DESCENTRO, PRIORIDAD) VALUES (@p0, @p1, '1', 'GENERAL', 1)", e.Centro, e.Codigo)
        If conPeriodo Then
            Ejecutar("INSERT INTO CONPARAMETRO (CODCONPARAMETRO, CODEMPRESA, CODSUCURSAL, INICIO, FIN) VALUES (@p0, @p1, @p2, @p3, @p4)",
                     Siguiente("CODCONPARAMETRO", "CONPARAMETRO"), e.Codigo, e.Sucursal, #1/1/2024#, #12/31/2024#)
        End If
        Return e
    End Function

    Protected Shared Function NuevaCuenta(ByVal e As Empresa, ByVal nombre As String) As Long
        Dim c As Long = Siguiente("CODPLANCUENTA", "PLANCUENTAS")
        Ejecutar("INSERT INTO PLANCUENTAS (CODPLANCUENTA, CODEMPRESA, NUMPLANCUENTA, DESPLANCUENTA, ASENTABLE) VALUES (@p0, @p1, @p0, @p2, 1)", c, e.Codigo, nombre)
        Return c
    End Function
End Class
