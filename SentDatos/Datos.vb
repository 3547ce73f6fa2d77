Imports System.Data.SqlClient

Namespace SentDatos

    ''' <summary>
    ''' Plumbing shared by the classes of this project: each call opens its own connection through
    ''' BD.ABD and closes it before returning, and every write runs in a transaction together with
    ''' its row in AUDITORIATABLAS, as SentSucursal does.
    ''' </summary>
    Friend Module Datos

        ''' <summary>
        ''' A parameter whose Nothing, empty text or the word NULL (any case) is sent as DBNull.
        ''' </summary>
        Function P(ByVal nombre As String, ByVal valor As Object) As SqlParameter
            If valor Is Nothing OrElse IsDBNull(valor) Then Return New SqlParameter(nombre, DBNull.Value)
            If TypeOf valor Is String Then
                Dim texto As String = CStr(valor).Trim()
                If texto = "" OrElse String.Equals(texto, "NULL", StringComparison.OrdinalIgnoreCase) Then
                    Return New SqlParameter(nombre, DBNull.Value)
                End If
                Return New SqlParameter(nombre, texto)
            End If
            Return New SqlParameter(nombre, valor)
        End Function

        ''' <summary>
        ''' A text parameter kept as given (Nothing becomes ""), for numbers and descriptions.
        ''' </summary>
        Function T(ByVal nombre As String, ByVal valor As String) As SqlParameter
            Return New SqlParameter(nombre, If(valor, "").Trim())
        End Function

        Function Consultar(ByVal sql As String, ByVal ParamArray parametros() As SqlParameter) As DataSet
            Dim ser As New BD.ABD
            Dim cnn As SqlConnection = ser.Abrir()
            Dim ds As New DataSet
            Try
                Dim cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddRange(parametros)
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(ds)
            Finally
                ser.Cerrar(cnn)
            End Try
            Return ds
        End Function

        ''' <summary>
        ''' The reader closes its connection when the caller closes it.
        ''' </summary>
        Function Lector(ByVal sql As String, ByVal ParamArray parametros() As SqlParameter) As SqlDataReader
            Dim ser As New BD.ABD
            Dim cnn As SqlConnection = ser.Abrir()
            Dim cmd As New SqlCommand(sql, cnn)
            cmd.Parameters.AddRange(parametros)
            Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End Function

        Function Existe(ByVal sql As String, ByVal ParamArray parametros() As SqlParameter) As Boolean
            Dim ser As New BD.ABD
            Dim cnn As SqlConnection = ser.Abrir()
            Try
                Dim cmd As New SqlCommand(sql, cnn)
                cmd.Parameters.AddRange(parametros)
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                Dim hay As Boolean = dr.Read()
                dr.Close()
                Return hay
            Finally
                ser.Cerrar(cnn)
            End Try
        End Function

        ''' <summary>
        ''' Runs the batch and, when tabla is given, the audit row (accion 1 insert, 2 change,
        ''' 3 delete) in one transaction. Returns the batch's first value (DBNull when it selects
        ''' nothing), or Nothing when anything failed and was rolled back.
        ''' </summary>
        Function Grabar(ByVal sql As String, ByVal parametros() As SqlParameter, ByVal tabla As String, ByVal numCodigo As String, _
                        ByVal descripcion As String, ByVal accion As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Object
            Return Grabar({New KeyValuePair(Of String, SqlParameter())(sql, parametros)}, tabla, numCodigo, descripcion, accion, codUsuario, codEmpresa)
        End Function

        ''' <summary>
        ''' The same for several batches (SQL text and its parameters), run in order in one
        ''' transaction; the value returned is the first batch's.
        ''' </summary>
        Function Grabar(ByVal lote As IEnumerable(Of KeyValuePair(Of String, SqlParameter())), ByVal tabla As String, ByVal numCodigo As String, _
                        ByVal descripcion As String, ByVal accion As Integer, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Object
            Dim ser As New BD.ABD
            Dim cnn As SqlConnection = ser.Abrir()
            Dim trans As SqlTransaction = cnn.BeginTransaction(IsolationLevel.ReadCommitted, "Grabar" & tabla)
            Dim cmd As New SqlCommand("", cnn, trans)
            Try
                Dim resultado As Object = Nothing
                Dim primero As Boolean = True
                For Each sentencia As KeyValuePair(Of String, SqlParameter()) In lote
                    cmd.CommandText = sentencia.Key
                    cmd.Parameters.AddRange(sentencia.Value)
                    Dim valor As Object = cmd.ExecuteScalar()
                    If primero Then resultado = valor
                    primero = False
                    cmd.Parameters.Clear()
                Next
                If tabla IsNot Nothing Then
                    Dim auditoria As New SentAuditoria.Auditoria
                    auditoria.InsertarTabla(tabla, If(numCodigo, ""), If(descripcion, ""), If(accion = 1, 1, 0), If(accion = 2, 1, 0), _
                                            If(accion = 3, 1, 0), codUsuario, codEmpresa, cmd)
                End If
                trans.Commit()
                Return If(resultado, DBNull.Value)
            Catch
                Try
                    trans.Rollback("Grabar" & tabla)
                Catch
                End Try
                Return Nothing
            Finally
                ser.Cerrar(cnn)
            End Try
        End Function

        ''' <summary>
        ''' The company of a row found by its code alone, for the audit row of the classes whose
        ''' Modificar is not given the company. Table and column names come from this project only.
        ''' </summary>
        Function EmpresaDe(ByVal tabla As String, ByVal campoCodigo As String, ByVal codigo As Object) As Long
            Dim ds As DataSet = Consultar("SELECT CODEMPRESA FROM " & tabla & " WHERE " & campoCodigo & " = @CODIGO", P("@CODIGO", codigo))
            If ds.Tables(0).Rows.Count = 0 OrElse IsDBNull(ds.Tables(0).Rows(0)(0)) Then Return 0
            Return CLng(ds.Tables(0).Rows(0)(0))
        End Function

        ''' <summary>
        ''' The new code a Grabar batch ended with, or 0 when it failed.
        ''' </summary>
        Function NuevoCodigo(ByVal resultado As Object) As Long
            If resultado Is Nothing OrElse IsDBNull(resultado) Then Return 0
            Return CLng(resultado)
        End Function

    End Module

End Namespace
