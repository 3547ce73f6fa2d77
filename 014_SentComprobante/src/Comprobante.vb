' Stores and reads voucher type rows in the TIPOCOMPROBANTE table for one company. Each public
' method opens its own connection with ser.Abrir and releases it with ser.Cerrar, keeping the
' connection, command, adapter and SQL text in instance fields, so calls on one instance overwrite
' each other's working state. Insertar picks the next key through sentFuncion.MaximoMas1 before
' inserting. Insertar and Modificar send optional columns through ValorParametro, which turns
' Nothing or the text NULL into a database null. The two read methods return a DataSet filled by a
' SqlDataAdapter over the open connection.
Imports System.Data.SqlClient
Imports System.Data


Public Class Comprobante

    Private sql As String
    Private ser As New BD.ABD
    Private sentFuncion As New Funcion.Funcion
    Private cmd As SqlCommand
    Private ds As DataSet
    Private dr As SqlDataReader
    Private da As SqlDataAdapter
    Private cnn As SqlConnection
    ''' <summary>
    ''' strFecha holds the current time from b, converted to text implicitly with the current
    ''' culture, and is written into the SQL as a quoted literal, so the server must accept that
    ''' date format.
    ''' </summary>
    Private strFecha As String
    Private fecha As DateTime
    Private b As DateTime

    ''' <summary>
    ''' Returns the new CODCOMPROBANTE, or 0 when the insert throws; real codes start at 1, so 0 is
    ''' never a valid result.
    ''' </summary>
    Public Function Insertar(codUsuario As Integer, codEmpresa As String, numTipoCompro As String, desComprobante As String, Compras As String, Ventas As String, Cobros As String, Pagos As String, Inventario As String, ConVentas As String, ConCompras As String, Ncredito As String, Ndebito As String, Otros As String, codPlancuenta As String, codComprobanteSet As String, txt As Integer) As Integer

        'Inserta los datos del comprobante difinido a la empresa actual.
        Dim codigo As Integer
        cnn = New SqlConnection()
        cnn = ser.Abrir()

        'Averigua el siguiente código disponible.
        codigo = sentFuncion.MaximoMas1("CODCOMPROBANTE", "TIPOCOMPROBANTE", cnn)

        ' A result of 0 is raised to 1, so the first row in the table gets code 1.
        If (codigo = 0) Then
            codigo = 1
        End If

        b = DateAndTime.Now()
        strFecha = b

        ' Val returns 0 for empty, non-numeric or zero text, e.g. "" or "0" become "NULL", which
        ' ValorParametro later turns into DBNull; "12" is kept.
        If (Val(codPlancuenta) = 0) Then
            codPlancuenta = "NULL"
        End If

        'INSERTA EL COMPROBANTE
        Try
            sql = ""

            sql = "INSERT INTO TIPOCOMPROBANTE(CODCOMPROBANTE, CODUSUARIO, CODEMPRESA, NUMTIPOCOMPRO, DESCOMPROBANTE, FECGRA, COMPRAS, VENTAS, COBROS, PAGOS, INVENTARIO, CONVENTAS, CONCOMPRAS, NCREDITO, NDEBITO, OTROS, CODPLANCUENTA, codcomprobanteset," &
          " txt) VALUES( " & codigo & ", " & codUsuario & ", @CODEMPRESA, @NUMTIPOCOMPRO,@DESCOMPROBANTE,'" & strFecha & "', @COMPRAS, @VENTAS, @COBROS" &
          " , @PAGOS, @INVENTARIO, @CONVENTAS, @CONCOMPRAS, @NCREDITO, @NDEBITO, @OTROS, @CODPLANCUENTA, @CODCOMPROBANTESET, " & txt & ")"


            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CODEMPRESA", ValorParametro(codEmpresa))
            ' Unlike the other columns, the number and description turn Nothing into an empty
            ' string instead of a null and are not trimmed.
            cmd.Parameters.AddWithValue("@NUMTIPOCOMPRO", If(numTipoCompro, ""))
            cmd.Parameters.AddWithValue("@DESCOMPROBANTE", If(desComprobante, ""))
            cmd.Parameters.AddWithValue("@COMPRAS", ValorParametro(Compras))
            cmd.Parameters.AddWithValue("@VENTAS", ValorParametro(Ventas))
            cmd.Parameters.AddWithValue("@COBROS", ValorParametro(Cobros))
            cmd.Parameters.AddWithValue("@PAGOS", ValorParametro(Pagos))
            cmd.Parameters.AddWithValue("@INVENTARIO", ValorParametro(Inventario))
            cmd.Parameters.AddWithValue("@CONVENTAS", ValorParametro(ConVentas))
            cmd.Parameters.AddWithValue("@CONCOMPRAS", ValorParametro(ConCompras))
            cmd.Parameters.AddWithValue("@NCREDITO", ValorParametro(Ncredito))
            cmd.Parameters.AddWithValue("@NDEBITO", ValorParametro(Ndebito))
            cmd.Parameters.AddWithValue("@OTROS", ValorParametro(Otros))
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", ValorParametro(codPlancuenta))
            cmd.Parameters.AddWithValue("@CODCOMPROBANTESET", ValorParametro(codComprobanteSet))
            cmd.ExecuteNonQuery()
        Catch
            ' Exit Function still runs the Finally block, so the connection is closed on failure
            ' too.
            Insertar = 0
            Exit Function
        Finally
            ser.Cerrar(cnn)
        End Try

        Insertar = codigo

    End Function

    ''' <summary>
    ''' Returns True whenever the DELETE runs without an exception, including when no row has that
    ''' code; the key is trimmed before it is bound.
    ''' </summary>
    Public Function Eliminar(valor_de_la_clave_primaria As String) As Boolean
        cnn = ser.Abrir()

        sql = ""

        Try
            sql = "DELETE FROM TIPOCOMPROBANTE WHERE CODCOMPROBANTE = @CODCOMPROBANTE"
            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@CODCOMPROBANTE", valor_de_la_clave_primaria.Trim())
            cmd.ExecuteNonQuery()
        Catch
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Updates every column except CODEMPRESA and NUMTIPOCOMPRO, matching the row by code only;
    ''' returns False if the UPDATE throws and True otherwise, even when no row matched.
    ''' </summary>
    Public Function Modificar(codComprobante As Integer, codUsuario As Integer, desComprobante As String, Compras As String, Ventas As String, Cobros As String, Pagos As String, Inventario As String, ConVentas As String, ConCompras As String, Ncredito As String, Ndebito As String, Otros As String, codPlancuenta As String, codcomprobanteset As String, txt As Integer) As Boolean
        cnn = New SqlConnection()
        cnn = ser.Abrir()


        b = DateAndTime.Now()
        strFecha = b

        If (Val(codPlancuenta) = 0) Then
            ' The mixed-case "Null" still becomes DBNull because ValorParametro compares without
            ' regard to case.
            codPlancuenta = "Null"
        End If


        Try
            sql = ""
            sql = "UPDATE TIPOCOMPROBANTE SET CODUSUARIO = " & codUsuario &
            ", DESCOMPROBANTE = @DESCOMPROBANTE, FECGRA = '" & strFecha &
            "', COMPRAS = @COMPRAS, VENTAS = @VENTAS, COBROS = @COBROS" &
             ", PAGOS = @PAGOS, INVENTARIO = @INVENTARIO, CONVENTAS = @CONVENTAS" &
             ", CONCOMPRAS = @CONCOMPRAS, NCREDITO = @NCREDITO, NDEBITO = @NDEBITO, OTROS = @OTROS, CODPLANCUENTA = " &
            "@CODPLANCUENTA, TXT = '" & txt & "', CODCOMPROBANTESET = @CODCOMPROBANTESET WHERE CODCOMPROBANTE ='" & codComprobante & "'"

            cmd = New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@DESCOMPROBANTE", If(desComprobante, ""))
            cmd.Parameters.AddWithValue("@COMPRAS", ValorParametro(Compras))
            cmd.Parameters.AddWithValue("@VENTAS", ValorParametro(Ventas))
            cmd.Parameters.AddWithValue("@COBROS", ValorParametro(Cobros))
            cmd.Parameters.AddWithValue("@PAGOS", ValorParametro(Pagos))
            cmd.Parameters.AddWithValue("@INVENTARIO", ValorParametro(Inventario))
            cmd.Parameters.AddWithValue("@CONVENTAS", ValorParametro(ConVentas))
            cmd.Parameters.AddWithValue("@CONCOMPRAS", ValorParametro(ConCompras))
            cmd.Parameters.AddWithValue("@NCREDITO", ValorParametro(Ncredito))
            cmd.Parameters.AddWithValue("@NDEBITO", ValorParametro(Ndebito))
            cmd.Parameters.AddWithValue("@OTROS", ValorParametro(Otros))
            cmd.Parameters.AddWithValue("@CODPLANCUENTA", ValorParametro(codPlancuenta))
            cmd.Parameters.AddWithValue("@CODCOMPROBANTESET", ValorParametro(codcomprobanteset))
            cmd.ExecuteNonQuery()
        Catch
            Return False
        Finally
            ser.Cerrar(cnn)
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Maps Nothing or any text that trims to NULL to DBNull.Value and otherwise returns the
    ''' trimmed text, e.g. "  null " gives DBNull and " 5 " gives "5".
    ''' </summary>
    Private Shared Function ValorParametro(valor As String) As Object
        If valor Is Nothing OrElse String.Equals(valor.Trim(), "NULL", StringComparison.OrdinalIgnoreCase) Then
            Return DBNull.Value
        End If
        Return valor.Trim()
    End Function

    ''' <summary>
    ''' Returns one table holding the CODCOMPROBANTE of every voucher type of the given company, in
    ''' whatever order the server returns them.
    ''' </summary>
    Public Function DsRecorrerCodigo(cod_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter()

        da = New SqlDataAdapter("SELECT CODCOMPROBANTE FROM TIPOCOMPROBANTE WHERE CODEMPRESA = " & cod_empresa & "", cnn)

        ds = New DataSet

        da.Fill(ds)

        ' The connection is released only after Fill completes; the filled DataSet stays usable
        ' without it.
        ser.Cerrar(cnn)

        Return ds
    End Function


    ''' <summary>
    ''' Returns the row for one code within one company, so the table is empty when the code belongs
    ''' to another company.
    ''' </summary>
    Public Function DsRecorrerDescripcion(codigo_de_busqueda As Long, ByVal codigo_empresa As Long) As DataSet
        cnn = New SqlConnection()
        cnn = ser.Abrir()
        da = New SqlDataAdapter()
        sql = ""
        ' The left join keeps vouchers with no linked set, reporting '' and 0 for it; TXT and
        ' codplancuenta nulls are reported as 0.
        sql = "SELECT RTRIM(C.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(C.DESCOMPROBANTE) AS DESCOMPROBANTE, C.COMPRAS, C.VENTAS, " &
        "C.COBROS, C.PAGOS,  ISNULL(C.TXT,0) AS TXT, ISNULL(CS.DESCOMPROBANTE,'') AS COMPROBANTESET,  ISNULL(CS.CODCOMPROBANTESET,0) AS CODCOMPROBANTESET, " &
        "C.INVENTARIO, C.CONVENTAS, C.CONCOMPRAS, C.NCREDITO, C.NDEBITO, isnull(C.codplancuenta, 0) as codplancuenta, C.OTROS, " &
         "isnull(rtrim(cast((SELECT pla.numplancuenta FROM plancuentas pla where pla.codempresa = " & codigo_empresa & " and C.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as NUMPLANCUENTA, " &
           "isnull(rtrim(cast((SELECT pla.desplancuenta FROM plancuentas pla where pla.codempresa = " & codigo_empresa & " and C.codplancuenta = pla.codplancuenta) as varchar(40))),'')  as DESPLANCUENTA  " &
        "FROM TIPOCOMPROBANTE C LEFT OUTER JOIN COMPROBANTESET CS ON C.CODCOMPROBANTESET = CS.CODCOMPROBANTESET " &
        "WHERE C.CODCOMPROBANTE = " & codigo_de_busqueda & " AND C.CODEMPRESA = " & codigo_empresa & " "

        da = New SqlDataAdapter(sql, cnn)

        ds = New DataSet

        da.Fill(ds)

        ser.Cerrar(cnn)

        Return ds
    End Function

End Class
